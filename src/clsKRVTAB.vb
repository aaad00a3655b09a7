Public Class clsKRVTAB


    Public Shared iKurvaminMv As Integer
    Public Shared iKurvaminMh As Integer
    Public Shared iKurvamaxMf As Integer
    Public Shared iKurvaminMf As Integer

    ''' <summary>
    ''' On the top edge the left side and the other side get separate curves. The bottom edge
    ''' uses iKurvamaxMf whatever ISID is.
    ''' </summary>
    Public Shared Function KRVTAB(ByRef OKUK As Integer, ByRef ISID As Integer) As Integer
        If OKUK = enumEdge.top Then
            If ISID = enumSide.Left Then
                KRVTAB = iKurvaminMv
            Else
                KRVTAB = iKurvaminMh
            End If
        Else
            KRVTAB = iKurvamaxMf
        End If
    End Function
    ''' <summary>
    ''' With a single curve every index is 1. Otherwise the four curves get indexes 1 to 4.
    ''' </summary>
    Public Shared Sub Define(NKurvor As Integer)
        If NKurvor = 1 Then
            iKurvaminMv = 1
            iKurvaminMh = 1
            iKurvamaxMf = 1
            iKurvaminMf = 1
        Else
            iKurvaminMv = 3
            iKurvaminMh = 4
            iKurvamaxMf = 2
            iKurvaminMf = 1
        End If
    End Sub

End Class
