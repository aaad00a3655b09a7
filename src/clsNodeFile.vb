''' <summary>
''' The nodes of the beam. A member (stång) runs between two consecutive nodes, numbered from 1.
''' </summary>
Public Class clsNodeFile

    Public Shared List As New List(Of clsNode)

    ''' <summary>Number of nodes.</summary>
    Public ReadOnly Property Count As Integer
        Get
            Return List.Count
        End Get
    End Property

    ''' <summary>Number of members.</summary>
    Public ReadOnly Property NoOfElement As Integer
        Get
            Return Math.Max(List.Count - 1, 0)
        End Get
    End Property

    ''' <summary>The horizontal span lengths, m.</summary>
    Public ReadOnly Property FaltLengder As List(Of Single)
        Get
            Dim l As New List(Of Single)
            For i As Integer = 1 To List.Count - 1
                l.Add(List(i).xkrd.num - List(i - 1).xkrd.num)
            Next
            Return l
        End Get
    End Property

    ''' <summary>The node positions along the sloped axis, m, from the first node.</summary>
    Public Function GetNodeXCoords() As List(Of Single)
        Dim l As New List(Of Single)
        For Each nod As clsNode In List
            l.Add(synolorApp.Construction.LutandeMatt(nod.xkrd.num - List(0).xkrd.num))
        Next
        Return l
    End Function

    ''' <summary>
    ''' True when the node carries the beam across its axis: any type but a free end, a Gerber hinge
    ''' or a node held only horizontally.
    ''' </summary>
    Friend Shared Function Stodd(ByVal cTyp As enumNodeType) As Boolean
        Select Case cTyp
            Case enumNodeType.eFriande, enumNodeType.eGerberLed, enumNodeType.eXriktning
                Return False
            Case Else
                Return True
        End Select
    End Function

    ''' <summary>
    ''' The supports of member stang: left and right are supported ends, axiell a fixed axial
    ''' direction, Born that the member is supported at both ends; Avstand is its length.
    ''' </summary>
    Public Shared Sub Randvillkor(ByVal stang As Integer, ByRef left As Boolean, ByRef right As Boolean, ByRef axiell As Boolean, ByRef Born As Boolean, ByRef Avstand As Single)
        Dim n1 As clsNode = List(stang - 1)
        Dim n2 As clsNode = List(stang)
        left = Stodd(n1.cTyp)
        right = Stodd(n2.cTyp)
        Born = left And right
        axiell = clsFrame.HallerAxiellt(n1.cTyp) Or clsFrame.HallerAxiellt(n2.cTyp)
        Avstand = synolorApp.Construction.LutandeMatt(n2.xkrd.num - n1.xkrd.num)
    End Sub

End Class
