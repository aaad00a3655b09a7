''' <summary>
''' Base of a reinforcement edge: the texts of its status codes.
''' </summary>
Public Class clsRebar_bas

    Public Shared Function RebarStatusCode(ByVal code As enumRebarStatusCode) As String
        Throw New NotImplementedException()
    End Function

End Class
