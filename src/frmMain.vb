''' <summary>
''' The main window.
''' </summary>
Public Class frmMain
    Inherits Form

    Public Sub New()
        Text = "synolor"
        Size = New Size(900, 650)
    End Sub

    ''' <summary>
    ''' Prepares a wizard step's buttons.
    ''' </summary>
    Public Sub SetOkAndBackaButton(ByVal ok As Button, ByVal back As Button, ByVal other As Button)
        Throw New NotImplementedException()
    End Sub

    ''' <summary>
    ''' Reads an input file into the construction.
    ''' </summary>
    Public Sub OpenFile(ByVal szFil As String)
        synolorApp.InputParam.Load(szFil)
        synolorApp.Construction.GetIndataParam()
        synolorApp.RecentFiles.Add(szFil)
    End Sub

End Class
