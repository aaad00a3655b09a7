''' <summary>
''' Holds four reinforcement sub-objects and derives curtailment entries from them. INARMB, which
''' works with bar counts, or INARMP, which works with steel areas, reads three positions from
''' AsSection, splits each position into groups and stores one Curtailment entry per group. SKARPT
''' then gives each entry a position from the curve arrays it reads after calling ARMERA. SLUAVK
''' turns those positions into final lengths and saves them back. Positions 1 and 3 map to the top
''' edge's left and right sides, and position 2 maps to the bottom edge, which is stored for both
''' sides.
''' </summary>
Public Class clsArm
    Public AsSection As New clsAsSection
    Public Interval As New clsAsInterval
    Public Curtailment As New clsAsCurtailment
    Public Shear As New clsAsShear

    Public Sub Init()
        AsSection.init()
        AsSection.szTextOk = {"ök v", "ök f", "ök h"}.ToList()
        AsSection.szTextUk = {"uk v", "uk f", "uk h"}.ToList()
        Interval.init()
        Curtailment.init()
        Shear.init()
    End Sub

    Private m_Stang As Integer
    ''' <summary>
    ''' Setting Stang pushes the value into all four sub-objects before storing it. A value assigned
    ''' directly to a sub-object's stang is not reflected here.
    ''' </summary>
    Public Property Stang() As Integer
        Set(value As Integer)
            AsSection.stang = value
            Interval.stang = value
            Curtailment.stang = value
            Shear.stang = value
            m_Stang = value
        End Set
        Get
            Return m_Stang
        End Get
    End Property

    ''' <summary>
    ''' The argument x is not read; the result depends only on AsSection.Dmitt, e.g. 1.2 × 25 = 30.
    ''' </summary>
    Function ALFUN(x As Single) As Single
        ALFUN = 1.2 * AsSection.Dmitt
    End Function

    ''' <summary>
    ''' Stores, for each group, the moment still carried by the groups before it, the FS value and
    ''' the group's bar count. AVKTYP(iSide) chooses the split for each position.
    ''' </summary>
    Public Sub INARMB(ByRef AVKTYP() As Integer, ByRef INPAVK(,) As Integer, ByRef GENOK As Integer, ByRef GENUK As Integer, ByRef H As Single)
        Dim RHOMIN As Single
        Dim R2 As Single
        Dim APLA(4, 2) As Single
        Dim FAK(4) As Single
        Dim MEd As Single
        Dim I As Integer
        Dim AB(10) As Single
        Dim AA As Integer
        Dim ST(10) As Single
        Dim IATYP(3) As Integer
        Dim ss As enumSide
        Dim ZP As Integer
        Dim iSida As Integer
        Dim X2tmp(10) As Integer
        Dim B1 As Integer
        Dim B2 As Integer
        Dim IDUM As Integer
        Dim REST As Integer
        Dim bTab As Boolean
        Dim szR(2) As String
        Dim iSide As Integer
        ' A first pass collects IATYP for all three positions, because each minimum B2 below needs
        ' the values of the other positions. Positions 1 and 3 take it from a different load slot
        ' than position 2.
        For iSide = 1 To 3
            bTab = iSide <> 2
            If bTab Then
                AsSection.load(iSide, R2, R2, R2, R2, IDUM, R2, IATYP(iSide), R2, IDUM, ST, IDUM, ST)
            Else
                AsSection.load(iSide, R2, R2, R2, R2, IATYP(iSide), R2, IDUM, R2, IDUM, ST, IDUM, ST)
            End If
        Next
        For iSide = 1 To 3
            bTab = iSide <> 2
            If bTab Then
                AsSection.load(iSide, R2, MEd, R2, R2, AA, R2, IDUM, R2, B1, AB, IDUM, ST)
                ' Top minimum group size: the largest of 2, GENOK and position 2's IATYP.
                B2 = Math.Max(GENOK, Math.Max(IATYP(2), 2))
            Else
                AsSection.load(iSide, R2, MEd, R2, R2, IDUM, R2, AA, R2, IDUM, ST, B1, AB)
                ' The bottom minimum is also at least a quarter of AA, rounded up by the +0.49.
                ' For example, AA = 10 gives Round(2.99) = 3, so B2 ≥ 3 whatever GENUK is.
                B2 = Math.Max(GENUK, Math.Max(IATYP(1), Math.Max(IATYP(3), Math.Max(Math.Round(AA / 4 + 0.49), 2))))
            End If
            ZP = 0
            ' User groups are read only with AVKTYP 3, stopping at the first entry that is not
            ' positive, so a row 4, 3, 0, 5 gives two groups.
            If AVKTYP(iSide) = 3 Then
                For I = 1 To 10
                    If (INPAVK(iSide, I) > 0) Then
                        ZP = ZP + 1
                        X2tmp(I) = INPAVK(iSide, I)
                    Else
                        Exit For
                    End If
                Next I
            End If
            ' B2 is at least 2, so after this branch AA is always at least 2 and the division by
            ' AA in the RHOMIN loop never sees zero.
            If AA <= B2 Then
                ZP = 1
                B1 = 1
                AA = B2
                X2tmp(1) = AA
                AB(1) = AA
            ElseIf iSide = 2 Then
                If AVKTYP(iSide) = 0 Then
                    ZP = 1
                    X2tmp(1) = AA
                ElseIf AVKTYP(iSide) = 1 Then
                    ZP = 2
                    ' X2tmp is Integer, so AA / 3 is rounded on assignment: AA = 10 gives 3.33,
                    ' stored as 3.
                    X2tmp(1) = Math.Max(B2, AA / 3)
                ElseIf AVKTYP(iSide) = 2 Then
                    ZP = 3
                    X2tmp(1) = B2
                    X2tmp(2) = AA / 4
                End If
            Else
                ' Top positions reserve a first group of B2 and leave the rest to the remainder
                ' step. For example, AVKTYP 1 with AA = 10 and B2 = 3 gives 3, 2 and then 5.
                If AVKTYP(iSide) = 0 Then
                    ZP = 2
                    X2tmp(1) = B2
                ElseIf AVKTYP(iSide) = 1 Then
                    ZP = 3
                    X2tmp(1) = B2
                    X2tmp(2) = AA / 2 - B2
                ElseIf AVKTYP(iSide) = 2 Then
                    ZP = 4
                    X2tmp(1) = B2
                    X2tmp(2) = AA / 3 - B2
                    X2tmp(3) = AA / 3
                End If
            End If
            ' Zero or one group needs no redistribution.
            If ZP <= 1 Then GoTo NEXT_SIDE

            X2tmp(1) = Math.Max(X2tmp(1), B2)
            REST = AA
            IDUM = ZP - 1
            ' Every group but the last is raised to at least 2 bars and taken from REST. Once 1
            ' bar or less remains, it is folded into the current group and later groups are
            ' dropped. Example: AA = 5, B2 = 3, top AVKTYP 2 starts as 3, -1, 2. After 3 and 2 are
            ' taken, REST is 0, so ZP becomes 2 with groups 3 and 2.
            For I = 1 To IDUM
                X2tmp(I) = Math.Max(X2tmp(I), 2)
                REST = REST - X2tmp(I)
                If REST <= 1 Then
                    ZP = I
                    X2tmp(I) = X2tmp(I) + REST
                    GoTo NEXT_SIDE
                End If
            Next
            ' Without an early stop, the last group takes everything left.
            X2tmp(ZP) = REST
