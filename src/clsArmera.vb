' Holds the curtailment choices and minimum-reinforcement settings for one row, with their
' defaults. It copies them to and from the application's input-parameter store under that row
' number. The constructor creates the two display flags before Class_Initialize builds the other
' objects and sets their defaults. Set rad before SetIndataParam or GetIndataParam, or row 0 is
' used.
Option Strict Off
Option Explicit On
Public Class clsArmera

    '-------------------------------------------------------------------
    'Fält-------------------------------------------------------------------

    Public AvkortningOKVanster As clsAvkortning
    Public AvkortningOKHoger As clsAvkortning
    Public AvkortningUK As clsAvkortning

    ''' <summary>
    ''' Only the num value of these settings goes to the parameter store.
    ''' </summary>
    Public MinArmeringUKBalk As clsHelTal
    Public MinArmeringUKPlatta As clsHelTal
    Public MinArmeringOKBalk As clsHelTal
    Public MinArmeringOKPlatta As clsHelTal

    Public VisaArmering As clsCheckJN
    Public VisaNedbojning As clsCheckJN

    ''' <summary>
    ''' Row number for every stored or read parameter; it is written only through rad.
    ''' </summary>
    Private m_Rad As Short

    'Metoder---------------------------------------------------------------

    Private Sub Class_Initialize()
        AvkortningOKVanster = New clsAvkortning
        AvkortningOKHoger = New clsAvkortning
        AvkortningUK = New clsAvkortning

        MinArmeringUKBalk = New clsHelTal
        MinArmeringUKPlatta = New clsHelTal
        MinArmeringOKBalk = New clsHelTal
        MinArmeringOKPlatta = New clsHelTal
        'Default Min-Max-värden
        MinArmeringUKBalk.MinTal = 0
        ' Beam settings allow 0 to 99 with default 2, and slab settings allow 50 to 999 with
        ' default 900.
        MinArmeringUKBalk.MaxTal = 99
        MinArmeringUKBalk.num = 2
        MinArmeringUKPlatta.MinTal = 50
        MinArmeringUKPlatta.MaxTal = 999
        MinArmeringUKPlatta.num = 900
        MinArmeringOKBalk.MinTal = 0
        MinArmeringOKBalk.MaxTal = 99
        MinArmeringOKBalk.num = 2
        MinArmeringOKPlatta.MinTal = 50
        MinArmeringOKPlatta.MaxTal = 999
        MinArmeringOKPlatta.num = 900

        m_Rad = 0

        VisaArmering.Value = True
        VisaNedbojning.Value = True
    End Sub

    Public Sub New()
        MyBase.New()
        ' These are created before Class_Initialize runs, because it assigns their Value.
        VisaArmering = New clsCheckJN
        VisaNedbojning = New clsCheckJN
        Class_Initialize()
    End Sub

    Public WriteOnly Property rad() As Short
        Set(ByVal Value As Short)
            m_Rad = Value
        End Set
    End Property


    Public Function Modifierad() As Boolean

        ' True if any of the three curtailment lists or four minimum settings changed; the two
        ' display flags are not checked. Or evaluates every operand.
        Modifierad = AvkortningOKVanster.Lista.Modifierad Or AvkortningOKHoger.Lista.Modifierad Or AvkortningUK.Lista.Modifierad Or MinArmeringUKBalk.Modifierad Or MinArmeringUKPlatta.Modifierad Or MinArmeringOKBalk.Modifierad Or MinArmeringOKPlatta.Modifierad

    End Function

    Public Sub SetIndataParam()

        ' Stores each curtailment list index and each minimum num under row m_Rad, with the last
        ' argument 0. GetIndataParam reads the same keys back.
        basSynolorApp.synolorApp.InputParam.SetIndataParamInteger(enumInPar.eArmera_rad_Avkortning_OK_Vanster, AvkortningOKVanster.Lista.Index, m_Rad, 0)
        basSynolorApp.synolorApp.InputParam.SetIndataParamInteger(enumInPar.eArmera_rad_Avkortning_OK_Hoger, AvkortningOKHoger.Lista.Index, m_Rad, 0)
        basSynolorApp.synolorApp.InputParam.SetIndataParamInteger(enumInPar.eArmera_rad_Avkortning_UK, AvkortningUK.Lista.Index, m_Rad, 0)

        basSynolorApp.synolorApp.InputParam.SetIndataParamInteger(enumInPar.eArmera_rad_Min_Armering_UK_Balk, MinArmeringUKBalk.num, m_Rad, 0)
        basSynolorApp.synolorApp.InputParam.SetIndataParamInteger(enumInPar.eArmera_rad_Min_Armering_UK_Platta, MinArmeringUKPlatta.num, m_Rad, 0)
        basSynolorApp.synolorApp.InputParam.SetIndataParamInteger(enumInPar.eArmera_rad_Min_Armering_OK_Balk, MinArmeringOKBalk.num, m_Rad, 0)
        basSynolorApp.synolorApp.InputParam.SetIndataParamInteger(enumInPar.eArmera_rad_Min_Armering_OK_Platta, MinArmeringOKPlatta.num, m_Rad, 0)

    End Sub

    Public Sub GetIndataParam()

        ' These assignments replace the defaults set in Class_Initialize.
        AvkortningOKVanster.Lista.Index = basSynolorApp.synolorApp.InputParam.GetIndataParamInteger(enumInPar.eArmera_rad_Avkortning_OK_Vanster, m_Rad, 0)
        AvkortningOKHoger.Lista.Index = basSynolorApp.synolorApp.InputParam.GetIndataParamInteger(enumInPar.eArmera_rad_Avkortning_OK_Hoger, m_Rad, 0)
        AvkortningUK.Lista.Index = basSynolorApp.synolorApp.InputParam.GetIndataParamInteger(enumInPar.eArmera_rad_Avkortning_UK, m_Rad, 0)

        MinArmeringUKBalk.num = basSynolorApp.synolorApp.InputParam.GetIndataParamInteger(enumInPar.eArmera_rad_Min_Armering_UK_Balk, m_Rad, 0)
        MinArmeringUKPlatta.num = basSynolorApp.synolorApp.InputParam.GetIndataParamInteger(enumInPar.eArmera_rad_Min_Armering_UK_Platta, m_Rad, 0)
        MinArmeringOKBalk.num = basSynolorApp.synolorApp.InputParam.GetIndataParamInteger(enumInPar.eArmera_rad_Min_Armering_OK_Balk, m_Rad, 0)
        MinArmeringOKPlatta.num = basSynolorApp.synolorApp.InputParam.GetIndataParamInteger(enumInPar.eArmera_rad_Min_Armering_OK_Platta, m_Rad, 0)

    End Sub

End Class
