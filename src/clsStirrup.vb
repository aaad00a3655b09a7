''' <summary>
''' The stirrups: diameter fi (m), legs, area per metre (Asw/s, m²/m) and spacing (m).
''' </summary>
Public Class clsStirrup

    ''' <summary>The steel's name (Lista.text of ArmeringByg).</summary>
    Public Desc As String = "B500B"
    Public SkarPerBygel As Single = 2
    Public Area As Single
    Public fi As Single
    Public space As Single

    Public Sub Init(ByVal diam As Single)
        fi = diam
        Area = 0
        space = 0
    End Sub

    ''' <summary>Design yield strength fyk/γs, MPa.</summary>
    Public ReadOnly Property fywd As Single
        Get
            Return clsRebar_bas.fykFromName(Desc) / clsRebar_bas.GammaS
        End Get
    End Property

End Class
