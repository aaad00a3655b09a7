''' <summary>
''' The start of the program: creates the application object, sets the element type, opens an
''' input file named on the command line and runs the main window.
''' </summary>
Module basSynolorApp

    Public synolorApp As clscaeApp

    Public Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        synolorApp = New clscaeApp
        ' ElementTyp creates the material and the defaults, so it must precede Modifierad.
        synolorApp.Construction.ElementTyp = enumElement.eBetongElement
        synolorApp.frm = New frmMain
        If args.Length > 0 Then synolorApp.frm.Oppna(args(0))
        Application.Run(synolorApp.frm)
    End Sub

End Module
