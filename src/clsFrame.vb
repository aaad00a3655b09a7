''' <summary>
''' The frame analysis of the continuous beam and its members' section forces.
''' </summary>
Public Class clsFrame

    Public Shared SectionForces As New clsSectionForces

    ''' <summary>
    ''' End nodes I1, I2 and the projections fDx, fDz of member NSTANG.
    ''' </summary>
    Public Shared Sub STDAT(ByVal NSTANG As Integer, ByRef I1 As Integer, ByRef I2 As Integer, ByRef icrd As Integer, ByRef fDx As Single, ByRef fDz As Single, ByRef a1 As Single, ByRef a2 As Single, ByRef a3 As Single, ByRef a4 As Single, ByVal szCmd As String)
        Throw New NotImplementedException()
    End Sub

    ''' <summary>
    ''' True when the node is a free end.
    ''' </summary>
    Public Shared Function OmFriAnde(ByVal node As Integer) As Boolean
        Throw New NotImplementedException()
    End Function

End Class
