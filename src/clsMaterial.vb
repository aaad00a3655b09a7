''' <summary>
''' The material and section store that the frame analysis reads its stiffness from.
''' Sdat(1..8) = h, bw, bfok, tfok, tsok, bfuk, tfuk, tsuk.
''' </summary>
Public Class clsMaterial

    Public Shared Sub MTRLFIL(ByVal nr As Integer, ByRef typ As enumTvarSnittsTyper, ByRef E As Single, ByRef G As Single, ByRef Sdat() As Single, ByVal szCmd As String)
        Throw New NotImplementedException()
    End Sub

End Class
