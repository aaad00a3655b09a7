''' <summary>
''' Concrete beam element on clsBeam_bas. It owns the material, parameter, reinforcement,
''' load-check, environment, clsArm and section objects, and relays input-parameter transfers to
''' each of them. Setting ElementTyp creates BetongMaterial, so it must come before Modifierad or
''' SetIndataParam_ec211, which dereference it.
''' </summary>
Public Class clsBeam

    Inherits clsBeam_bas
    Public BetongMaterial As clsConcreteMaterial
    Public Parametrar As New clsParam
    Public Armera As New clsArmera
    Public LastOk As New clsCheckJN
    Public OkMiljo As New clsSS137010
    Public UkMiljo As New clsSS137010
    Public Arm As New clsArm
    Public Section As New clsSection

    Public Sub New()

        MyBase.New(enumSectionType.ematt)

    End Sub


    Overrides WriteOnly Property ElementTyp() As enumElement
        Set(Value As enumElement)
            ' Only the concrete element gets roof and floor defaults; the rest of the setter runs
            ' for any value.
            Select Case Value
                Case enumElement.eBetongElement
                    With Load.Roof
                        .Delning.num = 5
                        .Egentyngd.num = 0.4
                        .Beamweight.num = 4
                    End With
                    With Load.Floor
                        .Delning.num = 5
                        .Egentyngd.num = 0.2
                        .Beamweight.num = 4
                    End With
            End Select
            clsLoadCombFile.ULS_base_1 = 4
            BetongMaterial = New clsConcreteMaterial
            OkMiljo.Kant = enumKant.eok
            UkMiljo.Kant = enumKant.euk
            Initialize(Value)

        End Set
    End Property

    Public Overrides Function Modifierad() As Boolean
        ' VB's Or evaluates every operand, so each sub-object's Modifierad is called even after
        ' one reports a change. Any change pushes the parameters at once.
        Modifierad = MyBase.Modifierad() Or BetongMaterial.Modifierad() _
           Or Armera.Modifierad() Or Parametrar.Modifierad() Or LastOk.Modifierad()
        If Modifierad Then SetIndataParam_ec211()
        Return Modifierad
    End Function

    Public Overrides Sub SetIndataParam()
        MyBase.SetIndataParam()
        SetIndataParam_ec211()
    End Sub

    Public Sub SetIndataParam_ec211()
        BetongMaterial.SetIndataParam()
        Section.SetIndataParam()
        Armera.SetIndataParam()
        Parametrar.SetIndataParam()
        ' OkMiljo and UkMiljo get the opposite-named call from the other objects, both here and in
        ' GetIndataParam, so keep that pairing when adding members.
        OkMiljo.GetIndataParam()
        UkMiljo.GetIndataParam()
    End Sub

    Public Overrides Sub GetIndataParam()
        MyBase.GetIndataParam()
        Section.GetIndataParam()
        BetongMaterial.GetIndataParam()
        Armera.GetIndataParam()
        Parametrar.GetIndataParam()
        OkMiljo.SetIndataParam()
        UkMiljo.SetIndataParam()
    End Sub

    Protected Overrides Sub Section_Data2For()
        Dim Sdat(8) As Single
        ' Index 0 is left empty; slots 1 to 8 hold h, bw, then three top and three bottom section
        ' values.
        Sdat(1) = Section.h.num
        Sdat(2) = Section.bw.num
        Sdat(3) = Section.bfok.num
        Sdat(4) = Section.tfok.num
        Sdat(5) = Section.tsok.num
        Sdat(6) = Section.bfuk.num
        Sdat(7) = Section.tfuk.num
        Sdat(8) = Section.tsuk.num
        ' The modulus is scaled by 1e6 and passed again at 0.4 of that; for example, Emodul 33
        ' gives 3.3e10 and 1.32e10.
        clsMaterial.MTRLFIL(1, Section.Typ, Section.Emodul.num * 1000000.0, Section.Emodul.num * 1000000.0 * 0.4, Sdat, "SAVE")
    End Sub

    Protected Overrides Function Section_Modifierad_SetIndataParam() As Boolean
        Return Section.Modifierad_SetIndataParam
    End Function
End Class
