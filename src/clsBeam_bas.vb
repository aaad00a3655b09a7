''' <summary>
''' Base of the beam: nodes, loads, slope and the frame analysis. The section and the material of
''' the derived class reach the analysis through Section_Data2For.
''' </summary>
Public MustInherit Class clsBeam_bas

    Public Load As New clsLoad
    Public NodeList As New clsNodeFile
    Public Calculate As New clsCalc
    ''' <summary>
    ''' Slope of the beam in degrees, positive rising to the right.
    ''' </summary>
    Public Lutning As New clsFlyttal
    Public BalkFargLiv As enumFarg = enumFarg.eLightGray
    Public BalkFargFlans As enumFarg = enumFarg.eGray

    Private m_SectionType As enumSectionType

    Public Sub New(ByVal SectionType As enumSectionType)
        m_SectionType = SectionType
    End Sub

    ''' <summary>
    ''' The derived beam sets its own defaults per element type.
    ''' </summary>
    Public Overridable WriteOnly Property ElementTyp() As enumElement
        Set(Value As enumElement)
            Initialize(Value)
        End Set
    End Property

    ''' <summary>
    ''' The defaults of a new beam.
    ''' </summary>
    Protected Sub Initialize(ByVal Value As enumElement)
        Throw New NotImplementedException()
    End Sub

    ''' <summary>
    ''' Only the timber section type is glulam, so this concrete beam is never one.
    ''' </summary>
    Public ReadOnly Property Limtra As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The length along the sloped axis, from the first node to the last.
    ''' </summary>
    Public ReadOnly Property LengdLutande As Single
        Get
        Throw New NotImplementedException()
        End Get
    End Property

    ''' <summary>
    ''' A horizontal length turned into the length along the sloped axis.
    ''' </summary>
    Public Function LutandeMatt(ByVal x As Single) As Single
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' The drawing transform of the slope: a rotation by the slope angle.
    ''' </summary>
    Public ReadOnly Property oTrnKrd As Drawing2D.Matrix
        Get
        Throw New NotImplementedException()
        End Get
    End Property

    Public Overridable Function Modifierad() As Boolean
        Throw New NotImplementedException()
    End Function

    Public Overridable Sub SetIndataParam()
        Throw New NotImplementedException()
    End Sub

    Public Overridable Sub GetIndataParam()
        Throw New NotImplementedException()
    End Sub

    Protected MustOverride Sub Section_Data2For()
    Protected MustOverride Function Section_Modifierad_SetIndataParam() As Boolean

    ''' <summary>
    ''' The statics part of the report: nodes, members, loads, combination, support moments, span
    ''' moments and reactions per curve.
    ''' </summary>
    Public Sub StatikUtskrift(ByVal bKort As Boolean)
        Throw New NotImplementedException()
    End Sub

End Class
