''' <summary>
''' The concrete, the reinforcement of each edge and the stirrups, the covers and the aggregate.
''' </summary>
Public Class clsConcreteMaterial

    Public Betong As New clsBetong
    Public ArmeringOk As New clsArmering
    Public ArmeringUk As New clsArmering
    Public ArmeringByg As New clsArmering
    ''' <summary>Covers of the top and bottom edge, m.</summary>
    Public CmOk As New clsFlyttal
    Public CmUk As New clsFlyttal
    ''' <summary>Largest aggregate size, m.</summary>
    Public Dmax As New clsFlyttal

    Public Sub UtMaterial(ByVal AsTop As clsRebar, ByVal AsBottom As clsRebar, ByVal Asstirrup As clsStirrup)
        Throw New NotImplementedException()
    End Sub

    Public Function Modifierad() As Boolean
        Throw New NotImplementedException()
    End Function

    Public Sub SetIndataParam()
        Throw New NotImplementedException()
    End Sub

    Public Sub GetIndataParam()
        Throw New NotImplementedException()
    End Sub

End Class
