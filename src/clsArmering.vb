''' <summary>
''' A reinforcement: the bar diameter (m) and the steel, chosen from the enumRebarType names
''' (default B500B); the name gives the characteristic strength (clsRebar_bas.fykFromName).
''' </summary>
Public Class clsArmering
    Public diam As New clsFlyttal
    Public Lista As New clsAlternativLista

    Public Sub New()
        Dim namn() As String = [Enum].GetNames(GetType(enumRebarType))
        Lista.MaxAntal = namn.Length
        For Each n As String In namn
            Lista.AddItem = n
        Next
        Lista.Index = enumRebarType.B500B
        Lista.Modifierad()
        diam.MinTal = 0.004F
        diam.MaxTal = 0.04F
    End Sub

    Public Function Modifierad() As Boolean
        Return diam.Modifierad() Or Lista.Modifierad()
    End Function
End Class
