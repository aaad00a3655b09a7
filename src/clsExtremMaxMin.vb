''' <summary>
''' The moment's min and max on each segment of each curve, stored by SEGNMV "SAVE".
''' </summary>
Public Class clsExtremMaxMin

    Private Shared m_Min(0, 0) As Single
    Private Shared m_Max(0, 0) As Single

    ''' <summary>Clears the store for NKurvor curves of NSEGM segments.</summary>
    Friend Shared Sub Init(ByVal NKurvor As Integer, ByVal NSEGM As Integer)
        ReDim m_Min(NKurvor, NSEGM)
        ReDim m_Max(NKurvor, NSEGM)
    End Sub

    Friend Shared Sub Save(ByVal K As Integer, ByVal seg As Integer, ByVal Mmin As Single, ByVal Mmax As Single)
        m_Min(K, seg) = Mmin
        m_Max(K, seg) = Mmax
    End Sub

    Public Shared Function Min_Get(ByVal K As Integer, ByVal seg As Integer) As Single
        Return m_Min(K, seg)
    End Function

    Public Shared Function Max_Get(ByVal K As Integer, ByVal seg As Integer) As Single
        Return m_Max(K, seg)
    End Function

End Class
