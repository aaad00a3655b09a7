''' <summary>
''' Section forces of the current member per load curve, as segment values: on a segment starting
''' at X with length DL, M(x) = MV + VV·x − QZV·x²/2 − (QZH − QZV)·x³/(6·DL).
''' </summary>
Public Class clsSectionForces

    Public ForceKrd As New clsForceKrd

    Public Sub LSTSNT(ByVal STANG As Integer, ByVal DX As Single, ByVal DZ As Single, ByVal NKurvor As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Sub SEGVV(ByVal STANG As Integer, ByVal NKurvor As Integer, ByVal NSEGM As Integer, ByVal L As Single)
        Throw New NotImplementedException()
    End Sub

    Public Sub SEGNMV(ByVal STANG As Integer, ByVal NKurvor As Integer, ByVal NSEGM As Integer, ByVal szCmd As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub load(ByVal K As Integer, ByVal I As Integer, ByRef X As Single, ByRef DL As Single, ByRef NV As Single, ByRef VV As Single, ByRef MV As Single, ByRef QXV As Single, ByRef QXH As Single, ByRef QZV As Single, ByRef QZH As Single, ByRef PX As Single, ByRef PZ As Single, ByRef MP As Single)
        Throw New NotImplementedException()
    End Sub

    Public Sub find(ByVal K As Integer, ByRef NS As Integer, ByRef XS As Single, ByRef DL As Single, ByRef NV As Single, ByRef VV As Single, ByRef MV As Single, ByRef QXV As Single, ByRef QXH As Single, ByRef QZV As Single, ByRef QZH As Single, ByRef PX As Single, ByRef PZ As Single, ByRef MP As Single)
        Throw New NotImplementedException()
    End Sub

    Public Sub NVMX(ByVal K As Integer, ByVal x As Single, ByRef N As Single, ByRef V As Single, ByRef M As Single)
        Throw New NotImplementedException()
    End Sub

    Public Sub EXTREM(ByVal K As Integer, ByVal NSEGM As Integer, ByRef Mleft As Single, ByRef Mright As Single, ByRef xMmax As Single, ByRef Mmax As Single, ByRef xMmin As Single, ByRef Mmin As Single)
        Throw New NotImplementedException()
    End Sub

End Class
