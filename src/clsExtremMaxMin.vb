''' <summary>
''' The moment's min and max on each segment of each curve, stored by SEGNMV "SAVE".
''' </summary>
Public Class clsExtremMaxMin

    Public Shared Function Min_Get(ByVal K As Integer, ByVal seg As Integer) As Single
        Throw New NotImplementedException()
    End Function

    Public Shared Function Max_Get(ByVal K As Integer, ByVal seg As Integer) As Single
        Throw New NotImplementedException()
    End Function

End Class
