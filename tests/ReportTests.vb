Public Class ReportTests

    Private Shared Function Rader(d As clsDoc) As String()
        Return d.Text.Split(New String() {vbCrLf}, StringSplitOptions.None)
    End Function

    <Fact>
    Public Sub AddWrite_CodesAndFormats()
        ' T55 moves to column 55, so F6.2 writes "  0.40" over the placeholder and the line ends
        ' at 54 + 6 = 60 characters.
        Dim d As New clsDoc
        ' T55 writes over the placeholder; the fourth code finds no value and ends the line
        d.AddWrite(New String() {"A", "T55", "F6.2", "A"}, "kt................................................... --.--   ", 0.4F)
        ' -12.349 rounds to one decimal in a width of 8. I4 rounds 3.6 to 4, and 3X puts three
        ' blanks before "x".
        d.AddWrite(New String() {"A", "F8.1", "I4", "3X", "A"}, New Object() {"uk v", -12.349, 3.6, "x"})
        ' -0.2 with no decimals prints as "0" in a width of 8. 12345 overflows I2 and is written
        ' in full.
        d.AddWrite(New String() {"F5.2", "F8.0", "I2"}, 12.346, -0.2, 12345)
        ' T3 moves back to column 3, so "XY" and "z" overwrite "cde" and the "f" stays. "extra"
        ' has no code and is dropped.
        d.AddWrite(New String() {"A", "T3", "A", "A"}, "abcdef", "XY", "z", "extra")
        Dim r() As String = Rader(d)
        Assert.Equal("kt................................................... " & "  0.40", r(0))
        Assert.Equal(60, r(0).Length)
        Assert.Equal("uk v   -12.3   4   x", r(1))
        ' wider than the field: written in full; rounding never gives "-0"
        Assert.Equal("12.35       012345", r(2))
        Assert.Equal("abXYzf", r(3))
        Assert.Equal("  3.14", d.Format_Flyttal(3.14159F, 6, 2))
        ' 2.5 rounds up to 3, and -0.01 prints as " 0.0" without a minus sign.
        Assert.Equal("  3", d.Format_Flyttal(2.5F, 3, 0))
        Assert.Equal(" 0.0", d.Format_Flyttal(-0.01F, 4, 1))
        Assert.Equal("  42", d.Format_Heltal(42, 4))
        Assert.Equal("12345", d.Format_Heltal(12345, 4))
    End Sub

    <Fact>
    Public Sub Headings_PagesAndPrintHeading()
        Dim d As New clsDoc
        ' an empty page is not begun
        d.MakeNewPage()
        d.AddRub("Balk betong.....@")
        d.AddText("Nedböjning....@")
        Assert.True(d.PrintHeading(1))
        Assert.False(d.PrintHeading(1))
        d.MakeNewPage()
        Assert.True(d.PrintHeading(1))
        d.BeginTable(5)
        Assert.True(d.PrintHeading(1))
        d.EndTable()
        Assert.False(d.PrintHeading(1))
        ' rows that do not fit on the page start a new one, and the heading is written again
        d.AddRows(clsDoc.RaderPerSida - 2)
        Assert.True(d.PrintHeading(1))
        Dim r() As String = Rader(d)
        Assert.Equal("Balk betong.....", r(0))
        Assert.Equal("Nedböjning....", r(1))
        Assert.Equal(clsDoc.Sidbrytning, r(2))
        Assert.Equal(2, r.Count(Function(s) s = clsDoc.Sidbrytning))
        Assert.DoesNotContain("@", d.Text)
        d.Clear()
        Assert.Equal("", d.Text)
    End Sub

    <Fact>
    Public Sub UTARM_StepsPerSide()
        Dim app As New clscaeApp
        ' UTARM writes to the shared application's Doc, so the new app is set there first.
        basSynolorApp.synolorApp = app
        With app.Construction.Arm
            .Init()
            .Stang = 2
            ' top left: 2 steps, top right: 1 step, bottom: 1 step stored on both sides
            .Curtailment.save(enumEdge.top, enumSide.Left, 1, 2, 0, 0, 1.2, 0, False, 2)
            .Curtailment.save(enumEdge.top, enumSide.Left, 2, 2, 0, 0, 0.6, 0, False, 3)
            .Curtailment.save(enumEdge.top, enumSide.Right, 1, 1, 0, 0, 4.5, 0, False, 4)
            .Curtailment.save(enumEdge.bottom, enumSide.Left, 1, 1, 0, 0, 0.3, 0, False, 5)
            .Curtailment.save(enumEdge.bottom, enumSide.Right, 1, 1, 0, 0, 5.7, 0, False, 5)
        End With
        ' The last argument is the member length: the top-right step runs from 4.50 to 6.00. The
        ' bottom step, stored on both sides, prints once from 0.30 to 5.70.
        basUTARM.UTARM(True, 6.0!)
        Dim r() As String = Rader(app.Doc)
        Assert.Equal("Avkortning av armering........................................", r(2))
        Assert.Equal("ök    vänster    1      2    0.00    1.20", r(6))
        Assert.Equal("ök    vänster    2      3    0.00    0.60", r(7))
        Assert.Equal("ök    höger      1      4    4.50    6.00", r(8))
        Assert.Equal("uk               1      5    0.30    5.70", r(9))
        Assert.Equal(10, r.Length)
        app.Doc.Clear()
        ' With False the table prints a spacing (Delning) instead of the cut lengths.
        basUTARM.UTARM(False, 6.0!)
        Assert.Contains("Delning", app.Doc.Text)
    End Sub

    ''' <summary>
    ''' The example beam (examples/tvafack.txt): two 6 m spans on three supports, roof load with
    ''' spacing 5 m, 0.4 kN/m2 and 4 kN/m permanent, 1.6 kN/m2 variable; ULS 6.10b.
    ''' </summary>
    Private Shared Function Exempel() As clscaeApp
        Dim app As clscaeApp = basTestApp.NyApp()
        With app.Construction
            .Section.h.num = 0.5 : .Section.bw.num = 0.3 : .Section.Emodul.num = 33
            .Section.Typ = enumTvarSnittsTyper.eRegtangulart
            With .Load.Roof
                ' Permanent load 5·0.4 + 4 = 6 kN/m and variable 5·1.6 = 8 kN/m.
                .Delning.num = 5 : .Egentyngd.num = 0.4 : .Beamweight.num = 4 : .Variabel.num = 1.6
            End With
            With .Load.Floor
                .Delning.num = 0 : .Egentyngd.num = 0 : .Beamweight.num = 0 : .Variabel.num = 0
            End With
        End With
        ' Combination index 4 is the one whose text "ULS 6.10b 1,2·G + 1,5·Q" the reports print.
        clsLoadCombFile.ULS_base_1 = 4
        clsLoadCombFile.SLS_base_1 = 3
        app.Doc.Clear()
        Return app
    End Function

    <Fact>
    Public Sub StatikRapport_SupportMomentOfTheMiddleSupport()
        Dim app As clscaeApp = Exempel()
        app.Construction.Calculate.m_ReportType = enumReportType.eStatikRapport
        app.Construction.Calculate.Report()
        Dim r() As String = Rader(app.Doc)
        Assert.Contains("Lastkombination: ULS 6.10b 1,2·G + 1,5·Q", r)
        Assert.Contains("  2     6.00   Stod", r)
        Assert.Contains("Tak           5.00       0.40      4.00      1.60", r)
        ' q = 1.2·6 + 1.5·8 = 19.2 on both spans: Mstöd = -qL²/8, Mf = 9qL²/128 at 3L/8,
        ' reactions 3qL/8 and 10qL/8
        Dim i As Integer = Array.IndexOf(r, "Stång 1, ULS 6.10b 1,2·G + 1,5·Q")
        Assert.True(i > 0)
        Dim minMh As String = r.Skip(i).First(Function(s) s.StartsWith("MinMh"))
        ' The row reads Ml, Mf, x, Mr and the two reactions: 48.6 at 2.25 m, -86.4, 43.2 and
        ' 144.0. This short report needs no page break.
        Assert.Equal("MinMh     0.0     48.6   2.25    -86.4     43.2    144.0", minMh)
        Assert.DoesNotContain(clsDoc.Sidbrytning, r)
    End Sub

    <Fact>
    Public Sub ThreeReports_AfterAnalys()
        Dim app As clscaeApp = Exempel()
        app.Construction.Calculate.Analys()
        Dim txt As New Dictionary(Of enumReportType, String)
        For Each t As enumReportType In [Enum].GetValues(GetType(enumReportType))
            app.Doc.Clear()
            app.Construction.Calculate.m_ReportType = t
            app.Construction.Calculate.Report()
            txt(t) = app.Doc.Text
        Next
        Assert.DoesNotContain("Armering av stång", txt(enumReportType.eStatikRapport))
        Assert.DoesNotContain("Statik", txt(enumReportType.eBetongRapport))
        ' The full report is the statics text, a page break and then the concrete text.
        Assert.StartsWith(txt(enumReportType.eStatikRapport) & vbCrLf & clsDoc.Sidbrytning, txt(enumReportType.eRapport))
        Assert.EndsWith(txt(enumReportType.eBetongRapport), txt(enumReportType.eRapport))
        Dim r() As String = txt(enumReportType.eBetongRapport).Split(New String() {vbCrLf}, StringSplitOptions.None)
        Assert.DoesNotContain(r, Function(s) s.Contains("@"))
        Dim i As Integer = Array.IndexOf(r, "Armering av stång 1 med längden 6.00 m, ULS 6.10b 1,2·G + 1,5·Q")
        Assert.True(i > 0)
        ' top area at the middle support: -86.4 kNm needs about M / (0.9·d·fyd) = 490 mm2
        Dim okh() As String = r.Skip(i).First(Function(s) s.StartsWith("ök h")).Split(" "c).Where(Function(s) s <> "").ToArray()
        ' Token 2 of the "ök h" row is the moment and token 6 the steel area in mm².
        Assert.Equal(-86.4, Val(okh(2)), 1)
        Assert.InRange(Val(okh(6)), 450, 650)
        Assert.Contains(r, Function(s) s.StartsWith("ök    höger      1"))
        ' stirrups: a spacing and a count on every row of the table
        Dim j As Integer = Array.FindIndex(r, i, Function(s) s.StartsWith("Skjuvarmering"))
        ' The fourth row after the "Skjuvarmering" heading holds eleven tokens, and token 9 must
        ' be positive.
        Dim byglar() As String = r(j + 4).Split(" "c).Where(Function(s) s <> "").ToArray()
        Assert.Equal(11, byglar.Length)
        Assert.True(Val(byglar(9)) > 0)
        ' deflection of the first span (mm): larger with the span loaded (MaxMf), below L/250
        Dim k As Integer = Array.FindIndex(r, i, Function(s) s.StartsWith("Nedböjning...."))
        ' Rows k + 4 and k + 5 give MinMf and MaxMf. L/250 for the 6 m span is 6000/250 = 24 mm.
        Dim minMf As Double = Val(r(k + 4).Split(" "c).Where(Function(s) s <> "")(1))
        Dim maxMf As Double = Val(r(k + 5).Split(" "c).Where(Function(s) s <> "")(1))
        Assert.InRange(minMf, 0.1, maxMf - 0.5)
        Assert.True(maxMf < 24)
    End Sub

End Class
