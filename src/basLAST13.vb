''' <summary>
''' Load curves of a combination for one member, and the frame analysis that gives their section
''' forces.
''' </summary>
Module basLAST13

    ''' <summary>
    ''' Generates the load curves of combination comb_base_1 for member NSTANG: 4 pattern-load
    ''' curves (minMf, maxMf, minMv, minMh) where variable loads and more than one span make
    ''' patterns matter, else 1, and runs the frame analysis for them.
    ''' </summary>
    Public Sub GenLaster(ByVal NSTANG As Integer, ByVal comb_base_1 As Integer, ByRef NoKurvor As Integer)
        Throw New NotImplementedException()
    End Sub

End Module
