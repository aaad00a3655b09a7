''' <summary>
''' Base of the beam's drawings: the beam itself and the force and deflection diagrams, as drawing
''' objects in window pixels. The beam spans 80% of the window width with 10% margins.
''' </summary>
Public MustInherit Class clsGraphicsBeam_bas

    ''' <summary>The view, set by the main window.</summary>
    Public m_diagram As enumGraphics = enumGraphics.eBeam
    ''' <summary>The printed page (1 to 3) when m_diagram is ePrinter.</summary>
    Public pageNumber As Integer = 1
    Public xstart As Integer
    Public zstart As Integer

    ' Samples per member along a diagram.
    Private Const NPUNKTER As Integer = 100

    Public MustOverride Sub Create(xwindow As Integer, zwindow As Integer, drawObjects As List(Of clsDrawObject), Optional clipboard As Boolean = False)

    ''' <summary>
    ''' False for a window without area.
    ''' </summary>
    Public Function Valid(ByVal xwindow As Integer, ByVal zwindow As Integer) As Boolean
        Return xwindow > 0 And zwindow > 0
    End Function

    Private Shared Function NyttObjekt(ByVal x As Integer, ByVal xgeom As Single, ByVal z As Integer, ByVal zgeom As Single) As clsDrawObject
        Return New clsDrawObject With {.xstartpaper = x, .xstartgeom = CInt(xgeom), .zstartpaper = z, .zstartgeom = CInt(zgeom)}
    End Function

    ''' <summary>
    ''' The beam: spans, supports and dimension lines. For the clipboard a white sheet goes under
    ''' the drawing, which has no window behind it there.
    ''' </summary>
    Public Sub PaintMain(ByVal xwindow As Integer, ByVal zwindow As Integer, ByVal drawObjects As List(Of clsDrawObject), ByVal clipboard As Boolean)
        Dim o As clsDrawObject
        If clipboard Then
            o = NyttObjekt(xstart, 0, zstart, 0)
            o.LineColour = enumFarg.eWhite
            o.Polylinje({New PointF(0, 0), New PointF(xwindow, 0), New PointF(xwindow, zwindow), New PointF(0, zwindow)}, True)
            drawObjects.Add(o)
        End If
        With synolorApp.Construction
            Dim scale As Single = CSng(xwindow * 0.8 / .LengdLutande)
            Dim x0 As Integer = CInt(xstart + xwindow * 0.1)
            Dim z0 As Integer = CInt(zstart + zwindow * 0.5)
            Dim h2 As Single = .Section.Height2
            Dim length As Single = 0
            Dim iFalt As Short = 0
            For Each xx As Single In .NodeList.FaltLengder
                xx = .LutandeMatt(xx)
                iFalt += 1S
                o = NyttObjekt(x0, length * scale, z0, 0)
                o.Balk(iFalt, scale, h2, xx)
                o.FillColour = .BalkFargLiv
                o.Transform(.oTrnKrd, False)
                drawObjects.Add(o)
                For Each bTop As Boolean In {True, False}
                    Dim tf As Single = If(bTop, .Section.tftop, .Section.tfbottom)
                    If tf > 0 Then
                        o = NyttObjekt(x0, length * scale, z0, 0)
                        o.Flans(iFalt, scale, h2, tf, bTop, xx)
                        o.FillColour = .BalkFargFlans
                        o.Transform(.oTrnKrd, False)
                        drawObjects.Add(o)
                    End If
                Next
                length += xx
            Next

            Dim i As Short = 0
            For Each nod As clsNode In clsNodeFile.List
                o = NyttObjekt(x0, .LutandeMatt(nod.xkrd.num) * scale, z0, h2 * scale)
                o.Upplag(i, nod.cTyp)
                o.Transform(.oTrnKrd, False)
                drawObjects.Add(o)
                i += 1S
            Next

            ' The dimension lines are level, under the lowest point of the sloped beam's bottom edge.
            Dim hornen() As PointF = {New PointF(0, h2 * scale), New PointF(length * scale, h2 * scale)}
            .oTrnKrd.TransformPoints(hornen)
            Dim zMatt As Single = Math.Max(hornen(0).Y, hornen(1).Y)
            length = 0
            iFalt = 0
            For Each msp As Single In .NodeList.FaltLengder
                iFalt += 1S
                o = NyttObjekt(x0, length * scale, z0, zMatt)
                o.Id = iFalt
                o.Mattlinje(scale, msp, False)
                drawObjects.Add(o)
                length += msp
            Next
        End With
    End Sub

    ''' <summary>
    ''' The moment, moment and shear, shear or deflection diagram along the whole beam: every load
    ''' curve of each member, sagging moment and downward deflection drawn downward, positive shear
    ''' upward, with the largest and smallest values written out. Moment and shear use the ULS
    ''' combination, the deflection the SLS combination.
    ''' </summary>
    Public Sub Diagrammen(ByVal diagram As enumGraphics, ByVal xwindow As Integer, ByVal zwindow As Integer, ByVal drawObjects As List(Of clsDrawObject), Optional ByVal xstart As Integer = 0, Optional ByVal zstart As Integer = 0)
        Dim scale As Single = CSng(xwindow * 0.8 / synolorApp.Construction.LengdLutande)
        Dim x0 As Integer = CInt(xstart + xwindow * 0.1)
        Select Case diagram
            Case enumGraphics.eMomentTvarDiagram
                RitaDiagram(enumDiagramTyp.emoment, scale, x0, CInt(zstart + 0.25 * zwindow), 0.2F * zwindow, drawObjects)
                RitaDiagram(enumDiagramTyp.etvarkraft, scale, x0, CInt(zstart + 0.75 * zwindow), 0.2F * zwindow, drawObjects)
            Case enumGraphics.eMomentDiagram
                RitaDiagram(enumDiagramTyp.emoment, scale, x0, CInt(zstart + 0.5 * zwindow), 0.4F * zwindow, drawObjects)
            Case enumGraphics.eTvarkraftDiagram
                RitaDiagram(enumDiagramTyp.etvarkraft, scale, x0, CInt(zstart + 0.5 * zwindow), 0.4F * zwindow, drawObjects)
            Case enumGraphics.eNedbojningDiagram
                RitaDiagram(enumDiagramTyp.enedbojning, scale, x0, CInt(zstart + 0.5 * zwindow), 0.4F * zwindow, drawObjects)
        End Select
    End Sub

    ''' <summary>
    ''' One diagram on the axis at (x0, z0), its largest value amplitude pixels from the axis.
    ''' </summary>
    Private Sub RitaDiagram(ByVal typ As enumDiagramTyp, ByVal scale As Single, ByVal x0 As Integer, ByVal z0 As Integer, ByVal amplitude As Single, ByVal drawObjects As List(Of clsDrawObject))
        Dim xs As New List(Of Single())
        Dim kurvor As New List(Of Single())
        Dim nodx As List(Of Single) = synolorApp.Construction.NodeList.GetNodeXCoords()
        LasKurvor(typ, xs, kurvor)

        Dim skalan As New clsSkalan With {.DiagramTyp = typ}
        skalan.Define(amplitude, kurvor.SelectMany(Function(k) k).ToList())
        ' Sagging moment and downward deflection downward, positive shear upward.
        Dim tecken As Single = If(typ = enumDiagramTyp.etvarkraft, -1, 1)
        Dim farg As enumFarg = {enumFarg.eMagenta, enumFarg.eBlue, enumFarg.eRed, enumFarg.eGreen}(typ)
        Dim enhet As String = {"", " kNm", " kN", " mm"}(typ)
        Dim faktor As Single = If(typ = enumDiagramTyp.enedbojning, 1000, 1)

        Dim o As clsDrawObject = NyttObjekt(x0, 0, z0, 0)
        o.Polylinje({New PointF(0, 0), New PointF(nodx(nodx.Count - 1) * scale, 0)}, False)
        drawObjects.Add(o)
        Dim i As Short = 0
        For Each nod As clsNode In clsNodeFile.List
            o = NyttObjekt(x0, nodx(i) * scale, z0, 0)
            o.PixelPerPappersmm = 0.6F
            o.Upplag(i, nod.cTyp)
            drawObjects.Add(o)
            i += 1S
        Next

        ' One line per member and curve; a force line is closed to the axis at the member's ends.
        Dim xMin, xMax, vMin, vMax As Single
        Dim bSluten As Boolean = typ <> enumDiagramTyp.enedbojning
        For j As Integer = 0 To kurvor.Count - 1
            Dim p As New List(Of PointF)
            If bSluten Then p.Add(New PointF(xs(j)(0) * scale, 0))
            For k As Integer = 0 To xs(j).Length - 1
                p.Add(New PointF(xs(j)(k) * scale, tecken * kurvor(j)(k) * skalan.Skala))
                If kurvor(j)(k) > vMax Then vMax = kurvor(j)(k) : xMax = xs(j)(k)
                If kurvor(j)(k) < vMin Then vMin = kurvor(j)(k) : xMin = xs(j)(k)
            Next
            If bSluten Then p.Add(New PointF(xs(j)(xs(j).Length - 1) * scale, 0))
            o = NyttObjekt(x0, 0, z0, 0)
            o.LineColour = farg
            o.Polylinje(p.ToArray, False)
            drawObjects.Add(o)
        Next

        ' The extremes, written beyond the curve's end.
        For Each e As PointF In {New PointF(xMax, vMax), New PointF(xMin, vMin)}
            If e.Y = 0 Then Continue For
            Dim z As Single = tecken * e.Y * skalan.Skala
            o = NyttObjekt(x0, e.X * scale, z0, z)
            o.LineColour = farg
            o.AlignHorizontalText = enumAlignHorizontalText.eCenter
            o.AlignVerticalText = If(z < 0, enumAlignVerticalText.eBottom, enumAlignVerticalText.eTop)
            o.SetText(0, If(z < 0, -2, 2), (e.Y * faktor).ToString("0.0") & enhet)
            drawObjects.Add(o)
        Next
    End Sub

    ''' <summary>
    ''' The values of every member and curve along the beam: xs the positions (m from the first
    ''' node, along the axis), kurvor the moment (kNm), shear (kN) or deflection (m) there.
    ''' </summary>
    Private Sub LasKurvor(ByVal typ As enumDiagramTyp, ByVal xs As List(Of Single()), ByVal kurvor As List(Of Single()))
        Dim I1, I2, NoKurvor As Integer
        Dim a, N, V, M As Single
        Dim typx As String = ""
        Dim nodx As List(Of Single) = synolorApp.Construction.NodeList.GetNodeXCoords()
        Dim antalStang As Integer = synolorApp.Construction.NodeList.NoOfElement
        Dim bNedb As Boolean = typ = enumDiagramTyp.enedbojning
        ' For the deflection: per member its length, and per curve w'' = −M/EI integrated from
        ' zero slope and deflection at the left end.
        Dim L(antalStang) As Single
        Dim wRaa As New List(Of List(Of Single()))
        Dim thRaa As New List(Of List(Of Single()))
        Dim EI As Single = 0
        If bNedb Then
            Dim Ar, zTp, Iy As Single
            With synolorApp.Construction.Section
                .GenSection()
                clsSection.Tvarsnittsdata(.Typ, .Geometri, Ar, zTp, Iy)
                EI = .Emodul.num * 1000000.0F * Iy
            End With
        End If

        For NSTANG As Integer = 1 To antalStang
            basLAST13.Snittkrafter(NSTANG, If(bNedb, clsLoadCombFile.SLS_base_1, clsLoadCombFile.ULS_base_1), NoKurvor, I1, I2, L(NSTANG))
            With clsFrame.SectionForces

                ' Even samples, and 1 mm either side of each load point for the steps there.
                Dim x As New List(Of Single)
                For k As Integer = 0 To NPUNKTER
                    x.Add(L(NSTANG) * k / NPUNKTER)
                Next
                For k As Integer = 1 To .ForceKrd.AntalSegment + 1
                    .ForceKrd.Load(k, a, typx)
                    x.Add(Math.Max(a - 0.001F, 0))
                    x.Add(Math.Min(a + 0.001F, L(NSTANG)))
                Next
                Dim xm() As Single = x.Distinct().OrderBy(Function(t) t).ToArray()

                Dim wm As New List(Of Single())
                Dim thm As New List(Of Single())
                For K As Integer = 1 To NoKurvor
                    Dim vals(xm.Length - 1) As Single
                    For k2 As Integer = 0 To xm.Length - 1
                        .NVMX(K, xm(k2), N, V, M)
                        vals(k2) = If(typ = enumDiagramTyp.etvarkraft, V, M)
                    Next
                    If bNedb Then
                        Dim w(xm.Length - 1), th(xm.Length - 1) As Single
                        For k2 As Integer = 1 To xm.Length - 1
                            Dim dx As Single = xm(k2) - xm(k2 - 1)
                            th(k2) = th(k2 - 1) - If(EI > 0, (vals(k2 - 1) + vals(k2)) / 2 / EI * dx, 0)
                            w(k2) = w(k2 - 1) + (th(k2 - 1) + th(k2)) / 2 * dx
                        Next
                        wm.Add(w)
                        thm.Add(th)
                    Else
                        Dim x0 As Single = nodx(NSTANG - 1)
                        xs.Add(xm.Select(Function(t) t + x0).ToArray())
                        kurvor.Add(vals)
                    End If
                Next
                If bNedb Then
                    wRaa.Add(wm)
                    thRaa.Add(thm)
                    xs.Add(xm)
                End If
            End With
        Next
        If bNedb Then Nedbojning(L, nodx, xs, wRaa, thRaa, kurvor)
    End Sub

    ''' <summary>
    ''' Adds a + b·x to each member's integrated line so that it meets the supports (no
    ''' deflection, and no rotation at a fixed end) and its neighbours (the same deflection, and
    ''' the same slope unless the node is a hinge). Members are solved in turn as their ends become
    ''' known: first those supported at both ends, then cantilevers and suspended spans.
    ''' </summary>
    Private Sub Nedbojning(ByVal L() As Single, ByVal nodx As List(Of Single), ByVal xs As List(Of Single()), ByVal wRaa As List(Of List(Of Single())), ByVal thRaa As List(Of List(Of Single())), ByVal kurvor As List(Of Single()))
        Dim nStang As Integer = wRaa.Count
        Dim noder As List(Of clsNode) = clsNodeFile.List
        Dim nKurvor As Integer = wRaa.Max(Function(w) w.Count)
        Dim linjer(,)() As Single = New Single(nStang - 1, nKurvor - 1)() {}
        For K As Integer = 0 To nKurvor - 1
            Dim wNod(nStang) As Nullable(Of Single)
            Dim thNod(nStang) As Nullable(Of Single)
            For n As Integer = 0 To nStang
                If noder(n).cTyp <> enumNodeType.eFriande And noder(n).cTyp <> enumNodeType.eGerberLed Then wNod(n) = 0
                If noder(n).cTyp = enumNodeType.eFastinspänd Then thNod(n) = 0
            Next
            Dim klar(nStang - 1) As Boolean
            Dim bNy As Boolean
            Dim bTvinga As Boolean = False
            Do While klar.Contains(False)
                bNy = False
                For m As Integer = 0 To nStang - 1
                    If klar(m) Then Continue For
                    Dim kk As Integer = Math.Min(K, wRaa(m).Count - 1)
                    Dim w() As Single = wRaa(m)(kk), th() As Single = thRaa(m)(kk)
                    Dim Lm As Single = L(m + 1), wL As Single = w(w.Length - 1), thL As Single = th(th.Length - 1)
                    Dim a, b As Single
                    If wNod(m).HasValue And wNod(m + 1).HasValue Then
                        a = wNod(m).Value : b = (wNod(m + 1).Value - wL - a) / Lm
                    ElseIf wNod(m).HasValue And thNod(m).HasValue Then
                        a = wNod(m).Value : b = thNod(m).Value
                    ElseIf wNod(m + 1).HasValue And thNod(m + 1).HasValue Then
                        b = thNod(m + 1).Value - thL : a = wNod(m + 1).Value - wL - b * Lm
                    ElseIf bTvinga Then
                        ' A member nothing holds (a mechanism) starts level from its left end.
                        a = If(wNod(m), 0F) : b = 0 : bTvinga = False
                    Else
                        Continue For
                    End If
                    klar(m) = True
                    bNy = True
                    wNod(m) = a : wNod(m + 1) = a + wL + b * Lm
                    If noder(m).cTyp <> enumNodeType.eGerberLed And Not thNod(m).HasValue Then thNod(m) = b
                    If noder(m + 1).cTyp <> enumNodeType.eGerberLed And Not thNod(m + 1).HasValue Then thNod(m + 1) = thL + b
                    Dim xm() As Single = xs(m)
                    linjer(m, K) = Enumerable.Range(0, w.Length).Select(Function(k2) w(k2) + a + b * xm(k2)).ToArray()
                Next
                bTvinga = Not bNy
            Loop
        Next
        ' The lines in the order of the other diagrams: member by member, curve by curve.
        Dim xm0 As New List(Of Single())(xs)
        xs.Clear()
        For m As Integer = 0 To nStang - 1
            For K As Integer = 0 To wRaa(m).Count - 1
                If linjer(m, K) Is Nothing Then Continue For
                Dim x0 As Single = nodx(m)
                xs.Add(xm0(m).Select(Function(v) v + x0).ToArray())
                kurvor.Add(linjer(m, K))
            Next
        Next
    End Sub

End Class
