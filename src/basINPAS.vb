''' <summary>
''' The reinforcement intervals of a member for the deflection.
''' </summary>
Module basINPAS

    ''' <summary>
    ''' Fills Arm.Interval with the member's reinforcement intervals, from the curtailment and never
    ''' below the minimum reinforcement (bars for a beam, spacing in mm for a slab). NINP returns
    ''' their count.
    ''' </summary>
    ''' <remarks>
    ''' The interval ends are the bar ends of every curtailment group (X, clamped to the member);
    ''' the areas of an interval are those of the bars running through its middle. Neighbours with
    ''' equal values are joined. The top depth is that of the nearer support section, the bottom
    ''' depth that of the span section (both from the top edge).
    ''' </remarks>
    Public Sub GASFIL(ByVal beam As Boolean, ByVal length As Single, ByVal h As Single, ByRef fi() As Single, ByVal MINDUK As Integer, ByVal MINDOK As Integer, ByRef NINP As Integer)
        Dim AsMinOk As Single = MinArea(beam, MINDOK, fi(1))
        Dim AsMinUk As Single = MinArea(beam, MINDUK, fi(2))
        Dim xlist As New List(Of Single) From {0, length}

        With synolorApp.Construction.Arm
            .Curtailment.MkAs0List(length, fi(1), fi(2))
            For Each edge As enumEdge In {enumEdge.top, enumEdge.bottom}
                For Each side As enumSide In {enumSide.Left, enumSide.Right}
                    For curt As Integer = 1 To .Curtailment.NoOfCurt(edge, side)
                        Dim XMd, X, NoOfBars As Single
                        Dim MavkLTMd As Boolean
                        If .Curtailment.load(edge, side, curt, XMd, X, MavkLTMd, NoOfBars) Then
                            ' Rounded as MkAs0List rounds the bar ends.
                            X = CSng(Math.Round(X, 2))
                            If X > 0 And X < length Then xlist.Add(X)
                        End If
                    Next
                Next
            Next
            xlist.Sort()

            Dim DUK As Single = .AsSection.Dmitt()
            Dim XB As Single = 0
            NINP = 0
            For i As Integer = 1 To xlist.Count - 1
                Dim XE As Single = xlist(i)
                If XE - XB < 0.001 Then Continue For
                Dim xm As Single = (XB + XE) / 2
                Dim DOK As Single = If(xm < length / 2, .AsSection.DokLeft(), .AsSection.DokRight())
                Dim ASOK As Single = Math.Max(.Curtailment.AsoOk(xm), AsMinOk)
                Dim ASUK As Single = Math.Max(.Curtailment.AsoUk(xm), AsMinUk)
                Dim pXB, pXE, pDOK, pASOK, pDUK, pASUK As Single
                If NINP > 0 Then .Interval.load(NINP, pXB, pXE, pDOK, pASOK, pDUK, pASUK)
                If NINP > 0 AndAlso pDOK = DOK And pASOK = ASOK And pASUK = ASUK Then
                    .Interval.save(NINP, pXB, XE, DOK, ASOK, DUK, ASUK)
                Else
                    NINP += 1
                    .Interval.save(NINP, XB, XE, DOK, ASOK, DUK, ASUK)
                End If
                XB = XE
            Next
        End With
    End Sub

    ''' <summary>
    ''' The minimum area (m², per metre for a slab): MIN bars of diameter fi for a beam, bars of
    ''' diameter fi at a spacing of MIN mm for a slab.
    ''' </summary>
    Private Function MinArea(ByVal beam As Boolean, ByVal MIN As Integer, ByVal fi As Single) As Single
        Dim bar As Single = CSng(Math.PI * fi ^ 2 / 4)
        If beam Then Return MIN * bar
        If MIN <= 0 Then Return 0
        Return 1000.0F / MIN * bar
    End Function

End Module
