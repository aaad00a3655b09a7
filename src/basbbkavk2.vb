' Finds where a moment curve, built from one cubic per segment, reaches given levels, and computes
' curtailment positions from that curve. ARMERA walks the segments of one curve, solves each
' segment's cubic against every requested level and keeps the crossings sorted by position. AVKORT
' walks the segments between A and B and has DRGKUR fit a polynomial to the moment against
' positions shifted by ALFUN plus AF in the direction of TECKEN. It then turns the extremes of
' moment minus K times position into two positions. INTPOL is the interpolation step that DRGKUR
' relies on, and every polynomial here stores its coefficients in ascending powers.
Option Strict Off
Option Explicit On

Imports System.Math
Module basbbkavk2

    '*****************************************************************************
    '      SBR ARMERA
    '*****************************************************************************
	Public Sub ARMERA(ByRef KURVA As Integer, ByRef NSEGM As Integer, ByRef A As Single, ByRef B As Single, ByRef ONSKAD() As Single, ByRef NONSK As Integer, ByRef SNIVA() As Single, ByRef SKAR() As Single, ByRef NSKAR As Integer)

        ' Tolerance used both to widen a segment's min-max range and to accept roots slightly
        ' outside the segment's share of A..B.
        Const DX As Single = 0.001
		Dim NDEGM, NPK, I, ZLOPP As Integer
		Dim X1, X2 As Single
		Dim XS, DL As Single
		Dim VV, MV, QZV As Single
		Dim XMIN, XMAX As Single
		Dim J, K As Integer
		Dim X, MP, QZH As Single
		Dim DCOEF(4) As Single
		Dim XR(4) As Single

		Dim XX, XB As Single
        Dim I1 As Integer
        Dim bFinnsSnitt As Boolean

		' SKAR and SNIVA are parallel arrays holding each crossing position and the level that
		' produced it, kept ascending by position.
		NSKAR = 0
        For ZLOPP = 1 To NSEGM

            ' X only takes unused outputs here; it is reused below for the end moment.
            clsFrame.SectionForces.load(KURVA, ZLOPP, XS, DL, X, VV, MV, X, X, QZV, QZH, X, X, MP)
            ' X1 and X2 bound the part of A..B inside this segment, measured from XS. Example:
            ' XS=4, DL=3, A=5, B=10 gives X1=1 and X2=3.
            X1 = Max(0.0, A - XS)
            bFinnsSnitt = True
            ' A segment ending at or before A is skipped, but the loop goes on to later segments.
            If X1 >= DL Then bFinnsSnitt = False
            X2 = Min(DL, B - XS)
            ' Leaving here ends the whole search, not just this segment.
            If X2 <= 0 Then Exit Sub    'Nu är vi ute ur det intressanta intervallet
            If bFinnsSnitt Then
                XMIN = clsExtremMaxMin.Min_Get(KURVA, ZLOPP)
                XMAX = clsExtremMaxMin.Max_Get(KURVA, ZLOPP)

                For NPK = 1 To NONSK
                    XX = ONSKAD(NPK)
                    ' A level outside the segment's min-max range, widened by DX, cannot be
                    ' crossed, so root finding is skipped.
                    If (XMIN - DX <= XX) And (XX <= XMAX + DX) Then
                        ' Cubic for the moment minus the level, with moment MV and slope VV at
                        ' x=0. Its second derivative is minus a load running linearly from QZV at
                        ' 0 to QZH at DL. ZERPOL puts the roots in XR and their count in K.
                        DCOEF(1) = MV - XX
                        DCOEF(2) = VV
                        DCOEF(3) = -QZV / 2.0#
                        DCOEF(4) = -(QZH - QZV) / (6.0F * DL)
                        NDEGM = 3
                        ZERPOL(DCOEF, NDEGM, XR, K)
                        ' Restoring the constant term turns the coefficients back into the moment
                        ' itself, so X becomes the moment at x=DL.
                        DCOEF(1) = MV
                        NDEGM = 3
                        X = YPOLY(DL, DCOEF, NDEGM)

                        ' MP is the step at the segment end. If the level lies between the values
                        ' before and after the step, the curve crosses it at DL, which the cubic
                        ' roots would miss.
                        If (Min(X, X - MP) <= XX) And (XX <= Max(X, X - MP)) Then
                            K += 1
                            XR(K) = DL
                        End If

                        ' Each root, plus DL when the step crossing was added, is kept only if it
                        ' lies within X1..X2, give or take DX.
                        For I1 = 1 To K

                            If (X1 - DX <= XR(I1)) And (XR(I1) <= X2 + DX) Then
                                XB = XS + XR(I1)
                                ' Finds the first stored position greater than XB, so equal
                                ' positions go after those already stored. Example: SKAR = 2, 5
                                ' and XB = 3 give J = 2; the 5 moves to slot 3 and the 3 goes into
                                ' slot 2.
                                For I = 1 To NSKAR
                                    If XB < SKAR(I) Then
                                        J = I
                                        GoTo 100
                                    End If
                                Next I
                                J = NSKAR + 1
