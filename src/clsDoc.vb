''' <summary>
''' The report document: plain text lines in a fixed-width font. A heading's closing "@" is a
''' marker, not text. Pages hold at most RaderPerSida lines; they are separated by a line holding
''' only a form feed (Sidbrytning). Numbers use "." as decimal sign.
''' </summary>
Public Class clsDoc

    ''' <summary>The line that separates two pages in Text.</summary>
    Public Const Sidbrytning As String = vbFormFeed
    Public Const RaderPerSida As Integer = 64

    Private m_Rader As New List(Of String)
    Private m_RaderPaSidan As Integer
    ''' <summary>Set by BeginTable and a page break, cleared when PrintHeading has answered.</summary>
    Private m_bRubrik As Boolean = True

    ''' <summary>
    ''' The whole report, lines separated by new lines and pages by a Sidbrytning line.
    ''' </summary>
    Public ReadOnly Property Text As String
        Get
            Return String.Join(vbCrLf, m_Rader)
        End Get
    End Property

    ''' <summary>Empties the report before a new one is written.</summary>
    Public Sub Clear()
        m_Rader.Clear()
        m_RaderPaSidan = 0
        m_bRubrik = True
    End Sub

    ''' <summary>
    ''' Starts a table; a new page is begun when fewer than n lines are left on this one.
    ''' </summary>
    Public Sub BeginTable(ByVal n As Integer)
        If m_RaderPaSidan + n > RaderPerSida Then MakeNewPage()
        m_bRubrik = True
    End Sub

    Public Sub EndTable()
        m_bRubrik = False
    End Sub

    ''' <summary>n blank lines.</summary>
    Public Sub AddRows(ByVal n As Integer)
        For i As Integer = 1 To n
            AddLine("")
        Next
    End Sub

    Public Sub AddText(ByVal s As String)
        AddLine(UtanMarkering(s))
    End Sub

    ''' <summary>A heading: its text without the closing "@".</summary>
    Public Sub AddRub(ByVal s As String)
        AddLine(UtanMarkering(s))
    End Sub

    ''' <summary>
    ''' Writes one line of values by Fortran-like codes: "A" text, "Fw.d" number, "Iw" whole number,
    ''' "nX" n blanks, "Tn" to column n.
    ''' </summary>
    ''' <remarks>
    ''' The codes are used in order; the line ends at the first code that needs a value when the
    ''' values have run out, and values beyond the codes are not written. "Tn" moves to column n
    ''' (from 1), padding with blanks or writing over what is there. A number wider than its field is
    ''' written in full.
    ''' </remarks>
    Public Sub AddWrite(ByVal formats() As String, ByVal ParamArray values() As Object)
        Dim rad As New System.Text.StringBuilder
        Dim pos As Integer = 0
        Dim iv As Integer = 0
        For Each kod As String In formats
            Dim f As String = kod.Trim().ToUpperInvariant()
            Dim s As String
            If f.EndsWith("X") Then
                s = Space(If(f.Length > 1, CInt(f.Substring(0, f.Length - 1)), 1))
            ElseIf f.StartsWith("T") Then
                pos = CInt(f.Substring(1)) - 1
                Continue For
            Else
                If values Is Nothing OrElse iv >= values.Length Then Exit For
                Dim v As Object = values(iv)
                iv += 1
                Select Case f(0)
                    Case "A"c
                        s = Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
                    Case "F"c
                        Dim wd() As String = f.Substring(1).Split("."c)
                        s = Format_Flyttal(CDbl(v), CInt(wd(0)), If(wd.Length > 1, CInt(wd(1)), 0))
                    Case "I"c
                        s = Format_Heltal(CLng(Math.Round(CDbl(v))), CInt(f.Substring(1)))
                    Case Else
                        Throw New ArgumentException("AddWrite: " & kod)
                End Select
            End If
            If rad.Length < pos Then rad.Append(" "c, pos - rad.Length)
            Dim over As Integer = Math.Min(s.Length, rad.Length - pos)
            rad.Remove(pos, over).Insert(pos, s)
            pos += s.Length
        Next
        AddLine(rad.ToString().TrimEnd())
    End Sub

    ''' <summary>Starts a new page unless the current one is still empty.</summary>
    Public Sub MakeNewPage()
        If m_RaderPaSidan > 0 Then
            m_Rader.Add(Sidbrytning)
            m_RaderPaSidan = 0
        End If
        m_bRubrik = True
    End Sub

    ''' <summary>
    ''' True when the column heading must be written: the first row of a table or after a page break.
    ''' n is the number of rows about to be written; when they and a heading of three lines do not
    ''' fit on this page a new one is begun.
    ''' </summary>
    Public Function PrintHeading(ByVal n As Integer) As Boolean
        If m_RaderPaSidan + n + 3 > RaderPerSida Then MakeNewPage()
        PrintHeading = m_bRubrik
        m_bRubrik = False
    End Function

    ''' <summary>x right-aligned in w columns with d decimals, "." as decimal sign.</summary>
    Public Function Format_Flyttal(ByVal x As Double, ByVal w As Integer, ByVal d As Integer) As String
        Dim r As Double = Math.Round(x, d, MidpointRounding.AwayFromZero)
        If r = 0 Then r = 0 ' no "-0.00"
        Return r.ToString("F" & d.ToString, Globalization.CultureInfo.InvariantCulture).PadLeft(w)
    End Function

    ''' <summary>i right-aligned in w columns.</summary>
    Public Function Format_Heltal(ByVal i As Long, ByVal w As Integer) As String
        Return i.ToString(Globalization.CultureInfo.InvariantCulture).PadLeft(w)
    End Function

    Private Function UtanMarkering(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Return s.TrimEnd().TrimEnd("@"c)
    End Function

    Private Sub AddLine(ByVal s As String)
        If m_RaderPaSidan >= RaderPerSida Then MakeNewPage()
        m_Rader.Add(s)
        m_RaderPaSidan += 1
    End Sub

End Class
