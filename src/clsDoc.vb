''' <summary>
''' The report document: plain text lines in a fixed-width font. A heading's closing "@" is a
''' marker, not text.
''' </summary>
Public Class clsDoc

    Public Sub BeginTable(ByVal n As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Sub EndTable()
        Throw New NotImplementedException()
    End Sub

    Public Sub AddRows(ByVal n As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Sub AddText(ByVal s As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub AddRub(ByVal s As String)
        Throw New NotImplementedException()
    End Sub

    ''' <summary>
    ''' Writes one line of values by Fortran-like codes: "A" text, "Fw.d" number, "Iw" whole number,
    ''' "nX" n blanks, "Tn" to column n.
    ''' </summary>
    Public Sub AddWrite(ByVal formats() As String, ByVal ParamArray values() As Object)
        Throw New NotImplementedException()
    End Sub

    Public Sub MakeNewPage()
        Throw New NotImplementedException()
    End Sub

    ''' <summary>
    ''' True when the column heading must be written: the first row of a table or after a page break.
    ''' </summary>
    Public Function PrintHeading(ByVal n As Integer) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function Format_Flyttal(ByVal x As Single, ByVal w As Integer, ByVal d As Integer) As String
        Throw New NotImplementedException()
    End Function

    Public Function Format_Heltal(ByVal i As Integer, ByVal w As Integer) As String
        Throw New NotImplementedException()
    End Function

End Class
