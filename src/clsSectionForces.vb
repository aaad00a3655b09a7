''' <summary>
''' Section forces of the current member per load curve, as segment values: on a segment starting
''' at X with length DL, M(x) = MV + VV·x − QZV·x²/2 − (QZH − QZV)·x³/(6·DL). N is tension
''' positive, V = dM/dx, QZ downward positive and QX along the axis towards the member's right end.
''' </summary>
Public Class clsSectionForces

    Public ForceKrd As New clsForceKrd

    Private Structure structSeg
        Public X, DL, NV, VV, MV, QXV, QXH, QZV, QZH, PX, PZ, MP As Single
    End Structure

    ''' <summary>The member's result per curve, read by LSTSNT.</summary>
    Private m_Stang() As clsFrame.structStangRes = New clsFrame.structStangRes(0) {}
    ''' <summary>Segment values per curve (from 1) and segment (from 1).</summary>
    Private m_Seg(0, 0) As structSeg

    ''' <summary>
    ''' Reads member STANG's results of every curve from the last GenLaster. Its loads are uniform
    ''' over the whole member, so it has no load points inside; the points are sorted.
    ''' </summary>
    Public Sub LSTSNT(ByVal STANG As Integer, ByVal DX As Single, ByVal DZ As Single, ByVal NKurvor As Integer)
        ReDim m_Stang(NKurvor)
        For K As Integer = 1 To NKurvor
            m_Stang(K) = clsFrame.Resultat(K, STANG)
        Next
        ForceKrd.sort()
    End Sub

    Public Sub SEGVV(ByVal STANG As Integer, ByVal NKurvor As Integer, ByVal NSEGM As Integer, ByVal L As Single)
        Bygg(NKurvor)
    End Sub

    ''' <summary>
    ''' "NOLL" adds the points where the shear is zero (the moment's extremes) and rebuilds the
    ''' segments; "SAVE" rebuilds them for the current points and stores each segment's moment
    ''' min and max in clsExtremMaxMin.
    ''' </summary>
    Public Sub SEGNMV(ByVal STANG As Integer, ByVal NKurvor As Integer, ByVal NSEGM As Integer, ByVal szCmd As String)
        Bygg(NKurvor)
        Dim nSeg As Integer = ForceKrd.AntalSegment
        Select Case szCmd
            Case "NOLL"
                For K As Integer = 1 To NKurvor
                    For I As Integer = 1 To nSeg
                        For Each t As Single In Nollstallen(m_Seg(K, I))
                            ForceKrd.Add(m_Seg(K, I).X + t, "E")
                        Next
                    Next
                Next
                ForceKrd.sort()
                Bygg(NKurvor)
            Case "SAVE"
                clsExtremMaxMin.Init(NKurvor, nSeg)
                For K As Integer = 1 To NKurvor
                    For I As Integer = 1 To nSeg
                        Dim s As structSeg = m_Seg(K, I)
                        Dim N, V, M As Single
                        Varden(s, s.DL, N, V, M)
                        Dim Mmin As Single = Math.Min(s.MV, Math.Min(M, M - s.MP))
                        Dim Mmax As Single = Math.Max(s.MV, Math.Max(M, M - s.MP))
                        For Each t As Single In Nollstallen(s)
                            Varden(s, t, N, V, M)
                            Mmin = Math.Min(Mmin, M)
                            Mmax = Math.Max(Mmax, M)
                        Next
                        clsExtremMaxMin.Save(K, I, Mmin, Mmax)
                    Next
                Next
        End Select
    End Sub

    Public Sub load(ByVal K As Integer, ByVal I As Integer, ByRef X As Single, ByRef DL As Single, ByRef NV As Single, ByRef VV As Single, ByRef MV As Single, ByRef QXV As Single, ByRef QXH As Single, ByRef QZV As Single, ByRef QZH As Single, ByRef PX As Single, ByRef PZ As Single, ByRef MP As Single)
        With m_Seg(K, I)
            X = .X : DL = .DL : NV = .NV : VV = .VV : MV = .MV
            QXV = .QXV : QXH = .QXH : QZV = .QZV : QZH = .QZH
            PX = .PX : PZ = .PZ : MP = .MP
        End With
    End Sub

    ''' <summary>
    ''' The segment holding XS (the last one that starts at or before it): NS and, in XS, its start.
    ''' </summary>
    Public Sub find(ByVal K As Integer, ByRef NS As Integer, ByRef XS As Single, ByRef DL As Single, ByRef NV As Single, ByRef VV As Single, ByRef MV As Single, ByRef QXV As Single, ByRef QXH As Single, ByRef QZV As Single, ByRef QZH As Single, ByRef PX As Single, ByRef PZ As Single, ByRef MP As Single)
        NS = Segment(K, XS)
        load(K, NS, XS, DL, NV, VV, MV, QXV, QXH, QZV, QZH, PX, PZ, MP)
    End Sub

    Public Sub NVMX(ByVal K As Integer, ByVal x As Single, ByRef N As Single, ByRef V As Single, ByRef M As Single)
        Dim s As structSeg = m_Seg(K, Segment(K, x))
        Varden(s, x - s.X, N, V, M)
    End Sub

    ''' <summary>
    ''' The end moments and the largest and smallest moment (with positions) of curve K over the
    ''' member, ends included. The values are kept in locals, so a caller may pass one variable
    ''' for several outputs.
    ''' </summary>
    Public Sub EXTREM(ByVal K As Integer, ByVal NSEGM As Integer, ByRef Mleft As Single, ByRef Mright As Single, ByRef xMmax As Single, ByRef Mmax As Single, ByRef xMmin As Single, ByRef Mmin As Single)
        Dim N, V, M, Ml, xMa, Ma, xMi, Mi As Single
        Ml = m_Seg(K, 1).MV
        Ma = Ml : xMa = m_Seg(K, 1).X
        Mi = Ml : xMi = xMa
        For I As Integer = 1 To NSEGM
            Dim s As structSeg = m_Seg(K, I)
            Dim t As New List(Of Single)(Nollstallen(s))
            t.Add(s.DL)
            For Each ti As Single In t
                Varden(s, ti, N, V, M)
                If M > Ma Then Ma = M : xMa = s.X + ti
                If M < Mi Then Mi = M : xMi = s.X + ti
            Next
        Next
        Varden(m_Seg(K, NSEGM), m_Seg(K, NSEGM).DL, N, V, M)
        Mleft = Ml : Mright = M : xMmax = xMa : Mmax = Ma : xMmin = xMi : Mmin = Mi
    End Sub

    ''' <summary>Segment values for the current points from the member's end forces and loads.</summary>
    Private Sub Bygg(ByVal NKurvor As Integer)
        Dim n As Integer = ForceKrd.AntalSegment
        Dim x1, x2 As Single, typ As String = Nothing
        ReDim m_Seg(NKurvor, n)
        For I As Integer = 1 To n
            ForceKrd.Load(I, x1, typ)
            ForceKrd.Load(I + 1, x2, typ)
            For K As Integer = 1 To NKurvor
                Dim r As clsFrame.structStangRes = m_Stang(K)
                With m_Seg(K, I)
                    .X = x1 : .DL = x2 - x1
                    .NV = r.N0 - r.qx * x1
                    .VV = r.V0 - r.qz * x1
                    .MV = r.M0 + r.V0 * x1 - r.qz * x1 * x1 / 2
                    .QXV = r.qx : .QXH = r.qx
                    .QZV = r.qz : .QZH = r.qz
                End With
            Next
        Next
    End Sub

    Private Function Segment(ByVal K As Integer, ByVal x As Single) As Integer
        Segment = 1
        For I As Integer = 2 To m_Seg.GetUpperBound(1)
            If m_Seg(K, I).X <= x Then Segment = I
        Next
    End Function

    ''' <summary>N, V and M at t from the segment's start.</summary>
    Private Shared Sub Varden(ByRef s As structSeg, ByVal t As Single, ByRef N As Single, ByRef V As Single, ByRef M As Single)
        Dim dq As Single = (s.QZH - s.QZV) / s.DL
        M = s.MV + s.VV * t - s.QZV * t * t / 2 - dq * t * t * t / 6
        V = s.VV - s.QZV * t - dq * t * t / 2
        N = s.NV - s.QXV * t - (s.QXH - s.QXV) / s.DL * t * t / 2
    End Sub

    ''' <summary>The positions strictly inside the segment where the shear is zero.</summary>
    Private Shared Function Nollstallen(ByRef s As structSeg) As List(Of Single)
        Const TOL As Single = 0.001F
        Dim r As New List(Of Single)
        Dim a As Double = -(s.QZH - s.QZV) / s.DL / 2, b As Double = -s.QZV, c As Double = s.VV
        Dim t() As Double
        If Math.Abs(a) < 0.000001 Then
            t = If(Math.Abs(b) < 0.000001, New Double() {}, New Double() {-c / b})
        Else
            Dim d As Double = b * b - 4 * a * c
            t = If(d < 0, New Double() {}, New Double() {(-b + Math.Sqrt(d)) / (2 * a), (-b - Math.Sqrt(d)) / (2 * a)})
        End If
        For Each ti As Double In t
            If ti > TOL And ti < s.DL - TOL Then r.Add(CSng(ti))
        Next
        Return r
    End Function

End Class
