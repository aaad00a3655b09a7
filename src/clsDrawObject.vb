''' <summary>
''' One object of a drawing: its place on paper (pixels), its geometry from the start point, its
''' colours and text, and its drawing on a Graphics.
''' </summary>
Public Class clsDrawObject

    Public xwindow As Integer
    Public xstartpaper As Integer
    Public xstartgeom As Integer
    Public zstartpaper As Integer
    Public zstartgeom As Integer
    Public PixelPerPappersmm As Single = 1
    Public FillColour As enumFarg = enumFarg.eWhite
    Public LineColour As enumFarg = enumFarg.eBlack
    Public LinjeTjocklek As enumLinjeTjocklek = enumLinjeTjocklek.efin
    Public AlignHorizontalText As enumAlignHorizontalText = enumAlignHorizontalText.eLeft
    Public AlignVerticalText As enumAlignVerticalText = enumAlignVerticalText.eBottom
    Public TextSize As Single = 8
    Public Id As Short
    Public Text As String

    Public Sub Balk(ByVal id As Short, ByVal scale As Single, ByVal height2 As Single, ByVal length As Single)
        Throw New NotImplementedException()
    End Sub

    Public Sub Limtra(ByVal id As Short, ByVal scale As Single, ByVal height2 As Single, ByVal tf As Single, ByVal length As Single)
        Throw New NotImplementedException()
    End Sub

    Public Sub Flans(ByVal id As Short, ByVal scale As Single, ByVal height2 As Single, ByVal tf As Single, ByVal bTop As Boolean, ByVal length As Single)
        Throw New NotImplementedException()
    End Sub

    Public Sub Mattlinje(ByVal scale As Single, ByVal length As Single, ByVal bTop As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Sub Upplag(ByVal id As Short, ByVal cTyp As enumNodeType)
        Throw New NotImplementedException()
    End Sub

    Public Sub ArmJarn(ByVal scale As Single, ByVal length As Single, ByVal text As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub Bygel(ByVal scale As Single, ByVal length As Single, ByVal text As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub Transform(ByVal oTrnKrd As Drawing2D.Matrix, ByVal bText As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Sub Draw(ByVal g As Graphics)
        Throw New NotImplementedException()
    End Sub

End Class