100:                            NSKAR = NSKAR + 1
                                ' Shifting from the top down moves each entry before its slot is
                                ' overwritten.
                                For I = NSKAR To J + 1 Step -1
                                    SKAR(I) = SKAR(I - 1)
                                    SNIVA(I) = SNIVA(I - 1)
                                Next I
                                SNIVA(J) = XX
                                SKAR(J) = XB
                            End If

                        Next I1

                    End If

                Next NPK

            End If

        Next ZLOPP

    End Sub

    '*****************************************************************************
    '      SBR AVKORT
    '*****************************************************************************
	Public Sub AVKORT(ByRef KURVA As Integer, ByRef NSEGM As Integer, ByRef LENGD As Single, ByRef A As Single, ByRef B As Single, ByRef MAVK As Single, ByRef K As Single, ByRef AF As Single, ByRef TECKEN As Integer, ByRef NDEGM As Integer, ByRef XUNDER As Single, ByRef XOVER As Single)


        Const DX As Single = 0.01
        Const DQ As Single = 0.00001
        Dim NPK, NPUPP, NS, NDEG As Integer
        Dim XS, Q1, N As Single
        Dim X1, X2, DL, DLK As Single
        Dim XA, XB As Single
        Dim X(5) As Single
        Dim F(5) As Single
        Dim XR(4) As Single
        Dim MMIN, MMAX, M As Single
        Dim QZV, QZH, VV, MV As Single
        Dim X1MIN, X2MIN, X1MAX, X2MAX As Single
        Dim AL1, AL2 As Single
        Dim bFinnsSnitt, bForsta As Boolean

        ' Both results start at a huge value with the sign of TECKEN. They keep it if no segment
        ' yields a usable interval.
        XOVER = TECKEN * 1.0E+20
        XUNDER = TECKEN * 1.0E+20

        bFinnsSnitt = True
        bForsta = True
        NS = 0

        ' Clips A..B to the member length 0..LENGD.
        X1 = Max(0.0#, A)
        X2 = Min(B, LENGD)

        ' ALFUN is sampled DX inside each end. X1MIN and X1MAX bound where shifted positions may
        ' land. For positive TECKEN the shift goes right, so X1 moves left by the larger ALFUN
        ' value; for negative TECKEN X2 moves right instead.
        AL1 = basSynolorApp.synolorApp.Construction.Arm.ALFUN(X1 + DX)
        AL2 = basSynolorApp.synolorApp.Construction.Arm.ALFUN(X2 - DX)
        If TECKEN > 0 Then
            X1 = Min(X1, X2 - Max(AL1, AL2))
            X1MIN = A
            X1MAX = Min(LENGD, X2 + AL2 + AF)
        Else
            X1MIN = Max(0.0F, X1 - AL1 - AF)
            X2 = Max(X1 + Max(AL1, AL2), X2)
            X1MAX = B
        End If

11:     If bFinnsSnitt Then

            ' The first pass locates the segment at X1 with find. Each later pass, reached by the
            ' jump at the end, loads segment NS+1.
            XS = X1
            clsFrame.SectionForces.find(KURVA, NS, XS, DL, N, VV, MV, N, N, QZV, QZH, N, N, Q1)
            bFinnsSnitt = False

        Else ' Annars öka NS och ladda

            NS = NS + 1
            clsFrame.SectionForces.load(KURVA, NS, XS, DL, N, VV, MV, N, N, QZV, QZH, N, N, Q1)

        End If

        ' Shifted positions of the start and end of this segment's share of X1..X2, each pulled DX
        ' inward and clamped to X1MIN..X1MAX. Example with TECKEN=1, AF=0.2 and ALFUN=0.5: a start
        ' of 3.0 becomes 3.01 + 0.7 = 3.71.
        X2MIN = Max(X1, XS) + DX
        X2MIN = Min(X1MAX, Max(X1MIN, X2MIN + (basSynolorApp.synolorApp.Construction.Arm.ALFUN(X2MIN) + AF) * TECKEN))
        X2MAX = Min(X2, XS + DL) - DX
        X2MAX = Max(X1MIN, Min(X1MAX, X2MAX + (basSynolorApp.synolorApp.Construction.Arm.ALFUN(X2MAX) + AF) * TECKEN))

        DLK = X2MAX - X2MIN
        ' Intervals no longer than DX after shifting are skipped. Those not longer than 0.1 get a
        ' straight line instead of degree NDEGM.
        If DLK > DX Then      ' Nu har vi ett intervall

            If DLK > 0.1 Then NDEG = NDEGM Else NDEG = 1
            XA = Max(X1, XS) + DX
            XB = Min(X2, XS + DL) - DX

            ' X receives the moment as a polynomial of degree NDEG in shifted position. F then
            ' holds its derivative, one degree lower.
            DRGKUR(XS, DL, XA, XB, QZV, QZH, VV, MV, NDEG, AF, TECKEN, X)

            '              Beräkna överdragning för alla snitt i intervallet

            For NPK = 1 To NDEG
                F(NPK) = NPK * X(NPK + 1)
            Next NPK

            ' Kontrollera intervallets ändpunkter
            ' Gör detta genom en exakt beräkning i alla nollstälen

            XB = (X2MIN + X2MAX) / 2
            ' Only intervals whose slope at the midpoint has the sign of K are used. MMIN and MMAX
            ' are seeded once, from the first such interval, and then accumulate over all later
            ' segments.
            If YPOLY(XB, F, NDEG - 1) * K > 0 Then
                If bForsta Then
                    MMIN = YPOLY(X2MIN, X, NDEG) - K * X2MIN
                    MMAX = MMIN
                    bForsta = False
                End If

                If NDEG <> 1 Then
                    ' Roots of the derivative minus K are the stationary points of M minus K times
                    ' x. Together with the two interval ends, they cover where that difference can
                    ' peak. A straight line has no interior stationary point.
                    F(1) = F(1) - K
                    ZERPOL(F, NDEG - 1, XR, NPUPP)
                Else
                    NPUPP = 0
                End If
                NPUPP = NPUPP + 1
                XR(NPUPP) = X2MIN
                NPUPP = NPUPP + 1
                XR(NPUPP) = X2MAX

                For NPK = 1 To NPUPP
                    If (XR(NPK) >= X2MIN - DX) And (XR(NPK) <= X2MAX + DX) Then
                        M = YPOLY(XR(NPK), X, NDEG) - K * XR(NPK)
                        ' MMIN keeps the largest and MMAX the smallest value of M minus K times x
                        ' found so far.
                        MMIN = Max(MMIN, M)
                        MMAX = Min(MMAX, M)
                    End If
                Next NPK
                ' When the segment ends inside the range with a step Q1, the value just after the
                ' step also counts.
                If (XS + DL <= X2 + DX) And (Abs(Q1) > DQ) Then
                    M = YPOLY(X2MAX, X, NDEG) - Q1 - K * X2MAX
                    MMIN = Max(MMIN, M)
                    MMAX = Min(MMAX, M)
                End If

                ' Beräkna den sökta avkortningen
                XUNDER = (MAVK - MMIN) / K
                XOVER = (MAVK - MMAX) / K
            End If
        End If

        ' Finns det flera väggar i detta intervall ?
        If (X2 > XS + DL + DX) And (NS < NSEGM) Then GoTo 11

    End Sub


    '*******************************************************************************
    '      SBR DRGKUR
    '   BESTÄMMER POLYNOMKOEFFICIENTER DCOEF(I) FÖR MOMENTKURVANS
    '   ENKÄNINGSYTA BEHANDLAT SOM EN SINGULARITET I SEGMENT KVAR NR KURVA.
    '   SAMTIDIGT BESTÄMMS LÄNGDKOORDINATERNA EXT(I) I KURVAN XS LÄNGS
    '   SÅ MÅNGA PUNKTER X1 MINDRE ÄN X <= X2 MOMENTERNA BERÄKNAS I X .
    '*******************************************************************************
	Public Sub DRGKUR(ByRef XS As Single, ByRef DL As Single, ByRef X1 As Single, ByRef X2 As Single, ByRef QZV As Single, ByRef QZH As Single, ByRef VV As Single, ByRef MV As Single, ByRef NDEG As Integer, ByRef AF As Single, ByRef TECKEN As Integer, ByRef DCOEF() As Single)

        Dim I As Integer
        Dim XP, SL0, XX As Single
        Dim F(4) As Single
        Dim EXT(5) As Single


        ' The same local cubic as in ARMERA, in powers of the distance from XS.
        F(1) = MV
        F(2) = VV
        F(3) = -QZV / 2.0
        F(4) = -(QZH - QZV) / (6 * DL)


        ' Takes NDEG+1 evenly spaced samples from X1 to X2, both absolute positions. Example:
        ' X1=1, X2=3 and NDEG=2 sample 1, 2 and 3.
        SL0 = (X2 - X1) / NDEG
        XX = X1 - XS
        For I = 1 To NDEG + 1
            XP = (I - 1) * SL0 + XX
            DCOEF(I) = YPOLY(XP, F, 3)
            XP = XS + XP
            ' Each sample's abscissa is its position shifted by ALFUN plus AF in the direction of
            ' TECKEN. EXT holds five points, so NDEG is at most 4. Shifted positions must differ,
            ' because INTPOL divides by their differences.
            EXT(I) = XP + (basSynolorApp.synolorApp.Construction.Arm.ALFUN(XP) + AF) * TECKEN
        Next I
        ' Overwrites DCOEF with the polynomial through the samples as a function of shifted
        ' position.
        INTPOL(DCOEF, EXT, NDEG)

    End Sub


    '*********************************************************************************
    '      RUTIN FÖR INTERPOLATION
    '*********************************************************************************
	Public Sub INTPOL(ByRef COEF() As Single, ByRef X() As Single, ByRef NDEG As Integer)

        Dim I1, I2, I, J, N As Integer
        Dim P, P2, S As Single
        Dim B(10) As Single
        Dim C(10) As Single

        ' First stage computes Newton divided-difference coefficients. For point I, S subtracts
        ' the earlier Newton terms, and P becomes the product of X(I) minus X(J) over J below I.
        I1 = NDEG + 1
        For I = 1 To I1
            P = 1.0
            S = COEF(I)
            For J = 1 To I - 1
                S = S - COEF(J) * P
                P = P * (X(I) - X(J))
            Next J
            COEF(I) = S / P
        Next I
        ' Second stage expands the Newton form into ascending powers. C is B times (x − X(I−1)),
        ' and each Newton coefficient is added times C. Example: points (1,3) and (2,5) give
        ' Newton 3, 2, then 1 + 2x. B and C allow NDEG up to 9.
        B(1) = 1.0
        For I = 2 To I1
            For J = 1 To I
                C(J) = 0.0
            Next J
            S = X(I - 1)
            For J = 1 To I - 1
                C(J + 1) = C(J + 1) + B(J)
                C(J) = C(J) - B(J) * S
            Next J
            S = COEF(I)
            COEF(I) = 0.0
            For J = 1 To I
                B(J) = C(J)
                COEF(J) = COEF(J) + S * C(J)
            Next J
        Next I
    End Sub


End Module
