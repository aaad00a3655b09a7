''' <summary>
''' Section, material and the ULS design: bending against hand calculations, bars and layers,
''' anchorage length, shear, and the input keys of the section, material and parameters.
''' </summary>
Public Class ULSTests

    Private Const FCD As Double = 20.0          ' C30/37
    Private Const FYD As Double = 500 / 1.15    ' B500B

    ''' <summary>
    ''' The application with the beam's section and material, and the calculation's bars set up as
    ''' clsCalc.Calc does before it reaches the frame analysis.
    ''' </summary>
    Private Function Uppsatt(typ As enumTvarSnittsTyper, h As Single, bw As Single, Optional bfok As Single = 0, Optional tfok As Single = 0, Optional fi As Single = 0.016F) As clsCalc
        NyApp()
        Dim c As clsCalc = synolorApp.Construction.Calculate
        With synolorApp.Construction.Section
            .Typ = typ : .h.num = h : .bw.num = bw : .bfok.num = bfok : .tfok.num = tfok
        End With
        With synolorApp.Construction.BetongMaterial
            .ArmeringUk.diam.num = fi : .ArmeringOk.diam.num = fi
            c.AsTop.Init(enumSectionSide.eTop, h, .ArmeringOk.diam.num, .CmOk.num, .ArmeringByg.diam.num, .Dmax.num)
            c.AsTop.Desc = .ArmeringOk.Lista.text
            c.AsTop.fctd = .Betong.fctd
            c.AsTop.calcd()
            c.AsBottom.Init(enumSectionSide.eBottom, h, .ArmeringUk.diam.num, .CmUk.num, .ArmeringByg.diam.num, .Dmax.num)
            c.AsBottom.Desc = .ArmeringUk.Lista.text
            c.AsBottom.fctd = .Betong.fctd
            c.AsBottom.calcd()
            c.Asstirrup.Init(.ArmeringByg.diam.num)
            c.Asstirrup.Desc = .ArmeringByg.Lista.text
        End With
        With c.DimULS
            .AsTop = c.AsTop
            .AsBottom = c.AsBottom
            .Stirrup = c.Asstirrup
            .Section = synolorApp.Construction.Section
            .Section.GenSection()
            .Concrete = synolorApp.Construction.BetongMaterial.Betong
        End With
        Return c
    End Function

    ''' <summary>Depth of a rectangular stress block of width b carrying Ms about the steel at d.</summary>
    Private Shared Function Blockdjup(b As Double, d As Double, Ms As Double) As Double
        Return d - Math.Sqrt(d * d - 2 * Ms / (FCD * b))
    End Function

    <Theory>
    <InlineData(0.0F, 0.2F)>
    <InlineData(-0.3F, 0.2F)>
    <InlineData(0.1F, -0.15F)>
    Public Sub SingleReinforced_Rectangle_MatchesHandCalculation(N As Single, M As Single)
        Dim c As clsCalc = Uppsatt(enumTvarSnittsTyper.eRegtangulart, 0.5F, 0.3F)
        Dim d As Double = 0.5 - (0.035 + 0.008 + 0.008)
        ' N at mid-depth, tension positive: its moment about the steel is N·(d − h/2).
        Dim y As Double = Blockdjup(0.3, d, Math.Abs(M) - N * (d - 0.25))
        Dim As_ As Double = (FCD * 0.3 * y + N) / FYD
        Assert.Equal(enumRebarStatusCode.Ok, c.DimULS.SingleReinforced(N, M, 0.5F, -0.25F))
        Dim dragen As clsRebar = If(M > 0, c.AsBottom, c.AsTop)
        Dim tryckt As clsRebar = If(M > 0, c.AsTop, c.AsBottom)
        Assert.Equal(As_, dragen.Area, As_ * 0.002)
        Assert.Equal(0.0F, tryckt.Area)
        Assert.Equal(CInt(Math.Ceiling(As_ / (Math.PI * 0.016 ^ 2 / 4))), dragen.NoOfBars)
        Assert.Single(dragen.Rebars)
    End Sub

    <Fact>
    Public Sub SingleReinforced_TSection_CompressionBelowFlange()
        ' bf 0.6, tf 0.08, bw 0.4, ø25: the block reaches the web.
        Dim c As clsCalc = Uppsatt(enumTvarSnittsTyper.eT_tvarsnitt, 0.5F, 0.4F, 0.6F, 0.08F, 0.025F)
        Dim d As Double = 0.5 - (0.035 + 0.008 + 0.0125)
        Dim Mflans As Double = FCD * 0.2 * 0.08 * (d - 0.04)
        Dim y As Double = Blockdjup(0.4, d, 0.45 - Mflans)
        Dim As_ As Double = FCD * (0.2 * 0.08 + 0.4 * y) / FYD
        Assert.True(y > 0.08)
        Assert.Equal(enumRebarStatusCode.Ok, c.DimULS.SingleReinforced(0, 0.45F, 0.5F, -0.25F))
        Assert.Equal(As_, c.AsBottom.Area, As_ * 0.002)
        Assert.Equal(1, c.AsBottom.Rebars.Count)
    End Sub

    <Fact>
    Public Sub SingleReinforced_SectionTooSmall_ReturnsStatus()
        Dim c As clsCalc = Uppsatt(enumTvarSnittsTyper.eRegtangulart, 0.5F, 0.3F)
        ' x/d = 0.45 carries at most 20·0.3·0.8·0.45d·(d − 0.18d) ≈ 0.357 MNm.
        Assert.Equal(enumRebarStatusCode.SectionError, c.DimULS.SingleReinforced(0, 0.4F, 0.5F, -0.25F))
        ' A narrow deep web: two bars a layer, more than three layers.
        c = Uppsatt(enumTvarSnittsTyper.eRegtangulart, 0.9F, 0.15F)
        Assert.Equal(enumRebarStatusCode.ToManyLayers, c.DimULS.SingleReinforced(0, 0.4F, 0.9F, -0.45F))
        Assert.NotEqual("", clsRebar_bas.RebarStatusCode(enumRebarStatusCode.ToManyLayers))
    End Sub

    <Fact>
    Public Sub GenerateBars_SecondLayerWhenTheWidthIsFull()
        Dim c As clsCalc = Uppsatt(enumTvarSnittsTyper.eRegtangulart, 0.5F, 0.3F)
        ' Free width 0.3 − 2·0.043 = 0.214; pitch ø16 + 21 mm: 6 bars a layer.
        c.AsBottom.Area = CSng(8 * Math.PI * 0.016 ^ 2 / 4)
        c.AsBottom.GenerateBars(synolorApp.Construction.Section)
        Assert.Equal(8, c.AsBottom.NoOfBars)
        Assert.Equal(New List(Of Single) From {6, 2}, c.AsBottom.Rebars)
        Assert.Equal(0.5 - (6 * 0.051 + 2 * 0.088) / 8, c.AsBottom.d, 0.00001)
        ' A multi-layer design is repeated with the lower d.
        Assert.Equal(enumRebarStatusCode.Ok, c.DimULS.SingleReinforced(0, 0.3F, 0.5F, -0.25F))
        Assert.Equal(2, c.AsBottom.Rebars.Count)
        Dim y As Double = Blockdjup(0.3, c.AsBottom.d, 0.3)
        Assert.Equal(FCD * 0.3 * y / FYD, c.AsBottom.Area, 0.000005)
    End Sub

    <Fact>
    Public Sub lb_TopBarsOfDeepSectionHavePoorBond()
        Dim c As clsCalc = Uppsatt(enumTvarSnittsTyper.eRegtangulart, 0.5F, 0.3F)
        Dim fbd As Double = 2.25 * 0.7 * 0.3 * 30 ^ (2 / 3) / 1.5
        Assert.Equal(0.016 / 4 * FYD / fbd, c.AsBottom.lb(c.AsBottom.fyd), 0.001)
        Assert.Equal(c.AsBottom.lb(300) / 0.7, c.AsTop.lb(300), 0.0001)
        c = Uppsatt(enumTvarSnittsTyper.eplatta, 0.2F, 1)
        Assert.Equal(c.AsBottom.lb(300), c.AsTop.lb(300), 0.00001)
    End Sub

    <Fact>
    Public Sub ShearDesign_MinimumAboveVrdcAndWebCrushing()
        Dim c As clsCalc = Uppsatt(enumTvarSnittsTyper.eRegtangulart, 0.5F, 0.3F)
        Dim d As Double = 0.449
        c.AsBottom.d = CSng(d) : c.AsBottom.Area = 0.0012F
        c.DimULS.Stirrup.SkarPerBygel = 2
        Dim k As Double = 1 + Math.Sqrt(0.2 / d)
        Dim vrdc As Double = 0.12 * k * (100 * 0.0012 / (0.3 * d) * 30) ^ (1 / 3) * 0.3 * d
        With c.DimULS
            ' Below VRd,c: the minimum 0.08·√fck/fyk·bw.
            Assert.Equal(enumAsvFmStatusCode.Ok, .ShearDesign(0, 0.1F, 0.05F, 0.5F, 0.3F, -0.25F, 90, 45))
            Assert.Equal(vrdc, .ShearData.Vrdc, 0.0001)
            Dim amin As Double = 0.08 * Math.Sqrt(30) / 500 * 0.3
            Assert.Equal(amin, .Stirrup.Area, 0.0000001)
            Assert.Equal(2 * Math.PI * 0.008 ^ 2 / 4 / amin, .Stirrup.space, 0.0001)
            ' Above: θ = 45°, α = 90°.
            Assert.Equal(enumAsvFmStatusCode.Ok, .ShearDesign(0, 0.1F, 0.3F, 0.5F, 0.3F, -0.25F, 90, 45))
            Assert.Equal(0.3 / (0.9 * d * FYD), .Stirrup.Area, 0.000001)
            Assert.Equal(0.3, .ShearData.Vrds, 0.0001)
            ' A compressive N raises VRd,c by 0.15·σcp·bw·d.
            .ShearDesign(-0.6F, 0.1F, 0.05F, 0.5F, 0.3F, -0.25F, 90, 45)
            Assert.Equal(vrdc + 0.15 * 4 * 0.3 * d, .ShearData.Vrdc, 0.001)
            ' VRd,max = bw·z·ν1·fcd/(cot θ + tan θ) = 0.640 at 45°, 0.441 at cot θ = 2.5.
            Assert.Equal(enumAsvFmStatusCode.Ok, .ShearDesign(0, 0.1F, 0.6F, 0.5F, 0.3F, -0.25F, 90, 45))
            Assert.Equal(enumAsvFmStatusCode.LTB, .ShearDesign(0, 0.1F, 0.5F, 0.5F, 0.3F, -0.25F, 90, synolorApp.Construction.Parametrar.TetaDeg))
        End With
        ' A slab needs no minimum stirrups.
        c = Uppsatt(enumTvarSnittsTyper.eplatta, 0.2F, 1)
        c.AsBottom.Area = 0.0005F
        c.DimULS.ShearDesign(0, 0.01F, 0.01F, 0.2F, 1, -0.1F, 90, 45)
        Assert.Equal(0.0F, c.DimULS.Stirrup.Area)
        Assert.Equal(0.0F, c.DimULS.Stirrup.space)
    End Sub

    <Fact>
    Public Sub Curtailment_WholeBarGroupsUpToTenASide()
        Uppsatt(enumTvarSnittsTyper.eRegtangulart, 0.5F, 0.3F)
        Dim inp(3, 10) As Integer
        For i As Integer = 1 To 10
            inp(1, i) = 2
        Next
        With synolorApp.Construction.Arm
            .Init()
            .Stang = 1
            ' Top left: 20 bars in the ten groups of two entered for type 3; bottom: 10 bars in two
            ' stages; top right: 2 bars, one group.
            .AsSection.save(1, 0, 0, 0, 0, 20, 0.05F, 0, 0.45F, 1, {0, 20}, 0, {0})
            .AsSection.save(2, 0, 100, 0, 0, 0, 0.05F, 10, 0.45F, 0, {0}, 1, {0, 10})
            .AsSection.save(3, 0, 0, 0, 0, 2, 0.05F, 0, 0.45F, 1, {0, 2}, 0, {0})
            .INARMB({0, 3, 1, 0}, inp, 2, 2, 0.5F)
            .SLUAVK(synolorApp.Construction.Section, 1, 6.0F)
            Dim n, n2 As Integer, m, m2, x, lb, bars, bars2 As Single, reached As Boolean
            .Curtailment.load(enumEdge.top, enumSide.Left, 10, n, m, x, x, lb, reached, bars)
            Assert.Equal(10, n)
            Assert.Equal(3.0F, x)
            ' Whole bars, 3 and 7, that sum to ten, and the first group's moment share is nil.
            .Curtailment.load(enumEdge.bottom, enumSide.Left, 1, n, m, x, x, lb, reached, bars)
            .Curtailment.load(enumEdge.bottom, enumSide.Left, 2, n2, m2, x, x, lb, reached, bars2)
            Assert.Equal({2.0F, 3, 7}, {n, bars, bars2})
            Assert.Equal(0.0F, m, 3)
            Assert.Equal(30.0F, m2, 3)
        End With
    End Sub

    <Fact>
    Public Sub InputKeys_StoreAndLoadRoundTrip()
        Uppsatt(enumTvarSnittsTyper.eT_tvarsnitt, 0.6F, 0.25F, 0.8F, 0.1F)
        With synolorApp.Construction
            .BetongMaterial.Betong.Lista.Index = 3
            .BetongMaterial.CmUk.num = 0.03F
            .Parametrar.AlphaBygel.num = 60
            .UkMiljo.Klass.Index = 3
            Assert.True(.Section.Modifierad_SetIndataParam())
            Assert.False(.Section.Modifierad_SetIndataParam())
            Assert.True(.BetongMaterial.Modifierad() Or .Parametrar.Modifierad())
            ' The edges' exposure classes are stored by their Get pair and read by their Set pair.
            .SetIndataParam()
            .Section.h.num = 1 : .Section.Typ = enumTvarSnittsTyper.eRegtangulart
            .BetongMaterial.Betong.Lista.Index = 0 : .BetongMaterial.CmUk.num = 0.05F
            .Parametrar.AlphaBygel.num = 90 : .UkMiljo.Klass.Index = 0
            .GetIndataParam()
            Assert.Equal(enumTvarSnittsTyper.eT_tvarsnitt, .Section.Typ)
            Assert.Equal(0.6F, .Section.h.num)
            Assert.Equal(25.0F, .BetongMaterial.Betong.fck)
            Assert.Equal(0.03F, .BetongMaterial.CmUk.num)
            Assert.Equal(60.0F, .Parametrar.AlphaBygel.num)
            Assert.Equal("XC3", .UkMiljo.Klass.text)
        End With
    End Sub

End Class
