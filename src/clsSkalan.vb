''' <summary>
''' The scale of a diagram: pixels per unit, so that the largest value fills the given pixels.
''' </summary>
Public Class clsSkalan

    Public DiagramTyp As enumDiagramTyp
    Public Skala As Single

    Public Sub Define(ByVal pixels As Single, ByVal values As List(Of Single))
        Throw New NotImplementedException()
    End Sub

End Class
