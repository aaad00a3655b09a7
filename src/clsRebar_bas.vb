''' <summary>
''' Base of a reinforcement edge: the texts of its status codes and the steel strength read from
''' the steel's name.
''' </summary>
Public Class clsRebar_bas

    ''' <summary>Partial factor of reinforcing steel, EC2 table 2.1N.</summary>
    Public Const GammaS As Single = 1.15F

    Public Shared Function RebarStatusCode(ByVal code As enumRebarStatusCode) As String
        Select Case code
            Case enumRebarStatusCode.Ok
                Return "OK"
            Case enumRebarStatusCode.ToManyLayers
                Return "Armeringen får inte plats i tre lager"
            Case enumRebarStatusCode.ColumnInstable
                Return "Pelaren är instabil"
            Case enumRebarStatusCode.SectionError
                Return "Tvärsnittet kan inte ta momentet (tryckzonen för hög)"
            Case Else
                Return "Internt fel"
        End Select
    End Function

    ''' <summary>
    ''' The characteristic yield strength (MPa) from a steel name: its first number, times ten when
    ''' it has two digits (B500B, K500AB_W, NS500 → 500; KS40 → 400; KS60 → 600; S420a → 420;
    ''' SS260s → 260). A name without a number gives 0.
    ''' </summary>
    Public Shared Function fykFromName(ByVal name As String) As Single
        Dim siffror As String = ""
        For Each c As Char In If(name, "")
            If Char.IsDigit(c) Then
                siffror &= c
            ElseIf siffror <> "" Then
                Exit For
            End If
        Next
        If siffror = "" Then Return 0
        Dim fyk As Single = CSng(Val(siffror))
        If fyk < 100 Then fyk *= 10
        Return fyk
    End Function

End Class
