Imports System.Drawing.Printing
Imports System.IO

''' <summary>
''' The main window: the File, Edit, Input, Report, View and Help menus, the drawing of the chosen
''' view on the left and the report text on the right. Indata runs the wizard step dlgFackDim and,
''' when the user goes forward, the calculation.
''' </summary>
Public Class frmMain
    Inherits Form

    Private Const Filter As String = "Indata (*.txt)|*.txt|Alla filer (*.*)|*.*"

    Private WithEvents mnuArkiv As New ToolStripMenuItem("&Arkiv")
    Private WithEvents mnuVisa As New ToolStripMenuItem("&Visa")
    Private WithEvents picRitning As New PictureBox
    Private WithEvents m_Utskrift As New PrintDocument
    Private txtRapport As New TextBox
    Private delning As New SplitContainer
    Private sepSenaste As New ToolStripSeparator
    Private m_Senaste As New List(Of ToolStripItem)
    Private m_RapportVal As New Dictionary(Of enumReportType, ToolStripMenuItem)
    Private m_VyVal As New Dictionary(Of enumGraphics, ToolStripMenuItem)

    ''' <summary>
    ''' The drawing of the chosen view; its m_diagram is the view.
    ''' </summary>
    Public Grafik As New clsGraphicsBeam
    Private m_Objekt As New List(Of clsDrawObject)
    ''' <summary>
    ''' The file of the current input, "" for a new one.
    ''' </summary>
    Private m_Fil As String = ""
    ''' <summary>
    ''' True once a calculation of the current input has run, so the report and diagrams exist.
    ''' </summary>
    Private m_Beraknad As Boolean
    Private m_Andrad As Boolean
    ''' <summary>
    ''' The view shown on screen, kept while the printer pages are drawn.
    ''' </summary>
    Private m_VyFore As enumGraphics

    Public Sub New()
        Text = "synolor"
        Size = New Size(1000, 680)

        Dim meny As New MenuStrip
        With mnuArkiv.DropDownItems
            .Add(New ToolStripMenuItem("&Ny", Nothing, AddressOf mnuNy_Click, Keys.Control Or Keys.N))
            .Add(New ToolStripMenuItem("Ö&ppna…", Nothing, AddressOf mnuOppna_Click, Keys.Control Or Keys.O))
            .Add(New ToolStripMenuItem("&Spara", Nothing, AddressOf mnuSpara_Click, Keys.Control Or Keys.S))
            .Add(New ToolStripMenuItem("Spara so&m…", Nothing, AddressOf mnuSparaSom_Click))
            .Add(sepSenaste)
            .Add(New ToolStripSeparator)
            .Add(New ToolStripMenuItem("Skriv &ut…", Nothing, AddressOf mnuSkrivUt_Click, Keys.Control Or Keys.P))
            .Add(New ToolStripSeparator)
            .Add(New ToolStripMenuItem("A&vsluta", Nothing, AddressOf mnuAvsluta_Click))
        End With
        meny.Items.Add(mnuArkiv)

        Dim mnuRedigera As New ToolStripMenuItem("&Redigera")
        mnuRedigera.DropDownItems.Add(New ToolStripMenuItem("&Kopiera", Nothing, AddressOf mnuKopiera_Click, Keys.Control Or Keys.C))
        meny.Items.Add(mnuRedigera)

        Dim mnuIndata As New ToolStripMenuItem("&Indata")
        mnuIndata.DropDownItems.Add(New ToolStripMenuItem("&Armering…", Nothing, AddressOf mnuArmering_Click, Keys.F5))
        meny.Items.Add(mnuIndata)

        Dim mnuRapport As New ToolStripMenuItem("R&apport")
        For Each typ As enumReportType In New enumReportType() {enumReportType.eRapport, enumReportType.eStatikRapport, enumReportType.eBetongRapport}
            Dim item As New ToolStripMenuItem(RapportNamn(typ), Nothing, AddressOf mnuRapportTyp_Click) With {.Tag = typ}
            m_RapportVal(typ) = item
            mnuRapport.DropDownItems.Add(item)
        Next
        mnuRapport.DropDownItems.Add(New ToolStripSeparator)
        mnuRapport.DropDownItems.Add(New ToolStripMenuItem("Spara rapport…", Nothing, AddressOf mnuSparaRapport_Click))
        meny.Items.Add(mnuRapport)

        For Each vy As enumGraphics In New enumGraphics() {enumGraphics.eBeam, enumGraphics.eCurtailmentDiagram, enumGraphics.eSection,
                enumGraphics.eMomentDiagram, enumGraphics.eMomentTvarDiagram, enumGraphics.eTvarkraftDiagram, enumGraphics.eNedbojningDiagram}
            Dim item As New ToolStripMenuItem(VyNamn(vy), Nothing, AddressOf mnuVy_Click) With {.Tag = vy}
            m_VyVal(vy) = item
            mnuVisa.DropDownItems.Add(item)
        Next
        meny.Items.Add(mnuVisa)

        Dim mnuHjalp As New ToolStripMenuItem("&Hjälp")
        mnuHjalp.DropDownItems.Add(New ToolStripMenuItem("&Om…", Nothing, AddressOf mnuOm_Click))
        meny.Items.Add(mnuHjalp)

        delning.Dock = DockStyle.Fill
        picRitning.Dock = DockStyle.Fill
        picRitning.BackColor = Color.White
        delning.Panel1.Controls.Add(picRitning)
        With txtRapport
            .Dock = DockStyle.Fill
            .Multiline = True
            .ReadOnly = True
            .WordWrap = False
            .ScrollBars = ScrollBars.Both
            .BackColor = Color.White
            .Font = New Font(FontFamily.GenericMonospace, 9)
        End With
        delning.Panel2.Controls.Add(txtRapport)
        Controls.Add(delning)
        Controls.Add(meny)
        MainMenuStrip = meny

        ' A new input starts unchanged: the defaults set by ElementTyp are not an edit.
        Oforandrad()
        VisaVal()
    End Sub

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        delning.SplitterDistance = CInt(delning.Width * 0.55)
    End Sub

    Private Shared Function RapportNamn(ByVal typ As enumReportType) As String
        Select Case typ
            Case enumReportType.eStatikRapport : Return "&Statikrapport"
            Case enumReportType.eBetongRapport : Return "&Betongrapport"
            Case Else : Return "&Rapport"
        End Select
    End Function

    Private Shared Function VyNamn(ByVal vy As enumGraphics) As String
        Select Case vy
            Case enumGraphics.eBeam : Return "&Balk"
            Case enumGraphics.eCurtailmentDiagram : Return "&Armering och avkortning"
            Case enumGraphics.eSection : Return "&Tvärsnitt"
            Case enumGraphics.eMomentDiagram : Return "&Momentdiagram"
            Case enumGraphics.eMomentTvarDiagram : Return "Moment- och t&värkraftsdiagram"
            Case enumGraphics.eTvarkraftDiagram : Return "Tvär&kraftsdiagram"
            Case Else : Return "&Nedböjningsdiagram"
        End Select
    End Function

    ''' <summary>
    ''' Prepares a wizard step's buttons. There is one step, so going back returns to this window
    ''' and the back button is always open; a third button has no use in this wizard.
    ''' </summary>
    Public Sub SetOkAndBackaButton(ByVal ok As Button, ByVal back As Button, ByVal other As Button)
        ok.Text = "&Nästa >"
        ok.Enabled = True
        back.Text = "< &Föregående"
        back.Enabled = True
        If other IsNot Nothing Then other.Visible = False
    End Sub

    ''' <summary>
    ''' The wizard: runs the step modally, then on Nästa the calculation. Föregående and a closed
    ''' step return here with what the step stored.
    ''' </summary>
    Public Sub Indata()
        Dim status As enumDialogStatus
        Using dlg As New dlgFackDim
            dlg.ShowDialog(Me)
            status = dlg.Status
        End Using
        If status = enumDialogStatus.eNext Then Berakna()
        picRitning.Invalidate()
    End Sub

    ''' <summary>
    ''' Runs the calculation and shows its report and drawing. A failing calculation is shown as a
    ''' message and leaves no result; the program goes on. Returns True when it succeeded.
    ''' </summary>
    Public Function Berakna() As Boolean
        Cursor = Cursors.WaitCursor
        Try
            synolorApp.Construction.Calculate.Analys()
            m_Beraknad = True
            VisaRapport()
        Catch ex As Exception
            m_Beraknad = False
            txtRapport.Text = ""
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Beräkning")
        Finally
            Cursor = Cursors.Default
        End Try
        picRitning.Invalidate()
        Return m_Beraknad
    End Function

    ''' <summary>
    ''' Writes the report of the chosen type into the report box.
    ''' </summary>
    Private Sub VisaRapport()
        synolorApp.Doc.Clear()
        synolorApp.Construction.Calculate.Report()
        txtRapport.Text = synolorApp.Doc.Text
    End Sub

    ''' <summary>
    ''' True when the input has changed since it was opened, saved or started. Construction's
    ''' Modifierad is read-and-clear (and pushes the changes into the input store), so the answer
    ''' is kept until the input is saved or replaced.
    ''' </summary>
    Public Function Andrad() As Boolean
        If synolorApp.Construction.Modifierad() Then m_Andrad = True
        Return m_Andrad
    End Function

    ''' <summary>
    ''' The input store holds every current value and nothing counts as changed.
    ''' </summary>
    Private Sub Oforandrad()
        synolorApp.Construction.Modifierad()
        synolorApp.Construction.SetIndataParam()
        m_Andrad = False
    End Sub

    ''' <summary>
    ''' Asks before unsaved changes are lost. False when the user cancels.
    ''' </summary>
    Private Function FragaSpara() As Boolean
        If Not Andrad() Then Return True
        Select Case MsgBox("Indata har ändrats. Vill du spara ändringarna?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, Text)
            Case MsgBoxResult.Yes : Return Spara()
            Case MsgBoxResult.No : Return True
            Case Else : Return False
        End Select
    End Function

    Public Sub NyIndata()
        synolorApp.InputParam.Clear()
        synolorApp.Construction = New clsBeam
        synolorApp.Construction.ElementTyp = enumElement.eBetongElement
        Oforandrad()
        m_Fil = ""
        NyttResultat()
    End Sub

    ''' <summary>
    ''' Reads an input file into the construction.
    ''' </summary>
    Public Sub OpenFile(ByVal szFil As String)
        synolorApp.InputParam.Load(szFil)
        synolorApp.Construction.GetIndataParam()
        ' Reading sets the values' change marks; they are no edit.
        synolorApp.Construction.Modifierad()
        m_Andrad = False
        synolorApp.RecentFiles.Add(szFil)
        m_Fil = szFil
        NyttResultat()
    End Sub

    ''' <summary>
    ''' Stores every input value and writes the input file.
    ''' </summary>
    Public Sub SparaFil(ByVal szFil As String)
        Oforandrad()
        synolorApp.InputParam.Save(szFil)
        synolorApp.RecentFiles.Add(szFil)
        m_Fil = szFil
        VisaVal()
    End Sub

    ''' <summary>
    ''' A new or opened input has no calculated result yet.
    ''' </summary>
    Private Sub NyttResultat()
        m_Beraknad = False
        txtRapport.Text = ""
        VisaVal()
        picRitning.Invalidate()
    End Sub

    ''' <summary>
    ''' The window title and the menus' check marks.
    ''' </summary>
    Private Sub VisaVal()
        Text = "synolor - " & If(m_Fil = "", "Namnlös", Path.GetFileName(m_Fil))
        For Each kvp As KeyValuePair(Of enumReportType, ToolStripMenuItem) In m_RapportVal
            kvp.Value.Checked = (kvp.Key = synolorApp.Construction.Calculate.m_ReportType)
        Next
        For Each kvp As KeyValuePair(Of enumGraphics, ToolStripMenuItem) In m_VyVal
            kvp.Value.Checked = (kvp.Key = Grafik.m_diagram)
        Next
    End Sub

    Private Function Spara() As Boolean
        If m_Fil = "" Then Return SparaSom()
        Return SparaMedFel(m_Fil)
    End Function

    Private Function SparaSom() As Boolean
        Using dlg As New SaveFileDialog With {.Filter = Filter, .FileName = Path.GetFileName(m_Fil)}
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return False
            Return SparaMedFel(dlg.FileName)
        End Using
    End Function

    Private Function SparaMedFel(ByVal szFil As String) As Boolean
        Try
            SparaFil(szFil)
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Spara")
            Return False
        End Try
    End Function

    Public Sub Oppna(ByVal szFil As String)
        If Not FragaSpara() Then Exit Sub
        Try
            OpenFile(szFil)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Öppna")
        End Try
    End Sub

    Private Sub mnuNy_Click(sender As Object, e As EventArgs)
        If FragaSpara() Then NyIndata()
    End Sub

    Private Sub mnuOppna_Click(sender As Object, e As EventArgs)
        Using dlg As New OpenFileDialog With {.Filter = Filter}
            If dlg.ShowDialog(Me) = DialogResult.OK Then Oppna(dlg.FileName)
        End Using
    End Sub

    Private Sub mnuSpara_Click(sender As Object, e As EventArgs)
        Spara()
    End Sub

    Private Sub mnuSparaSom_Click(sender As Object, e As EventArgs)
        SparaSom()
    End Sub

    Private Sub mnuSenaste_Click(sender As Object, e As EventArgs)
        Oppna(CStr(CType(sender, ToolStripItem).Tag))
    End Sub

    ''' <summary>
    ''' Lists the recent files between Spara som and Skriv ut each time the menu opens.
    ''' </summary>
    Private Sub mnuArkiv_DropDownOpening(sender As Object, e As EventArgs) Handles mnuArkiv.DropDownOpening
        For Each item As ToolStripItem In m_Senaste
            mnuArkiv.DropDownItems.Remove(item)
        Next
        m_Senaste.Clear()
        Dim i As Integer = mnuArkiv.DropDownItems.IndexOf(sepSenaste)
        For Each szFil As String In synolorApp.RecentFiles.List
            Dim item As New ToolStripMenuItem("&" & (m_Senaste.Count + 1) & " " & szFil, Nothing, AddressOf mnuSenaste_Click) With {.Tag = szFil}
            m_Senaste.Add(item)
            mnuArkiv.DropDownItems.Insert(i + m_Senaste.Count, item)
        Next
    End Sub

    Private Sub mnuAvsluta_Click(sender As Object, e As EventArgs)
        Close()
    End Sub

    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not FragaSpara() Then e.Cancel = True
    End Sub

    Private Sub mnuArmering_Click(sender As Object, e As EventArgs)
        Indata()
    End Sub

    ''' <summary>
    ''' Chooses the report type and rewrites a calculated report.
    ''' </summary>
    Private Sub mnuRapportTyp_Click(sender As Object, e As EventArgs)
        synolorApp.Construction.Calculate.m_ReportType = CType(CType(sender, ToolStripItem).Tag, enumReportType)
        VisaVal()
        If Not m_Beraknad Then Exit Sub
        Try
            VisaRapport()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Rapport")
        End Try
    End Sub

    Private Sub mnuSparaRapport_Click(sender As Object, e As EventArgs)
        Using dlg As New SaveFileDialog With {.Filter = "Text (*.txt)|*.txt|Alla filer (*.*)|*.*"}
            If dlg.ShowDialog(Me) = DialogResult.OK Then File.WriteAllText(dlg.FileName, txtRapport.Text, System.Text.Encoding.UTF8)
        End Using
    End Sub

    Private Sub mnuVy_Click(sender As Object, e As EventArgs)
        Grafik.m_diagram = CType(CType(sender, ToolStripItem).Tag, enumGraphics)
        VisaVal()
        picRitning.Invalidate()
    End Sub

    ''' <summary>
    ''' Draws the chosen view. The beam and the section need no calculation; the diagrams do.
    ''' </summary>
    Private Sub picRitning_Paint(sender As Object, e As PaintEventArgs) Handles picRitning.Paint
        If Not m_Beraknad AndAlso Grafik.m_diagram <> enumGraphics.eBeam AndAlso Grafik.m_diagram <> enumGraphics.eSection Then
            e.Graphics.DrawString("Ingen beräkning: välj Indata → Armering… och Nästa.", Font, Brushes.Gray, 10, 10)
            Exit Sub
        End If
        Try
            Grafik.Create(picRitning.ClientSize.Width, picRitning.ClientSize.Height, m_Objekt)
            Rita(e.Graphics)
        Catch ex As Exception
            e.Graphics.DrawString(ex.Message, Font, Brushes.Gray, 10, 10)
        End Try
    End Sub

    Private Sub picRitning_Resize(sender As Object, e As EventArgs) Handles picRitning.Resize
        picRitning.Invalidate()
    End Sub

    Private Sub Rita(ByVal g As Graphics)
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        For Each obj As clsDrawObject In m_Objekt
            obj.Draw(g)
        Next
    End Sub

    ''' <summary>
    ''' The chosen view drawn for the clipboard, at the drawing area's size.
    ''' </summary>
    Public Function Bild() As Bitmap
        Dim bmp As New Bitmap(Math.Max(picRitning.ClientSize.Width, 1), Math.Max(picRitning.ClientSize.Height, 1))
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            Grafik.Create(bmp.Width, bmp.Height, m_Objekt, clipboard:=True)
            Rita(g)
        End Using
        Return bmp
    End Function

    Private Sub mnuKopiera_Click(sender As Object, e As EventArgs)
        If txtRapport.Focused Then
            txtRapport.Copy()
            Exit Sub
        End If
        Try
            Clipboard.SetImage(Bild())
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Kopiera")
        End Try
    End Sub

    ''' <summary>
    ''' The printout: pages 1 to 3 of the calculated beam (the beam, the moment and shear diagram,
    ''' the reinforcement).
    ''' </summary>
    Public ReadOnly Property Utskrift As PrintDocument
        Get
            Return m_Utskrift
        End Get
    End Property

    Private Sub mnuSkrivUt_Click(sender As Object, e As EventArgs)
        If Not m_Beraknad Then
            MsgBox("Gör först en beräkning: Indata → Armering… och Nästa.", MsgBoxStyle.Information, "Skriv ut")
            Exit Sub
        End If
        Using dlg As New PrintDialog With {.Document = m_Utskrift, .UseEXDialog = True}
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        End Using
        Try
            m_Utskrift.Print()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Skriv ut")
        End Try
    End Sub

    Private Sub m_Utskrift_BeginPrint(sender As Object, e As PrintEventArgs) Handles m_Utskrift.BeginPrint
        m_Utskrift.DocumentName = "synolor " & If(m_Fil = "", "Namnlös", Path.GetFileNameWithoutExtension(m_Fil))
        m_VyFore = Grafik.m_diagram
        Grafik.m_diagram = enumGraphics.ePrinter
        Grafik.pageNumber = 1
    End Sub

    Private Sub m_Utskrift_PrintPage(sender As Object, e As PrintPageEventArgs) Handles m_Utskrift.PrintPage
        Dim ram As Rectangle = e.MarginBounds
        ' Mono hands every page the same Graphics, so the margin shift is undone after the page.
        Dim st As Drawing2D.GraphicsState = e.Graphics.Save()
        e.Graphics.TranslateTransform(ram.Left, ram.Top)
        Grafik.Create(ram.Width, ram.Height, m_Objekt)
        Rita(e.Graphics)
        e.Graphics.Restore(st)
        Grafik.pageNumber += 1
        e.HasMorePages = Grafik.pageNumber <= 3
    End Sub

    Private Sub m_Utskrift_EndPrint(sender As Object, e As PrintEventArgs) Handles m_Utskrift.EndPrint
        Grafik.m_diagram = m_VyFore
        Grafik.pageNumber = 1
    End Sub

    ''' <summary>
    ''' GetAboutText's rows until it returns False; headings in capitals, a blank line before a
    ''' heading that follows text.
    ''' </summary>
    Public Function OmText() As String
        Dim sb As New System.Text.StringBuilder
        Dim szRad As String = ""
        Dim bRubrik As Boolean
        Dim bForeRubrik As Boolean = True
        Dim r As Integer = 0
        While synolorApp.GetAboutText(r, szRad, bRubrik)
            If bRubrik Then
                If Not bForeRubrik Then sb.AppendLine()
                sb.AppendLine(szRad.ToUpper)
            Else
                sb.AppendLine(szRad)
            End If
            bForeRubrik = bRubrik
            r += 1
        End While
        Return sb.ToString
    End Function

    Private Sub mnuOm_Click(sender As Object, e As EventArgs)
        MsgBox(OmText(), MsgBoxStyle.Information, "Om synolor")
    End Sub

End Class
