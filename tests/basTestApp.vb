''' <summary>
''' Starts the application object as Sub Main does, without the main window's message loop.
''' </summary>
Module basTestApp

    Public Function NyApp() As clscaeApp
        basSynolorApp.synolorApp = New clscaeApp
        basSynolorApp.synolorApp.Construction.ElementTyp = enumElement.eBetongElement
        Return basSynolorApp.synolorApp
    End Function

End Module
