Imports System.Windows.Forms
Imports System.IO
Imports System.Drawing.Printing

Public Class WindowTests

    ''' <summary>
    ''' Replaces the global application object with a fresh one and gives it a new main window, so
    ''' each test starts from default input; the tests below reach the window only through
    ''' synolorApp.frm or this return value.
    ''' </summary>
    Private Shared Function NyttFonster() As frmMain
        basTestApp.NyApp()
        basSynolorApp.synolorApp.frm = New frmMain
        Return basSynolorApp.synolorApp.frm
    End Function

    ''' <summary>
    ''' Types into a box and moves the focus on, so the box validates as it does for a user.
    ''' </summary>
    Private Shared Sub Skriv(ByVal box As Control, ByVal text As String, ByVal nasta As Control)
        box.Focus()
        ' DoEvents lets pending window messages run after each focus change, so the box's focus
        ' and validation handlers fire in the order a user's typing would cause.
        Application.DoEvents()
        box.Text = text
        nasta.Focus()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub FackDim_RefusesBadEntriesAndNastaStoresTheChoices()
        NyttFonster()
        Dim p As clsParam = synolorApp.Construction.Parametrar
        Dim teta As Single = p.Teta.num
        Dim alpha As Single = p.AlphaBygel.num
        Using dlg As New dlgFackDim
            dlg.Show()
            Application.DoEvents()
            ' The OK button's caption marks the dialog as a step forward in a sequence; its click
            ' sets eNext rather than closing with OK.
            Assert.Equal("&Nästa >", dlg.OKButton.Text)

            ' An empty entry is refused: the value stays, the box shows it and keeps the focus.
            Skriv(dlg.edtTeta, "", dlg.edtAlphaBygel)
            ' A refused entry leaves the parameter unchanged and puts its formatted text back in
            ' the box.
            Assert.Equal(teta, p.Teta.num)
            Assert.Equal(p.Teta.txt, dlg.edtTeta.Text)
            Assert.True(dlg.edtTeta.Focused)

            ' An out-of-range entry likewise; an entry in range is taken.
            Skriv(dlg.edtAlphaBygel, CStr(p.AlphaBygel.MaxTal + 10), dlg.edtTeta)
            Assert.Equal(alpha, p.AlphaBygel.num)
            Assert.True(dlg.edtAlphaBygel.Focused)
            Skriv(dlg.edtAlphaBygel, "60", dlg.edtTeta)
            Assert.Equal(60.0F, p.AlphaBygel.num)

            dlg.cmbAvkortningUK.Focus()
            Application.DoEvents()
            dlg.cmbAvkortningUK.SelectedIndex = 1
            ' Moving the focus to the button first makes the combo box lose focus and validate, so
            ' the selection of index 1 is taken before the click.
            dlg.OKButton.Focus()
            Application.DoEvents()
            dlg.OKButton.PerformClick()
            Application.DoEvents()
            Assert.Equal(enumDialogStatus.eNext, dlg.Status)
            Assert.False(dlg.Visible)
        End Using
        ' The choice is read back from the input store at indices 0, 0, which shows that pressing
        ' Nästa wrote it there.
        Assert.Equal(1, synolorApp.InputParam.GetIndataParamInteger(enumInPar.eArmera_rad_Avkortning_UK, 0, 0))

        ' A second instance checks that the back button sets ePrevious.
        Using dlg As New dlgFackDim
            dlg.Show()
            Application.DoEvents()
            dlg.btnBacka.PerformClick()
            Application.DoEvents()
            Assert.Equal(enumDialogStatus.ePrevious, dlg.Status)
        End Using
    End Sub

    <Fact>
    Public Sub SaveAndOpen_RestoreEveryInputValue()
        Dim frm As frmMain = NyttFonster()
        With synolorApp.Construction
            .Parametrar.Teta.num = 1.75F
            .Parametrar.ecs.num = 0.45F
            .Section.h.num = 0.65F
            .Armera.AvkortningOKHoger.Lista.Index = 1
            .LastOk.Value = Not .LastOk.Value
        End With
        ' f2 is written after f1 has been reopened, so comparing the two files checks that a load
        ' followed by a save changes nothing.
        Dim f1 As String = Path.GetTempFileName(), f2 As String = Path.GetTempFileName()
        frm.SparaFil(f1)

        ' NyIndata restores the defaults; the assertion confirms that 1.75 differs from the
        ' default, so the reopen is what brings it back.
        frm.NyIndata()
        Assert.NotEqual(1.75F, synolorApp.Construction.Parametrar.Teta.num)

        frm.OpenFile(f1)
        With synolorApp.Construction
            Assert.Equal(1.75F, .Parametrar.Teta.num)
            Assert.Equal(0.45F, .Parametrar.ecs.num)
            Assert.Equal(0.65F, .Section.h.num)
            Assert.Equal(1, .Armera.AvkortningOKHoger.Lista.Index)
        End With
        Assert.False(frm.Andrad())
        ' What is read back stores exactly what was saved, value for value.
        frm.SparaFil(f2)
        Assert.Equal(File.ReadAllText(f1), File.ReadAllText(f2))
        ' The most recent save heads the recent-files list under its full path.
        Assert.Equal(Path.GetFullPath(f2), synolorApp.RecentFiles.List(0))
        File.Delete(f1) : File.Delete(f2)
    End Sub

    <Fact>
    Public Sub Andrad_TrueAfterAChangeUntilSave()
        Dim frm As frmMain = NyttFonster()
        Assert.False(frm.Andrad())
        ' Any changed input value must make Andrad report a change.
        synolorApp.Construction.Parametrar.kt.num += 0.1F
        Assert.True(frm.Andrad())
        ' The values' marks are read-and-clear; the window's answer must not be.
        Assert.True(frm.Andrad())
        Dim f As String = Path.GetTempFileName()
        frm.SparaFil(f)
        Assert.False(frm.Andrad())
        File.Delete(f)
    End Sub

    <Fact>
    Public Sub About_ListsRowsZeroToFourteenWithHeadings()
        Dim frm As frmMain = NyttFonster()
        Dim szText As String = frm.OmText()
        Dim szRad As String = "", bRubrik As Boolean
        ' Row 14 is the last row of the about text, so the whole text must end with it.
        synolorApp.GetAboutText(14, szRad, bRubrik)
        Assert.StartsWith("ARMERINGSDIMENSIONERING" & Environment.NewLine & "Dimensionering", szText)
        Assert.Contains(Environment.NewLine & Environment.NewLine & "TEKNISK BESKRIVNING" & Environment.NewLine & "ARMERING" & Environment.NewLine, szText)
        Assert.EndsWith(szRad & Environment.NewLine, szText)
    End Sub

    <Fact>
    Public Sub Print_ThreePagesBecomeAPdf()
        Dim frm As frmMain = NyttFonster()
        ' The analysis runs first so the printout has results to show.
        synolorApp.Construction.Calculate.Analys()
        Dim dir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' Going back one second lets a PDF written within the same second still count as new.
        Dim start As DateTime = DateTime.Now.AddSeconds(-1)
        Dim vy As enumGraphics = frm.Grafik.m_diagram
        With frm.Utskrift
            .PrinterSettings.PrinterName = "PDF"
            ' StandardPrintController prints without showing a progress dialog.
            .PrintController = New StandardPrintController
            .Print()
        End With
        ' Printing must leave the diagram view as it was before.
        Assert.Equal(vy, frm.Grafik.m_diagram)

        ' cups-pdf writes the job to ~/PDF (Out in /etc/cups/cups-pdf.conf).
        Dim szPdf As String = ""
        ' Polls up to 60 times at 500 ms, about 30 seconds, for the PDF to appear.
        For i As Integer = 1 To 60
            Threading.Thread.Sleep(500)
            If Not Directory.Exists(dir) Then Continue For
            For Each f As String In Directory.GetFiles(dir, "*.pdf").Where(Function(x) File.GetLastWriteTime(x) >= start)
                ' Code page 28591 maps each byte to one character, so the PDF's bytes are read
                ' unchanged.
                szPdf = File.ReadAllText(f, System.Text.Encoding.GetEncoding(28591))
            Next
            ' A trailing %%EOF shows that the file is completely written.
            If szPdf.TrimEnd().EndsWith("%%EOF") Then Exit For
        Next
        ' /Count 3 in the page tree means the PDF has three pages.
        Assert.Contains("/Count 3", szPdf)
    End Sub

End Class
