''' <summary>
''' The design parameters: the truss angle and the stirrups (ULS), and the deflection parameters
''' (SLS). ecs and ep are in per mille, Es in GPa.
''' </summary>
Public Class clsParam

    ''' <summary>cot θ of the truss model.</summary>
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

    ''' <summary>θ in degrees.</summary>
    Public ReadOnly Property TetaDeg As Single
        Get
        Throw New NotImplementedException()
        End Get
    End Property

    Public Function Modifierad() As Boolean
        Throw New NotImplementedException()
    End Function

    Public Sub SetIndataParam()
        Throw New NotImplementedException()
    End Sub

    Public Sub GetIndataParam()
        Throw New NotImplementedException()
    End Sub

End Class
