Imports System.IO

''' <summary>
''' The frame analysis through GenLaster and SectionForces, called as ULSDim calls them.
''' </summary>
Public Class FrameTests

    ''' <summary>
    ''' A beam on the given nodes with a roof load g (permanent) and p (variable) per metre; the
    ''' floor carries nothing.
    ''' </summary>
    Private Shared Sub Balk(x() As Single, typ() As enumNodeType, g As Single, p As Single, Optional lutning As Single = 0)
        ' clsNodeFile.List is shared state, so it is cleared before this beam's nodes go in. x and
        ' typ pair up entry by entry, one node per entry.
        Dim app As clscaeApp = basTestApp.NyApp()
        With app.Construction
            .Section.h.num = 0.5 : .Section.bw.num = 0.3 : .Section.Emodul.num = 33
            .Section.Typ = enumTvarSnittsTyper.eRegtangulart
            clsNodeFile.List.Clear()
            For i As Integer = 0 To x.Length - 1
                Dim nod As New clsNode With {.cTyp = typ(i)}
                nod.xkrd.num = x(i)
                clsNodeFile.List.Add(nod)
            Next
            .Lutning.num = lutning
            ' Both levels are reset to spacing 1 with no beam weight, so g and p reach the roof
            ' unchanged as per-metre loads and the floor adds nothing.
            For Each niva As clsLoadLevel In New clsLoadLevel() {.Load.Roof, .Load.Floor}
                niva.Delning.num = 1 : niva.Egentyngd.num = 0 : niva.Beamweight.num = 0 : niva.Variabel.num = 0
            Next
            .Load.Roof.Egentyngd.num = g
            .Load.Roof.Variabel.num = p
        End With
    End Sub

    ''' <summary>
    ''' GenLaster and the section forces of member n as ULSDim builds them; returns the curves.
    ''' </summary>
    Private Shared Function Krafter(n As Integer, komb As Integer, ByRef NSEGM As Integer, Optional ByRef L As Single = 0, Optional ByRef fDx As Single = 0, Optional ByRef fDz As Single = 0) As Integer
        ' The argument a takes the four STDAT outputs that these tests never read.
        Dim NoKurvor, I1, I2, icrd As Integer, a As Single
        basLAST13.GenLaster(n, komb, NoKurvor)
        ' Overview of ReportTests.vb: checks the clsDoc text writer and the reports built on it.
        ' Rader splits Doc.Text on CRLF so that the asserts can index single rows. The first two
        ' tests drive clsDoc directly. The others write through the shared
        ' basSynolorApp.synolorApp and the shared clsLoadCombFile indices, so each test sets those
        ' up before it writes. Exempel builds the two-span example beam, with its loads and
        ' combinations set and the document emptied, before a report or an Analys runs.
        clsKRVTAB.Define(NoKurvor)
        clsFrame.STDAT(n, I1, I2, icrd, fDx, fDz, a, a, a, a, "LOAD")
        ' L is the length along the member. For a 6 m span at 30°, fDx = 6 and fDz = 3.464, so L =
        ' 6.928.
        L = CSng(Math.Sqrt(fDx * fDx + fDz * fDz))
        With clsFrame.SectionForces
            .ForceKrd.Init(L)
            ' The extra coordinate at L/3 is added and the list sorted before LSTSNT adds the load
            ' points, in the same order of calls that ULSDim uses.
            .ForceKrd.Add(L / 3, "B")
            .ForceKrd.sort()
            .LSTSNT(n, fDx, fDz, NoKurvor)
            NSEGM = .ForceKrd.AntalSegment
            .SEGVV(n, NoKurvor, NSEGM, L)
            .SEGNMV(n, NoKurvor, NSEGM, "NOLL")
            ' NSEGM is read again because the passes above can add coordinates, such as the
            ' zero-shear point. SAVE must then run over the final segment count.
            NSEGM = .ForceKrd.AntalSegment
            .SEGNMV(n, NoKurvor, NSEGM, "SAVE")
        End With
        Return NoKurvor
    End Function

    Private Shared ReadOnly Stod3() As enumNodeType = {enumNodeType.eStod, enumNodeType.eStod, enumNodeType.eStod}

    <Fact>
    Public Sub NewBeam_GivesFourPatternCurvesWithTheDefaultCombination()
        Dim app As clscaeApp = basTestApp.NyApp()
        With app.Construction.Section
            .h.num = 0.5 : .bw.num = 0.3 : .Emodul.num = 33 : .Typ = enumTvarSnittsTyper.eRegtangulart
        End With
        Dim NSEGM As Integer, Ml, Mr, x, M As Single
        ' g = 6.0 + 5.0 = 11 and p = 8 + 10 = 18, so the right-end moment is -(13.2 + 27)·36/8 =
        ' -180.9.
        Assert.Equal("ULS 6.10b 1,2·G + 1,5·Q", clsLoadCombFile.ULS_Text)
        Assert.Equal(4, Krafter(1, clsLoadCombFile.ULS_base_1, NSEGM))
        ' g = 5·0.4 + 4 + 5·0.2 + 4 = 11, p = 5·1.6 + 5·2 = 18; both spans loaded for minMh.
        clsFrame.SectionForces.EXTREM(clsKRVTAB.iKurvaminMh, NSEGM, Ml, Mr, x, M, x, M)
        Assert.Equal(-(1.2F * 11 + 1.5F * 18) * 36 / 8, Mr, 1)
    End Sub

    <Fact>
    Public Sub OneSpan_UniformLoadGivesQL2Over8AtMidSpan()
        ' With p = 0 GenLaster needs one curve. qL²/8 = 10·36/8 = 45 at 3 m, and at 1.5 m: V = 30
        ' - 15 = 15 and M = 45 - 11.25 = 33.75.
        Balk({0, 6}, {enumNodeType.eStod, enumNodeType.eRullstod}, 10, 0)
        Dim NSEGM As Integer, Ml, Mr, xMax, Mmax, xMin, Mmin, N, V, M As Single
        Assert.Equal(1, Krafter(1, 1, NSEGM))
        clsFrame.SectionForces.EXTREM(1, NSEGM, Ml, Mr, xMax, Mmax, xMin, Mmin)
        Assert.Equal(45, Mmax, 2) : Assert.Equal(3, xMax, 3)
        Assert.Equal(0, Ml, 2) : Assert.Equal(0, Mr, 2) : Assert.Equal(0, Mmin, 2)
        clsFrame.SectionForces.NVMX(1, 1.5F, N, V, M)
        Assert.Equal(15, V, 2) : Assert.Equal(33.75F, M, 2)
        ' The zero-shear point was added, and each segment's extremes are stored.
        Dim seg As Integer, xs As Single = 3.0F, d As Single
        ' xs is passed by reference and comes back at 3 m; every output the test doesn't read goes
        ' into d.
        clsFrame.SectionForces.find(1, seg, xs, d, d, d, d, d, d, d, d, d, d, d)
        Assert.Equal(3, xs, 3)
        Assert.Equal(45, clsExtremMaxMin.Max_Get(1, seg - 1), 2)
    End Sub

    <Fact>
    Public Sub TwoSpans_SupportMomentAndReactions()
        ' Two equal spans under q = 10: support moment -qL²/8 = -45, end reactions 3qL/8 = 22.5
        ' and middle reaction 10qL/8 = 75.
        Balk({0, 6, 12}, Stod3, 10, 0)
        Dim NSEGM As Integer, Ml, Mr, x, M, N, V As Single
        Krafter(1, 1, NSEGM)
        clsFrame.SectionForces.EXTREM(1, NSEGM, Ml, Mr, x, M, x, M)
        Assert.Equal(-45, Mr, 1)
        clsFrame.SectionForces.NVMX(1, 0, N, V, M)
        Assert.Equal(22.5, V, 2)
        Assert.Equal(22.5, clsFrame.Reaktion(1, 1), 2)
        Assert.Equal(75, clsFrame.Reaktion(1, 2), 2)
        Assert.Equal(22.5, clsFrame.Reaktion(1, 3), 2)
    End Sub

    <Fact>
    Public Sub NodeTypes_CantileverFixedEndAndGerberHinge()
        ' A free end 2 m beyond the last support.
        Balk({0, 6, 8}, {enumNodeType.eStod, enumNodeType.eStod, enumNodeType.eFriande}, 10, 0)
        Dim NSEGM As Integer, Ml, Mr, x, M As Single
        Dim l, r, ax, born As Boolean, avst As Single
        ' Member 2 is the 2 m overhang, so its support moment is -10·2²/2 = -20 and its free end
        ' carries 0.
        Krafter(2, 1, NSEGM)
        clsFrame.SectionForces.EXTREM(1, NSEGM, Ml, Mr, x, M, x, M)
        Assert.Equal(-20, Ml, 2) : Assert.Equal(0, Mr, 2)
        Assert.True(clsFrame.OmFriAnde(3)) : Assert.False(clsFrame.OmFriAnde(2))
        clsNodeFile.Randvillkor(2, l, r, ax, born, avst)
        Assert.True(l) : Assert.False(r) : Assert.False(born) : Assert.Equal(2, avst, 4)
        ' Fixed end, a hinge at 3 m carrying a simply supported 3 m span: the hinge passes 15 kN.
        Balk({0, 3, 6}, {enumNodeType.eFastinspänd, enumNodeType.eGerberLed, enumNodeType.eStod}, 10, 0)
        Krafter(1, 1, NSEGM)
        clsFrame.SectionForces.EXTREM(1, NSEGM, Ml, Mr, x, M, x, M)
        Assert.Equal(-90, Ml, 1) : Assert.Equal(0, Mr, 2)
        Assert.Equal(45, clsFrame.Reaktion(1, 1), 2)
    End Sub

    <Fact>
    Public Sub PatternLoading_MaxSpanMomentExceedsAllSpansLoaded()
        Dim NSEGM As Integer, Ml, Mr, x, Mall, Mmax, Mmin, M As Single
        ' Twenty kN/m of permanent load in one curve gives the reference span moment Mall. The
        ' next beam splits the same total into 10 permanent and 10 variable, which gives four
        ' curves.
        Balk({0, 6, 12}, Stod3, 20, 0)
        Assert.Equal(1, Krafter(1, 1, NSEGM))
        clsFrame.SectionForces.EXTREM(1, NSEGM, Ml, Mr, x, Mall, x, M)
        Balk({0, 6, 12}, Stod3, 10, 10)
        Assert.Equal(4, Krafter(1, 1, NSEGM))
        clsFrame.SectionForces.EXTREM(clsKRVTAB.iKurvamaxMf, NSEGM, Ml, Mr, x, Mmax, x, M)
        Assert.True(Mmax > Mall + 5)
        clsFrame.SectionForces.EXTREM(clsKRVTAB.iKurvaminMf, NSEGM, Ml, Mr, x, Mmin, x, M)
        Assert.True(Mmin < Mall - 5)
        clsFrame.SectionForces.EXTREM(clsKRVTAB.iKurvaminMh, NSEGM, Ml, Mr, x, M, x, M)
        ' MinMh loads both spans, 20·36/8 = 90.
        Assert.Equal(-90, Mr, 1)
        ' Without variable load one curve is enough.
        Assert.Equal(1, Krafter(1, 6, NSEGM))
    End Sub

    <Fact>
    Public Sub Slope_VerticalLoadGivesAxialForceAndHorizontalSpanMoment()
        ' Moments follow the horizontal span (10·36/8 = 45 at mid-length). The 30 kN vertical
        ' reactions give axial components of 30·sin 30° = 15, compression at the lower end.
        Balk({0, 6}, {enumNodeType.eStod, enumNodeType.eRullstod}, 10, 0, 30)
        Dim NSEGM As Integer, L, fDx, fDz, N, V, M As Single
        Krafter(1, 1, NSEGM, L, fDx, fDz)
        Assert.Equal(6, fDx, 4) : Assert.Equal(6 * Math.Tan(Math.PI / 6), fDz, 4)
        Assert.Equal(L, synolorApp.Construction.LengdLutande, 4)
        ' Vertical reactions of 30 kN each: their components along the axis.
        clsFrame.SectionForces.NVMX(1, 0, N, V, M)
        Assert.Equal(-15, N, 2)
        clsFrame.SectionForces.NVMX(1, L, N, V, M)
        Assert.Equal(15, N, 2)
        clsFrame.SectionForces.NVMX(1, L / 2, N, V, M)
        Assert.Equal(45, M, 2) : Assert.Equal(0, N, 2)
    End Sub

    <Fact>
    Public Sub Input_NodesSlopeLoadsAndCombinationsRoundTrip()
        ' Setting ULS_base_1 marks the input as changed. Modifierad reports that once and then
        ' reads false.
        Balk({0, 4, 10}, {enumNodeType.eFastinspänd, enumNodeType.eStod, enumNodeType.eFriande}, 2.5F, 1.5F, 10)
        clsLoadCombFile.ULS_base_1 = 5
        Dim b As clsBeam = synolorApp.Construction
        Assert.True(b.Modifierad())
        Assert.False(b.Modifierad())
        ' A node type is no value object: the change is seen against the store.
        clsNodeFile.List(2).cTyp = enumNodeType.eStod
        Assert.True(b.Modifierad())
        ' NyApp replaces the application. Load fills only the parameter store, and GetIndataParam
        ' carries the values back into the beam, so the asserts read the reloaded objects.
        Dim szFil As String = Path.GetTempFileName()
        synolorApp.InputParam.Save(szFil)
        b = basTestApp.NyApp().Construction
        synolorApp.InputParam.Load(szFil)
        File.Delete(szFil)
        b.GetIndataParam()
        Assert.Equal(3, clsNodeFile.List.Count)
        Assert.Equal(10, clsNodeFile.List(2).xkrd.num)
        Assert.Equal(enumNodeType.eStod, clsNodeFile.List(2).cTyp)
        Assert.Equal(10, b.Lutning.num)
        Assert.Equal(1.5F, b.Load.Roof.Variabel.num)
        Assert.Equal(5, clsLoadCombFile.ULS_base_1)
    End Sub

End Class
