''' <summary>
''' The frame analysis of the continuous beam and its members' section forces. The beam is a
''' straight line through the nodes at the slope Lutning; each member is a plane beam element with
''' stiffness from clsMaterial (material 1), supported at its nodes as their types say.
''' </summary>
Public Class clsFrame

    Public Shared SectionForces As New clsSectionForces

    ''' <summary>
    ''' One member's result of one load curve: length along the axis, the forces at its left end
    ''' (N tension positive, V = dM/dx, M sagging positive) and its uniform loads per metre of axis
    ''' (qx along the axis towards its right end, qz across it, downward positive).
    ''' </summary>
    Friend Structure structStangRes
        Public L As Single
        Public N0 As Single
        Public V0 As Single
        Public M0 As Single
        Public qx As Single
        Public qz As Single
    End Structure

    ''' <summary>Results per curve (from 1) and member (from 1) of the last GenLaster.</summary>
    Friend Shared Resultat(4, 0) As structStangRes
    ''' <summary>Vertical support reactions (kN, upward) per curve and node (from 1).</summary>
    Private Shared m_Reaktion(4, 0) As Single

    ''' <summary>
    ''' End nodes I1, I2 and the projections fDx, fDz of member NSTANG; icrd is its material number
    ''' and a1..a4 the end coordinates x1, z1, x2, z2 (m).
    ''' </summary>
    Public Shared Sub STDAT(ByVal NSTANG As Integer, ByRef I1 As Integer, ByRef I2 As Integer, ByRef icrd As Integer, ByRef fDx As Single, ByRef fDz As Single, ByRef a1 As Single, ByRef a2 As Single, ByRef a3 As Single, ByRef a4 As Single, ByVal szCmd As String)
        Dim tanA As Single = CSng(Math.Tan(synolorApp.Construction.Lutning.num * Math.PI / 180))
        Dim x0 As Single = clsNodeFile.List(0).xkrd.num
        I1 = NSTANG
        I2 = NSTANG + 1
        icrd = 1
        Dim x1 As Single = clsNodeFile.List(I1 - 1).xkrd.num - x0
        Dim x2 As Single = clsNodeFile.List(I2 - 1).xkrd.num - x0
        fDx = x2 - x1
        fDz = fDx * tanA
        a1 = x1 : a2 = x1 * tanA : a3 = x2 : a4 = x2 * tanA
    End Sub

    ''' <summary>
    ''' True when the node is a free end.
    ''' </summary>
    Public Shared Function OmFriAnde(ByVal node As Integer) As Boolean
        Return clsNodeFile.List(node - 1).cTyp = enumNodeType.eFriande
    End Function

    ''' <summary>
    ''' The vertical reaction (kN, upward positive) at node nod for curve K of the last GenLaster.
    ''' </summary>
    Public Shared Function Reaktion(ByVal K As Integer, ByVal nod As Integer) As Single
        Return m_Reaktion(K, nod)
    End Function

    ''' <summary>True when the node type holds the node along the horizontal.</summary>
    Friend Shared Function HallerAxiellt(ByVal cTyp As enumNodeType) As Boolean
        Select Case cTyp
            Case enumNodeType.eFastinspänd, enumNodeType.eStod, enumNodeType.eLedatUpplag, enumNodeType.eXriktning, enumNodeType.eRotationsfjäder
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Clears the stored results for NKurvor curves.
    ''' </summary>
    Friend Shared Sub InitResultat(ByVal NKurvor As Integer)
        Dim n As Integer = clsNodeFile.List.Count
        ReDim Resultat(NKurvor, n)
        ReDim m_Reaktion(NKurvor, n)
    End Sub

    ''' <summary>
    ''' Solves the beam for curve K with the vertical line load q(j) (kN per horizontal metre,
    ''' downward) on member j, and stores every member's result and the support reactions.
    ''' </summary>
    Friend Shared Sub Analys(ByVal K As Integer, ByVal q() As Single)
        Dim nod As List(Of clsNode) = clsNodeFile.List
        Dim nNod As Integer = nod.Count
        Dim nSt As Integer = nNod - 1
        Dim alfa As Double = synolorApp.Construction.Lutning.num * Math.PI / 180
        Dim c As Double = Math.Cos(alfa), s As Double = Math.Sin(alfa)
        Dim EA, EI As Double
        clsMaterial.Styvhet(1, EA, EI)

        ' Degrees of freedom: X, Z (up) and rotation per node; a Gerber hinge between two members
        ' gives the right member its own rotation.
        Dim dofV(nSt, 5) As Integer
        Dim nDof As Integer = 3 * nNod
        For j As Integer = 1 To nSt
            For m As Integer = 0 To 2
                dofV(j, m) = 3 * (j - 1) + m
                dofV(j, 3 + m) = 3 * j + m
            Next
            If j > 1 AndAlso nod(j - 1).cTyp = enumNodeType.eGerberLed Then
                dofV(j, 2) = nDof
                nDof += 1
            End If
        Next

        ' Restraints by node type. With no node held horizontally the first node is, which adds
        ' no force as every load is vertical.
        Dim fast(nDof - 1) As Boolean
        Dim bX As Boolean = False
        For i As Integer = 0 To nNod - 1
            Dim typ As enumNodeType = nod(i).cTyp
            fast(3 * i) = HallerAxiellt(typ)
            bX = bX Or fast(3 * i)
            fast(3 * i + 1) = clsNodeFile.Stodd(typ)
            fast(3 * i + 2) = (typ = enumNodeType.eFastinspänd Or typ = enumNodeType.eRotationsfjäder)
        Next
        If Not bX Then fast(0) = True

        Dim KK(nDof - 1, nDof - 1) As Double
        Dim F(nDof - 1) As Double
        Dim kl(nSt)(,) As Double
        Dim fl(nSt)() As Double
        Dim T(5, 5) As Double
        For m As Integer = 0 To 3 Step 3
            T(m, m) = c : T(m, m + 1) = s
            T(m + 1, m) = -s : T(m + 1, m + 1) = c
            T(m + 2, m + 2) = 1
        Next
        For j As Integer = 1 To nSt
            Dim Lh As Double = nod(j).xkrd.num - nod(j - 1).xkrd.num
            Dim L As Double = Lh / c
            kl(j) = Elementstyvhet(EA, EI, L)
            ' The load per horizontal metre acts vertically: per metre of axis q·c, split into
            ' q·c·s along the axis (down the slope) and q·c·c across it.
            Dim px As Double = -q(j) * c * s, py As Double = -q(j) * c * c
            fl(j) = New Double() {px * L / 2, py * L / 2, py * L * L / 12, px * L / 2, py * L / 2, -py * L * L / 12}
            Dim kg(,) As Double = Transformera(kl(j), T)
            For a As Integer = 0 To 5
                For b As Integer = 0 To 5
                    KK(dofV(j, a), dofV(j, b)) += kg(a, b)
                Next
                For b As Integer = 0 To 5
                    F(dofV(j, a)) += T(b, a) * fl(j)(b)
                Next
            Next
            With Resultat(K, j)
                .L = CSng(L) : .qx = CSng(px) : .qz = CSng(-py)
            End With
        Next

        Dim D() As Double = Los(KK, F, fast)

        For j As Integer = 1 To nSt
            Dim dl(5) As Double, fe(5) As Double
            For a As Integer = 0 To 5
                For b As Integer = 0 To 5
                    dl(a) += T(a, b) * D(dofV(j, b))
                Next
            Next
            For a As Integer = 0 To 5
                fe(a) = -fl(j)(a)
                For b As Integer = 0 To 5
                    fe(a) += kl(j)(a, b) * dl(b)
                Next
            Next
            With Resultat(K, j)
                .N0 = CSng(-fe(0)) : .V0 = CSng(fe(1)) : .M0 = CSng(-fe(2))
            End With
            ' The vertical force on the member from each end node is the support's share there.
            m_Reaktion(K, j) += CSng(s * fe(0) + c * fe(1))
            m_Reaktion(K, j + 1) += CSng(s * fe(3) + c * fe(4))
        Next
        For i As Integer = 1 To nNod
            If Not clsNodeFile.Stodd(nod(i - 1).cTyp) Then m_Reaktion(K, i) = 0
        Next
    End Sub

    ''' <summary>The plane beam element's stiffness in its own axes (u, v, rotation per end).</summary>
    Private Shared Function Elementstyvhet(ByVal EA As Double, ByVal EI As Double, ByVal L As Double) As Double(,)
        Dim a As Double = EA / L, b As Double = 12 * EI / L ^ 3, d As Double = 6 * EI / L ^ 2
        Dim e As Double = 4 * EI / L, f As Double = 2 * EI / L
        Return New Double(,) {{a, 0, 0, -a, 0, 0},
                              {0, b, d, 0, -b, d},
                              {0, d, e, 0, -d, f},
                              {-a, 0, 0, a, 0, 0},
                              {0, -b, -d, 0, b, -d},
                              {0, d, f, 0, -d, e}}
    End Function

    ''' <summary>Tᵀ·k·T.</summary>
    Private Shared Function Transformera(ByVal k(,) As Double, ByVal T(,) As Double) As Double(,)
        Dim r(5, 5) As Double
        For a As Integer = 0 To 5
            For b As Integer = 0 To 5
                Dim sum As Double = 0
                For i As Integer = 0 To 5
                    For m As Integer = 0 To 5
                        sum += T(i, a) * k(i, m) * T(m, b)
                    Next
                Next
                r(a, b) = sum
            Next
        Next
        Return r
    End Function

    ''' <summary>
    ''' Solves K·D = F with the restrained degrees of freedom at zero (Gauss with row pivoting).
    ''' A beam that can move without straining (too few supports) cannot be solved.
    ''' </summary>
    Private Shared Function Los(ByVal KK(,) As Double, ByVal F() As Double, ByVal fast() As Boolean) As Double()
        Dim n As Integer = F.Length
        For i As Integer = 0 To n - 1
            If fast(i) Then
                For j As Integer = 0 To n - 1
                    KK(i, j) = 0 : KK(j, i) = 0
                Next
                KK(i, i) = 1 : F(i) = 0
            End If
        Next
        Dim skala As Double = 0
        For i As Integer = 0 To n - 1
            skala = Math.Max(skala, Math.Abs(KK(i, i)))
        Next
        For col As Integer = 0 To n - 1
            Dim p As Integer = col
            For r As Integer = col + 1 To n - 1
                If Math.Abs(KK(r, col)) > Math.Abs(KK(p, col)) Then p = r
            Next
            If Math.Abs(KK(p, col)) < skala * 0.000000001 Then
                Throw New Exception("Balken är instabil: för få upplag eller leder.")
            End If
            If p <> col Then
                For j As Integer = 0 To n - 1
                    Dim t As Double = KK(col, j) : KK(col, j) = KK(p, j) : KK(p, j) = t
                Next
                Dim tf As Double = F(col) : F(col) = F(p) : F(p) = tf
            End If
            For r As Integer = col + 1 To n - 1
                Dim m As Double = KK(r, col) / KK(col, col)
                If m = 0 Then Continue For
                For j As Integer = col To n - 1
                    KK(r, j) -= m * KK(col, j)
                Next
                F(r) -= m * F(col)
            Next
        Next
        Dim D(n - 1) As Double
        For i As Integer = n - 1 To 0 Step -1
            Dim sum As Double = F(i)
            For j As Integer = i + 1 To n - 1
                sum -= KK(i, j) * D(j)
            Next
            D(i) = sum / KK(i, i)
        Next
        Return D
    End Function

End Class
