''' <summary>
''' The section in the serviceability limit state: stiffness uncracked (stage I) and cracked
''' (stage II), cracking moment and curvatures.
''' </summary>
Public Class clsSectionConcreteSLS
    Inherits clsSectionConcrete

    Public Structure structStd
        Public Iyid As Single
        Public Sigmast As Single
    End Structure

    Public kt As Single
    Public Zeta As Single
    Public fiEff As Single
    Public ecs As Single
    Public Es As Single
    Public Ep As Single
    Public StdI As structStd
    Public StdII As structStd

    Public Sub CalcStiffnesStdI(ByVal h As Single)
        Throw New NotImplementedException()
    End Sub

    Public Function CalcMdcracked(ByVal N As Single, ByVal h As Single, ByVal Nexc As Single) As Single
        Throw New NotImplementedException()
    End Function

    Public Sub StdIICalc(ByVal N As Single, ByVal M As Single, ByVal h As Single, ByVal Nexc As Single)
        Throw New NotImplementedException()
    End Sub

    Public Function KI(ByVal N As Single, ByVal M As Single, ByVal h As Single, ByVal Nexc As Single) As Single
        Throw New NotImplementedException()
    End Function

    Public Function KII(ByVal N As Single, ByVal M As Single, ByVal h As Single, ByVal Nexc As Single) As Single
        Throw New NotImplementedException()
    End Function

    Public Function ksi(ByVal M As Single, ByVal Mcr As Single) As Single
        Throw New NotImplementedException()
    End Function

End Class
