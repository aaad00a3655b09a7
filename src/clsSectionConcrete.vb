''' <summary>
''' Base of the concrete section routines: the reinforcement of both edges, the section and the
''' concrete. Forces are in MN and MNm, lengths in m, stresses in MPa.
''' </summary>
Public Class clsSectionConcrete

    Public AsTop As clsRebar
    Public AsBottom As clsRebar
    Public Section As clsSection
    Public Concrete As clsBetong

    Public Shared Function AsvFmStatusCode(ByVal code As enumAsvFmStatusCode) As String
        Select Case code
            Case enumAsvFmStatusCode.Ok
                Return "OK"
            Case Else
                Return "Livtryckbrott: tvärkraften är större än VRd,max"
        End Select
    End Function

End Class
