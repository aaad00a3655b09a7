Imports System.IO

Public Class InputTests

    <Fact>
    Public Sub InputParam_RoundTripThroughFile()
        Dim p As New clsInputParam
        ' Each parameter takes two index arguments. An index pair that was never set, such as (1,
        ' 0) below, reads back as 0.
        p.SetIndataParamInteger(enumInPar.eArmera_rad_Avkortning_UK, 2, 0, 0)
        p.SetIndataParamSingle(enumInPar.eNod_x, 6.25F, 3, 0)
        Dim szFil As String = Path.GetTempFileName()
        p.Save(szFil)
        Dim q As New clsInputParam
        q.Load(szFil)
        Assert.Equal(2, q.GetIndataParamInteger(enumInPar.eArmera_rad_Avkortning_UK, 0, 0))
        Assert.Equal(6.25F, q.GetIndataParamSingle(enumInPar.eNod_x, 3, 0))
        Assert.Equal(0, q.GetIndataParamInteger(enumInPar.eArmera_rad_Avkortning_UK, 1, 0))
        File.Delete(szFil)
    End Sub

    <Theory>
    <InlineData("2,5", 2.5F)>
    <InlineData("2.5", 2.5F)>
    Public Sub Validate_AcceptsCommaAndPoint(text As String, expected As Single)
        ' cancel starts True so that the test shows Validate clears it when the text is accepted.
        Dim t As New clsFlyttal With {.MinTal = 0, .MaxTal = 10, .num = 1}
        Dim cancel As Boolean = True
        t.Validate(text, cancel)
        Assert.False(cancel)
        Assert.Equal(expected, t.num)
    End Sub

    <Theory>
    <InlineData("")>
    <InlineData("abc")>
    <InlineData("150")>
    Public Sub Validate_CancelsAndKeepsValue(text As String)
        ' All three texts are refused: empty, not a number, and 150, which lies above MaxTal in
        ' both ranges. The value keeps its old number, and the returned text equals txt.
        Dim t As New clsFlyttal With {.MinTal = 0, .MaxTal = 10, .num = 1}
        Dim cancel As Boolean = False
        Dim shown As String = t.Validate(text, cancel)
        Assert.True(cancel)
        Assert.Equal(1.0F, t.num)
        Assert.Equal(t.txt, shown)
        Dim n As New clsHelTal With {.MinTal = 0, .MaxTal = 99, .num = 2}
        n.Validate(text, cancel)
        Assert.True(cancel)
        Assert.Equal(2, n.num)
    End Sub

    <Fact>
    Public Sub ZERPOL_RootsOfDegreesOneToThree()
        ' Coefficients start at index 1 (index 0 unused): c(k + 1) multiplies x^k. Roots come back
        ' in r(1) to r(n), in rising order as the asserts show.
        Dim r(4) As Single, n As Integer
        ' 2x - 4
        ZERPOL(New Single() {0, -4, 2, 0, 0}, 1, r, n)
        Assert.Equal(1, n) : Assert.Equal(2.0F, r(1), 4)
        ' (x - 1)(x - 3) = x² - 4x + 3
        ZERPOL(New Single() {0, 3, -4, 1, 0}, 2, r, n)
        Assert.Equal(2, n) : Assert.Equal(1.0F, r(1), 4) : Assert.Equal(3.0F, r(2), 4)
        ' x² + 1 has no real root
        ZERPOL(New Single() {0, 1, 0, 1, 0}, 2, r, n)
        Assert.Equal(0, n)
        ' (x + 1)(x - 2)(x - 4) = x³ - 5x² + 2x + 8
        ZERPOL(New Single() {0, 8, 2, -5, 1}, 3, r, n)
        Assert.Equal(3, n) : Assert.Equal(-1.0F, r(1), 3) : Assert.Equal(2.0F, r(2), 3) : Assert.Equal(4.0F, r(3), 3)
        ' a cubic whose leading coefficient vanishes is solved as a quadratic
        ZERPOL(New Single() {0, 3, -4, 1, 0}, 3, r, n)
        Assert.Equal(2, n)
        ' Evaluates 1 + x + x² at 2: 1 + 2 + 4 = 7.
        Assert.Equal(7.0F, YPOLY(2, New Single() {0, 1, 1, 1, 0}, 2))
    End Sub

End Class
