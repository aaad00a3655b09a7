' Keeps bar curtailment records in a dictionary keyed by span number, edge, side and curtailment
' number, and turns them into bar segments for drawing and into area lists by position. Records
' are written with save and read back through several load overloads. Overloads without a span
' argument use the stang property, so it must be set before they are called. The count of
' curtailments for each edge and side is held on the record with curtailment number 1 and is read
' by NoOfCurt. GetGraphics walks every span to build absolute segments and then joins touching
' ones, while MkAs0List fills Lista, which AsoOk and AsoUk sum at a position.
Option Strict Off
Option Explicit On

Public Class clsAsCurtailment

    ''' <summary>
    ''' One bar segment from GetGraphics in absolute coordinates; SumArea is the running area total
    ''' within its span, and CurtNo and Edge decide which segments may be joined.
    ''' </summary>
    Public Structure structAsGraphics
        Dim Edge As enumEdge
        Dim xbeg As Single
        Dim xend As Single
        Dim NoOfBars As Single
        Dim Area As Single
        Dim SumArea As Single
        Dim fi As Single
        Dim CurtNo As Integer
    End Structure
    ''' <summary>
    ''' Structure keys compare by all four fields, so each span, edge, side and curtailment number
    ''' maps to exactly one record.
    ''' </summary>
    Private Structure structKey
        Dim Stang As Integer
        Dim eEdge As enumEdge
        Dim eSide As enumSide
        Dim CurtNo As Integer
    End Structure
    ''' <summary>
    ''' NoOfCurt is read only from the record with CurtNo 1; NoOfBars is a bar count for beams and a
    ''' spacing otherwise, as the area formulas below use it.
    ''' </summary>
    Public Structure structData
        Dim NoOfCurt As Integer
        Dim MEdCurt As Single
        Dim XMd As Single
        Dim X As Single
        Dim LB As Single
        Dim NoOfBars As Single
        Dim MavkLTMd As Boolean
    End Structure
    ''' <summary>
    ''' Span number used in the key by every overload that takes no span argument; GetGraphics
    ''' passes its own span index instead.
    ''' </summary>
    Public Property stang As Integer
    ''' <summary>
    ''' Filled by MkAs0List and summed by AsoOk and AsoUk; init does not clear it.
    ''' </summary>
    Dim Lista As New List(Of structAsInlagd)
    Dim list As New Dictionary(Of structKey, structData)
    Sub init()

        Call list.Clear()

    End Sub
    ''' <summary>
    ''' True once save has stored at least one record since the last init.
    ''' </summary>
    Function Valid() As Boolean

        Valid = (list.Count > 0)

    End Function
    ''' <summary>
    ''' Returns -1 when no CurtNo 1 record exists, so callers' loops of the form 1 To NoOfCurt then
    ''' run zero times.
    ''' </summary>
    Public Function NoOfCurt(ByVal stang As Integer, ByRef eEdge As enumEdge, ByRef eSide As enumSide) As Integer

        Dim key As New structKey

        key.Stang = stang
        key.eEdge = eEdge
        key.eSide = eSide
        key.CurtNo = 1
        If list.ContainsKey(key) Then

            Return list(key).NoOfCurt

        Else

            Return -1

        End If

    End Function
    ''' <summary>
    ''' Same lookup, but the span comes from the stang property.
    ''' </summary>
    Public Function NoOfCurt(ByRef eEdge As enumEdge, ByRef eSide As enumSide) As Integer

        Dim key As New structKey

        key.Stang = stang
        key.eEdge = eEdge
        key.eSide = eSide
        key.CurtNo = 1
        If list.ContainsKey(key) Then

            Return list(key).NoOfCurt

        Else

            Return -1

        End If

    End Function
    ''' <summary>
    ''' On a miss the ByRef outputs keep their incoming values and the result is False, so callers
    ''' should test it before using them.
    ''' </summary>
    Public Function load _
        (ByVal stang As Integer, _
         ByRef eEdge As enumEdge,
         ByRef eSide As enumSide, _
         ByRef CurtNo As Integer, _
         ByRef XMd As Single, _
         ByRef X As Single, _
         ByRef MavkLTMd As Boolean, _
         ByRef NoOfBars As Single) As Boolean

        Dim key As New structKey
        Dim data As structData

        key.Stang = stang
        key.eEdge = eEdge
        key.eSide = eSide
        key.CurtNo = CurtNo

        If list.TryGetValue(key, data) Then

            XMd = data.XMd
            X = data.X
            NoOfBars = data.NoOfBars
            MavkLTMd = data.MavkLTMd

            load = True

        Else

            load = False

        End If

    End Function
    Public Function load _
        (ByRef eEdge As enumEdge, _
         ByRef eSide As enumSide, _
         ByRef CurtNo As Integer, _
         ByRef XMd As Single, _
         ByRef X As Single, _
         ByRef MavkLTMd As Boolean, _
         ByRef NoOfBars As Single) As Boolean

        Dim key As New structKey
        Dim data As structData

        key.Stang = stang
        key.eEdge = eEdge
        key.eSide = eSide
        key.CurtNo = CurtNo

        If list.TryGetValue(key, data) Then

            XMd = data.XMd
            X = data.X
            NoOfBars = data.NoOfBars
            MavkLTMd = data.MavkLTMd

            load = True

        Else

            load = False

        End If

    End Function
    ''' <summary>
    ''' Gives no hit indicator: on a miss MEdCurt and MavkLTMd simply keep what the caller passed
    ''' in.
    ''' </summary>
    Public Sub load _
        (ByRef eEdge As enumEdge, _
         ByRef eSide As enumSide, _
         ByRef CurtNo As Integer, _
         ByRef MEdCurt As Single, _
         ByRef MavkLTMd As Boolean)

        Dim key As New structKey
        Dim data As structData

        key.Stang = stang
        key.eEdge = eEdge
        key.eSide = eSide
        key.CurtNo = CurtNo

        If list.TryGetValue(key, data) Then

            MEdCurt = data.MEdCurt
            MavkLTMd = data.MavkLTMd

        End If

    End Sub
    ''' <summary>
    ''' GetGraphics uses this form; x is a distance from the span start, not an absolute coordinate.
    ''' </summary>
    Public Function load _
        (ByRef stang As Integer, _
         ByRef eEdge As enumEdge, _
         ByRef eSide As enumSide, _
         ByRef CurtNo As Integer, _
         ByRef x As Single, _
         ByRef NoOfBars As Single) As Boolean

        Dim key As New structKey
        Dim data As structData

        key.Stang = stang
        key.eEdge = eEdge
        key.eSide = eSide
        key.CurtNo = CurtNo

        If list.TryGetValue(key, data) Then

            x = data.X
            NoOfBars = data.NoOfBars
            load = True

        Else

            load = False

        End If

    End Function
    ''' <summary>
    ''' Reads every field at once for JustArmering and PRNARM, and like the other Sub form it leaves
    ''' the outputs alone on a miss.
    ''' </summary>
    Public Sub load _
        (ByRef eEdge As enumEdge, _
         ByRef eSide As enumSide, _
         ByRef CurtNo As Integer, _
         ByRef NoOfCurt As Integer, _
         ByRef MEdCurt As Single, _
         ByRef XMd As Single, _
         ByRef X As Single, _
         ByRef LB As Single, _
         ByRef MavkLTMd As Boolean, _
         ByRef NoOfBars As Single)

        Dim key As New structKey
        Dim data As structData

        key.Stang = stang
        key.eEdge = eEdge
        key.eSide = eSide
        key.CurtNo = CurtNo

        If list.TryGetValue(key, data) Then

            NoOfCurt = data.NoOfCurt
            MEdCurt = data.MEdCurt
            XMd = data.XMd
            X = data.X
            LB = data.LB
            NoOfBars = data.NoOfBars
            MavkLTMd = data.MavkLTMd

        End If

    End Sub
    ''' <summary>
    ''' Inserts or replaces the record for the current stang, edge, side and curtailment number; to
    ''' change the count read by NoOfCurt, save CurtNo 1.
    ''' </summary>
    Public Sub save _
        (ByRef eEdge As enumEdge, _
         ByRef eSide As enumSide, _
         ByRef CurtNo As Integer, _
         ByRef NoOfCurt As Integer, _
         ByRef MEdCurt As Single, _
         ByRef XMd As Single, _
         ByRef X As Single, _
         ByRef LB As Single, _
         ByRef MavkLTMd As Boolean, _
         ByRef NoOfBars As Single)

        Dim key As New structKey
        Dim data As New structData

        key.Stang = stang
        key.eEdge = eEdge
        key.eSide = eSide
        key.CurtNo = CurtNo

        data.NoOfCurt = NoOfCurt
        data.MEdCurt = MEdCurt
        data.XMd = XMd
        data.X = X
        data.LB = LB
        data.NoOfBars = NoOfBars
        data.MavkLTMd = MavkLTMd

        If list.ContainsKey(key) Then

            list(key) = data

        Else

            Call list.Add(key, data)

        End If

    End Sub
    ''' <summary>
    ''' xkrd needs NoOfElements + 1 node coordinates, since span iStang runs from xkrd(iStang - 1)
    ''' to xkrd(iStang). The result holds absolute segments: top bars per side and one bottom segment
    ''' per curtailment.
    ''' </summary>
    Public Function GetGraphics _
        (ByVal NoOfElements As Integer, _
         ByVal xkrd As List(Of Single)) As List(Of structAsGraphics)

        Dim graphicsList As New List(Of structAsGraphics)
        ' Top and bottom diameters come from shared calculation state and apply to every span.
        Dim fiTop As Single = synolorApp.Construction.Calculate.AsTop.fi
        Dim fiBottom As Single = synolorApp.Construction.Calculate.AsBottom.fi

        For iStang As Integer = 1 To NoOfElements

            ' The two top sides may store different counts; the larger one drives the loop, and
            ' loads on the shorter side fail and add nothing.
            Dim NoOfCurtTop As Integer = _
                Math.Max(Me.NoOfCurt(iStang, enumEdge.top, enumSide.Left), _
                         Me.NoOfCurt(iStang, enumEdge.top, enumSide.Right))
            ' Bottom count is taken from the left side only; each bottom curtailment yields one
            ' segment running from its left cut to its right cut.
            Dim NoOfCurtBottom As Integer = Me.NoOfCurt(iStang, enumEdge.bottom, enumSide.Left)

            For iSide As enumSide = enumSide.Left To enumSide.Right

                ' The running total restarts for each side, so SumArea accumulates only within one
                ' side of one span.
                Dim SumArea As Single = 0.0!

                For iCurt As Integer = 1 To NoOfCurtTop

                    Dim s As New structAsGraphics

                    s.CurtNo = iCurt
                    s.Edge = enumEdge.top
                    s.fi = fiTop

                    If Me.load(iStang, enumEdge.top, iSide, iCurt, s.xend, s.NoOfBars) Then

                        ' Beam: area is bar count times the area of a circle of diameter fi, e.g.
                        ' 4 bars of 16 give 4 × 201.06 = 804.2.
                        If clsSecType.beam Then

                            s.Area = s.NoOfBars * Math.PI * s.fi ^ 2 / 4.0!

                        Else

                            ' Otherwise NoOfBars is a spacing and 1000/spacing bars are counted,
                            ' e.g. spacing 200 with fi 10 gives 5 × 78.54 = 392.7; zero is caught
                            ' first to avoid dividing by it.
                            If s.NoOfBars = 0.0! Then

                                s.Area = 0.0!

                            Else

                                s.Area = 1000.0! / s.NoOfBars * Math.PI * s.fi ^ 2 / 4.0!

                            End If

                        End If

                        ' Both cuts are offsets from the span start: left bars run from the span
                        ' start to the cut and right bars from the cut to the span end, e.g. span
                        ' 0–6 with left X 1.5 gives 0–1.5 and right X 4.5 gives 4.5–6.
                        If iSide = enumSide.Left Then

                            s.xbeg = xkrd(iStang - 1)
                            s.xend += s.xbeg

                        Else

                            s.xbeg = xkrd(iStang - 1) + s.xend
                            s.xend = xkrd(iStang)

                        End If


                        SumArea += s.Area
                        s.SumArea = SumArea

                        Call graphicsList.Add(s)

                    End If

                Next

            Next

            Dim SumAreaBottom As Single = 0.0!

            For iCurt As Integer = 1 To NoOfCurtBottom

                Dim s As New structAsGraphics

                s.CurtNo = iCurt
                s.Edge = enumEdge.bottom
                s.fi = fiBottom

                ' Both sides fill the same segment: the left load sets xbeg and the right load
                ' sets xend, each as an offset from the span start.
                For iSide As enumSide = enumSide.Left To enumSide.Right

                    Dim X As Single

                    If Me.load(iStang, enumEdge.bottom, iSide, iCurt, X, s.NoOfBars) Then

                        If clsSecType.beam Then

                            s.Area = s.NoOfBars * Math.PI * fiBottom ^ 2 / 4.0!

                        Else

                            If s.NoOfBars = 0.0! Then

                                s.Area = 0.0!

                            Else

                                s.Area = 1000.0! / s.NoOfBars * Math.PI * fiBottom ^ 2 / 4.0!

                            End If

                        End If

                        If iSide = enumSide.Left Then

                            s.xbeg = xkrd(iStang - 1) + X
                            ' Only the left load advances the bottom running total, so each
                            ' curtailment's area is counted once.
                            SumAreaBottom += s.Area
                            s.SumArea = SumAreaBottom

                        Else

                            s.xend = xkrd(iStang - 1) + X

                        End If

                    End If

                Next

                ' Added once per curtailment, after both sides have been read.
                Call graphicsList.Add(s)

            Next

        Next

        ' Second pass: each segment either joins a stored segment of the same edge and curtailment
        ' number whose end touches it, or is stored as is.
        Dim tmp As New List(Of structAsGraphics)

        For Each e As structAsGraphics In graphicsList

            Dim bFinns As Boolean = False
            Dim iElement As Integer = 0

            ' t is a copy of the list element, so every change must be written back through
            ' tmp(iElement).
            For Each t As structAsGraphics In tmp

                If e.CurtNo = t.CurtNo And e.Edge = t.Edge Then

                    ' Ends closer than 0.5 coordinate units count as touching; with equal areas
                    ' the segments simply join and no extra segment is made.
                    If Math.Abs(t.xend - e.xbeg) < 0.5! Then

                        ' Example: t 4.2–6.0 with area 400 and e 6.0–7.5 with area 600 merge to
                        ' 4.2–7.5 with area 400. A new segment 6.0–7.5 with area 200 carries the
                        ' excess. With e the smaller, the excess stays on t's own range.
                        If e.Area < t.Area Then Overskott(t, e, tmp)
                        t.xend = e.xend
                        tmp(iElement) = t

                        ' After the write-back, t is reused as a fresh segment on e's range that
                        ' carries only the area and bars in excess of t's.
                        If e.Area > t.Area Then

                            t.Area = e.Area - t.Area
                            t.SumArea = e.SumArea
                            t.NoOfBars = e.NoOfBars - t.NoOfBars
                            t.xbeg = e.xbeg
                            t.xend = e.xend
                            tmp.Add(t)

                        End If

                        bFinns = True
                        ' Leaving at once matters because tmp may just have grown, and continuing
                        ' a For Each over a changed List throws; it also means only the first
                        ' touching segment is joined.
                        Exit For

                    ElseIf Math.Abs(t.xbeg - e.xend) < 0.5! Then

                        ' Mirror case: e ends where t begins, so t is widened back to e.xbeg, with
                        ' the same excess handling.
                        If e.Area < t.Area Then Overskott(t, e, tmp)
                        t.xbeg = e.xbeg
                        tmp(iElement) = t

                        If e.Area > t.Area Then

                            t.Area = e.Area - t.Area
                            t.SumArea = e.SumArea
                            t.NoOfBars = e.NoOfBars - t.NoOfBars
                            t.xbeg = e.xbeg
                            t.xend = e.xend
                            tmp.Add(t)

                        End If

                        bFinns = True
                        Exit For

                    End If

                End If

                iElement += 1

            Next

            ' No touching segment was found, so e starts a new stored segment.
            If Not bFinns Then

                Call tmp.Add(e)

            End If

        Next

        GetGraphics = tmp

    End Function
    ''' <summary>
    ''' Joining a stored segment t with a new segment e of smaller area: the joined segment carries
    ''' e's bars, and t's excess stays on t's own range as a segment of its own in tmp.
    ''' </summary>
    Private Shared Sub Overskott(ByRef t As structAsGraphics, ByVal e As structAsGraphics, ByVal tmp As List(Of structAsGraphics))
        ' r starts as a full copy of t, so it keeps t's range as long as the caller widens t only
        ' afterwards; e.g. t with area 600 and 3 bars and e with 400 and 2 bars leave r with 200
        ' and 1 bar.
        Dim r As structAsGraphics = t
        r.Area = t.Area - e.Area
        r.NoOfBars = t.NoOfBars - e.NoOfBars
        tmp.Add(r)
        ' t is ByRef, so the caller's copy now carries e's values before it is widened and written
        ' back.
        t.Area = e.Area
        t.SumArea = e.SumArea
        t.NoOfBars = e.NoOfBars
    End Sub
    ''' <summary>
    ''' Copies each curtailment's bar value and cut position into caller-supplied arrays indexed by
    ''' side and curtailment number; the arrays must already be large enough for the counts this
    ''' method returns in NoOfCurtTop and NoOfCurtBottom.
    ''' </summary>
    Public Sub SAMARM _
        (ByRef AreaTop(,) As Integer, _
         ByRef xTop(,) As Single, _
         ByRef AreaBottom() As Integer, _
         ByRef xBottom(,) As Single, _
         ByRef NoOfCurtTop As Integer, _
         ByRef NoOfCurtBottom As Integer)

        NoOfCurtTop = Math.Max(Me.NoOfCurt(enumEdge.top, enumSide.Left), _
                               Me.NoOfCurt(enumEdge.top, enumSide.Right))
        NoOfCurtBottom = Me.NoOfCurt(enumEdge.bottom, enumSide.Left)

        For iCurt As Integer = 1 To NoOfCurtTop

            For iSide As enumSide = enumSide.Left To enumSide.Right

                Dim x1 As Single
                Dim x2 As Single
                Dim NoOfBars As Single
                Dim MavkLTMd As Boolean

                ' In this overload the first position output receives XMd and the second receives
                ' X, so only X reaches the arrays.
                If Me.load(enumEdge.top, iSide, iCurt, x1, x2, MavkLTMd, NoOfBars) Then
                    ' Assigning the Single to the Integer array rounds it to the nearest whole
                    ' number, with halves going to the even neighbour.
                    AreaTop(iSide, iCurt) = NoOfBars
                    xTop(iSide, iCurt) = x2
                End If

            Next

        Next

        For iCurt As Integer = 1 To NoOfCurtBottom

            For iSide As enumSide = enumSide.Left To enumSide.Right

                Dim x1 As Single
                Dim x2 As Single
                Dim NoOfBars As Single
                Dim MavkLTMd As Boolean

                If Me.load(enumEdge.bottom, iSide, iCurt, x1, x2, MavkLTMd, NoOfBars) Then
                    ' AreaBottom is indexed by curtailment only, so the right side's value
                    ' replaces the left's when both load.
                    AreaBottom(iCurt) = NoOfBars
                    xBottom(iSide, iCurt) = x2
                End If

            Next

        Next

    End Sub
    ''' <summary>
    ''' Rebuilds Lista for the span in the stang property: each top cut becomes a range from the
    ''' span start or up to lengd, and each bottom curtailment becomes a range between its left and
    ''' right cuts, with areas from fiok and fiuk; passing szcomnd "A" uses the XMd positions
    ''' instead of X.
    ''' </summary>
    Public Sub MkAs0List _
        (ByVal lengd As Single, _
         ByVal fiok As Single, _
         ByVal fiuk As Single, _
         Optional ByVal szcomnd As String = "R")

        Dim AsInlagd As structAsInlagd
        Dim XVS As Single
        Dim X As Single
        Dim MavkLTMd As Boolean
        Dim NoOfCurtTop As Integer = _
            Math.Max(Me.NoOfCurt(enumEdge.top, enumSide.Left), _
                     Me.NoOfCurt(enumEdge.top, enumSide.Right))
        Dim NoOfCurtBottom As Integer = Me.NoOfCurt(enumEdge.bottom, enumSide.Left)
        ' Integer here, so the Single read through the ByRef load parameter comes back rounded.
        Dim NoOfBars As Integer

        Call Lista.Clear()

        For iNoOfCurt As Integer = 1 To NoOfCurtTop

            For iSide As enumSide = enumSide.Left To enumSide.Right

                If Me.load _
                    (enumEdge.top, iSide, iNoOfCurt, XVS, X, MavkLTMd, NoOfBars) Then

                    If szcomnd = "A" Then X = XVS

                    ' Left top bars run from 0 to the cut and right top bars run from the cut to
                    ' lengd, with cuts rounded to two decimals.
                    If iSide = enumSide.Left Then

                        AsInlagd.xbeg = 0.0!
                        AsInlagd.xend = Math.Round(X, 2)

                    Else

                        AsInlagd.xbeg = Math.Round(X, 2)
                        AsInlagd.xend = lengd

                    End If

                    AsInlagd.Edge = enumEdge.top

                    If clsSecType.beam Then

                        ' Areas are rounded to six decimals, e.g. 3 bars of 12 give 339.292007.
                        AsInlagd.Aso = Math.Round(NoOfBars * Math.PI * fiok ^ 2 / 4, 6)

                    Else

                        ' Zero spacing yields zero area, as in GetGraphics.
                        AsInlagd.Aso = If(NoOfBars = 0, 0, Math.Round(1000 / NoOfBars * Math.PI * fiok ^ 2 / 4, 6))

                    End If

                    Call Lista.Add(AsInlagd)

                End If

            Next

        Next

        ' When the first two top entries have the same area and the first reaches the second
        ' within 0.1, they become one entry from 0 to lengd, e.g. 0–2.0 and 2.05–6.0 become 0–6.0.
        If Lista.Count >= 2 Then

            If Lista(0).Aso = Lista(1).Aso And Lista(0).xend >= Lista(1).xbeg - 0.1 Then

                Lista.RemoveAt(0)

                AsInlagd = Lista(0)
                AsInlagd.xbeg = 0
                AsInlagd.xend = lengd
                Lista(0) = AsInlagd

            End If

        End If

        ' Bottom entries are built field by field across both sides and are added once per
        ' curtailment after the side loop.
        For iNoOfCurt As Integer = 1 To NoOfCurtBottom

            For iSide As enumSide = enumSide.Left To enumSide.Right

                If Me.load(enumEdge.bottom, iSide, iNoOfCurt, XVS, X, MavkLTMd, NoOfBars) Then

                    If szcomnd = "A" Then X = XVS

                    If iSide = enumSide.Left Then

                        AsInlagd.xbeg = Math.Round(X, 2)

                    Else

                        AsInlagd.xend = Math.Round(X, 2)

                    End If

                    AsInlagd.Edge = enumEdge.bottom

                    If clsSecType.beam Then

                        AsInlagd.Aso = Math.Round(NoOfBars * Math.PI * fiuk ^ 2 / 4, 6)

                    Else

                        AsInlagd.Aso = If(NoOfBars = 0, 0, Math.Round(1000 / NoOfBars * Math.PI * fiuk ^ 2 / 4, 6))

                    End If

                End If

            Next

            Call Lista.Add(AsInlagd)

        Next

    End Sub
    ''' <summary>
    ''' Stretches the first bottom curtailment so that its left cut is at most 0 and its right cut
    ''' at least LENGD, and moves the XMd positions in by LB from each end; e.g. with LENGD 6 and LB
    ''' 0.8, a left XMd of 0.3 becomes 0.8 and a right XMd of 5.5 becomes 5.2.
    ''' </summary>
    Public Sub JustArmering(ByRef LENGD As Single)

        Dim iNoOfCurt As Integer
        Dim NoOfBars As Integer
        Dim MEdCurt As Single
        Dim XMd As Single
        Dim X As Single
        Dim LB As Single
        Dim MavkLTMd As Boolean

        Call Me.load(enumEdge.bottom, enumSide.Left, 1, iNoOfCurt, MEdCurt, XMd, X, LB, MavkLTMd, NoOfBars)

        If X > 0 Then X = 0

        If XMd > 0 Then XMd = LB

        Call Me.save(enumEdge.bottom, enumSide.Left, 1, iNoOfCurt, MEdCurt, XMd, X, LB, MavkLTMd, NoOfBars)

        Call Me.load(enumEdge.bottom, enumSide.Right, 1, iNoOfCurt, MEdCurt, XMd, X, LB, MavkLTMd, NoOfBars)

        If X < LENGD Then X = LENGD

        If XMd < LENGD Then XMd = LENGD - LB

        Call Me.save(enumEdge.bottom, enumSide.Right, 1, iNoOfCurt, MEdCurt, XMd, X, LB, MavkLTMd, NoOfBars)

    End Sub
    ''' <summary>
    ''' Writes a header and one tab-separated row per stored record of the current span to the debug
    ''' output, which Debug.Print produces only in builds with DEBUG defined.
    ''' </summary>
    Public Sub PRNARM()

        Dim iCurt As Integer
        Dim iNoOfCurt As Integer
        Dim MEdCurt As Single
        Dim XMd As Single
        Dim X As Single
        Dim LB As Single
        Dim MavkLTMd As Boolean
        Dim jj As Integer

        Debug.Print(" K,ISID,J,NAVK,MAVK,XM,X,LBS,JAVK,NI,JLAG,ILAG")

        For eEdge As enumEdge = enumEdge.top To enumEdge.bottom

            For eSide As enumSide = enumSide.Left To enumSide.Right

                iNoOfCurt = Me.NoOfCurt(eEdge, eSide)

                For iCurt = 1 To iNoOfCurt

                    ' This load overwrites iNoOfCurt with the stored count, but the For bound was
                    ' evaluated once when the loop started, so the number of rows does not change.
                    Call Me.load(eEdge, eSide, iCurt, iNoOfCurt, MEdCurt, XMd, X, LB, MavkLTMd, jj)

                    ' The #.0 formats print zero as .0, with no leading digit.
                    Debug.Print(eEdge.ToString + vbTab + _
                                eSide.ToString + vbTab + _
                                iCurt.ToString + vbTab + _
                                iNoOfCurt.ToString + vbTab + _
                                MEdCurt.ToString("#.0") + vbTab + _
                                XMd.ToString("#.0") + vbTab + _
                                X.ToString("#.0") + vbTab + _
                                LB.ToString("#.00") + vbTab + _
                                jj.ToString)

                Next

            Next

        Next

    End Sub
    ''' <summary>
    ''' Sums the areas of all top entries in Lista whose open range contains XVS; a position exactly
    ''' on an end counts for neither entry, e.g. entries 0–1.5 and 1.5–6 give 0 at 1.5, and
    ''' overlapping entries add up.
    ''' </summary>
    Public Function AsoOk(ByVal XVS As Single) As Single

        AsoOk = 0.0

        For Each AsInlagd As structAsInlagd In Lista

            If AsInlagd.Edge = enumEdge.top Then

                If AsInlagd.xbeg < XVS And AsInlagd.xend > XVS Then

                    AsoOk += AsInlagd.Aso

                End If

            End If

        Next

    End Function
    ''' <summary>
    ''' Same sum for bottom entries, so it depends on MkAs0List having filled Lista for the current
    ''' span.
    ''' </summary>
    Public Function AsoUk(ByVal XVS As Single) As Single

        AsoUk = 0.0

        For Each AsInlagd As structAsInlagd In Lista

            If AsInlagd.Edge = enumEdge.bottom Then

                If AsInlagd.xbeg < XVS And AsInlagd.xend > XVS Then

                    AsoUk += AsInlagd.Aso

                End If

            End If

        Next

    End Function
End Class
