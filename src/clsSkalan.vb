''' <summary>
''' The scale of a diagram: pixels per unit, so that the largest value fills 80 % of the given pixels, which leaves room
''' for its text.
''' </summary>
Public Class clsSkalan

    Public DiagramTyp As enumDiagramTyp
    Public Skala As Single

    ''' <summary>
    ''' Skala = 0.8 · pixels / max |value|; 0 when every value is 0, so the diagram lies on its axis.
    ''' </summary>
    Public Sub Define(ByVal pixels As Single, ByVal values As List(Of Single))
        Dim vmax As Single = 0
        For Each v As Single In values
            vmax = Math.Max(vmax, Math.Abs(v))
        Next
        Skala = If(vmax > 0, 0.8F * pixels / vmax, 0)
    End Sub

End Class
