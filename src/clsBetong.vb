''' <summary>
''' The concrete class, chosen from Lista ("C12/15" … "C50/60", default C30/37), and its EC2 table
''' 3.1 values in MPa: fcd = αcc·fck/γc and fctd = fctk,0.05/γc with αcc = 1.0 and γc = 1.5.
''' </summary>
Public Class clsBetong
    Public Lista As New clsAlternativLista

    ''' <summary>Partial factor of concrete, EC2 table 2.1N.</summary>
    Public Const GammaC As Single = 1.5F

    Public Sub New()
        Dim klasser() As String = {"C12/15", "C16/20", "C20/25", "C25/30", "C30/37", "C35/45", "C40/50", "C45/55", "C50/60"}
        Lista.MaxAntal = klasser.Length
        For Each k As String In klasser
            Lista.AddItem = k
        Next
        Lista.Index = 4
        Lista.Modifierad()
    End Sub

    ''' <summary>The cylinder strength: the number between "C" and "/" of the chosen class.</summary>
    Public ReadOnly Property fck As Single
        Get
            Dim s As String = Lista.text
            Dim i As Integer = s.IndexOf("/"c)
            If i < 2 Then Return 0
            Return CSng(Val(s.Substring(1, i - 1)))
        End Get
    End Property

    Public ReadOnly Property fcd As Single
        Get
            Return fck / GammaC
        End Get
    End Property

    ''' <summary>Mean tensile strength 0.30·fck^(2/3) (classes up to C50/60).</summary>
    Public ReadOnly Property fctm As Single
        Get
            Return CSng(0.3 * fck ^ (2 / 3))
        End Get
    End Property

    ''' <summary>fctk,0.05 = 0.7·fctm over γc.</summary>
    Public ReadOnly Property fctd As Single
        Get
            Return 0.7F * fctm / GammaC
        End Get
    End Property

    ''' <summary>Secant modulus 22·(fcm/10)^0.3 GPa with fcm = fck + 8, given in MPa.</summary>
    Public ReadOnly Property Ecm As Single
        Get
            Return CSng(22000.0 * ((fck + 8) / 10) ^ 0.3)
        End Get
    End Property
End Class
