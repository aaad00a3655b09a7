''' <summary>
''' Bending and shear design in the ultimate limit state.
''' </summary>
Public Class clsSectionConcreteULS
    Inherits clsSectionConcrete

    Public Structure structShearData
        ''' <summary>VRd,c and the stirrups' VRd,s, MN.</summary>
        Public Vrdc As Single
        Public Vrds As Single
    End Structure

    Public Stirrup As clsStirrup
    Public ShearData As structShearData

    ''' <summary>
    ''' Tension reinforcement for M with the normal force N at Nexc.
    ''' </summary>
    Public Function SingleReinforced(ByVal N As Single, ByVal M As Single, ByVal h As Single, ByVal Nexc As Single) As enumRebarStatusCode
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Stirrups for V, EC2 6.2.2 and 6.2.3, with the truss angle teta and stirrup angle alpha in
    ''' degrees.
    ''' </summary>
    Public Function ShearDesign(ByVal N As Single, ByVal M As Single, ByVal V As Single, ByVal h As Single, ByVal bw As Single, ByVal Nexc As Single, ByVal alpha As Single, ByVal teta As Single) As enumAsvFmStatusCode
        Throw New NotImplementedException()
    End Function

End Class
