''' <summary>
''' The stirrups: diameter fi (m), legs, area per metre (m²/m) and spacing (m).
''' </summary>
Public Class clsStirrup

    Public Desc As String
    Public SkarPerBygel As Single = 2
    Public Area As Single
    Public fi As Single
    Public space As Single

    Public Sub Init(ByVal diam As Single)
        Throw New NotImplementedException()
    End Sub

End Class
