''' <summary>
''' The scale of a diagram: pixels per unit, so that the largest value fills the given pixels.
''' </summary>
Public Class clsSkalan

    Public DiagramTyp As enumDiagramTyp
    Public Skala As Single

    ''' <summary>
    ''' Skala = pixels / max |value|; 0 when every value is 0, so the diagram lies on its axis.
    ''' </summary>
    Public Sub Define(ByVal pixels As Single, ByVal values As List(Of Single))
        Dim vmax As Single = 0
        For Each v As Single In values
            vmax = Math.Max(vmax, Math.Abs(v))
        Next
        Skala = If(vmax > 0, pixels / vmax, 0)
    End Sub

End Class
