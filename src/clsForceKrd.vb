''' <summary>
''' The points along a member where section forces are evaluated: "B" boundary, "E" extra point,
''' "M" a kink or step of the moment.
''' </summary>
Public Class clsForceKrd

    ''' <summary>Points closer than this (m) are one point.</summary>
    Private Const TOL As Single = 0.0005F

    Private m_x As New List(Of Single)
    Private m_typ As New List(Of String)

    Public Sub Init(ByVal L As Single)
        m_x.Clear()
        m_typ.Clear()
        Add(0, "B")
        Add(L, "B")
    End Sub

    Public Sub Add(ByVal x As Single, ByVal typ As String)
        m_x.Add(x)
        m_typ.Add(typ)
    End Sub

    ''' <summary>
    ''' Sorts the points and merges those closer than 0.5 mm; a merged point keeps "M" if either
    ''' had it, else "B" before "E".
    ''' </summary>
    Public Sub sort()
        Dim idx As List(Of Integer) = Enumerable.Range(0, m_x.Count).OrderBy(Function(i) m_x(i)).ToList
        Dim x As New List(Of Single), typ As New List(Of String)
        For Each i As Integer In idx
            If x.Count > 0 AndAlso m_x(i) - x(x.Count - 1) < TOL Then
                If m_typ(i) = "M" Or (m_typ(i) = "B" And typ(typ.Count - 1) = "E") Then typ(typ.Count - 1) = m_typ(i)
            Else
                x.Add(m_x(i))
                typ.Add(m_typ(i))
            End If
        Next
        m_x = x
        m_typ = typ
    End Sub

    ''' <summary>Points less one.</summary>
    Public ReadOnly Property AntalSegment As Integer
        Get
            Return m_x.Count - 1
        End Get
    End Property

    ''' <summary>Point i, from 1 to AntalSegment + 1.</summary>
    Public Sub Load(ByVal i As Integer, ByRef x As Single, ByRef typ As String)
        x = m_x(i - 1)
        typ = m_typ(i - 1)
    End Sub

End Class
