' Describes one stirrup run for a stang with area asw over xbeg to xend, while the diameter fi and
' leg count AntalSkar are shared by every instance.
Option Explicit On

Public Class clsAsStirrup
    Property asw As Single
    Property xbeg As Single
    Property xend As Single
    Shared Property fi As Single
    Shared Property AntalSkar As Integer = 2
    Property Stang As Integer
    Sub New()

    End Sub
    Sub New(pAsStirrup As clsAsStirrup)
        With pAsStirrup
            asw = .asw
            xbeg = .xbeg
            xend = .xend
            Stang = .Stang
        End With
    End Sub
    ReadOnly Property Delning As Single
        Get
            ' Example: fi = 0.01 and 2 legs give 0.0001571 per stirrup, so asw = 0.0007854 needs 5
            ' and Delning is 200.
            Return 1000 / (asw / (fi ^ 2 * Math.PI / 4 * AntalSkar))
        End Get
    End Property

    ReadOnly Property Desc As String
        Get
            Dim ret As String = ChrW(934) & (fi * 1000).ToString("0")
            If AntalSkar = Math.Round(AntalSkar, 0) Then
                ret += " " & AntalSkar.ToString("0") & "s" & Delning.ToString("0")
            Else
                ret += " " & AntalSkar.ToString("0.0") & "s" & Delning.ToString("0")
            End If
            Return ret
        End Get
    End Property
End Class
