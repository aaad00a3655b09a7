''' <summary>
''' Numeric helpers of the section and curtailment routines. Polynomial coefficients are in
''' ascending powers from index 1: coef(1) + coef(2)·x + coef(3)·x² + coef(4)·x³.
''' </summary>
Module synolorMath

    ''' <summary>
    ''' Nearest integer, halves away from zero: 2.5 gives 3 and -2.5 gives -3.
    ''' </summary>
    Public Function nint(ByVal x As Double) As Integer
        Return CInt(Math.Round(x, MidpointRounding.AwayFromZero))
    End Function

    ''' <summary>
    ''' Value at x of the polynomial of degree ndeg with coefficients coef(1..ndeg+1).
    ''' </summary>
    Public Function YPOLY(ByVal x As Single, ByRef coef() As Single, ByVal ndeg As Integer) As Single
        Dim y As Double = 0
        For i As Integer = ndeg + 1 To 1 Step -1
            y = y * x + coef(i)
        Next
        Return CSng(y)
    End Function

    ''' <summary>
    ''' Real roots of the polynomial of degree ndeg (1 to 3) in roots(1..n), in increasing order.
    ''' A vanishing leading coefficient lowers the degree; a constant has no roots.
    ''' </summary>
    Public Sub ZERPOL(ByRef coef() As Single, ByVal ndeg As Integer, ByRef roots() As Single, ByRef n As Integer)
        Const EPS As Double = 0.000000001
        Dim skala As Double = 0
        For i As Integer = 1 To ndeg + 1
            skala = Math.Max(skala, Math.Abs(coef(i)))
        Next
        Do While ndeg > 0 AndAlso Math.Abs(coef(ndeg + 1)) <= EPS * skala
            ndeg -= 1
        Loop
        Dim r As New List(Of Double)
        Select Case ndeg
            Case 1
                r.Add(-coef(1) / coef(2))
            Case 2
                Dim a As Double = coef(3), b As Double = coef(2), c As Double = coef(1)
                Dim disk As Double = b * b - 4 * a * c
                If disk >= 0 Then
                    ' The form without cancellation: q = -(b + sign(b)·√disk)/2, roots q/a and c/q.
                    Dim q As Double = -(b + If(b < 0, -1, 1) * Math.Sqrt(disk)) / 2
                    r.Add(q / a)
                    If q <> 0 Then r.Add(c / q) Else r.Add(q / a)
                End If
            Case 3
                ' x³ + a·x² + b·x + c = 0 by the trigonometric or Cardano form.
                Dim a As Double = coef(3) / coef(4), b As Double = coef(2) / coef(4), c As Double = coef(1) / coef(4)
                Dim q As Double = (a * a - 3 * b) / 9
                Dim rr As Double = (2 * a * a * a - 9 * a * b + 27 * c) / 54
                If rr * rr < q * q * q Then
                    Dim t As Double = Math.Acos(rr / Math.Sqrt(q * q * q))
                    For k As Integer = 0 To 2
                        r.Add(-2 * Math.Sqrt(q) * Math.Cos((t + 2 * Math.PI * k) / 3) - a / 3)
                    Next
                Else
                    Dim aa As Double = -Math.Sign(rr) * Math.Pow(Math.Abs(rr) + Math.Sqrt(rr * rr - q * q * q), 1.0 / 3.0)
                    Dim bb As Double = If(aa = 0, 0, q / aa)
                    r.Add(aa + bb - a / 3)
                End If
        End Select
        r.Sort()
        n = r.Count
        For i As Integer = 1 To n
            roots(i) = CSng(r(i - 1))
        Next
    End Sub

End Module
