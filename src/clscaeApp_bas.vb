''' <summary>
''' Base of the application object: the report document, the input store and the main window.
''' </summary>
Public Class clscaeApp_bas

    Public Doc As New clsDoc
    Public InputParam As New clsInputParam
    Public frm As frmMain

    ''' <summary>
    ''' The base has no about text of its own; the application overloads this.
    ''' </summary>
    Public Function GetAboutText(ByVal r As Integer, ByRef szRad As String, ByRef bRubrik As Boolean) As Boolean
        GetAboutText = False
    End Function

End Class
