''' <summary>
''' The exposure class of one edge.
''' </summary>
Public Class clsSS137010

    Public Kant As enumKant

    Public Sub SetIndataParam()
        Throw New NotImplementedException()
    End Sub

    Public Sub GetIndataParam()
        Throw New NotImplementedException()
    End Sub

End Class