NEXT_SIDE:
            ' Walking down from the last group, RHOMIN for group iSida is MEd times the share of
            ' bars in the groups before it. Example: MEd = 100, AA = 10, groups 2, 3, 5 save 50 for
            ' iSida 3, 20 for 2 and 0 for 1.
            RHOMIN = MEd
            For iSida = ZP To 1 Step -1
                RHOMIN = RHOMIN - MEd * X2tmp(iSida) / AA
                Dim FS As Single
                Dim XS2 As enumSide
                Dim X1 As Boolean
                ' Top positions use the top reinforcement's lb at its fyd, and position 2 uses the
                ' bottom's. The value goes into the slot that SLUAVK reads back as XS3.
                If bTab Then
                    With basSynolorApp.synolorApp.Construction.Calculate
                        FS = .AsTop.lb(.AsTop.fyd)
                    End With
                Else
                    With basSynolorApp.synolorApp.Construction.Calculate
                        FS = .AsBottom.lb(.AsBottom.fyd)
                    End With
                End If
                If bTab Then
                    If (iSide = 1) Then
                        ss = enumSide.Left
                    Else
                        ss = enumSide.Right
                    End If
                    ' X1 is never assigned, so INARMB entries carry False in the slot SKARPT later
                    ' overwrites as reached. The two zero arguments are the position slots that
                    ' SKARPT and SLUAVK fill.
                    Curtailment.save(enumEdge.top, ss, iSida, ZP, RHOMIN, 0.0#, 0.0#, FS, X1, X2tmp(iSida))
                Else
                    XS2 = enumSide.Left
                    ' Position 2 is written to the bottom edge once for each side, so both sides
                    ' get identical groups.
                    Do While XS2 <= enumSide.Right
                        Curtailment.save(enumEdge.bottom, XS2, iSida, ZP, RHOMIN, 0.0#, 0.0#, FS, X1, X2tmp(iSida))
                        XS2 = XS2 + 1
                    Loop
                End If
            Next iSida
        Next iSide

    End Sub

    ''' <summary>
    ''' This is the area-based counterpart of INARMB. Groups are steel areas, and each entry stores
    ''' a value derived from the group area and the bar diameter instead of a count.
    ''' </summary>
    Sub INARMP(ByRef AVKTYP() As Integer, ByRef GENOK As Integer, ByRef GENUK As Integer, ByRef H As Single)
        '-----------------------------------------------------------------------
        '== Sida  : GENERELLT.
        '== Syfte : Automatisk avkortning för enkelspänd platta
        '-----------------------------------------------------------------------

        Dim CRAP As Single
        Dim ARA(10) As Single
        Dim I, AV, ZP, B2 As Integer
        Dim RHOMIN, AREA, AA As Single
        Dim X2(3) As Single
        Dim XX(5) As Single
        Dim AMIN As Single
        Dim x2tmp(4, 2) As Single
        Dim rhotmp(4) As Single
        Dim FS As Single
        Dim szR(2) As String
        Dim bTab As Boolean
        Dim X1 As Boolean
        Dim iSize As Integer
        X1 = True
        '== LADDAR KURVBAS (ARMERINGSKURVA)
        Dim isida As Integer
        ' The first pass stores in X2 the load slot that the second pass does not use as AREA for
        ' that position: the fifth for positions 1 and 3, the fourth for position 2. This lets
        ' each position's AMIN draw on the others.
        For isida = 1 To 3
            bTab = isida <> 2
            If bTab Then
                AsSection.load(isida, CRAP, AA, CRAP, X2(isida), B2, CRAP, B2, CRAP, B2, ARA, B2, ARA)
            Else
                AsSection.load(isida, CRAP, AA, X2(isida), CRAP, B2, CRAP, B2, CRAP, B2, ARA, B2, ARA)
            End If
        Next
        For isida = 1 To 3
            bTab = isida <> 2
            If bTab Then
                AsSection.load(isida, CRAP, AA, AREA, CRAP, B2, CRAP, B2, CRAP, B2, ARA, B2, ARA)
                ' Top minimum: GENOK bars of the top diameter, or position 2's X2 value if larger.
                ' For example, GENOK = 2 and fi = 12 give 2·π·144/4 ≈ 226.
                AMIN = Math.Max(GENOK * Math.PI * basSynolorApp.synolorApp.Construction.Calculate.AsTop.fi ^ 2 / 4,
                                 X2(2))
            Else
                AsSection.load(isida, CRAP, AA, CRAP, AREA, B2, CRAP, B2, CRAP, B2, ARA, B2, ARA)
                ' Bottom minimum: the largest of the two top X2 values, a quarter of AREA, and one
                ' bottom bar's area times 1/(2H).
                AMIN = Math.Max(X2(1), Math.Max(X2(3), Math.Max(AREA / 4,
                                1 / H / 2 * Math.PI * basSynolorApp.synolorApp.Construction.Calculate.AsBottom.fi ^ 2 / 4)))
            End If
            ' Position 2 is always grouped. A top position with negligible AA and AMIN gets one
            ' zero entry instead.
            If isida = 2 Or Math.Abs(AA) > 0.01 Or AMIN > 0.000001 Then
                '== FALLET MED MIN ARMERING = SPÄNNARMERING (= MAXIMIMOMENT)
                If AREA <= AMIN Then
                    ZP = 1
                    XX(1) = AMIN
                    AREA = AMIN
                ElseIf AVKTYP(isida) = 0 Then
                    ZP = 1
                    XX(1) = AREA
                ElseIf AVKTYP(isida) = 1 Then
                    ZP = 2
                    XX(1) = Math.Max(AMIN, AREA / 2)
                ElseIf AVKTYP(isida) = 2 Then
                    ZP = 3
                    XX(1) = Math.Max(AMIN, AREA / 2)
                    XX(2) = AREA / 4
                ElseIf AVKTYP(isida) = 3 Then
                    ZP = 4
                    XX(1) = Math.Max(AMIN, AREA / 4)
                    XX(2) = AREA / 4
                    XX(3) = AREA / 4
                End If

                ' The last group takes what is left of AREA after the others.
                If ZP > 1 Then
                    CRAP = AREA
                    For I = 1 To ZP - 1
                        CRAP = CRAP - XX(I)
                    Next
                    XX(ZP) = CRAP
                End If

                ' RHOMIN counts down from AA by each group's share of AREA. With AA = 50 and
                ' groups 400, 200, 200 of 800, groups 3, 2 and 1 get 37.5, 25 and 0.
                RHOMIN = AA
                For AV = ZP To 1 Step -1
                    RHOMIN = RHOMIN - AA * XX(AV) / AREA
                    If bTab Then
                        With basSynolorApp.synolorApp.Construction.Calculate
                            FS = .AsTop.lb(.AsTop.fyd)
                        End With
                    Else
                        With basSynolorApp.synolorApp.Construction.Calculate
                            FS = .AsBottom.lb(.AsBottom.fyd)
                        End With
                    End If

                    If bTab Then
                        If (isida = 1) Then
                            I = enumSide.Left
                        Else
                            I = enumSide.Right
                        End If
                        If XX(AV) > 0 Then
                            ' This is 1000 divided by the number of bars in the group, rounded by
                            ' synolorMath.nint. For example, 400 with fi = 16 (≈201.1 per bar) is
                            ' 1.99 bars, giving about 503. Groups without positive area get 999.
                            iSize = synolorMath.nint(1000 / (XX(AV) / (Math.PI * basSynolorApp.synolorApp.Construction.Calculate.AsTop.fi ^ 2 / 4)))
                        Else
                            iSize = 999
                        End If
                        Curtailment.save(enumEdge.top, I, AV, ZP, RHOMIN, 0.0#, 0.0#, FS, X1, iSize)
                    Else
                        If XX(AV) > 0 Then
                            iSize = synolorMath.nint(1000 / (XX(AV) / (Math.PI * basSynolorApp.synolorApp.Construction.Calculate.AsBottom.fi ^ 2 / 4)))
                        Else
                            iSize = 999
                        End If
                        I = enumSide.Left
                        Do While I <= enumSide.Right
                            Curtailment.save(enumEdge.bottom, I, AV, ZP, RHOMIN, 0.0#, 0.0#, FS, X1, iSize)
                            I = I + 1
                        Loop
                    End If
                Next
            Else
                '== FALLET MED MIN ARMERING = BYGGARMERING ('MINSTA')
                If isida = 1 Then
                    ' Only top positions reach this branch; each gets a single entry with zero
                    ' values and the flag set.
                    Curtailment.save(enumEdge.top, enumSide.Left, 1, 0, 0.0#, 0.0#, 0.0#, 0.0#, True, 0.0#)
                ElseIf isida = 3 Then
                    Curtailment.save(enumEdge.top, enumSide.Right, 1, 0, 0.0#, 0.0#, 0.0#, 0.0#, True, 0.0#)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Positions each stored group along the span. After ARMERA, BENDA and DRAGK are scanned over
    ''' indices 1 to C, and a reached group takes the DRAGK value at the first point whose BENDA
    ''' matches its moment.
    ''' </summary>
    Sub SKARPT(ByRef NSEGM As Integer, ByRef LENGD As Single, ByRef MOMV As Single, ByRef MOMH As Single, ByRef MAXMOM As Single, ByRef XMAXI() As Single)
        '-----------------------------------------------------------------------
        '== Sida  : EC 2 UT MED BILAGOR
        '== Syfte : Skärning mellan dragomh. och bendex. Dragkurva (min.
        '==         respektive idealiserad)
        '-----------------------------------------------------------------------
        Dim IND(10) As Single
        Dim DRAGK(300) As Single
        Dim BENDA(300) As Single
        Dim X2(3) As Single
        Dim ZP As Integer
        Dim XXPOS, XPOS, X3 As Single
        Dim ICHK As Integer
        Dim DIR As Integer
        Dim A, B, C, bend As Integer
        Dim BENDM, R, MOMEN As Single
        Dim reached As Boolean
        Dim MsK As Single
        '== UTSTRÄCKNING AV (MIN.) DRAGKRAFTSKURVA

        X2(1) = 0
        ' X2 splits the span at the XMAXI value for the edge. With the side value as index, a
        ' side's interval runs from X2(side) to X2(side + 1).
        X2(3) = LENGD

        Dim XS1 As enumEdge
        For XS1 = enumEdge.top To enumEdge.bottom
            If (XS1 = enumEdge.top) Then
                X2(2) = XMAXI(1)
            Else
                X2(2) = XMAXI(2)
            End If
            '   1 = VÄNSTER, 2 = HÖGER
            Dim XS2 As enumSide
            For XS2 = enumSide.Left To enumSide.Right
                ZP = Curtailment.NoOfCurt(XS1, XS2)
                If ZP > 0 Then
                    For ICHK = 1 To ZP
                        ' The short load fetches only each group's moment into IND, which ARMERA
                        ' receives together with the group count.
                        Curtailment.load(XS1, XS2, ICHK, MsK, reached)
                        IND(ICHK) = MsK
                    Next ICHK
                    bend = clsKRVTAB.KRVTAB(XS1, XS2)
                    ARMERA(bend, NSEGM, X2(XS2), X2(XS2 + 1), IND, ZP, BENDA, DRAGK, C)
                    ' BENDM is the fallback when no curve point matches: the split point for the
                    ' top edge, or the span end on the matching side for the bottom edge.
                    If (XS1 = enumEdge.top) Then
                        BENDM = X2(2)
                    ElseIf (XS2 = enumSide.Left) Then
                        BENDM = X2(1)
                    ElseIf (XS2 = enumSide.Right) Then
                        BENDM = X2(3)
                    End If
                    ' The scan runs forward from 1 to C for top-right and bottom-left, and
                    ' backward otherwise, so Exit For keeps the first match met from that end.
                    If ((XS1 = enumEdge.top And XS2 = enumSide.Right) Or
                         (XS1 = enumEdge.bottom And XS2 = enumSide.Left)) Then
                        DIR = 1
                        A = 1
                        B = C
                    Else
                        DIR = -1
                        A = C
                        B = 1
                    End If
                    For ICHK = 1 To ZP
                        Curtailment.load(XS1, XS2, ICHK, ZP, MsK, XXPOS, X3, XPOS, reached, R)
                        MOMEN = MsK
                        If (XS1 = enumEdge.top) Then
                            If (XS2 = enumSide.Left) Then
                                ' Top groups count as reached above 90% of their side's end
                                ' moment; for example, MOMV = 100 needs more than 90. Otherwise
                                ' they are placed at the span end, 0 or LENGD.
                                reached = MOMEN > 0.9 * MOMV
                                If Not reached Then XXPOS = 0
                            ElseIf (XS2 = enumSide.Right) Then
                                reached = MOMEN > 0.9 * MOMH
                                If Not reached Then XXPOS = LENGD
                            End If
                        ElseIf (XS1 = enumEdge.bottom) Then
                            ' A zero bottom value is forced to reached, and the XMAXI(2) assigned
                            ' here is then replaced by BENDM or a matched curve point.
                            If (Math.Abs(MOMEN) < 0.000001) Then
                                XXPOS = XMAXI(2)
                                reached = True
                            Else
                                ' Other bottom groups count as reached below 90% of MAXMOM.
                                reached = MOMEN < MAXMOM * 0.9
                            End If
                        End If
                        If reached Then
                            XXPOS = BENDM
                            '       ==DET FINNS EN SKÄRNING
                            Dim cc As Integer
                            For cc = A To B Step DIR
                                If (Math.Abs(BENDA(cc) - MOMEN) < 0.0001) Then
                                    XXPOS = DRAGK(cc)
                                    Exit For
                                End If
                            Next cc
                        End If

                        ' This saves through the application's Construction.Arm rather than Me, so
                        ' it updates the same store as the loads above only when this object is
                        ' that instance. The found position goes into the sixth slot, which SLUAVK
                        ' reads as X3.
                        basSynolorApp.synolorApp.Construction.Arm.Curtailment.save(XS1, XS2, ICHK, ZP, MOMEN, XXPOS, X3, XPOS, reached, R)

                    Next ICHK
                End If

            Next XS2
        Next XS1
    End Sub

    ''' <summary>
    ''' For each group, this turns the step in moment to the next group into a slope over XS3.
    ''' AVKORT then finds the end position, which is clamped to limits around the span and saved.
    ''' </summary>
    Public Sub SLUAVK(ByVal Section As clsSection, ByRef NSEGM As Integer, ByRef LENGD As Single)
        '-----------------------------------------------------------------------
        '== Syfte : Slutgiltig avkortning
        '-----------------------------------------------------------------------
        Dim ss As enumSide
        Dim Right1 As enumSide
        Dim NBAR As Integer
        Dim ARA(10) As Single
        Dim XG(11) As Single
        Dim XS1 As enumEdge
        Dim I As Integer
        Dim IZ1 As Integer
        Dim NZ As Integer
        Dim OEVRE As Single
        Dim TAKT As Single
        Dim UNDRE As Single
        Dim XPOS As Single
        Dim XXPOS As Single
        Dim X3 As Single
        Dim XP As Single
        Dim XS3 As Single
        Dim ii As Integer
        Dim MSK As Single
        Dim R As Single
        Dim reached As Boolean
        For I = 1 To 3
            ' OEVRE comes from the load slot that INARMB reads as MEd and INARMP reads as AA.
            AsSection.load(I, MSK, OEVRE, MSK, MSK, NBAR, MSK, NBAR, MSK, NBAR, ARA, NBAR, ARA)
            '== BESTÄM- OCH SPARA DEN MAXIMALA AVKORTNINGSLÄNGDEN FÖR
            '== RESPEKTIVE KURVA
            Select Case I
                ' Position 1 covers the top-left side only, position 2 the bottom edge on both
                ' sides, and position 3 the top-right side only.
                Case 1
                    XS1 = enumEdge.top
                    ss = enumSide.Left
                    Right1 = enumSide.Left
                Case 2
                    XS1 = enumEdge.bottom
                    ss = enumSide.Left
                    Right1 = enumSide.Right
                Case 3
                    XS1 = enumEdge.top
                    ss = enumSide.Right
                    Right1 = enumSide.Right
            End Select
            IZ1 = clsKRVTAB.KRVTAB(XS1, ss)
            If XS1 = enumEdge.top Then
                Select Case clsSecType.Type
                    Case enumTvarSnittsTyper.eT_tvarsnitt, enumTvarSnittsTyper.eI_tvarsnitt
                        XP = Math.Max((Section.bfok.num - Section.bw.num) / 2 * 1.5, 0)
                    Case Else
                        XP = 0
                End Select
            Else
                Select Case clsSecType.Type
                    Case enumTvarSnittsTyper.esoff_balk, enumTvarSnittsTyper.eI_tvarsnitt
                        XP = Math.Max((Section.bfuk.num - Section.bw.num) / 2 * 1.5, 0)
                    Case Else
                        XP = 0
                End Select
            End If
            '== BESTÄM O KONTROLLERA REGLERNAS GILTIGHET ==
            Dim UNLO As Boolean = (Math.Abs(OEVRE) < 0.00001)
            Dim ss2 As enumSide
            For ss2 = ss To Right1
                NZ = Curtailment.NoOfCurt(XS1, ss2)
                For ii = 1 To NZ
                    Curtailment.load(XS1, ss2, ii, UNDRE, reached)
                    XG(ii) = UNDRE
                Next
                ' XG holds each group's value followed by OEVRE, so TAKT is the step to the next
                ' group, or to OEVRE for the last. For example, values 0, 20, 50 with OEVRE = 100
                ' give steps 20, 30 and 50.
                XG(NZ + 1) = OEVRE
                For ii = 1 To NZ
                    ' X3 is the position SKARPT saved, and XS3 is the FS value stored by INARMB or
                    ' INARMP.
                    Curtailment.load(XS1, ss2, ii, NBAR, UNDRE, X3, XXPOS, XS3, reached, R)
                    TAKT = Math.Abs(XG(ii + 1) - XG(ii))
                    If (XS1 = enumEdge.top) Then
                        ' With OEVRE near zero, or for a beam's first top group, both positions go
                        ' to midspan; for example, LENGD = 6 gives 3.
                        If (UNLO Or (clsSecType.beam() _
                             And ii = 1)) Then
                            XXPOS = LENGD / 2
                            X3 = LENGD / 2
                        ElseIf (ss2 = enumSide.Left) Then
                            ' AVKORT works on an XS3-long interval starting at X3 - XS3, but not
                            ' before 0, with a rising slope. The result is kept between XS3 and
                            ' LENGD + XS3. The top calls pass MSK before XXPOS, while the bottom
                            ' calls pass XXPOS first.
                            XPOS = Math.Max(X3 - XS3, 0)
                            AVKORT(IZ1, NSEGM, LENGD, XPOS, XPOS + XS3, UNDRE, TAKT / XS3, XP, 1, 3, MSK, XXPOS)
                            XXPOS = Math.Min(Math.Max(XXPOS, XS3), LENGD + XS3)
                        ElseIf (ss2 = enumSide.Right) Then
                            ' This mirrors the left side: the interval ends at X3 + XS3 but not
                            ' past LENGD, the slope falls, and the result is kept between -XS3 and
                            ' LENGD - XS3.
                            XPOS = Math.Min(X3 + XS3, LENGD)
                            AVKORT(IZ1, NSEGM, LENGD, XPOS - XS3, XPOS, UNDRE, -TAKT / XS3, XP, -1, 3, MSK, XXPOS)
                            XXPOS = Math.Max(Math.Min(XXPOS, LENGD - XS3), -XS3)
                        End If
                    Else
                        ' With OEVRE near zero, the bottom groups run to the span end on their
                        ' side.
                        If (UNLO) Then
                            If (ss2 = enumSide.Left) Then
                                XXPOS = 0
                            Else
                                XXPOS = LENGD
                            End If
                        ElseIf (ss2 = enumSide.Left) Then
                            If reached Then
                                ' The first group's end is kept between -XS3 and 0, and X3 is
                                ' moved to sit XS3 beyond it. Later groups get only the lower
                                ' bound, and unreached groups end XS3 before X3.
                                AVKORT(IZ1, NSEGM, LENGD, X3, X3 + XS3, UNDRE, TAKT / XS3, XP, -1, 3, XXPOS, MSK)
                                If ii = 1 Then
                                    XXPOS = Math.Min(Math.Max(XXPOS, -XS3), 0)
                                    X3 = XXPOS + XS3
                                Else
                                    XXPOS = Math.Max(XXPOS, -XS3)
                                End If
                            Else
                                XXPOS = X3 - XS3
                            End If
                        ElseIf (ss2 = enumSide.Right) Then
                            If reached Then
                                ' This mirrors the left side, with the first group kept between
                                ' LENGD and LENGD + XS3.
                                AVKORT(IZ1, NSEGM, LENGD, X3 - XS3, X3, UNDRE, -TAKT / XS3, XP, 1, 3, XXPOS, MSK)
                                If ii = 1 Then
                                    XXPOS = Math.Max(Math.Min(XXPOS, LENGD + XS3), LENGD)
                                    X3 = XXPOS - XS3
                                Else
                                    XXPOS = Math.Min(XXPOS, LENGD + XS3)
                                End If
                            Else
                                XXPOS = X3 + XS3
                            End If
                        End If
                    End If
                    ' The entry is saved with NZ as its count and with X3 possibly moved.
                    Curtailment.save(XS1, ss2, ii, NZ, UNDRE, X3, XXPOS, XS3, reached, R)
                Next
            Next
        Next
    End Sub
End Class
