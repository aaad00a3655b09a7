''' <summary>
''' A list of at most MaxAntal alternatives with a zero-based chosen Index. Index -1 chooses none.
''' </summary>
Public Class clsAlternativLista

    Private m_Items As New List(Of String)
    Private m_Index As Integer
    Private m_Modifierad As Boolean
    Public MaxAntal As Integer

    Public WriteOnly Property AddItem As String
        Set(value As String)
            If m_Items.Count < MaxAntal Then m_Items.Add(value)
        End Set
    End Property

    Public Property Index As Integer
        Get
            Return m_Index
        End Get
        Set(value As Integer)
            If value <> m_Index Then m_Modifierad = True
            m_Index = value
        End Set
    End Property

    Public ReadOnly Property Item(ByVal i As Integer) As String
        Get
            Return m_Items(i)
        End Get
    End Property

    Public ReadOnly Property Antal As Integer
        Get
            Return m_Items.Count
        End Get
    End Property

    ''' <summary>
    ''' The chosen alternative, or "" when none is chosen.
    ''' </summary>
    Public ReadOnly Property text As String
        Get
            If m_Index >= 0 And m_Index < m_Items.Count Then Return m_Items(m_Index)
            Return ""
        End Get
    End Property

    Public Function Modifierad() As Boolean
        Modifierad = m_Modifierad
        m_Modifierad = False
    End Function

End Class
