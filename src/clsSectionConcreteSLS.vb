''' <summary>
''' The section in the serviceability limit state: stiffness uncracked (stage I) and cracked
''' (stage II), cracking moment and curvatures.
''' Forces in MN and MNm, lengths in m (depths from the top edge), stresses in MPa. M is sagging
''' positive and taken about the line of action of N, which lies at depth −Nexc; N is tension
''' positive. A positive curvature is sagging. The concrete modulus is Ec,eff = Ecm/(1 + fiEff).
''' </summary>
Public Class clsSectionConcreteSLS
    Inherits clsSectionConcrete

    Public Structure structStd
        Public Iyid As Single
        Public Sigmast As Single
    End Structure

    Public kt As Single
    Public Zeta As Single
    Public fiEff As Single
    Public ecs As Single
    Public Es As Single
    Public Ep As Single
    Public StdI As structStd
    Public StdII As structStd

    ' Transformed section of stage I (concrete units): area and centroid depth.
    Private m_AI As Double
    Private m_zI As Double
    ' Cracked transformed section of stage II: area, centroid depth and second moment.
    Private m_AII As Double
    Private m_zII As Double
    Private m_IyII As Double

    ''' <summary>Ec,eff in MPa (Concrete.Ecm is in MPa).</summary>
    Private ReadOnly Property Eceff As Double
        Get
            Return Concrete.Ecm / (1.0 + fiEff)
        End Get
    End Property

    Private ReadOnly Property Alfa As Double
        Get
            Return Es / Eceff
        End Get
    End Property

    ''' <summary>
    ''' Integrals of b(z)·z^k, k = 0, 1, 2, of the concrete between depths z1 and z2 (clipped to
    ''' the section); each strip also adds its own b·dz³/12 to the second.
    ''' </summary>
    Private Sub Concrete_Integrals(ByVal z1 As Double, ByVal z2 As Double, ByRef S0 As Double, ByRef S1 As Double, ByRef S2 As Double)
        Const NSTRIP As Integer = 200
        Dim g As typeSectionGeometry = Section.Geometri
        S0 = 0 : S1 = 0 : S2 = 0
        z1 = Math.Max(z1, 0) : z2 = Math.Min(z2, g.h)
        If z2 <= z1 Then Return
        Dim dz As Double = (z2 - z1) / NSTRIP
        For i As Integer = 0 To NSTRIP - 1
            Dim z As Double = z1 + (i + 0.5) * dz
            Dim bdz As Double = clsSection.Bredd(Section.Typ, g, CSng(z)) * dz
            S0 += bdz
            S1 += bdz * z
            S2 += bdz * (z * z + dz * dz / 12)
        Next
    End Sub

    ''' <summary>
    ''' Uncracked transformed section with both reinforcements (α = Es/Ec,eff): StdI.Iyid about its
    ''' centroid.
    ''' </summary>
    Public Sub CalcStiffnesStdI(ByVal h As Single)
        Dim S0, S1, S2 As Double
        Dim a As Double = Alfa - 1
        Concrete_Integrals(0, h, S0, S1, S2)
        S0 += a * (AsTop.Area + AsBottom.Area)
        S1 += a * (AsTop.Area * AsTop.d + AsBottom.Area * AsBottom.d)
        S2 += a * (AsTop.Area * AsTop.d ^ 2 + AsBottom.Area * AsBottom.d ^ 2)
        m_AI = S0
        m_zI = S1 / S0
        StdI.Iyid = CSng(S2 - S0 * m_zI ^ 2)
    End Sub

    ''' <summary>
    ''' Positive cracking moment (MNm) of the stage I section with N at Nexc: the bottom edge
    ''' reaches fctm/Zeta. Needs CalcStiffnesStdI first. DELSEG gets the negative one from the
    ''' mirrored line of action −(h + Nexc) and changes its sign.
    ''' </summary>
    Public Function CalcMdcracked(ByVal N As Single, ByVal h As Single, ByVal Nexc As Single) As Single
        Dim fct As Double = Concrete.fctm / Zeta
        Return CSng((fct - N / m_AI) * StdI.Iyid / (h - m_zI) - N * (-Nexc - m_zI))
    End Function

    ''' <summary>
    ''' Steel area As at depth d with α for tension and α − 1 inside the compression zone of the
    ''' stress direction s (+1 sagging, −1 hogging) with neutral axis x.
    ''' </summary>
    Private Function SteelFactor(ByVal s As Integer, ByVal d As Double, ByVal x As Double) As Double
        If s * (d - x) < 0 Then Return Alfa - 1 Else Return Alfa
    End Function

    ''' <summary>
    ''' Force and moment about depth zN (concrete units, per unit curvature) of the cracked section
    ''' with neutral axis x and stress direction s; also its area, first and second moments.
    ''' </summary>
    Private Sub CrackedSection(ByVal s As Integer, ByVal x As Double, ByVal zN As Double, ByRef F As Double, ByRef M As Double, ByRef S0 As Double, ByRef S1 As Double, ByRef S2 As Double)
        If s > 0 Then
            Concrete_Integrals(0, x, S0, S1, S2)
        Else
            Concrete_Integrals(x, Section.Geometri.h, S0, S1, S2)
        End If
        For Each r As clsRebar In {AsTop, AsBottom}
            Dim a As Double = SteelFactor(s, r.d, x) * r.Area
            S0 += a : S1 += a * r.d : S2 += a * r.d ^ 2
        Next
        ' Stress per unit curvature: s·(z − x); F = ∫σ dA, M = ∫σ (z − zN) dA.
        F = s * (S1 - x * S0)
        M = s * (S2 - (x + zN) * S1 + x * zN * S0)
    End Sub

    ''' <summary>
    ''' Cracked section with N at Nexc and M (concrete in compression only): the neutral axis from
    ''' the equilibrium, StdII.Iyid about the cracked centroid and StdII.Sigmast, the steel stress
    ''' (MPa, tension positive) of the more stressed reinforcement.
    ''' </summary>
    Public Sub StdIICalc(ByVal N As Single, ByVal M As Single, ByVal h As Single, ByVal Nexc As Single)
        Dim zN As Double = -Nexc
        Dim F, Mx, S0, S1, S2 As Double
        CalcStiffnesStdI(h)
        Dim s As Integer = If(M + N * (zN - m_zI) < 0, -1, 1)
        ' The neutral axis makes the resultant's eccentricity equal M/N: N·M(x) − M·F(x) = 0,
        ' scanned from the tension edge inwards; without a root the section is all in tension
        ' under a tensile N, else all compressed.
        Const NSTEP As Integer = 60
        Dim xa As Double = If(s > 0, -h, 2 * h)
        Dim dx As Double = 3 * h / NSTEP * s
        Dim x As Double = If(N > 0, xa, If(s > 0, 3 * h, -h))
        CrackedSection(s, xa, zN, F, Mx, S0, S1, S2)
        Dim ga As Double = N * Mx - M * F
        For i As Integer = 1 To NSTEP
            Dim xb As Double = xa + dx
            CrackedSection(s, xb, zN, F, Mx, S0, S1, S2)
            Dim gb As Double = N * Mx - M * F
            If Math.Sign(gb) <> Math.Sign(ga) Then
                For j As Integer = 1 To 50
                    Dim xm As Double = (xa + xb) / 2
                    CrackedSection(s, xm, zN, F, Mx, S0, S1, S2)
                    Dim gm As Double = N * Mx - M * F
                    If Math.Sign(gm) = Math.Sign(ga) Then xa = xm : ga = gm Else xb = xm
                Next
                x = (xa + xb) / 2
                Exit For
            End If
            xa = xb : ga = gb
        Next
        CrackedSection(s, x, zN, F, Mx, S0, S1, S2)
        m_AII = S0
        m_zII = S1 / S0
        m_IyII = S2 - S0 * m_zII ^ 2
        StdII.Iyid = CSng(m_IyII)
        ' Strain of the load at a depth: N/(E·A) + Mc·(d − zII)/(E·I).
        Dim Mc As Double = M + N * (zN - m_zII)
        Dim sig As Double = Single.MinValue
        For Each r As clsRebar In {AsTop, AsBottom}
            If r.Area > 0 Then sig = Math.Max(sig, Es * (N / m_AII + Mc * (r.d - m_zII) / m_IyII) / Eceff)
        Next
        StdII.Sigmast = CSng(Math.Max(sig, 0))
    End Sub

    ''' <summary>
    ''' Curvature (1/m) of a transformed section with centroid zc, area-moment I: the load moment
    ''' about zc, the shrinkage (EC2 7.21, εcs·α·S/I) and the prestrain Ep of the bottom
    ''' reinforcement as a compressive force Ep·Es·As at its depth.
    ''' </summary>
    Private Function Curvature(ByVal N As Single, ByVal M As Single, ByVal Nexc As Single, ByVal zc As Double, ByVal I As Double) As Single
        Dim Mc As Double = M + N * (-Nexc - zc)
        Dim Scs As Double = AsTop.Area * (AsTop.d - zc) + AsBottom.Area * (AsBottom.d - zc)
        Dim Mp As Double = -Ep * Es * AsBottom.Area * (AsBottom.d - zc)
        Return CSng((Mc + ecs * Es * Scs + Mp) / (Eceff * I))
    End Function

    ''' <summary>Curvature in stage I.</summary>
    Public Function KI(ByVal N As Single, ByVal M As Single, ByVal h As Single, ByVal Nexc As Single) As Single
        CalcStiffnesStdI(h)
        Return Curvature(N, M, Nexc, m_zI, StdI.Iyid)
    End Function

    ''' <summary>Curvature in stage II, the cracked section for this N and M.</summary>
    Public Function KII(ByVal N As Single, ByVal M As Single, ByVal h As Single, ByVal Nexc As Single) As Single
        StdIICalc(N, M, h, Nexc)
        Return Curvature(N, M, Nexc, m_zII, m_IyII)
    End Function

    ''' <summary>
    ''' Distribution coefficient, EC2 (7.19) with β = kt: 1 − β·(Mcr/M)², 0 below cracking.
    ''' </summary>
    Public Function ksi(ByVal M As Single, ByVal Mcr As Single) As Single
        If Math.Abs(M) <= Math.Abs(Mcr) Then Return 0
        Return CSng(1 - kt * (Mcr / M) ^ 2)
    End Function

End Class
