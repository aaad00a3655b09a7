''' <summary>
''' The concrete class and its EC2 values, MPa.
''' </summary>
Public Class clsBetong
    Public Lista As New clsAlternativLista

    Public ReadOnly Property fck As Single
        Get
        Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property fcd As Single
        Get
        Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property fctm As Single
        Get
        Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property fctd As Single
        Get
        Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Ecm As Single
        Get
        Throw New NotImplementedException()
        End Get
    End Property
End Class
