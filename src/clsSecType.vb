''' <summary>
''' The section type of the current beam. clsSection.Typ keeps it.
''' </summary>
Public Class clsSecType

    Public Shared Type As enumTvarSnittsTyper = enumTvarSnittsTyper.eRegtangulart

    ''' <summary>
    ''' True for a beam, False for a slab, which is designed per metre of width.
    ''' </summary>
    Public Shared Function beam() As Boolean
        Return Type <> enumTvarSnittsTyper.eplatta
    End Function

End Class
