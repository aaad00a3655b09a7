Imports System.Reflection

''' <summary>
''' The deflection (SLS) through Calculate.Analys, as the program runs it after the ULS design:
''' reinforcement intervals, stage I and II, shrinkage, rotations and stage boundaries.
''' </summary>
Public Class SLSTests

    Private Const ES As Double = 200000.0

    ''' <summary>
    ''' A 0.3 × 0.5 rectangular beam (or a 0.2 slab) on supports at x with a roof load g per metre
    ''' (permanent) and p (variable); shrinkage ecs in ‰, creep fiEff; then Calculate.Analys.
    ''' </summary>
    Private Shared Function Berakna(x() As Single, g As Single, Optional ecs As Single = 0, Optional fiEff As Single = 1,
                                    Optional platta As Boolean = False, Optional p As Single = 0, Optional minOk As Integer = 2, Optional minUk As Integer = 2) As clscaeApp
        Dim app As clscaeApp = basTestApp.NyApp()
        With app.Construction
            .Section.Typ = If(platta, enumTvarSnittsTyper.eplatta, enumTvarSnittsTyper.eRegtangulart)
            .Section.h.num = If(platta, 0.2F, 0.5F) : .Section.bw.num = 0.3 : .Section.Emodul.num = 33
            clsNodeFile.List.Clear()
            For i As Integer = 0 To x.Length - 1
                Dim nod As New clsNode With {.cTyp = enumNodeType.eStod}
                nod.xkrd.num = x(i)
                clsNodeFile.List.Add(nod)
            Next
            For Each niva As clsLoadLevel In New clsLoadLevel() {.Load.Roof, .Load.Floor}
                niva.Delning.num = 1 : niva.Egentyngd.num = 0 : niva.Beamweight.num = 0 : niva.Variabel.num = 0
            Next
            .Load.Roof.Egentyngd.num = g : .Load.Roof.Variabel.num = p
            .Parametrar.ecs.num = ecs : .Parametrar.ep.num = 0 : .Parametrar.FIeff.num = fiEff
            .Armera.MinArmeringOKBalk.num = minOk : .Armera.MinArmeringUKBalk.num = minUk
            .Calculate.Analys()
        End With
        Return app
    End Function

    ''' <summary>
    ''' A field (path such as "MaxDelta.value") of the buffered deflection result of a member and
    ''' curve; the buffer is private to clsCalc and read by reflection.
    ''' </summary>
    Private Shared Function Res(app As clscaeApp, stang As Integer, kurva As Integer, falt As String) As Object
        Dim buf As IDictionary = CType(GetType(clsCalc).GetField("ResNedbojningBuf", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(app.Construction.Calculate), IDictionary)
        For Each k As DictionaryEntry In buf
            Dim t As Type = k.Key.GetType()
            If CInt(t.GetField("STANG").GetValue(k.Key)) = stang And CInt(t.GetField("KURVA").GetValue(k.Key)) = kurva Then
                Dim v As Object = k.Value
                For Each del As String In falt.Split("."c)
                    v = v.GetType().GetField(del).GetValue(v)
                Next
                Return v
            End If
        Next
        Throw New KeyNotFoundException()
    End Function

    ''' <summary>The stage boundaries (x, stage) of a member and curve.</summary>
    Private Shared Function Stadier(app As clscaeApp, stang As Integer, kurva As Integer) As List(Of Tuple(Of Single, enumSLSStatusCode))
        Dim l As New List(Of Tuple(Of Single, enumSLSStatusCode))
        For Each s As Object In CType(Res(app, stang, kurva, "xStadie"), IEnumerable)
            l.Add(Tuple.Create(CSng(s.GetType().GetField("x").GetValue(s)), CType(s.GetType().GetField("std").GetValue(s), enumSLSStatusCode)))
        Next
        Return l
    End Function

    ''' <summary>Reinforcement interval NR of the current member: DOK, ASOK, DUK, ASUK.</summary>
    Private Shared Function Intervall(app As clscaeApp, nr As Integer) As Single()
        Dim xb, xe, dok, asok, duk, asuk As Single
        app.Construction.Arm.Interval.load(nr, xb, xe, dok, asok, duk, asuk)
        Return {dok, asok, duk, asuk}
    End Function

    ''' <summary>Stage I of the 0.3 × 0.5 beam with interval r: centroid depth, I and S of the steel.</summary>
    Private Shared Sub StdI(r() As Single, E As Double, ByRef z As Double, ByRef I As Double, ByRef S As Double)
        Dim a As Double = ES / E - 1, bh As Double = 0.3 * 0.5
        Dim A_ As Double = bh + a * (r(1) + r(3))
        z = (bh * 0.25 + a * (r(1) * r(0) + r(3) * r(2))) / A_
        I = 0.3 * 0.5 ^ 3 / 12 + bh * (z - 0.25) ^ 2 + a * r(1) * (r(0) - z) ^ 2 + a * r(3) * (r(2) - z) ^ 2
        S = r(1) * (r(0) - z) + r(3) * (r(2) - z)
    End Sub

    <Fact>
    Public Sub SimpleBeam_UncrackedDeflectsAsElasticBeam_HeavierLoadCracks()
        ' 4 kN/m on 6 m: 18 kNm stays below the cracking moment; three top bars at the least.
        Dim app As clscaeApp = Berakna({0, 6}, 4, minOk:=3)
        Dim E As Double = app.Construction.BetongMaterial.Betong.Ecm / 2
        Dim r() As Single = Intervall(app, 1)
        Assert.Equal(3 * Math.PI * 0.016 ^ 2 / 4, r(1), 6)
        Dim z, I, S As Double
        StdI(r, E, z, I, S)
        Dim M As Double = CSng(Res(app, 1, 1, "MEdmax")) / 1000
        Assert.Equal(18, M * 1000, 2)
        Dim lattDelta As Single = CSng(Res(app, 1, 1, "MaxDelta.value"))
        Assert.Equal(5 * M * 36 / (48 * E * I), lattDelta, 0.01 * lattDelta)
        Assert.All(Stadier(app, 1, 1), Sub(t) Assert.Equal(enumSLSStatusCode.I, t.Item2))
        Assert.Equal(0.0F, CSng(Res(app, 1, 1, "Sigmastmax")))
        Assert.Equal(-CSng(Res(app, 1, 1, "LeftAlpha.value")), CSng(Res(app, 1, 1, "RightAlpha.value")), 0.00001)

        ' 20 kN/m: 90 kNm cracks the middle; the steel stress at mid-span by the cracked section.
        app = Berakna({0, 6}, 20)
        Dim st As List(Of Tuple(Of Single, enumSLSStatusCode)) = Stadier(app, 1, 1)
        Assert.Equal({enumSLSStatusCode.I, enumSLSStatusCode.II, enumSLSStatusCode.I}, st.Select(Function(t) t.Item2).ToArray())
        Assert.True(st(0).Item1 > 0.5 And st(1).Item1 < 5.5)
        Assert.True(CSng(Res(app, 1, 1, "MaxDelta.value")) > 5 * lattDelta * 1.5)
        r = Intervall(app, 1)
        Dim alfa As Double = ES / E, As1 As Double = r(3), As2 As Double = r(1), d As Double = r(2), d2 As Double = r(0)
        ' 0.15·x² + ((α−1)As' + αAs)·x − ((α−1)As'·d' + αAs·d) = 0
        Dim B As Double = (alfa - 1) * As2 + alfa * As1, C As Double = (alfa - 1) * As2 * d2 + alfa * As1 * d
        Dim x As Double = (-B + Math.Sqrt(B * B + 4 * 0.15 * C)) / 0.3
        Dim III As Double = 0.3 * x ^ 3 / 3 + (alfa - 1) * As2 * (x - d2) ^ 2 + alfa * As1 * (d - x) ^ 2
        Dim sigma As Double = alfa * 0.09 * (d - x) / III
        Assert.Equal(sigma, CSng(Res(app, 1, 1, "Sigmastmax")), 0.01 * sigma)
    End Sub

    <Fact>
    Public Sub Shrinkage_AddsTheCurvatureOfTheReinforcementLag()
        ' Four bottom bars against two at the top: the steel lies below the centroid.
        Dim utan As Single = CSng(Res(Berakna({0, 6}, 4, minUk:=4), 1, 1, "MaxDelta.value"))
        Dim app As clscaeApp = Berakna({0, 6}, 4, ecs:=0.4F, minUk:=4)
        Dim E As Double = app.Construction.BetongMaterial.Betong.Ecm / 2
        Dim z, I, S As Double
        StdI(Intervall(app, 1), E, z, I, S)
        ' EC2 7.21: 1/r = εcs·α·S/I, constant along the span, so it adds (1/r)·L²/8.
        Dim tillskott As Double = 0.0004 * ES / E * S / I * 36 / 8
        Assert.True(tillskott > 0)
        Assert.Equal(tillskott, CSng(Res(app, 1, 1, "MaxDelta.value")) - utan, 0.02 * tillskott)
    End Sub

    <Fact>
    Public Sub ExampleBeam_TwoSpans_RotationsAndStageBoundaries()
        ' The example input: two 6 m spans, roof load c/c 5 m, 0.4 + 1.6 kN/m² and 4 kN/m own weight.
        Dim app As clscaeApp = basTestApp.NyApp()
        With app.Construction
            clsNodeFile.List.Clear()
            For Each xn As Single In {0, 6, 12}
                Dim nod As New clsNode With {.cTyp = enumNodeType.eStod}
                nod.xkrd.num = xn
                clsNodeFile.List.Add(nod)
            Next
            .Load.Floor.Egentyngd.num = 0 : .Load.Floor.Variabel.num = 0 : .Load.Floor.Beamweight.num = 0
            .Load.Roof.Delning.num = 5 : .Load.Roof.Egentyngd.num = 0.4 : .Load.Roof.Variabel.num = 1.6 : .Load.Roof.Beamweight.num = 4
            .Calculate.Analys()
        End With
        For stang As Integer = 1 To 2
            For kurva As Integer = 1 To 2
                Dim st As List(Of Tuple(Of Single, enumSLSStatusCode)) = Stadier(app, stang, kurva)
                For k As Integer = 1 To st.Count - 1
                    Assert.True(st(k).Item1 > st(k - 1).Item1)
                Next
                Assert.Equal(6.0F, st.Last.Item1, 3)
                Assert.True(CSng(Res(app, stang, kurva, "MaxDelta.value")) > 0)
            Next
        Next
        ' A heavier load cracks over the middle support; the spans mirror each other.
        app = Berakna({0, 6, 12}, 25)
        Assert.Equal(enumSLSStatusCode.II, Stadier(app, 1, 1).Last.Item2)
        Assert.Equal(enumSLSStatusCode.II, Stadier(app, 2, 1).First.Item2)
        Dim vanster As Single = CSng(Res(app, 1, 1, "LeftAlpha.value"))
        Assert.True(vanster > 0)
        Assert.Equal(-vanster, CSng(Res(app, 2, 1, "RightAlpha.value")), 0.02 * vanster)
        Assert.True(Math.Abs(CSng(Res(app, 1, 1, "RightAlpha.value"))) < 0.5 * vanster)
    End Sub

    <Fact>
    Public Sub ExampleFile_SecondMemberMirrorsTheFirst()
        ' The example file as the program reads it: two equal spans, so stång 2 gets stång 1's
        ' effective creep for each curve and its largest deflection.
        Dim app As clscaeApp = basTestApp.NyApp()
        app.InputParam.Load(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../examples/tvafack.txt"))
        app.Construction.GetIndataParam()
        app.Construction.Calculate.Analys()
        For kurva As Integer = 1 To 2
            Assert.Equal(CSng(Res(app, 1, kurva, "fieff")), CSng(Res(app, 2, kurva, "fieff")), 3)
        Next
        Dim delta As Single = CSng(Res(app, 1, clsKRVTAB.iKurvamaxMf, "MaxDelta.value"))
        Assert.Equal(delta, CSng(Res(app, 2, clsKRVTAB.iKurvamaxMf, "MaxDelta.value")), 0.02 * delta)
    End Sub

    <Fact>
    Public Sub Slab_DeflectsWithTheMinimumReinforcementBySpacing()
        Dim app As clscaeApp = Berakna({0, 5}, 6, platta:=True)
        ' Top minimum: ø16 at 900 mm, per metre of width.
        Dim amin As Double = 1000 / 900 * Math.PI * 0.016 ^ 2 / 4
        Dim r() As Single = Intervall(app, 1)
        Assert.True(r(1) >= amin * 0.999)
        Assert.True(CSng(Res(app, 1, 1, "MaxDelta.value")) > 0)
        ' Two spans: the top at the outer supports holds only the empty entry, with no area.
        app = Berakna({0, 5, 10}, 5, platta:=True, p:=2)
        Assert.InRange(Intervall(app, 1)(1), 0.0F, 0.001F)
        Assert.InRange(CSng(Res(app, 1, 2, "MaxDelta.value")), 0.0001F, 0.02F)
    End Sub

End Class
