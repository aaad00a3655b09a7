''' <summary>
''' The points along a member where section forces are evaluated: "B" boundary, "E" extra point,
''' "M" a kink or step of the moment.
''' </summary>
Public Class clsForceKrd

    Public Sub Init(ByVal L As Single)
        Throw New NotImplementedException()
    End Sub

    Public Sub Add(ByVal x As Single, ByVal typ As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub sort()
        Throw New NotImplementedException()
    End Sub

    ''' <summary>Points less one.</summary>
    Public ReadOnly Property AntalSegment As Integer
        Get
        Throw New NotImplementedException()
        End Get
    End Property

    ''' <summary>Point i, from 1 to AntalSegment + 1.</summary>
    Public Sub Load(ByVal i As Integer, ByRef x As Single, ByRef typ As String)
        Throw New NotImplementedException()
    End Sub

End Class
