''' <summary>
''' A reinforcement: the bar diameter (m) and the steel, chosen from the enumRebarType names.
''' </summary>
Public Class clsArmering
    Public diam As New clsFlyttal
    Public Lista As New clsAlternativLista
End Class
