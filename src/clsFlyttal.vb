Imports System.Globalization

''' <summary>
''' A decimal number entered by the user, kept within MinTal and MaxTal. Modifierad tells whether
''' num has changed since it was last asked, and clears the mark.
''' </summary>
Public Class clsFlyttal

    Private m_num As Single
    Private m_Modifierad As Boolean
    Public MinTal As Single = -1.0E+30
    Public MaxTal As Single = 1.0E+30

    Public Property num As Single
        Get
            Return m_num
        End Get
        Set(value As Single)
            If value <> m_num Then m_Modifierad = True
            m_num = value
        End Set
    End Property

    ''' <summary>
    ''' The value as shown in a text box.
    ''' </summary>
    Public ReadOnly Property txt As String
        Get
            Return m_num.ToString(CultureInfo.CurrentCulture)
        End Get
    End Property

    ''' <summary>
    ''' Takes the raw text with "," or "." as decimal sign. Empty, non-numeric or out-of-range text
    ''' sets cancel and leaves num as it was. Returns the text to display.
    ''' </summary>
    Public Function Validate(ByVal text As String, ByRef cancel As Boolean) As String
        Dim value As Single
        If Single.TryParse(Trim(text).Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture, value) _
            AndAlso value >= MinTal AndAlso value <= MaxTal Then
            num = value
            cancel = False
        Else
            cancel = True
        End If
        Return txt
    End Function

    Public Function Modifierad() As Boolean
        Modifierad = m_Modifierad
        m_Modifierad = False
    End Function

End Class
