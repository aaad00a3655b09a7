''' <summary>
''' One load combination: its description and the factors on permanent and variable load.
''' </summary>
Public Class clsLoadComb
    Public desc As String
    Public Permanent As Single
    Public Variabel As Single
End Class
