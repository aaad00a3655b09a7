''' <summary>
''' Designs a reinforced-concrete frame member by member and prints the results. Calc loads section,
''' rebar, stirrup and serviceability settings into AsTop, AsBottom, Asstirrup, DimULS and DimSLS,
''' then Calc_Beam loops over all members: ULSDim designs bending at both ends and in the span and
''' then shear through DIMVS, and only when it returns Ok does BERNED run the deflection chain
''' DELSEG, MXSNITT, BEREI, BERDEL and ResNedbojning. That chain passes its work through the fields
''' xStadie, List and Sigmastmax, which BERNED resets for each load curve, and stores each member's
''' and curve's result in ResNedbojningBuf. Report_Beam reads NINP, NKurvorNedb and that buffer, so
''' a report is meaningful only after Calc has run.
''' </summary>
Public Class clsCalc
    Inherits clsCalc_base
    ''' <summary>
    ''' Ultimate-limit-state design object; Calc gives it the rebar, stirrup, section and concrete,
    ''' and ULSDim and DIMVS1 call it for bending and shear design.
    ''' </summary>
    Public DimULS As New clsSectionConcreteULS
    ''' <summary>
    ''' Serviceability design object for the deflection chain; Calc sets its parameters with unit
    ''' conversions, and BERNED overwrites fiEff for each load curve.
    ''' </summary>
    Public DimSLS As New clsSectionConcreteSLS
    Public AsTop As New clsRebar
    Public AsBottom As New clsRebar
    Public Asstirrup As New clsStirrup
    ''' <summary>
    ''' Support code for the current member, set in Calc_Beam: 3 when the first node is a free end,
    ''' 2 when only the second is, 1 otherwise; passed on to BERNED.
    ''' </summary>
    Private RNDVLK As Integer
    ''' <summary>
    ''' Number of serviceability curves used for deflection, capped at 2 in Calc_Beam because
    ''' ReportNedbojning has labels only for two curves, MinMf and MaxMf.
    ''' </summary>
    Private NKurvorNedb As Integer
    ''' <summary>
    ''' Reinforcement interval count per member, filled by GASFIL and indexed by member number, so
    ''' it holds members 1 to 20.
    ''' </summary>
    Private NINP(20) As Integer
    Private NKurvor As Integer
    Private h As Single
    Private bw As Single
    ''' <summary>
    ''' Reference level handed to every section calculation; Calc sets it to minus half the height,
    ''' e.g. h = 0.5 gives -0.25.
    ''' </summary>
    Private Nexc As Single
    Private fDx As Single
    Private fDz As Single
    Private Length As Single
    ''' <summary>
    ''' Bar diameters indexed from 1: fi(1) for the top bars and fi(2) for the bottom bars; Calc
    ''' sets no other element.
    ''' </summary>
    Private fi(3) As Single
    ''' <summary>
    ''' Largest stage II steel stress for the current curve and the strip start where it occurs;
    ''' BERNED resets it to zero for each curve and BEREI raises it.
    ''' </summary>
    Private Sigmastmax As strucResNedbojningDataAB = Nothing
    ''' <summary>
    ''' Stage boundaries along the member for the current curve, built by DELSEG; BERNED creates a
    ''' new list for each curve because ResNedbojning stores this list reference in the buffer
    ''' rather than a copy of its items.
    ''' </summary>
    Private xStadie As List(Of structStd)

    ''' <summary>
    ''' Integration strips for the current curve with midpoint forces, stage, curvature, rotation
    ''' and deflection; MXSNITT fills it, BEREI and BERDEL rewrite its entries, ResNedbojning reads
    ''' it.
    ''' </summary>
    Private List As New List(Of structMEI)
    ''' <summary>
    ''' Results keyed by member and curve; cleared once per Calc_Beam run, filled by ResNedbojning,
    ''' read by ReportNedbojning. Adding the same member and curve twice would throw.
    ''' </summary>
    Private ResNedbojningBuf As New Dictionary(Of strucResNedbojningKey, strucResNedbojningData)

    ''' <summary>
    ''' Chooses the output by m_ReportType: the full report prints the static output, a new page and
    ''' the beam part; the static report only the static output; the concrete report only the beam
    ''' part. Any other value prints nothing.
    ''' </summary>
    Public Sub Report()
        Select Case m_ReportType
            Case enumReportType.eRapport
                synolorApp.Construction.StatikUtskrift(False)
                synolorApp.Doc.MakeNewPage()
                Report_Beam()
            Case enumReportType.eStatikRapport
                synolorApp.Construction.StatikUtskrift(False)
            Case enumReportType.eBetongRapport
                Report_Beam()
        End Select
    End Sub

    ''' <summary>
    ''' Calculation entry point; it only forwards to Calc.
    ''' </summary>
    Public Sub Analys()
        Calc()
    End Sub

    ''' <summary>
    ''' Reads all inputs and then designs every member. AsTop.fi and AsBottom.fi are copied into fi
    ''' only after Init and calcd have run, and the design objects get the rebar objects only after
    ''' they are set up.
    ''' </summary>
    Public Overrides Sub Calc()
        h = synolorApp.Construction.Section.h.num
        bw = synolorApp.Construction.Section.bw.num
        Nexc = -h / 2
        With synolorApp.Construction.BetongMaterial
            ' Top and bottom bars share the height, stirrup diameter and Dmax but take their own
            ' bar diameter and cover; fctd is assigned before calcd is called.
            AsTop.Init(enumSectionSide.eTop, h, .ArmeringOk.diam.num, .CmOk.num, .ArmeringByg.diam.num, .Dmax.num)
            AsTop.Desc = .ArmeringOk.Lista.text
            AsTop.fctd = .Betong.fctd
            AsTop.calcd()
            AsBottom.Init(enumSectionSide.eBottom, h, .ArmeringUk.diam.num, .CmUk.num, .ArmeringByg.diam.num, .Dmax.num)
            AsBottom.Desc = .ArmeringUk.Lista.text
            AsBottom.fctd = .Betong.fctd
            AsBottom.calcd()
            Asstirrup.Init(.ArmeringByg.diam.num)
            Asstirrup.Desc = .ArmeringByg.Lista.text
        End With
        fi(1) = AsTop.fi
        fi(2) = AsBottom.fi
        ' Stirrup diameter, strut angle, legs per stirrup and stirrup angle are copied into the
        ' shear store before any member is designed, since DIMVS1 later reads SkarPerBygel and
        ' Alpha back from it.
        With synolorApp.Construction.Arm.Shear
            .fiby = synolorApp.Construction.BetongMaterial.ArmeringByg.diam.num
            .TetaDeg = synolorApp.Construction.Parametrar.TetaDeg
            .SkarPerBygel = synolorApp.Construction.Parametrar.SkarPerBygel.num
            .Alpha = synolorApp.Construction.Parametrar.AlphaBygel.num
        End With
        With DimULS
            .AsTop = AsTop
            .AsBottom = AsBottom
            .Stirrup = Asstirrup
            .Section = synolorApp.Construction.Section
            .Section.GenSection()
            .Concrete = synolorApp.Construction.BetongMaterial.Betong
        End With

        With DimSLS
            .kt = synolorApp.Construction.Parametrar.kt.num
            .Zeta = synolorApp.Construction.Parametrar.ZetaUk.num
            .fiEff = synolorApp.Construction.Parametrar.FIeff.num
            ' Unit conversions: ecs and ep entered in per mille become strains by dividing by 1000
            ' (0.40 gives 0.0004), and Es entered in GPa becomes MPa by multiplying by 1000 (200
            ' gives 200000); Report_Beam reverses both when printing.
            .ecs = synolorApp.Construction.Parametrar.ecs.num / 1000
            .Es = synolorApp.Construction.Parametrar.Es.num * 1000
            .Ep = synolorApp.Construction.Parametrar.ep.num / 1000
            .AsTop = AsTop
            .AsBottom = AsBottom
            .Section = synolorApp.Construction.Section
            .Section.GenSection()
            .Concrete = synolorApp.Construction.BetongMaterial.Betong
        End With
        Calc_Beam()

    End Sub

    ''' <summary>
    ''' Designs each member in turn: geometry, support code, ULS loads and bending and shear design,
    ''' then SLS loads and deflection. A ULS status other than Ok throws an exception naming that
    ''' status, so no later member is calculated.
    ''' </summary>
    Public Sub Calc_Beam()
        Dim I1 As Integer
        Dim I2 As Integer
        Dim xkrd As Single
        Dim icrd As Integer
        Dim AVKTYP(3) As Integer
        ' Curtailment choices indexed from 1: left top, bottom and right top.
        AVKTYP(1) = synolorApp.Construction.Armera.AvkortningOKVanster.Lista.Index
        AVKTYP(2) = synolorApp.Construction.Armera.AvkortningUK.Lista.Index
        AVKTYP(3) = synolorApp.Construction.Armera.AvkortningOKHoger.Lista.Index
        Dim MINDOK As Integer
        Dim MINDUK As Integer
        ' Minimum bar counts come from the beam settings or the slab settings depending on the
        ' section type, and feed GASFIL.
        If clsSecType.beam() Then
            MINDUK = synolorApp.Construction.Armera.MinArmeringUKBalk.num
            MINDOK = synolorApp.Construction.Armera.MinArmeringOKBalk.num
        Else
            MINDUK = synolorApp.Construction.Armera.MinArmeringUKPlatta.num
            MINDOK = synolorApp.Construction.Armera.MinArmeringOKPlatta.num
        End If
        ' The reinforcement store and the deflection buffer are reset once before the loop, so
        ' nothing from an earlier run remains when members are added.
        synolorApp.Construction.Arm.Init()
        ResNedbojningInit()
        Dim NoKurvor As Integer
        For NSTANG = 1 To synolorApp.Construction.NodeList.NoOfElement
            Dim RSTAT As enumRebarStatusCode

            synolorApp.Construction.Arm.Stang = NSTANG
            ' Fills the end nodes I1 and I2 and the member projections fDx and fDz; the xkrd
            ' variable only absorbs other outputs.
            Call clsFrame.STDAT(NSTANG, I1, I2, icrd, fDx, fDz, xkrd, xkrd, xkrd, xkrd, "LOAD") 'Danar randvillkor
            ' Member length from its projections, e.g. fDx = 3 and fDz = 4 give 5.
            Length = Math.Sqrt(fDx * fDx + fDz * fDz)
            ' The first node is tested first, so a member free at both ends gets code 3.
            If clsFrame.OmFriAnde(I1) Then
                RNDVLK = 3
            Else
                If clsFrame.OmFriAnde(I2) Then
                    RNDVLK = 2
                Else
                    RNDVLK = 1
                End If
            End If
            With synolorApp.Construction.Arm.Shear
                ' The shear segments must exist before ULSDim, which adds their coordinates as
                ' section points and later designs stirrups over them.
                Call .InitSegments(Length, AsBottom.d)
            End With
            ' Generates the ULS load curves for this member and returns their number in NoKurvor;
            ' GenLaster is called again for SLS before the deflection step, overwriting it.
            Call basLAST13.GenLaster(NSTANG, clsLoadCombFile.ULS_base_1, NoKurvor)
            RSTAT = ULSDim(NSTANG, NoKurvor, fDx, fDz, AVKTYP, synolorApp.Construction.LastOk.ValueJN)
            If RSTAT = enumRebarStatusCode.Ok Then
                Call basLAST13.GenLaster(NSTANG, clsLoadCombFile.SLS_base_1, NoKurvor)
                NKurvorNedb = Math.Min(NoKurvor, 2)
                ' Fills NINP for this member with the number of reinforcement intervals that
                ' RES110, BERNED and DELSEG later loop over.
                Call basINPAS.GASFIL(clsSecType.beam, Length, h, fi, MINDUK, MINDOK, NINP(NSTANG))
                ' The entered creep coefficient is passed as the upper value that BERNED scales
                ' per curve.
                BERNED(NSTANG, RNDVLK, NKurvorNedb, NINP(NSTANG), fDx, fDz, Nexc, synolorApp.Construction.Parametrar.FIeff.num)
            Else
                Throw New Exception("ULS Dim : Calc_Beam " & clsRebar_bas.RebarStatusCode(RSTAT))
            End If


        Next
    End Sub


    ''' <summary>
    ''' Prints material, section and the SLS parameters, then for each member a reinforcement page
    ''' and a deflection page. It reads the geometry again through STDAT, and NINP, NKurvorNedb and
    ''' the buffer left by Calc_Beam.
    ''' </summary>
    Private Sub Report_Beam()
        Dim I1 As Integer
        Dim I2 As Integer
        Dim xkrd As Single
        Dim icrd As Integer
        Dim Heading As String

        Heading = "Balk betong............................................@"
        synolorApp.Doc.AddRub(Heading)
        synolorApp.Construction.BetongMaterial.UtMaterial(AsTop, AsBottom, Asstirrup)
        synolorApp.Construction.Section.Report()
        Dim txt() As String = {"Parametrar....................................................@",
                                "kt................................................... --.--   ",
                                "Spricksäkerhetsfaktor................................ --.--   ",
                                "Kryptal långtidslast................................. --.--   ",
                                "Betongens slutkrympning.............................. --.--",
                                "Elasticitetsmodul armering........................... ---.- ",
                                "Töjning i förespänd armering i underkant............. --.--"}
        synolorApp.Doc.BeginTable(5)
        synolorApp.Doc.AddRows(2)
        synolorApp.Doc.AddText(txt(0))

        synolorApp.Doc.AddRows(1)
        With DimSLS
            ' Parameters are printed with the stored conversions undone: strains times 1000 back
            ' to per mille, Es times 0.001 back to GPa.
            synolorApp.Doc.AddWrite(New String() {"A", "T55", "F6.2", "A"}, txt(1), .kt)
            synolorApp.Doc.AddWrite(New String() {"A", "T55", "F6.2", "A"}, txt(2), .Zeta)
            synolorApp.Doc.AddWrite(New String() {"A", "T55", "F6.2", "A"}, txt(3), synolorApp.Construction.Parametrar.FIeff.num)
            synolorApp.Doc.AddWrite(New String() {"A", "T55", "F6.2", "A"}, txt(4), .ecs * 1000.0, " ‰")
            synolorApp.Doc.AddWrite(New String() {"A", "T55", "F6.2", "A"}, txt(5), .Es * 0.001, " GPa")
            synolorApp.Doc.AddWrite(New String() {"A", "T55", "F6.2", "A"}, txt(6), .Ep * 1000.0, " ‰")
        End With

        For NSTANG = 1 To synolorApp.Construction.NodeList.NoOfElement
            ' Setting Stang first makes the reinforcement store report this member's data.
            synolorApp.Construction.Arm.Stang = NSTANG
            Call clsFrame.STDAT(NSTANG, I1, I2, icrd, fDx, fDz, xkrd, xkrd, xkrd, xkrd, "LOAD") 'Danar randvillkor
            Length = Math.Sqrt(fDx * fDx + fDz * fDz)
            synolorApp.Doc.MakeNewPage()
            ' Length is printed with two decimals, e.g. 5 becomes 5.00.
            Heading = "Armering av stång " & NSTANG.ToString & " med längden " & Length.ToString("#.00") & " m, " & clsLoadCombFile.ULS_Text & "@"
            synolorApp.Doc.AddRub(Heading)
            synolorApp.Construction.Arm.AsSection.Report(clsSecType.beam, 3, fi, Nexc, 0)
            basUTARM.UTARM(clsSecType.beam, Length)
            synolorApp.Construction.Arm.Shear.Report(clsSecType.beam, Length)


            synolorApp.Doc.MakeNewPage()
            Heading = "Nedböjning av stång " & NSTANG.ToString & " med längden " & Length.ToString("#.00") & " m, " & clsLoadCombFile.SLS_Text & "@"
            synolorApp.Doc.AddRub(Heading)
            Call RES110(NINP(NSTANG))
            ReportNedbojning(NKurvorNedb, NSTANG)
        Next
    End Sub

    ''' <summary>
    ''' One stage boundary: position x, the moment ARMERA gave for it, and the stage that holds up
    ''' to x.
    ''' </summary>
    Private Structure structStd
        Public x As Single
        Public MEd As Single
        Public std As enumSLSStatusCode
    End Structure

    Private Structure structMEI
        Public xbeg As Single
        Public xend As Single
        Public NEd As Single
        Public MEd As Single
        Public MEi As Single
        Public std As enumSLSStatusCode
        Public Alpha As Single
        Public Delta As Single
        Public Ki As Single
        Public Kii As Single
        Friend yid As Single
    End Structure

    ''' <summary>
    ''' Structure key, so the dictionary compares member and curve numbers by value.
    ''' </summary>
    Private Structure strucResNedbojningKey
        Public STANG As Integer
        Public KURVA As Integer
    End Structure

    ''' <summary>
    ''' A result value together with the position where it occurs.
    ''' </summary>
    Private Structure strucResNedbojningDataAB
        Public value As Single
        Public xkrd As Single
    End Structure

    ''' <summary>
    ''' Stored deflection result for one member and curve: creep used, governing moment, largest
    ''' steel stress, extremes of deflection and rotation, end rotations and the stage boundaries.
    ''' </summary>
    Private Structure strucResNedbojningData
        Public fieff As Single
        Public MEdmax As Single
        Public Sigmastmax As Single
        Public xkrd As Single
        Public MaxDelta As strucResNedbojningDataAB
        Public MinDelta As strucResNedbojningDataAB
        Public LeftAlpha As strucResNedbojningDataAB
        Public RightAlpha As strucResNedbojningDataAB
        Public MaxAlpha As strucResNedbojningDataAB
        Public MinAlpha As strucResNedbojningDataAB
        Public xStadie As List(Of structStd)
    End Structure

    ''' <summary>
    ''' Prints one row per reinforcement interval: interval length XK2 - XK1, then depths in mm and
    ''' areas in mm², e.g. 0.045 m gives 45 mm and 0.000804 m² gives 804 mm². With NINP = 0 only the
    ''' headings are printed.
    ''' </summary>
    Public Sub RES110(ByRef NINP As Integer)
        Dim XK1 As Single
        Dim XK2 As Single
        Dim ZOK As Single
        Dim ZUK As Single
        Dim AOK As Single
        Dim AUK As Single
        Dim Heading() As String = {"Armeringsmängder..............................................@",
                                   "Längd på intervallet ( som löper från vänster till höger).delta",
                                   "Tyngdpunktsavstånd för överkantsarmering (Mäts från ök).....zok",
                                   "Armeringsarea överkant.....................................asok",
                                   "Tyngdpunktsavstånd för underkantsarmering (Mäts från ök)....zuk",
                                   "Armeringsarea underkant....................................asuk",
                                   "Delta    zok      asok       zuk     asuk ",
                                   "  m       mm       mm2       mm       mm2"}
        synolorApp.Doc.AddRows(2)
        synolorApp.Doc.AddText(Heading(0))
        synolorApp.Doc.AddRows(1)
        synolorApp.Doc.AddText(Heading(1))
        synolorApp.Doc.AddText(Heading(2))
        synolorApp.Doc.AddText(Heading(3))
        synolorApp.Doc.AddText(Heading(4))
        synolorApp.Doc.AddText(Heading(5))
        synolorApp.Doc.AddRows(1)
        synolorApp.Doc.AddText(Heading(6))
        synolorApp.Doc.AddText(Heading(7))

        For I = 1 To NINP
            synolorApp.Construction.Arm.Interval.load(I, XK1, XK2, ZOK, AOK, ZUK, AUK)
            synolorApp.Doc.AddWrite(New String() {"F5.2", "F8.0", "F10.0", "F9.0", "F10.0"}, XK2 - XK1, Math.Round(ZOK * 1000.0), Math.Round(AOK * 1000 ^ 2), Math.Round(ZUK * 1000.0), Math.Round(AUK * 1000 ^ 2))
        Next
    End Sub

    ''' <summary>
    ''' Deflection of one member: puts section points at every interval end, recomputes section
    ''' forces, then for each SLS curve sets creep, finds the stage boundaries, builds strips,
    ''' computes curvature, integrates rotation and deflection and stores the result. The per-curve
    ''' calls must keep this order, since each reads what the previous one left in xStadie, List and
    ''' Sigmastmax.
    ''' </summary>
    Public Sub BERNED(ByRef STANG As Integer,
               ByRef RNDVLK As Integer,
               ByRef NKurvor As Integer,
               ByRef NINP As Integer,
               ByRef DX As Single,
               ByRef DZ As Single,
               ByRef NEXC As Single,
               ByVal FIMAX As Single)
        Dim SEGL As Single '=LENGD
        Dim NSEGM As Integer
        SEGL = Math.Sqrt(DX * DX + DZ * DZ)
        clsFrame.SectionForces.ForceKrd.Init(SEGL)
        Dim IU As Single
        Dim X As Single
        For I = 1 To NINP
            synolorApp.Construction.Arm.Interval.load(I, X, IU, X, X, X, X)
            ' Interval end is clamped to the member, e.g. 5.2 on a 5.0 m member becomes 5.0 and a
            ' negative value becomes 0.
            IU = Math.Max(Math.Min(IU, SEGL), 0.0)
            clsFrame.SectionForces.ForceKrd.Add(IU, "B")
        Next
        ' Same sequence as in ULSDim: read forces, SEGNMV with NOLL, read the segment count again,
        ' then SEGNMV with SAVE using that count.
        clsFrame.SectionForces.LSTSNT(STANG, DX, DZ, NKurvor)
        NSEGM = clsFrame.SectionForces.ForceKrd.AntalSegment
        clsFrame.SectionForces.SEGVV(STANG, NKurvor, NSEGM, SEGL)
        clsFrame.SectionForces.SEGNMV(STANG, NKurvor, NSEGM, "NOLL")
        NSEGM = clsFrame.SectionForces.ForceKrd.AntalSegment
        clsFrame.SectionForces.SEGNMV(STANG, NKurvor, NSEGM, "SAVE")

        Dim MEdmax As Single
        Dim MEimax As Single
        Dim MEdMaxAbs1 As Single
        For K = 1 To NKurvor

            Sigmastmax = Nothing
            List.Clear()
            xStadie = New List(Of structStd)
            ' Only the maximum moment MEdmax and the value MEimax are kept from EXTREM; all other
            ' outputs go into the unused X.
            clsFrame.SectionForces.EXTREM(K, NSEGM, X, X, X, MEdmax, X, MEimax)

            Dim MEdMaxAbs As Single
            ' Governing moment: the larger of MEdmax and the size of MEimax, e.g. 60 and -80 give
            ' 80.
            MEdMaxAbs = Math.Max(MEdmax, Math.Abs(MEimax))

            ' A single curve, and the first of several, use FIMAX; later curves use FIMAX scaled
            ' by the first curve's governing moment over their own, e.g. FIMAX 2.0 with 80 and 100
            ' gives 1.6. Below 0.001 FIMAX is kept, avoiding division by almost zero.
            If NKurvor = 1 Then
                DimSLS.fiEff = FIMAX
            Else
                If K = 1 Then
                    DimSLS.fiEff = FIMAX
                    MEdMaxAbs1 = MEdMaxAbs
                Else
                    If Math.Abs(MEdMaxAbs) < 0.001 Then
                        DimSLS.fiEff = FIMAX
                    Else
                        DimSLS.fiEff = MEdMaxAbs1 * FIMAX / MEdMaxAbs
                    End If
                End If
            End If


            Call DELSEG(K, NSEGM, NINP, SEGL)
            Call MXSNITT(K, NSEGM, SEGL)
            Call BEREI(K, NEXC)
            Call BERDEL(RNDVLK, SEGL)
            ' If no strip was in stage II, Sigmastmax still holds the zero set at the start of the
            ' curve.
            Call ResNedbojning(STANG, K, MEdmax, DimSLS.fiEff, Sigmastmax.value, Sigmastmax.xkrd)

        Next

    End Sub


    ''' <summary>
    ''' Builds xStadie for one curve. For each interval it loads that interval's rebar into DimSLS,
    ''' computes negative and positive cracking moments, and lets ARMERA return istd crossing points
    ''' with moments. The starting stage comes from the moment at x = 0, flips at every crossing,
    ''' and a last point at the member length closes the list.
    ''' </summary>
    Public Sub DELSEG(ByVal KURVA As Integer,
                      ByRef NSEGM As Integer,
                      ByVal NINP As Integer,
                      ByVal lengd As Single)
        Dim XINP(5) As Single
        Dim IARM(5) As Single
        Dim MR(2) As Single
        Dim xU1 As Single
        Dim xU2 As Single
        Dim AU As Single
        Dim DU As Single
        Dim AL As Single
        Dim DL As Single
        Dim X(2) As Single
        Dim X1 As Single
        Dim istd As Integer
        Dim est As New structStd
        Dim std As enumSLSStatusCode
        Dim first As Boolean = True
        Dim fMaxCurv As Single
        For I = 1 To NINP
            synolorApp.Construction.Arm.Interval.load(I, xU1, xU2, DU, AU, DL, AL)
            With DimSLS
                .AsTop.Area = AU
                .AsTop.d = DU
                .AsBottom.Area = AL
                .AsBottom.d = DL
                .CalcStiffnesStdI(h)
                ' Cracking moments are scaled by 1000 to the force units of the frame results, and
                ' MR(1) is negated for the hogging side; with Nexc = -h/2 both reference levels
                ' equal -h/2.
                MR(1) = -.CalcMdcracked(-0.001, h, -(h + Nexc)) * 1000
                MR(2) = .CalcMdcracked(-0.001, h, Nexc) * 1000

            End With
            If first Then
                ' Only the first interval reads the moment at x = 0 (fifth output); below MR(1)
                ' the member starts in stage II, otherwise in stage I.
                clsFrame.SectionForces.NVMX(KURVA, 0, X1, X1, fMaxCurv)
                If fMaxCurv < MR(1) Then std = enumSLSStatusCode.II Else std = enumSLSStatusCode.I
                first = False
            End If


            basbbkavk2.ARMERA(KURVA, NSEGM, xU1, xU2, MR, 2, IARM, XINP, istd)


            ' Each crossing records the stage before it and then toggles, so stages alternate
            ' along the member; x is rounded to three decimals so MXSNITT can match these points
            ' exactly.
            For I1 = 1 To istd
                est.x = Math.Round(XINP(I1), 3)
                est.std = std
                If std = enumSLSStatusCode.I Then std = enumSLSStatusCode.II Else std = enumSLSStatusCode.I
                est.MEd = IARM(I1)
                xStadie.Add(est)
            Next I1
        Next
        ' The closing point carries the stage after the last crossing, so MXSNITT finds a boundary
        ' beyond any strip that starts inside the member.
        est.x = Math.Round(lengd, 3)
        est.std = std
        xStadie.Add(est)

    End Sub



    ''' <summary>
    ''' Builds the strips in List from sorted points: 18 evenly spaced ones at lengd/19 (3.8 m gives
    ''' 0.2 to 3.6), every section point, points 1 mm either side of section points of type M, and
    ''' every stage boundary. Each strip runs from the previous point, the first from 0.
    ''' </summary>
    Public Sub MXSNITT(ByRef KURVA As Integer,
                       ByRef NSEGM As Integer,
                       ByVal lengd As Single)
        Dim XK As Single = Nothing
        Dim ARTYP As String = Nothing
        Dim X As Single = 0

        Dim est As New structMEI
        Dim xclist As New List(Of Single)
        Dim xinter As Single = lengd / 19

        xclist.Clear()
        X = xinter
        For I = 1 To 18
            xclist.Add(Math.Round(X, 3))
            X = X + xinter
        Next
        For I = 1 To NSEGM + 1
            clsFrame.SectionForces.ForceKrd.Load(I, X, ARTYP)
            If Not xclist.Contains(Math.Round(X, 3)) Then
                xclist.Add(Math.Round(X, 3))
            End If
            If ARTYP = "M" Then
                xclist.Add(Math.Round(X - 0.001, 3))
                xclist.Add(Math.Round(X + 0.001, 3))
            End If
        Next I
        For Each item As structStd In xStadie
            If Not xclist.Contains(Math.Round(item.x, 3)) Then
                xclist.Add(Math.Round(item.x, 3))
            End If
        Next
        xclist.Sort()
        Dim xend As Single
        xend = 0
        List.Clear()
        For Each xclist1 As Single In xclist
            X = xclist1
            est.xbeg = xend
            est.xend = X
            xend = est.xend

            ' Forces are taken at the strip midpoint: NEd from the third output and MEd from the
            ' fifth.
            clsFrame.SectionForces.NVMX(KURVA, (est.xbeg + est.xend) / 2, est.NEd, XK, est.MEd)
            ' The strip gets the stage of the first boundary beyond its start, i.e. the stage
            ' holding over that strip.
            For Each l In xStadie
                If l.x > est.xbeg Then
                    est.std = l.std
                    Exit For
                End If
            Next
            List.Add(est)
        Next
    End Sub

    Public Sub BEREI(ByRef KURVA As Integer,
                     ByRef NEXC As Single)
        Dim AL As Single = Nothing
        Dim AU As Single = Nothing
        Dim DU As Single = Nothing
        Dim DL As Single = Nothing
        Dim NEG As Boolean

        For I1 = 0 To Me.List.Count - 1

            Dim est As structMEI = List(I1)
            synolorApp.Construction.Arm.Interval.load(est.xend, DU, AU, DL, AL)
            NEG = est.MEd < 0
            With DimSLS
                .AsTop.Area = AU
                .AsTop.d = DU
                .AsBottom.Area = AL
                .AsBottom.d = DL
                .CalcStiffnesStdI(h)
                Select Case est.std
                    Case enumSLSStatusCode.I
                        If NEG Then
                            est.MEi = .KI(est.NEd / 1000, est.MEd / 1000, h, NEXC)
                            est.Ki = .KI(est.NEd / 1000, est.MEd / 1000, h, NEXC)

                            est.yid = .StdI.Iyid
                        Else
                            est.MEi = .KI(est.NEd / 1000, est.MEd / 1000, h, NEXC)
                            est.Ki = .KI(est.NEd / 1000, est.MEd / 1000, h, NEXC)
                            est.yid = .StdI.Iyid
                        End If
                    Case enumSLSStatusCode.II
                        .StdIICalc(est.NEd / 1000, est.MEd / 1000, h, NEXC)

                        ' ksic is derived from the strip moment and the cracking moment for the
                        ' strip's normal force.
                        Dim ksic As Single = .ksi(est.MEd / 1000, .CalcMdcracked(est.NEd / 1000, h, NEXC))

                        ' The strip start is recorded as the position of the largest steel stress.
                        If .StdII.Sigmast > Sigmastmax.value Then Sigmastmax.value = .StdII.Sigmast : Sigmastmax.xkrd = est.xbeg

                        If NEG Then
                            ' Blend example: ksic 0.6, KII 4 and KI 1 give 0.6·4 + 0.4·1 = 2.8.
                            est.MEi = ksic * .KII(est.NEd / 1000, est.MEd / 1000, h, NEXC) + (1.0F - ksic) * .KI(est.NEd / 1000, est.MEd / 1000, h, NEXC)

                            est.Ki = .KI(est.NEd / 1000, est.MEd / 1000, h, NEXC)
                            est.Kii = .KII(est.NEd / 1000, est.MEd / 1000, h, NEXC)
                            est.yid = .StdII.Iyid
                        Else
                            est.MEi = ksic * .KII(est.NEd / 1000, est.MEd / 1000, h, NEXC) + (1.0F - ksic) * .KI(est.NEd / 1000, est.MEd / 1000, h, NEXC)

                            est.Ki = .KI(est.NEd / 1000, est.MEd / 1000, h, NEXC)
                            est.Kii = .KII(est.NEd / 1000, est.MEd / 1000, h, NEXC)
                            est.yid = .StdII.Iyid
                        End If

                End Select
            End With

            ' est is a copy of the structure held in the list, so it must be written back or the
            ' new values are lost.
            List(I1) = est
        Next
    End Sub

    ''' <summary>
    ''' Integrates curvature along the strips. The first pass sums strip areas MEi·width into Acum
    ''' and their first moments about x = 0 into Sumint. The second pass turns these into rotation
    ''' at each strip end and deflection at each strip start.
    ''' </summary>
    Public Sub BERDEL(ByRef RNDVLK As Integer,
                      ByVal lengd As Single)
        Dim DL As Single
        Dim Acum As Single = 0
        Dim Aint As Single
        Dim Sumint As Single
        Dim LeftAlpha As Single

        For i = 0 To Me.List.Count - 1
            Dim est As structMEI = List(i)
            DL = est.xend - est.xbeg
            Aint = est.MEi * DL
            Acum = Aint + Acum
            Sumint = Aint * (est.xbeg + DL / 2) + Sumint
            est.Alpha = Acum
            est.Delta = Sumint
            List(i) = est
        Next

        ' Left end rotation is total area minus first moment over length. Example: curvature 1 on
        ' two 1 m strips of a 2 m member gives Acum 2, Sumint 0.5 + 1.5 = 2, LeftAlpha 2 - 2/2 =
        ' 1.
        LeftAlpha = Acum - Sumint / lengd
        'Alpha reverse and Integrate delta(x) from left end(0) to right end (l).
        For i = 0 To Me.List.Count - 1
            Dim est As structMEI = List(i)
            ' Continuing the example: strip 1 gets Alpha -1 + 1 = 0 and Delta 0; strip 2 gets
            ' Alpha -2 + 1 = -1 and Delta 2 + (-1)·1 = 1.
            est.Alpha = -est.Alpha + LeftAlpha
            If i = 0 Then
                est.Delta = 0
            Else
                est.Delta = est.Delta + est.Alpha * est.xbeg
            End If

            List(i) = est
        Next i

    End Sub

    ''' <summary>
    ''' Prints four tables for one member: governing moment, creep and steel stress; deflection
    ''' extremes; rotations; and stage boundaries. Every curve from 1 to NKurvorNedb must be in the
    ''' buffer, because Item throws for a missing key, and at most two curves have labels.
    ''' </summary>
    Public Sub ReportNedbojning(ByVal NKurvorNedb As Integer, ByVal Istang As Integer)

        Dim key As New strucResNedbojningKey
        Dim data As strucResNedbojningData
        Dim KURVTXT() As String = {"MinMf", "MaxMf"}
        Dim RubNedbojningResultat() As String = {
                        "Resultat .....................................................@",
                        "Kurva...................................................kurva",
                        "Max fältmoment .........................................mfmax",
                        "Effektivt kryptal.......................................fieff",
                        "Max stålspänning ......................................sstmax",
                        "Kurva   mfmax  fieff   sstmax   x                           ",
                        "  nr     kNm            MPa     m                          "
                        }
        Dim RubNedbojning() As String = {
                        "Nedböjning....................................................@",
                        "Kurva      max    x         min    x      ",
                        " typ       mm     m         mm     m     "
                        }

        Dim RubRotation() As String = {
                        "Rotation......................................................@",
                        "Kurva    vänster stöd   max     x      min     x     höger stöd",
                        " typ         ‰           ‰      m       ‰     m          ‰   "
                        }

        Dim RubStadie() As String = {
                        "Std I och Std II .............................................@",
                        "Kurva    x  std  x  std  x  std  x  std  x  std  x  std  x     ",
                        " typ     m       m       m       m       m       m       m    "}


        synolorApp.Doc.AddRows(2)
        synolorApp.Doc.AddText(RubNedbojningResultat(0))
        synolorApp.Doc.AddRows(1)
        synolorApp.Doc.AddText(RubNedbojningResultat(1))
        synolorApp.Doc.AddText(RubNedbojningResultat(2))
        synolorApp.Doc.AddText(RubNedbojningResultat(3))
        synolorApp.Doc.AddText(RubNedbojningResultat(4))
        synolorApp.Doc.AddRows(1)
        synolorApp.Doc.AddText(RubNedbojningResultat(5))
        synolorApp.Doc.AddText(RubNedbojningResultat(6))

        For Kurva = 1 To NKurvorNedb
            key.STANG = Istang
            key.KURVA = Kurva
            data = ResNedbojningBuf.Item(key)
            synolorApp.Doc.AddWrite(New String() {"A", "F8.1", "F7.2", "F8.1", "F7.2"}, KURVTXT(Kurva - 1), data.MEdmax, data.fieff, data.Sigmastmax, data.xkrd)
            data = Nothing
        Next

        synolorApp.Doc.AddRows(2)
        synolorApp.Doc.AddText(RubNedbojning(0))
        synolorApp.Doc.AddRows(1)
        synolorApp.Doc.AddText(RubNedbojning(1))
        synolorApp.Doc.AddText(RubNedbojning(2))


        For Kurva = 1 To NKurvorNedb
            Dim data1 As strucResNedbojningData
            key.STANG = Istang
            key.KURVA = Kurva
            data1 = ResNedbojningBuf.Item(key)
            ' Deflections in m are printed in mm by multiplying by 1000; rotations below are
            ' multiplied by 1000 in the same way.
            synolorApp.Doc.AddWrite(New String() {"A", "F9.1", "F7.2", "F10.1", "F7.2"},
                                KURVTXT(Kurva - 1), data1.MaxDelta.value * 1000, data1.MaxDelta.xkrd, data1.MinDelta.value * 1000, data1.MinDelta.xkrd)
            data1 = Nothing
        Next

        synolorApp.Doc.AddRows(2)
        synolorApp.Doc.AddText(RubRotation(0))
        synolorApp.Doc.AddRows(1)
        synolorApp.Doc.AddText(RubRotation(1))
        synolorApp.Doc.AddText(RubRotation(2))

        For Kurva = 1 To NKurvorNedb
            Dim data2 As strucResNedbojningData
            key.STANG = Istang
            key.KURVA = Kurva
            data2 = ResNedbojningBuf.Item(key)
            synolorApp.Doc.AddWrite(New String() {"A", "F10.1", "F12.1", "F7.2", "F8.1", "F7.2", "F10.1"},
                                KURVTXT(Kurva - 1), data2.LeftAlpha.value * 1000, data2.MaxAlpha.value * 1000, data2.MaxAlpha.xkrd, data2.MinAlpha.value * 1000, data2.MinAlpha.xkrd, data2.RightAlpha.value * 1000)
            data2 = Nothing
        Next

        synolorApp.Doc.AddRows(2)
        synolorApp.Doc.AddText(RubStadie(0))
        For Kurva = 1 To NKurvorNedb
            Dim data3 As strucResNedbojningData
            Dim Line As String

            key.STANG = Istang
            key.KURVA = Kurva
            data3 = ResNedbojningBuf.Item(key)
            ' The column headings are added only when PrintHeading(1) returns True.
            If synolorApp.Doc.PrintHeading(1) Then
                synolorApp.Doc.AddRows(1)
                synolorApp.Doc.AddText(RubStadie(1))
                synolorApp.Doc.AddText(RubStadie(2))
            End If
            Line = Nothing
            ' Each boundary adds its stage label, padded to three characters, and then its
            ' position; the label is the stage holding up to that position.
            For Each xstd As structStd In data3.xStadie
                If xstd.std = enumSLSStatusCode.I Then
                    Line = Line & "  I"
                Else
                    Line = Line & " II"
                End If
                Line = Line & synolorApp.Doc.Format_Flyttal(xstd.x, 5, 2)
            Next
            synolorApp.Doc.AddWrite(New String() {"A", "F6.2", "A"}, KURVTXT(Kurva - 1), 0.0, Line)
            data3 = Nothing
        Next

    End Sub

    Private Sub ResNedbojningInit()
        Me.ResNedbojningBuf.Clear()

    End Sub
    ''' <summary>
    ''' Stores the extremes of rotation and deflection for one member and curve. The ±9999 start
    ''' values are replaced by the first strip whose values lie inside that range; positions are
    ''' strip starts. MXSNITT always makes at least 18 strips, so List(0) exists.
    ''' </summary>
    Private Sub ResNedbojning(ByVal STANG As Integer, ByVal KURVA As Integer, ByVal MEdmax As Single, ByVal FIEFF As Single, ByVal Sigmastmax As Single, ByVal xkrd As Single)
        Dim data As New strucResNedbojningData
        Dim key As New strucResNedbojningKey
        key.STANG = STANG
        key.KURVA = KURVA
        data.MaxDelta.value = -9999
        data.MinDelta.value = 9999
        data.MaxAlpha.value = -9999
        data.MinAlpha.value = 9999


        For Each item As structMEI In List
            If item.Delta > data.MaxDelta.value Then data.MaxDelta.value = item.Delta : data.MaxDelta.xkrd = item.xbeg
            If item.Delta < data.MinDelta.value Then data.MinDelta.value = item.Delta : data.MinDelta.xkrd = item.xbeg
            If item.Alpha > data.MaxAlpha.value Then data.MaxAlpha.value = item.Alpha : data.MaxAlpha.xkrd = item.xbeg
            If item.Alpha < data.MinAlpha.value Then data.MinAlpha.value = item.Alpha : data.MinAlpha.xkrd = item.xbeg
        Next
        ' End rotations come from the first and last strips.
        data.LeftAlpha.value = List(0).Alpha : data.LeftAlpha.xkrd = List(0).xbeg
        data.RightAlpha.value = List(List.Count - 1).Alpha : data.RightAlpha.xkrd = List(List.Count - 1).xbeg
        ' The list reference is stored, which stays valid because BERNED builds a new xStadie for
        ' each curve.
        data.xStadie = xStadie

        data.MEdmax = MEdmax
        data.fieff = FIEFF
        data.Sigmastmax = Sigmastmax
        data.xkrd = xkrd
        ResNedbojningBuf.Add(key, data)
    End Sub


    ''' <summary>
    ''' Bending design for one member followed by shear. Shear segment coordinates become section
    ''' points, forces are read, and with several curves BRTMOM adds points where curves meet. The
    ''' left end, right end, span hogging (only for a negative span moment) and span sagging are
    ''' designed and saved as positions 1, 3, 4 and 2. The first status other than Ok is returned at
    ''' once, leaving the rest undone.
    ''' </summary>
    Public Function ULSDim(ByRef STANG As Integer,
                            ByRef NKurvor As Integer, ByRef fDX As Single,
                            ByRef fDZ As Single,
                            ByRef AVKTYP() As Integer,
                            ByRef LSTOK As String) As enumRebarStatusCode

        Dim NSEGM As Integer
        Dim RINP(3, 4) As Integer
        Dim MINDUK As Integer
        Dim MINDOK As Integer
        Dim LENGD As Single
        Dim NEd As Single
        Dim MVmax As Single
        Dim MHmax As Single
        Dim FO(2) As Single
        Dim Mmax As Single
        Dim Dummy As Single
        Dim ReturnFlag As enumRebarStatusCode

        ' Defines the curve table that gives iKurvaminMv, iKurvaminMh, iKurvaminMf and iKurvamaxMf
        ' below.
        clsKRVTAB.Define(NKurvor)
        LENGD = Math.Sqrt(fDX * fDX + fDZ * fDZ)
        Call clsFrame.SectionForces.ForceKrd.Init(LENGD)
        ' Shear segment coordinates must already exist from InitSegments in Calc_Beam.
        For Each item As Single In synolorApp.Construction.Arm.Shear.getxkrd
            clsFrame.SectionForces.ForceKrd.Add(item, "B")
        Next
        clsFrame.SectionForces.ForceKrd.sort()
        clsFrame.SectionForces.LSTSNT(STANG, fDX, fDZ, NKurvor)                'Läser snittkrafter för en viss stång
        NSEGM = clsFrame.SectionForces.ForceKrd.AntalSegment
        Call clsFrame.SectionForces.SEGVV(STANG, NKurvor, NSEGM, LENGD)
        clsFrame.SectionForces.SEGNMV(STANG, NKurvor, NSEGM, "NOLL")
        NSEGM = clsFrame.SectionForces.ForceKrd.AntalSegment
        clsFrame.SectionForces.SEGNMV(STANG, NKurvor, NSEGM, "SAVE")

        If NKurvor > 1 Then
            BRTMOM(LENGD, NKurvor, NSEGM)                             'Bestämmer brytpunkter mellan olinjära kurvor
            NSEGM = clsFrame.SectionForces.ForceKrd.AntalSegment
            clsFrame.SectionForces.SEGNMV(STANG, NKurvor, NSEGM, "SAVE")
        End If

        ' Beams need at least two bars top and bottom, slabs none; the hogging span design can
        ' raise the top count.
        If clsSecType.beam() Then
            MINDOK = 2
            MINDUK = 2
        Else
            MINDOK = 0
            MINDUK = 0
        End If
        ' Left end: the moment MVmax from the curve selected for the left end, with the normal
        ' force from the same curve at x = 0.
        clsFrame.SectionForces.EXTREM(clsKRVTAB.iKurvaminMv, NSEGM, MVmax, Dummy, Dummy, Dummy, Dummy, Dummy)
        ' NVMX's third output is the normal force at x = 0.
        clsFrame.SectionForces.NVMX(clsKRVTAB.iKurvaminMv, 0, NEd, Dummy, Dummy)
        With DimULS
            ' Forces and moments are divided by 1000 for the section design, the same scaling used
            ' in BEREI.
            ReturnFlag = .SingleReinforced(NEd / 1000, MVmax / 1000, h, Nexc)
            If ReturnFlag <> enumRebarStatusCode.Ok Then
                Return ReturnFlag
            Else
                ArmSave(1, NEd, MVmax)
            End If
        End With

        ' Right end uses the curve selected for the right end, with its normal force at x = LENGD.
        clsFrame.SectionForces.EXTREM(clsKRVTAB.iKurvaminMh, NSEGM, Dummy, MHmax, Dummy, Dummy, Dummy, Dummy)
        clsFrame.SectionForces.NVMX(clsKRVTAB.iKurvaminMh, LENGD, NEd, Dummy, Dummy)
        With DimULS
            ReturnFlag = .SingleReinforced(NEd / 1000, MHmax / 1000, h, Nexc)
            If ReturnFlag <> enumRebarStatusCode.Ok Then
                Return ReturnFlag
            Else
                ArmSave(3, NEd, MHmax)
            End If
        End With

        clsFrame.SectionForces.EXTREM(clsKRVTAB.iKurvaminMf, NSEGM, Dummy, Dummy, FO(1), Mmax, Dummy, Dummy)
        ' Span hogging is designed only when the span moment of this curve is negative; FO(1) is
        ' its position.
        If Mmax < 0 Then
            clsFrame.SectionForces.NVMX(clsKRVTAB.iKurvaminMf, FO(1), NEd, Dummy, Dummy)
            With DimULS
                ReturnFlag = .SingleReinforced(NEd / 1000, Mmax / 1000, h, Nexc)
                If ReturnFlag <> enumRebarStatusCode.Ok Then Return ReturnFlag
                ArmSave(4, NEd, Mmax)
                ' The top bars from the hogging span design become the minimum top count for the
                ' layout.
                MINDOK = Math.Max(MINDOK, .AsTop.NoOfBars)
            End With
        End If
        ' Span sagging is always designed, at position FO(2), and its Mmax is the one later passed
        ' to SKARPT.
        clsFrame.SectionForces.EXTREM(clsKRVTAB.iKurvamaxMf, NSEGM, Dummy, Dummy, FO(2), Mmax, Dummy, Dummy)
        clsFrame.SectionForces.NVMX(clsKRVTAB.iKurvamaxMf, FO(2), NEd, Dummy, Dummy)
        With DimULS

            ReturnFlag = .SingleReinforced(NEd / 1000, Mmax / 1000, h, Nexc)
            If ReturnFlag <> enumRebarStatusCode.Ok Then
                Return ReturnFlag
            Else
                ArmSave(2, NEd, Mmax)
            End If
        End With

        If clsSecType.beam() Then
            synolorApp.Construction.Arm.INARMB(AVKTYP, RINP, MINDOK, MINDUK, h)
        Else
            synolorApp.Construction.Arm.INARMP(AVKTYP, MINDOK, MINDUK, h)
        End If
        ' The layout, curtailment and adjustment must come before DIMVS, which builds its area
        ' list from the curtailment and reads top and bottom areas back from it.
        synolorApp.Construction.Arm.SKARPT(NSEGM, LENGD, MVmax, MHmax, Mmax, FO)

        synolorApp.Construction.Arm.SLUAVK(synolorApp.Construction.Section, NSEGM, LENGD)
        Call synolorApp.Construction.Arm.Curtailment.JustArmering(LENGD)
        Call DIMVS(STANG, LENGD, LSTOK, clsKRVTAB.iKurvaminMv, clsKRVTAB.iKurvaminMh)

        Return ReturnFlag
    End Function

    ''' <summary>
    ''' Generates bars for both faces from the current DimULS areas and saves them with forces under
    ''' position NR.
    ''' </summary>
    Private Sub ArmSave(ByVal NR As Integer, ByVal NEd As Single, ByVal MEd As Single)
        With DimULS
            .AsTop.GenerateBars(synolorApp.Construction.Section)
            .AsBottom.GenerateBars(synolorApp.Construction.Section)
            synolorApp.Construction.Arm.AsSection.save(NR, NEd, MEd, .AsTop.Area, .AsBottom.Area, .AsTop.NoOfBars, .AsTop.d, .AsBottom.NoOfBars, .AsBottom.d, .AsTop.Rebars, .AsBottom.Rebars)
        End With
    End Sub

    ''' <summary>
    ''' Builds the curtailment area list, reads the member's boundary flags and designs stirrups
    ''' over the shear segments. When randvanster and Born are both set, segments 1 to midleft use
    ''' the left curve and midright to the last use the right curve; with only randvanster all
    ''' segments use the left curve; otherwise all use the right curve.
    ''' </summary>
    Public Sub DIMVS(ByRef stang As Integer,
                     ByRef LENGD As Single,
                     ByRef LSTOK As String,
                     ByRef KDBV As Integer,
                     ByRef KDBH As Integer)

        Dim randvanster As Boolean
        Dim randhoger As Boolean
        Dim axiell As Boolean
        Dim Born As Boolean
        Dim Avstand As Single
        Dim NSEGM As Integer

        With synolorApp.Construction
            NSEGM = .Arm.Shear.xsegmcount
            .Arm.Curtailment.MkAs0List(LENGD, AsTop.fi, AsBottom.fi, "A")
            Call clsNodeFile.Randvillkor(stang, randvanster, randhoger, axiell, Born, Avstand)

            If randvanster And Born Then
                Call DIMVS1(True, 1, .Arm.Shear.midleft, LSTOK, KDBV)
                Call DIMVS1(False, .Arm.Shear.midright, NSEGM, LSTOK, KDBH)
            ElseIf randvanster Then
                Call DIMVS1(True, 1, NSEGM, LSTOK, KDBV)
            Else
                Call DIMVS1(False, 1, NSEGM, LSTOK, KDBH)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Designs stirrups for segments IBEG to IEND from one end. The design section X is a segment
    ''' end chosen by LSTOK, and the tension steel is read 0.9·d further into the span, e.g. X = 0.5
    ''' and d = 0.45 give 0.905 from the left end, or 0.5 - 0.405 = 0.095 from the right.
    ''' </summary>
    Public Sub DIMVS1(ByRef LEFT As Boolean, ByRef IBEG As Integer, ByRef IEND As Integer, ByRef LSTOK As String, ByRef KDB As Integer)
        Dim alpha As Single = synolorApp.Construction.Parametrar.AlphaBygel.num
        Dim TETAgrad As Single = synolorApp.Construction.Parametrar.TetaDeg

        Dim X As Single
        Dim NEd As Single
        Dim VEd As Single
        Dim MEd As Single
        Dim FMtxt As enumAsvFmStatusCode ' Flag för fackverksmodellens giltighetsområde
        Dim Mcentrumlinje As Single = 0
        Dim d As Single


        For irad = IBEG To IEND
            With synolorApp.Construction.Arm
                alpha = .Shear.Alpha
                'Forceverkans Koordinat [M]
                If LEFT Then
                    ' d is h minus the value DokLeft returns for the left end; the right end uses
                    ' DokRight.
                    d = h - .AsSection.DokLeft()
                    ' With LSTOK "J" the left side uses the segment end and the right side the
                    ' segment start; otherwise the opposite.
                    If LSTOK = "J" Then
                        X = .Shear.xend(irad)
                    Else
                        X = .Shear.xbeg(irad)
                    End If
                    Mcentrumlinje = X + 0.9 * d     'X=0 är vid vänster ändplan
                Else
                    d = h - .AsSection.DokRight()
                    If LSTOK = "J" Then
                        X = .Shear.xbeg(irad)
                    Else
                        X = .Shear.xend(irad)
                    End If
                    Mcentrumlinje = X - 0.9 * d     'X=0 är vid vänster ändplan
                End If


                ' The third output is the normal force and the fifth the moment, as in MXSNITT;
                ' NEd and MEd follow that order.
                Call clsFrame.SectionForces.NVMX(KDB, X, NEd, VEd, MEd)

                ' The tension steel for the shear check is always placed in AsBottom: the top
                ' curtailed area for a negative moment, the bottom one otherwise.
                AsBottom.d = d
                If MEd < 0 Then
                    AsBottom.Area = .Curtailment.AsoOk(Mcentrumlinje)
                Else
                    AsBottom.Area = .Curtailment.AsoUk(Mcentrumlinje)
                End If
            End With
            With DimULS
                .Stirrup.SkarPerBygel = synolorApp.Construction.Arm.Shear.SkarPerBygel
                ' Forces are scaled by 0.001 and the shear is made positive, so the sign of VEd
                ' does not affect the design.
                FMtxt = .ShearDesign(NEd * 0.001F, MEd * 0.001F, Math.Abs(VEd * 0.001F), h, bw, Nexc, alpha, TETAgrad)

                ' Only status LTB shows a message box; the loop goes on and saves the segment
                ' anyway.
                If FMtxt = enumAsvFmStatusCode.LTB Then
                    MsgBox(clsSectionConcrete.AsvFmStatusCode(FMtxt), MsgBoxStyle.Critical)
                End If
            End With

            With synolorApp.Construction.Arm.Shear
                ' Shear capacities are divided by 0.001 to return to the force units of VEd.
                .save(irad, LEFT, X, d, VEd, DimULS.ShearData.Vrdc / 0.001F, DimULS.ShearData.Vrds / 0.001F, alpha,
                                TETAgrad, DimULS.Stirrup.Area, DimULS.Stirrup.SkarPerBygel, DimULS.Stirrup.space)
                ' Stirrups are added over the segment only when the required area exceeds 1e-6.
                If DimULS.Stirrup.Area > 0.000001 Then
                    Call synolorApp.Construction.Arm.Shear.AddStirrup(DimULS.Stirrup.Area, synolorApp.Construction.Arm.Shear.xbeg(irad), synolorApp.Construction.Arm.Shear.xend(irad), DimULS.Stirrup.fi)
                End If
            End With

        Next irad
    End Sub

    ''' <summary>
    ''' Adds section points where load curves meet within a segment. For every segment and each pair
    ''' of curves it builds a cubic moment polynomial per curve and compares their mean slopes;
    ''' above 2 it samples 30 points, and if the closest approach is under 0.05 and strictly inside
    ''' the member it adds that point as type E. Points are sorted at the end.
    ''' </summary>
    Public Sub BRTMOM(ByRef LENGD As Single,
                      ByRef NKurvor As Integer,
                      ByRef NSEGM As Integer)

        Dim segmbr As Integer = 30
        Dim QZV1 As Single, XS As Single, DL As Single, VV1 As Single
        Dim CrvbrP1(4) As Single
        Dim MP1 As Single
        Dim QZV2 As Single, QZH1 As Single, QZH2 As Single, VV2 As Single
        Dim CrvbrP2(4) As Single
        Dim MP2 As Single
        Dim Kbr1 As Single, kbr2 As Single
        Dim dum As Single

        Dim tol As Single = 0.05
        Dim diffbr As Single = 2
        Dim xcof As Single
        Dim ModXbr As Single, DiffMin As Single, Diff As Single
        For segm = 1 To NSEGM
            For k = 1 To NKurvor - 1
                clsFrame.SectionForces.load(k, segm, XS, DL, dum, VV1, CrvbrP1(1), dum, dum, QZV1, QZH1, dum, dum, MP1)
                CrvbrP1(2) = VV1
                ' The four coefficients passed to YPOLY with degree 3 are the start moment, the
                ' start shear, minus half the load at the segment start, and the load change over
                ' the segment divided by 6·DL with the sign reversed.
                CrvbrP1(3) = -QZV1 / 2.0
                CrvbrP1(4) = -(QZH1 - QZV1) / (6 * DL)
                ' Mean slope over the segment, e.g. moments 10 and 30 over DL = 2 give 10.
                Kbr1 = (synolorMath.YPOLY(DL, CrvbrP1, 3) - CrvbrP1(1)) / DL
                For k1 = k + 1 To NKurvor
                    clsFrame.SectionForces.load(k1, segm, XS, DL, dum, VV2, CrvbrP2(1), dum, dum, QZV2, QZH2, dum, dum, MP2)
                    CrvbrP2(2) = VV2
                    CrvbrP2(3) = -QZV2 / 2.0
                    CrvbrP2(4) = -(QZH2 - QZV2) / (6 * DL)
                    kbr2 = (synolorMath.YPOLY(DL, CrvbrP2, 3) - CrvbrP2(1)) / DL
                    If Math.Abs(kbr2 - Kbr1) > diffbr Then
                        DiffMin = 1000000
                        ' Samples at steps of DL/29 and keeps the point where the two curves
                        ' differ least.
                        For i1 = 0 To segmbr - 1
                            xcof = DL * i1 / (segmbr - 1)
                            Diff = Math.Abs(synolorMath.YPOLY(xcof, CrvbrP1, 3) - synolorMath.YPOLY(xcof, CrvbrP2, 3))
                            If Diff < DiffMin Then
                                DiffMin = Diff
                                ModXbr = xcof
                            End If
                        Next i1
                        ' The point must be close enough and lie strictly between 0 and the member
                        ' length, so no points are added at the member ends.
                        If DiffMin < tol And XS + ModXbr < LENGD And XS + ModXbr > 0 Then
                            clsFrame.SectionForces.ForceKrd.Add(XS + ModXbr, "E")
                        End If

                    End If
                Next k1
            Next k
        Next segm
        clsFrame.SectionForces.ForceKrd.sort()

    End Sub

    ''' <summary>
    ''' Writes the segment section forces of curves NR1 to NR2 as tab-separated rows with a header
    ''' per curve; Debug.Print gives output only in debug builds and changes no state.
    ''' </summary>
    Public Sub SNTPRN(ByRef NR1 As Integer, ByRef NR2 As Integer, ByRef NSEGM As Integer)
        Dim X As Single
        Dim DL As Single
        Dim NV As Single
        Dim VV As Single
        Dim MV As Single
        Dim QXV As Single
        Dim QXH As Single
        Dim QZV As Single
        Dim QZH As Single
        Dim PX As Single
        Dim PZ As Single
        Dim MP As Single
        For K = NR1 To NR2
            Debug.Print("NR,I,X,DL,NV,VV,MV,QXV,QXH,QZV,QZH,PX,PZ,MP")
            For I = 1 To NSEGM
                clsFrame.SectionForces.load(K, I, X, DL, NV, VV, MV, QXV, QXH, QZV, QZH, PX, PZ, MP)
                Debug.Print(K.ToString + vbTab + I.ToString + vbTab + X.ToString + vbTab + DL.ToString + vbTab _
                            + NV.ToString + vbTab + VV.ToString + vbTab + MV.ToString + vbTab + QXV.ToString + vbTab _
                            + QXH.ToString + vbTab + QZV.ToString + vbTab + QZH.ToString + vbTab + PX.ToString + vbTab _
                            + PZ.ToString + vbTab + MP.ToString)
            Next
        Next
    End Sub
End Class
