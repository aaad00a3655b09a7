''' <summary>
''' A node of the beam: its horizontal position and its support type.
''' </summary>
Public Class clsNode
    Public xkrd As New clsFlyttal
    Public cTyp As enumNodeType
End Class
