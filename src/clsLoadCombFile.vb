''' <summary>
''' The load combinations shipped with the program (LoadComb.txt beside it) and the chosen ULS and
''' SLS combinations, numbered from 1.
''' </summary>
Public Class clsLoadCombFile

    Public Shared List As New List(Of clsLoadComb)
    Public Shared ULS_base_1 As Integer = 4
    Public Shared SLS_base_1 As Integer = 1

    Public Shared ReadOnly Property Desc As List(Of String)
        Get
        Throw New NotImplementedException()
        End Get
    End Property

    Public Shared ReadOnly Property ULS_Text As String
        Get
        Throw New NotImplementedException()
        End Get
    End Property

    Public Shared ReadOnly Property SLS_Text As String
        Get
        Throw New NotImplementedException()
        End Get
    End Property

End Class
