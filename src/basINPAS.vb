''' <summary>
''' The reinforcement intervals of a member for the deflection.
''' </summary>
Module basINPAS

    ''' <summary>
    ''' Fills Arm.Interval with the member's reinforcement intervals, from the curtailment and never
    ''' below the minimum reinforcement (bars for a beam, spacing in mm for a slab). NINP returns
    ''' their count.
    ''' </summary>
    Public Sub GASFIL(ByVal beam As Boolean, ByVal length As Single, ByVal h As Single, ByRef fi() As Single, ByVal MINDUK As Integer, ByVal MINDOK As Integer, ByRef NINP As Integer)
        Throw New NotImplementedException()
    End Sub

End Module
