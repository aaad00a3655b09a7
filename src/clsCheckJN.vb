''' <summary>
''' A yes/no choice, also given as "J" or "N".
''' </summary>
Public Class clsCheckJN

    ''' <summary>
    ''' Holds the current choice; it starts as False.
    ''' </summary>
    Private m_Value As Boolean
    Private m_Modifierad As Boolean

    Public Property Value As Boolean
        Get
            Return m_Value
        End Get
        Set(value As Boolean)
            ' The flag is raised only by a real change, so assigning the same value leaves it
            ' untouched.
            If value <> m_Value Then m_Modifierad = True
            m_Value = value
        End Set
    End Property

    Public ReadOnly Property ValueJN As String
        Get
            Return If(m_Value, "J", "N")
        End Get
    End Property

    ''' <summary>
    ''' Reports a change since the last call and clears the flag, so a second call returns False.
    ''' </summary>
    Public Function Modifierad() As Boolean
        Modifierad = m_Modifierad
        m_Modifierad = False
    End Function

End Class
