Imports System.Globalization

''' <summary>
''' A whole number entered by the user, kept within MinTal and MaxTal. Modifierad tells whether
''' num has changed since it was last asked, and clears the mark.
''' </summary>
Public Class clsHelTal

    Private m_num As Integer
    Private m_Modifierad As Boolean
    Public MinTal As Integer = Integer.MinValue
    Public MaxTal As Integer = Integer.MaxValue

    Public Property num As Integer
        Get
            Return m_num
        End Get
        Set(value As Integer)
            If value <> m_num Then m_Modifierad = True
            m_num = value
        End Set
    End Property

    Public ReadOnly Property txt As String
        Get
            Return m_num.ToString(CultureInfo.InvariantCulture)
        End Get
    End Property

    ''' <summary>
    ''' Empty, non-numeric or out-of-range text sets cancel and leaves num as it was. Returns the
    ''' text to display.
    ''' </summary>
    Public Function Validate(ByVal text As String, ByRef cancel As Boolean) As String
        Dim value As Integer
        If Integer.TryParse(Trim(text), NumberStyles.Integer, CultureInfo.InvariantCulture, value) _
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
