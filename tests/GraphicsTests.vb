Imports System.Drawing
Imports System.Text.RegularExpressions

Public Class GraphicsTests

    Private Const B As Integer = 800
    Private Const H As Integer = 600

    ''' <summary>The example beam of a new application, calculated.</summary>
    Private Shared Function Beraknad() As clsGraphicsBeam
        basTestApp.NyApp()
        synolorApp.Construction.Calculate.Analys()
        Return New clsGraphicsBeam
    End Function

    Private Shared Function Skapa(ByVal g As clsGraphicsBeam, ByVal vy As enumGraphics, Optional ByVal sida As Integer = 1) As List(Of clsDrawObject)
        Dim l As New List(Of clsDrawObject)
        g.m_diagram = vy
        g.pageNumber = sida
        g.Create(B, H, l)
        Return l
    End Function

    Private Shared Function Bild(ByVal l As List(Of clsDrawObject)) As Bitmap
        Dim bmp As New Bitmap(B, H)
        Using gr As Graphics = Graphics.FromImage(bmp)
            gr.Clear(Color.White)
            For Each o As clsDrawObject In l
                o.Draw(gr)
            Next
        End Using
        Return bmp
    End Function

    ''' <summary>Whether anything but white lies within r pixels of (x, z).</summary>
    Private Shared Function Ritat(ByVal bmp As Bitmap, ByVal x As Single, ByVal z As Single, ByVal r As Integer) As Boolean
        For i As Integer = CInt(x) - r To CInt(x) + r
            For j As Integer = CInt(z) - r To CInt(z) + r
                If bmp.GetPixel(i, j).ToArgb() <> Color.White.ToArgb() Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>The numbers of the texts ending in unit, with their objects.</summary>
    Private Shared Function Etiketter(ByVal l As List(Of clsDrawObject), ByVal unit As String) As List(Of KeyValuePair(Of Single, clsDrawObject))
        Return l.Where(Function(o) o.Text IsNot Nothing AndAlso o.Text.EndsWith(" " & unit)) _
                .Select(Function(o) New KeyValuePair(Of Single, clsDrawObject)(Single.Parse(o.Text.Split(" "c)(0)), o)).ToList()
    End Function

    ''' <summary>The pixel x of node i on a view laid out over 80% of the width.</summary>
    Private Shared Function NodX(ByVal i As Integer) As Single
        With synolorApp.Construction
            Return CSng(B * 0.1 + .NodeList.GetNodeXCoords()(i) * B * 0.8 / .LengdLutande)
        End With
    End Function

    <Fact>
    Public Sub Beam_TwoSpansOnThreeSupportsWithDimensionLines()
        Dim g As clsGraphicsBeam = Beraknad()
        Dim l As List(Of clsDrawObject) = Skapa(g, enumGraphics.eBeam)
        Assert.Equal(2, synolorApp.Construction.NodeList.FaltLengder.Count)
        Dim matt = l.Where(Function(o) o.Text IsNot Nothing AndAlso Regex.IsMatch(o.Text, "^\d+[.,]\d\d m$")).ToList()
        Assert.Equal(2, matt.Count)
        Using bmp As Bitmap = Bild(l)
            Dim scale As Single = B * 0.8F / synolorApp.Construction.LengdLutande
            Dim zUnder As Single = H / 2 + synolorApp.Construction.Section.Height2 * scale + 12
            ' A support symbol's ground line under each node, none under the middle of a span.
            For i As Integer = 0 To 2
                Assert.True(Ritat(bmp, NodX(i), zUnder, 2), "support " & i)
            Next
            Assert.False(Ritat(bmp, (NodX(0) + NodX(1)) / 2, zUnder, 2))
            ' The beam itself is filled between its edges.
            Assert.NotEqual(Color.White.ToArgb(), bmp.GetPixel(CInt(NodX(0) + 5), H \ 2).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub Curtailment_BarsWithTheirTextsAndStirrupsWithTheirDesc()
        Dim g As clsGraphicsBeam = Beraknad()
        Dim l As List(Of clsDrawObject) = Skapa(g, enumGraphics.eCurtailmentDiagram)
        Dim fi As String = Convert.ToChar(934)
        Dim staver = l.Where(Function(o) o.Text IsNot Nothing AndAlso Regex.IsMatch(o.Text, "^\d+ " & fi & "\d+ \d+$")).ToList()
        ' Top bars over the middle support (above the axis) and bottom bars in the spans (below).
        Assert.Contains(staver, Function(o) o.zstartgeom < 0)
        Assert.Contains(staver, Function(o) o.zstartgeom > 0)
        Dim stirrups = synolorApp.Construction.Arm.Shear.GetGraphics(synolorApp.Construction.NodeList.GetNodeXCoords())
        Assert.NotEmpty(stirrups)
        For Each s As clsAsStirrup In stirrups
            Assert.Contains(l, Function(o) o.LineColour = enumFarg.eGreen And o.Text = s.Desc)
        Next
        ' The same layout prints as page 3.
        Dim sida3 As List(Of clsDrawObject) = Skapa(g, enumGraphics.ePrinter, 3)
        Assert.Equal(l.Select(Function(o) o.Text).ToList(), sida3.Select(Function(o) o.Text).ToList())
    End Sub

    <Fact>
    Public Sub Curtailment_SlopedBeamDimensionedAlongTheSlope()
        basTestApp.NyApp()
        synolorApp.Construction.Lutning.num = 20
        synolorApp.Construction.Calculate.Analys()
        ' Bars and dimension lines both run along the sloped spans, 6 m / cos 20° = 6.39 m.
        Dim matt = Etiketter(Skapa(New clsGraphicsBeam, enumGraphics.eCurtailmentDiagram), "m")
        Assert.Equal({6.39F, 6.39F}, matt.Select(Function(p) p.Key))
        Assert.InRange(matt(1).Value.xstartpaper + matt(1).Value.xstartgeom, NodX(1) - 1, NodX(1) + 1)
    End Sub

    <Fact>
    Public Sub GetGraphics_JoinedTopBarsKeepTheSmallerCountOverBoth()
        basTestApp.NyApp()
        synolorApp.Construction.Calculate.AsTop.fi = 0.016F
        With synolorApp.Construction.Arm
            .Init()
            ' Three top bars from 4.5 m to the middle support meet two bars from it to 7.5 m.
            .Stang = 1
            .Curtailment.save(enumEdge.top, enumSide.Right, 1, 1, 0, 0, 4.5F, 0, False, 3)
            .Stang = 2
            .Curtailment.save(enumEdge.top, enumSide.Left, 1, 1, 0, 0, 1.5F, 0, False, 2)
            Dim g = .Curtailment.GetGraphics(2, New List(Of Single) From {0, 6, 12})
            ' Two bars run from 4.5 to 7.5 m and the third ends at the support.
            Assert.Equal(2, g.Count)
            Assert.Equal({4.5F, 7.5F, 2, 4.5F, 6.0F, 1}, {g(0).xbeg, g(0).xend, g(0).NoOfBars, g(1).xbeg, g(1).xend, g(1).NoOfBars})
        End With
    End Sub

    <Fact>
    Public Sub Diagrams_MomentLargestAtTheMiddleSupportShearAndDeflection()
        Dim g As clsGraphicsBeam = Beraknad()
        Dim m = Etiketter(Skapa(g, enumGraphics.eMomentDiagram), "kNm")
        Dim mMin = m.OrderBy(Function(p) p.Key).First()
        Dim mMax = m.OrderBy(Function(p) p.Key).Last()
        ' Hogging over the middle support exceeds the largest span moment and is drawn upward.
        Assert.True(mMin.Key < 0 And -mMin.Key > mMax.Key)
        Assert.InRange(mMin.Value.xstartpaper + mMin.Value.xstartgeom, NodX(1) - 3, NodX(1) + 3)
        Assert.True(mMin.Value.zstartgeom < 0 And mMax.Value.zstartgeom > 0)

        ' Shear changes sign over the middle support.
        Dim v = Etiketter(Skapa(g, enumGraphics.eTvarkraftDiagram), "kN")
        Assert.True(v.Min(Function(p) p.Key) < 0 And v.Max(Function(p) p.Key) > 0)
        Dim vMax = v.OrderBy(Function(p) p.Key).Last()
        Assert.InRange(vMax.Value.xstartpaper + vMax.Value.xstartgeom, NodX(1) - 3, NodX(1) + 3)

        ' The beam sags inside a span, not at a support.
        Dim w = Etiketter(Skapa(g, enumGraphics.eNedbojningDiagram), "mm")
        Dim wMax = w.OrderBy(Function(p) p.Key).Last()
        Assert.True(wMax.Key > 0)
        Dim xw As Single = wMax.Value.xstartpaper + wMax.Value.xstartgeom
        Assert.True(xw > NodX(0) + 20 And xw < NodX(2) - 20 And Math.Abs(xw - NodX(1)) > 20)

        ' Page 2 prints moment (upper half) and shear (lower half) together.
        Dim sida2 As List(Of clsDrawObject) = Skapa(g, enumGraphics.ePrinter, 2)
        Assert.True(Etiketter(sida2, "kNm").All(Function(p) p.Value.zstartpaper < H / 2))
        Assert.True(Etiketter(sida2, "kN").All(Function(p) p.Value.zstartpaper > H / 2))
    End Sub

    <Fact>
    Public Sub EveryView_DrawsOnABitmap()
        Dim g As clsGraphicsBeam = Beraknad()
        For Each vy As enumGraphics In [Enum].GetValues(GetType(enumGraphics))
            For sida As Integer = 1 To If(vy = enumGraphics.ePrinter, 3, 1)
                Dim l As List(Of clsDrawObject) = Skapa(g, vy, sida)
                Assert.NotEmpty(l)
                Using bmp As Bitmap = Bild(l)
                    Assert.True(Ritat(bmp, B \ 2, H \ 2, H \ 2 - 1), vy.ToString())
                End Using
            Next
        Next
        ' The section fills the window's middle.
        Using bmp As Bitmap = Bild(Skapa(g, enumGraphics.eSection))
            Assert.NotEqual(Color.White.ToArgb(), bmp.GetPixel(B \ 2, H \ 2).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub Create_RefusesAWindowWithoutArea()
        Dim g As clsGraphicsBeam = Beraknad()
        Dim l As New List(Of clsDrawObject) From {New clsDrawObject With {.Text = "kvar"}}
        g.m_diagram = enumGraphics.eBeam
        Assert.False(g.Valid(0, H))
        Assert.False(g.Valid(B, 0))
        g.Create(0, H, l)
        Assert.Equal("kvar", Assert.Single(l).Text)
    End Sub

End Class
