''' <summary>
''' Offers the curtailment choice as a three-item list (none, two stages, three stages), built by
''' Class_Initialize, which the constructor calls.
''' </summary>
Public Class clsAvkortning
    Public Lista As clsAlternativLista
    Private Sub Class_Initialize()
        Lista = New clsAlternativLista
        With Lista
            .MaxAntal = 3
            .AddItem = "Ingen avkortning"
            .AddItem = "Avkorta i två etapper"
            .AddItem = "Avkorta i tre etapper"
            ' Index is zero-based, so the default 1 chooses two-stage curtailment.
            .Index = 1
        End With
    End Sub
    Public Sub New()
        Class_Initialize()
    End Sub

End Class
