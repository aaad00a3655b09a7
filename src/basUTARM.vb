''' <summary>
''' The curtailment table of the report.
''' </summary>
Module basUTARM

    ''' <summary>
    ''' Writes the curtailment table of the current member (Arm.Stang): bars (or spacing in mm for a
    ''' slab) and end positions per side and curtailment step. Top bars of the left side run from the
    ''' left end to their x, those of the right side from their x to the right end; bottom bars run
    ''' between their left and right x. Positions are in m from the member's left end.
    ''' </summary>
    Public Sub UTARM(ByVal beam As Boolean, ByVal length As Single)
        Dim NoOfCurtTop As Integer
        Dim NoOfCurtBottom As Integer
        With synolorApp.Construction.Arm.Curtailment
            Dim n As Integer = Math.Max(10, Math.Max(.NoOfCurt(enumEdge.bottom, enumSide.Left),
                               Math.Max(.NoOfCurt(enumEdge.top, enumSide.Left), .NoOfCurt(enumEdge.top, enumSide.Right))))
            Dim AreaTop(2, n) As Integer
            Dim xTop(2, n) As Single
            Dim AreaBottom(n) As Integer
            Dim xBottom(2, n) As Single
            .SAMARM(AreaTop, xTop, AreaBottom, xBottom, NoOfCurtTop, NoOfCurtBottom)

            Dim szFormat() As String = {
                "Avkortning av armering........................................@",
                "Kant  Sida     Steg  Antal    Från    Till",
                "                      st       m       m",
                "Kant  Sida     Steg Delning   Från    Till",
                "                      mm       m       m"}
            With synolorApp.Doc
                .BeginTable(5)
                .AddRows(2)
                .AddText(szFormat(0))
                .AddRows(1)
                .AddText(szFormat(If(beam, 1, 3)))
                .AddText(szFormat(If(beam, 2, 4)))
                Dim fmt() As String = {"A", "T15", "I4", "I7", "F8.2", "F8.2"}
                ' A side with fewer top steps than the other keeps zero in the steps it lacks.
                For iCurt As Integer = 1 To NoOfCurtTop
                    If AreaTop(enumSide.Left, iCurt) > 0 Then
                        .AddWrite(fmt, "ök    vänster", iCurt, AreaTop(enumSide.Left, iCurt), 0.0!, xTop(enumSide.Left, iCurt))
                    End If
                Next
                For iCurt As Integer = 1 To NoOfCurtTop
                    If AreaTop(enumSide.Right, iCurt) > 0 Then
                        .AddWrite(fmt, "ök    höger", iCurt, AreaTop(enumSide.Right, iCurt), xTop(enumSide.Right, iCurt), length)
                    End If
                Next
                For iCurt As Integer = 1 To NoOfCurtBottom
                    .AddWrite(fmt, "uk", iCurt, AreaBottom(iCurt), xBottom(enumSide.Left, iCurt), xBottom(enumSide.Right, iCurt))
                Next
                .EndTable()
            End With
        End With
    End Sub

End Module
