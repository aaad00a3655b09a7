''' <summary>
''' The nodes of the beam. A member (stång) runs between two consecutive nodes, numbered from 1.
''' </summary>
Public Class clsNodeFile

    Public Shared List As New List(Of clsNode)

    ''' <summary>Number of nodes.</summary>
    Public ReadOnly Property Count As Integer
        Get
        Throw New NotImplementedException()
        End Get
    End Property

    ''' <summary>Number of members.</summary>
    Public ReadOnly Property NoOfElement As Integer
        Get
        Throw New NotImplementedException()
        End Get
    End Property

    ''' <summary>The horizontal span lengths, m.</summary>
    Public ReadOnly Property FaltLengder As List(Of Single)
        Get
        Throw New NotImplementedException()
        End Get
    End Property

    ''' <summary>The node positions along the sloped axis, m, from the first node.</summary>
    Public Function GetNodeXCoords() As List(Of Single)
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' The supports of member stang: left and right are supported ends, axiell a fixed axial
    ''' direction, Born that the member is supported at both ends; Avstand is its length.
    ''' </summary>
    Public Shared Sub Randvillkor(ByVal stang As Integer, ByRef left As Boolean, ByRef right As Boolean, ByRef axiell As Boolean, ByRef Born As Boolean, ByRef Avstand As Single)
        Throw New NotImplementedException()
    End Sub

End Class
