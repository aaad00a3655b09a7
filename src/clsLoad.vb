''' <summary>
''' The loads of the beam: one level for a roof and one for a floor.
''' </summary>
Public Class clsLoad
    Public Roof As New clsLoadLevel
    Public Floor As New clsLoadLevel
End Class
