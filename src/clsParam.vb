''' <summary>
''' The design parameters: the truss angle and the stirrups (ULS), and the deflection parameters
''' (SLS). ecs and ep are in per mille, Es in GPa. Defaults: cot θ 2.5, α 90°, 2 legs, kt 0.5,
''' ZetaUk 1.0, FIeff 2.0, ecs 0.4 ‰, Es 200 GPa, ep 0.
''' </summary>
Public Class clsParam

    ''' <summary>cot θ of the truss model, 1.0 to 2.5 (EC2 6.7N).</summary>
    Public Teta As New clsFlyttal
    ''' <summary>The stirrup angle, 45 to 90 degrees.</summary>
    Public AlphaBygel As New clsFlyttal
    Public SkarPerBygel As New clsFlyttal
    Public kt As New clsFlyttal
    Public ZetaUk As New clsFlyttal
    Public FIeff As New clsFlyttal
    Public ecs As New clsFlyttal
    Public Es As New clsFlyttal
    Public ep As New clsFlyttal

    Public Sub New()
        Satt(Teta, 1.0F, 2.5F, 2.5F)
        Satt(AlphaBygel, 45, 90, 90)
        Satt(SkarPerBygel, 1, 8, 2)
        Satt(kt, 0.5F, 1.0F, 0.5F)
        Satt(ZetaUk, 0.5F, 3.0F, 1.0F)
        Satt(FIeff, 0, 5, 2.0F)
        Satt(ecs, -2, 2, 0.4F)
        Satt(Es, 150, 250, 200)
        Satt(ep, -10, 10, 0)
    End Sub

    Private Shared Sub Satt(ByVal t As clsFlyttal, ByVal min As Single, ByVal max As Single, ByVal num As Single)
        t.MinTal = min
        t.MaxTal = max
        t.num = num
    End Sub

    ''' <summary>θ in degrees, from cot θ.</summary>
    Public ReadOnly Property TetaDeg As Single
        Get
            Return CSng(Math.Atan(1 / Teta.num) * 180 / Math.PI)
        End Get
    End Property

    Private ReadOnly Property Varden As clsFlyttal()
        Get
            Return {Teta, AlphaBygel, SkarPerBygel, kt, ZetaUk, FIeff, ecs, Es, ep}
        End Get
    End Property

    ''' <summary>The keys of Varden, in the same order.</summary>
    Private Shared ReadOnly Nycklar() As enumInPar = {enumInPar.eParam_Teta, enumInPar.eParam_AlphaBygel,
        enumInPar.eParam_SkarPerBygel, enumInPar.eParam_kt, enumInPar.eParam_ZetaUk, enumInPar.eParam_FIeff,
        enumInPar.eParam_ecs, enumInPar.eParam_Es, enumInPar.eParam_ep}

    Public Function Modifierad() As Boolean
        Modifierad = False
        For Each t As clsFlyttal In Varden
            Modifierad = t.Modifierad() Or Modifierad
        Next
    End Function

    Public Sub SetIndataParam()
        Dim v() As clsFlyttal = Varden
        For i As Integer = 0 To Nycklar.Length - 1
            synolorApp.InputParam.SetIndataParamSingle(Nycklar(i), v(i).num, 0, 0)
        Next
    End Sub

    Public Sub GetIndataParam()
        Dim v() As clsFlyttal = Varden
        For i As Integer = 0 To Nycklar.Length - 1
            v(i).num = synolorApp.InputParam.GetIndataParamSingle(Nycklar(i), 0, 0)
        Next
    End Sub

End Class
