''' <summary>
''' The curtailment table of the report.
''' </summary>
Module basUTARM

    ''' <summary>
    ''' Writes the curtailment table of the current member: bars (or spacing for a slab) and end
    ''' positions per side and curtailment step.
    ''' </summary>
    Public Sub UTARM(ByVal beam As Boolean, ByVal length As Single)
        Throw New NotImplementedException()
    End Sub

End Module
