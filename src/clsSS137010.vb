''' <summary>
''' The exposure class of one edge (SS 137010), chosen from Klass; stored under eMiljo_Klass with
''' the edge as row. Note: SetIndataParam READS the input into the object and GetIndataParam WRITES
''' the object into the input, as clsBeam calls them.
''' </summary>
Public Class clsSS137010

    Public Kant As enumKant
    ''' <summary>The exposure class (default XC1).</summary>
    Public Klass As New clsAlternativLista

    Public Sub New()
        Dim klasser() As String = {"X0", "XC1", "XC2", "XC3", "XC4", "XD1", "XD2", "XD3", "XS1", "XS2", "XS3",
                                   "XF1", "XF2", "XF3", "XF4", "XA1", "XA2", "XA3"}
        Klass.MaxAntal = klasser.Length
        For Each k As String In klasser
            Klass.AddItem = k
        Next
        Klass.Index = 1
        Klass.Modifierad()
    End Sub

    ''' <summary>Reads the class of this edge from the input (runs on load).</summary>
    Public Sub SetIndataParam()
        Klass.Index = synolorApp.InputParam.GetIndataParamInteger(enumInPar.eMiljo_Klass, Kant, 0)
    End Sub

    ''' <summary>Writes the class of this edge into the input (runs on store).</summary>
    Public Sub GetIndataParam()
        synolorApp.InputParam.SetIndataParamInteger(enumInPar.eMiljo_Klass, Klass.Index, Kant, 0)
    End Sub

End Class
