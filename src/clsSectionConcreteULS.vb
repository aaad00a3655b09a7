''' <summary>
''' Bending and shear design in the ultimate limit state (EC2). N is positive in tension; M is
''' positive sagging (tension at the bottom: AsBottom) and negative hogging (AsTop). Forces in MN
''' and MNm, lengths in m, stresses in MPa.
''' </summary>
Public Class clsSectionConcreteULS
    Inherits clsSectionConcrete

    Public Structure structShearData
        ''' <summary>VRd,c and the stirrups' VRd,s, MN.</summary>
        Public Vrdc As Single
        Public Vrds As Single
    End Structure

    Public Stirrup As clsStirrup
    Public ShearData As structShearData

    ''' <summary>Largest x/d without redistribution: EC2 5.5(4) with δ = 1, fck ≤ 50 MPa.</summary>
    Public Const XdLimit As Single = 0.45F
    ''' <summary>Depth of the rectangular stress block over x, EC2 3.1.7(3).</summary>
    Private Const Lambda As Single = 0.8F
    Private Const NSTRIP As Integer = 400

    ''' <summary>
    ''' Tension reinforcement for M with the normal force N at Nexc (measured from the top edge,
    ''' upward positive). A rectangular stress block on the section's real shape (GenSection) gives
    ''' the compression; the tension edge gets Area and bars (d moves to the layers' centroid and the
    ''' design is repeated with it), the other edge Area 0. SectionError when x/d would exceed
    ''' XdLimit, ToManyLayers when the bars need more than clsRebar.MaxLager layers.
    ''' </summary>
    Public Function SingleReinforced(ByVal N As Single, ByVal M As Single, ByVal h As Single, ByVal Nexc As Single) As enumRebarStatusCode
        Section.GenSection()
        Dim bottom As Boolean = M >= 0
        Dim dragen As clsRebar = If(bottom, AsBottom, AsTop)
        Dim tryckt As clsRebar = If(bottom, AsTop, AsBottom)
        For Each r As clsRebar In {AsTop, AsBottom}
            r.Area = 0
            r.GenerateBars(Section)
        Next
        ' Depths below from the compressed edge.
        Dim zN As Single = If(bottom, -Nexc, h + Nexc)
        Dim d2 As Single = If(bottom, tryckt.d, h - tryckt.d)
        ' More bars lower d and ask for more area, so this settles within a few rounds.
        For iter As Integer = 1 To 10
            Dim dUsed As Single = dragen.d
            Dim dt As Single = If(bottom, dUsed, h - dUsed)
            Dim T As Double
            If Not Dragkraft(N, Math.Abs(M), h, dt, zN, d2, bottom, T) Then Return enumRebarStatusCode.SectionError
            dragen.Area = CSng(T / dragen.fyd)
            dragen.GenerateBars(Section)
            If dragen.Rebars.Count > clsRebar.MaxLager Then Return enumRebarStatusCode.ToManyLayers
            If Math.Abs(dragen.d - dUsed) < 0.0001 Then Exit For
        Next
        Return enumRebarStatusCode.Ok
    End Function

    ''' <summary>
    ''' The steel force T (MN) at depth dt: the stress block of depth y = λx balances Ms, the moment
    ''' about the steel, and T = C + N. Without compression (Ms ≤ 0) the tension edge takes its
    ''' share of N about the other edge's steel at d2. False when y would exceed λ·XdLimit·dt.
    ''' </summary>
    Private Function Dragkraft(ByVal N As Single, ByVal Mabs As Single, ByVal h As Single, ByVal dt As Single, ByVal zN As Single, ByVal d2 As Single, ByVal bottom As Boolean, ByRef T As Double) As Boolean
        If dt <= 0 Then Return False
        Dim Ms As Double = Mabs - N * (dt - zN)
        If Ms <= 0 Then
            T = Math.Max(0, (Mabs + N * (zN - d2)) / (dt - d2))
            Return True
        End If
        Dim C, a As Double
        Dim lo As Double = 0
        Dim hi As Double = Lambda * XdLimit * dt
        Tryckzon(hi, h, bottom, C, a)
        If C * (dt - a) < Ms Then Return False
        For i As Integer = 1 To 50
            Dim y As Double = (lo + hi) / 2
            Tryckzon(y, h, bottom, C, a)
            If C * (dt - a) < Ms Then lo = y Else hi = y
        Next
        Tryckzon(hi, h, bottom, C, a)
        T = Math.Max(0, C + N)
        Return True
    End Function

    ''' <summary>
    ''' The force C = fcd·A (MN) of a stress block of depth y from the compressed edge (the top when
    ''' bottom is True) and its centroid a from that edge.
    ''' </summary>
    Private Sub Tryckzon(ByVal y As Double, ByVal h As Single, ByVal bottom As Boolean, ByRef C As Double, ByRef a As Double)
        Dim dz As Double = y / NSTRIP
        Dim sA, sS, z, b As Double
        For i As Integer = 0 To NSTRIP - 1
            z = (i + 0.5) * dz
            b = clsSection.Bredd(Section.Typ, Section.Geometri, CSng(If(bottom, z, h - z)))
            sA += b * dz
            sS += b * dz * z
        Next
        C = Concrete.fcd * sA
        a = If(sA > 0, sS / sA, 0)
    End Sub

    ''' <summary>
    ''' Stirrups for V (MN, absolute value) with d = AsBottom.d and the tension area AsBottom.Area:
    ''' VRd,c per EC2 6.2.2 (σcp = −N/Ac); at or below it the minimum ρw,min = 0.08·√fck/fyk of
    ''' 9.2.2 for a beam and none for a slab, above it Asw/s = V/(z·fywd·(cot θ + cot α)·sin α) of
    ''' 6.2.3 with z = 0.9d. teta and alpha in degrees. LTB when V exceeds VRd,max (6.14).
    ''' A slab is taken per metre of width.
    ''' </summary>
    Public Function ShearDesign(ByVal N As Single, ByVal M As Single, ByVal V As Single, ByVal h As Single, ByVal bw As Single, ByVal Nexc As Single, ByVal alpha As Single, ByVal teta As Single) As enumAsvFmStatusCode
        Dim fck As Single = Concrete.fck
        Dim fcd As Single = Concrete.fcd
        Dim b As Single = If(Section.Balk, bw, 1.0F)
        Dim d As Single = AsBottom.d
        Dim A, zTp, Iy As Single
        Section.GenSection()
        clsSection.Tvarsnittsdata(Section.Typ, Section.Geometri, A, zTp, Iy)

        Dim k As Double = Math.Min(2.0, 1 + Math.Sqrt(0.2 / d))
        Dim rhol As Double = Math.Min(0.02, AsBottom.Area / (b * d))
        Dim sigmacp As Double = Math.Min(-N / A, 0.2 * fcd)
        Dim vmin As Double = 0.035 * k ^ 1.5 * Math.Sqrt(fck)
        Dim vrdc As Double = Math.Max(0.18 / clsBetong.GammaC * k * (100 * rhol * fck) ^ (1 / 3), vmin) + 0.15 * sigmacp
        vrdc = Math.Max(vrdc * b * d, 0)

        Dim z As Double = 0.9 * d
        Dim t As Double = teta * Math.PI / 180
        Dim al As Double = alpha * Math.PI / 180
        Dim cott As Double = Math.Cos(t) / Math.Sin(t)
        Dim cota As Double = Math.Cos(al) / Math.Sin(al)
        ' VRd,s per unit of Asw/s.
        Dim vs As Double = z * Stirrup.fywd * (cott + cota) * Math.Sin(al)
        Dim aswMin As Double = 0
        If Section.Balk Then aswMin = 0.08 * Math.Sqrt(fck) / clsRebar_bas.fykFromName(Stirrup.Desc) * b * Math.Sin(al)
        Dim asw As Double = aswMin
        If V > vrdc Then asw = Math.Max(aswMin, V / vs)

        Stirrup.Area = CSng(asw)
        Stirrup.space = If(asw > 0, CSng(Stirrup.SkarPerBygel * Math.PI * Stirrup.fi ^ 2 / 4 / asw), 0)
        ShearData.Vrdc = CSng(vrdc)
        ShearData.Vrds = CSng(asw * vs)

        Dim ny1 As Double = 0.6 * (1 - fck / 250)
        Dim vrdmax As Double = b * z * ny1 * fcd * (cott + cota) / (1 + cott * cott)
        If V > vrdmax Then Return enumAsvFmStatusCode.LTB
        Return enumAsvFmStatusCode.Ok
    End Function

End Class
