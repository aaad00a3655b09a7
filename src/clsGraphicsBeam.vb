' Fills a caller's list of clsDrawObject shapes for the beam view chosen by m_diagram: the beam
' outline, a cross section, the result diagrams, or a curtailment drawing of longitudinal bars and
' stirrups. The Create overloads check the window, pick a scale and origin, and hand the same list
' to the drawing routines, which only append to it. The curtailment drawing is built by
' RitaCurtailmentDiagram, which calls four helpers that walk the spans and nodes of
' synolorApp.Construction. Each helper lays shapes along x from the running sloped length times
' one shared scale, so all parts line up.
Option Strict Off

Public Class clsGraphicsBeam
    Inherits clsGraphicsBeam_bas

    ''' <summary>
    ''' Entry point from the base class; it places the drawing origin at 0,0 and goes on through the
    ''' overloads below.
    ''' </summary>
    Public Overrides Sub Create(xwindow As Integer, zwindow As Integer, drawObjects As List(Of clsDrawObject), Optional clipboard As Boolean = False)

        Create(xwindow, zwindow, 0, 0, drawObjects, clipboard)

    End Sub


    ''' <summary>
    ''' Adds a default scale of 1, which only the eBeam, section and diagram cases keep; the
    ''' curtailment cases compute their own.
    ''' </summary>
    Public Overloads Sub Create(xwindow As Integer, zwindow As Integer, xstart As Integer, zstart As Integer, drawObjects As List(Of clsDrawObject), Optional clipboard As Boolean = False)

        Create(xwindow, zwindow, xstart, zstart, 1.0F, drawObjects, clipboard)

    End Sub


    ''' <summary>
    ''' Does the real work: after Valid passes, the list is always cleared before the Select, so a
    ''' diagram type with no matching case returns an empty list.
    ''' </summary>
    Public Overloads Sub Create(xwindow As Integer, zwindow As Integer, xstart As Integer, zstart As Integer, scale As Single, drawObjects As List(Of clsDrawObject), Optional clipboard As Boolean = False)

        If Not Valid(xwindow, zwindow) Then
            Exit Sub
        End If

        drawObjects.Clear()

        Select Case m_diagram
            Case enumGraphics.eBeam
                PaintMain(xwindow, zwindow, drawObjects, clipboard)

            Case enumGraphics.eCurtailmentDiagram, enumGraphics.ePrintCurtailment

                ' Scale in pixels per sloped metre, so the whole sloped beam spans 80% of the
                ' window width; with xwindow 1000 and LengdLutande 12.5 the scale is 64.
                scale = CSng(xwindow * 0.8 / synolorApp.Construction.LengdLutande)

                ' The origin moves to mid height and 10% in from the left, so the 80% wide beam
                ' leaves equal 10% margins on each side.
                zstart = CInt(zstart + 0.5 * zwindow)
                xstart = CInt(xstart + xwindow * 0.1)

                ' The bar drawing and the stirrup drawing each appear only when their own design
                ' result is valid, so either may be drawn alone.
                If synolorApp.Construction.Arm.Curtailment.Valid Then
                    RitaCurtailmentDiagram(xwindow, zwindow, xstart, zstart, scale, drawObjects)
                End If

                If synolorApp.Construction.Arm.Shear.Valid Then
                    StirrupsGraph(xwindow, zwindow, xstart, zstart, scale, drawObjects)
                End If

            Case enumGraphics.eSection
                With synolorApp.Construction.Section
                    .SetScale(CInt(0.8 * xwindow), CInt(0.8 * zwindow))
                    xstart = CInt(0.5 * xwindow)
                    zstart = CInt(0.5 * zwindow - .zmitt)

                    .Graphics(xstart, zstart, drawObjects)

                End With

            Case enumGraphics.eMomentDiagram, enumGraphics.eMomentTvarDiagram, enumGraphics.eTvarkraftDiagram, enumGraphics.eNedbojningDiagram
                Diagrammen(m_diagram, xwindow, zwindow, drawObjects, xstart, zstart)

            Case enumGraphics.ePrinter

                ' Printing goes page by page: page 1 shows the beam, page 2 the moment and shear
                ' diagram, and page 3 the curtailment drawing with the same layout as the screen
                ' case; other page numbers add nothing.
                Select Case pageNumber
                    Case 1
                        PaintMain(xwindow, zwindow, drawObjects, False)

                    Case 2
                        Diagrammen(enumGraphics.eMomentTvarDiagram, xwindow, zwindow, drawObjects)

                    Case 3

                        ' Same scale and origin as the on-screen curtailment case, so the printed
                        ' page matches the screen.
                        scale = CSng(xwindow * 0.8 / synolorApp.Construction.LengdLutande)

                        zstart = CInt(zstart + 0.5 * zwindow)
                        xstart = CInt(xstart + xwindow * 0.1)

                        If synolorApp.Construction.Arm.Curtailment.Valid Then
                            RitaCurtailmentDiagram(xwindow, zwindow, xstart, zstart, scale, drawObjects)
                        End If

                        If synolorApp.Construction.Arm.Shear.Valid Then
                            StirrupsGraph(xwindow, zwindow, xstart, zstart, scale, drawObjects)
                        End If

                End Select
        End Select

    End Sub


    ''' <summary>
    ''' Takes the origin after drawObjects. The list is cleared only inside a matched case, so for
    ''' unmatched types, including printer page 3, it keeps its earlier contents.
    ''' </summary>
    Public Overloads Sub Create(xwindow As Integer, zwindow As Integer, drawObjects As List(Of clsDrawObject), xstart As Integer, ystart As Integer, Optional clipboard As Boolean = False)

        If Not Valid(xwindow, zwindow) Then
            Exit Sub
        End If

        ' The origin is stored on the instance here, not passed on; Diagrammen below is called
        ' without an origin.
        Me.xstart = xstart
        zstart = ystart

        Select Case m_diagram
            Case enumGraphics.eBeam
                drawObjects.Clear()

                PaintMain(xwindow, zwindow, drawObjects, clipboard)

            Case enumGraphics.eSection
                drawObjects.Clear()

                With synolorApp.Construction.Section
                    .SetScale(CInt(0.8 * xwindow), CInt(0.8 * zwindow))
                    xstart = CInt(0.5 * xwindow)

                    ' In the section case the member zstart is overwritten so the section's zmitt
                    ' lands at mid window height.
                    zstart = CSng(0.5 * zwindow - .zmitt)

                    .Graphics(xstart, CInt(zstart), drawObjects)

                End With

            Case enumGraphics.eMomentDiagram, enumGraphics.eMomentTvarDiagram,
                    enumGraphics.eTvarkraftDiagram, enumGraphics.eNedbojningDiagram
                drawObjects.Clear()

                Diagrammen(m_diagram, xwindow, zwindow, drawObjects)

            Case enumGraphics.ePrinter

                Select Case pageNumber
                    Case 1
                        drawObjects.Clear()
                        PaintMain(xwindow, zwindow, drawObjects, False)

                    Case 2
                        drawObjects.Clear()
                        Diagrammen(enumGraphics.eMomentTvarDiagram, xwindow, zwindow, drawObjects)
                End Select
        End Select

    End Sub

    ''' <summary>
    ''' Adds one web shape per span and then either a Limtra fill or separate top and bottom flange
    ''' shapes. iFalt is ByRef, so after the call it has grown by the number of spans;
    ''' RitaCurtailmentDiagram passes it on for the dimension lines.
    ''' </summary>
    Private Sub RitaBalk(xwindow As Integer, zwindow As Integer, xstart As Integer, zstart As Integer, xyscalegeom As Single,
                             drawObjects As List(Of clsDrawObject), Optional ByRef iFalt As Integer = 0)

        Dim length As Single = 0
        Dim newobject As clsDrawObject

        ' The loop variable is replaced by its sloped length, so every shape and the running
        ' offset use sloped measures, matching the scale built from LengdLutande.
        For Each xx As Single In synolorApp.Construction.NodeList.FaltLengder
            xx = synolorApp.Construction.LutandeMatt(xx)

            iFalt += 1

            newobject = New clsDrawObject

            With newobject
                .xstartpaper = xstart
                ' Each span starts where the last one ended: with spans of 4 and 6 and scale 50,
                ' the second span starts at 200 pixels.
                .xstartgeom = CInt(length * xyscalegeom)
                .zstartpaper = zstart

                .Balk(CShort(iFalt), xyscalegeom, synolorApp.Construction.Section.Height2, xx)

                .FillColour = synolorApp.Construction.BalkFargLiv
                .Transform(synolorApp.Construction.oTrnKrd, False)
            End With

            drawObjects.Add(newobject)

            ' A Limtra section gets one fill shape; otherwise a flange is drawn only where its
            ' thickness is above zero, so a section with no flanges has the web alone.
            If synolorApp.Construction.Limtra Then ' Fyllning
                newobject = New clsDrawObject

                With newobject
                    .xstartpaper = xstart
                    .xstartgeom = CInt(length * xyscalegeom)
                    .zstartpaper = zstart

                    .Limtra(CShort(iFalt), xyscalegeom, synolorApp.Construction.Section.Height2, synolorApp.Construction.Section.tftop, xx)

                    .FillColour = synolorApp.Construction.BalkFargFlans
                    .Transform(synolorApp.Construction.oTrnKrd, False)
                End With

                drawObjects.Add(newobject)
            Else
                If synolorApp.Construction.Section.tftop > 0 Then ' Upp  fyllning
                    newobject = New clsDrawObject

                    With newobject
                        .xstartpaper = xstart
                        .xstartgeom = CInt(length * xyscalegeom)
                        .zstartpaper = zstart

                        .Flans(CShort(iFalt), xyscalegeom, synolorApp.Construction.Section.Height2, synolorApp.Construction.Section.tftop, True, xx)

                        .FillColour = synolorApp.Construction.BalkFargFlans
                        .Transform(synolorApp.Construction.oTrnKrd, False)
                    End With

                    drawObjects.Add(newobject)
                End If

                If synolorApp.Construction.Section.tfbottom > 0 Then ' Nederätande fyllning
                    newobject = New clsDrawObject

                    With newobject
                        .xstartpaper = xstart
                        .xstartgeom = CInt(length * xyscalegeom)
                        .zstartpaper = zstart

                        .Flans(CShort(iFalt), xyscalegeom, synolorApp.Construction.Section.Height2, synolorApp.Construction.Section.tfbottom, False, xx)

                        .FillColour = synolorApp.Construction.BalkFargFlans
                        .Transform(synolorApp.Construction.oTrnKrd, False)
                    End With

                    drawObjects.Add(newobject)
                End If
            End If

            ' The sloped length is added after all shapes of this span are built, so they all
            ' share the same start offset.
            length += xx
        Next


    End Sub

    ''' <summary>
    ''' Draws one dimension line per span, laid out by the same cumulative sloped offset as
    ''' RitaBalk. Every line gets the ifalt received as its Id, which from RitaCurtailmentDiagram is
    ''' the span count.
    ''' </summary>
    Private Sub RitaBalkMattLinje(ifalt As Integer, xwindow As Integer, zwindow As Integer, xstart As Integer, zstart As Integer, xyscalegeom As Single,
                                  drawObjects As List(Of clsDrawObject))

        Dim length As Single = 0

        For Each msp As Single In synolorApp.Construction.NodeList.FaltLengder
            Dim newobject = New clsDrawObject With {
                .Id = CShort(ifalt),
                .xstartpaper = xstart,
                .xstartgeom = CInt(length * xyscalegeom),
                .zstartpaper = zstart
            }

            ' Dimension lines use the sloped span lengths, as the bars and the scale do.
            msp = synolorApp.Construction.LutandeMatt(msp)
            newobject.Mattlinje(xyscalegeom, msp, False)

            drawObjects.Add(newobject)

            length += msp
        Next


    End Sub

    ''' <summary>
    ''' Places one support symbol per node, typed by the node's cTyp and numbered from 0 in list
    ''' order.
    ''' </summary>
    Private Sub RitaBalkUpplag(xwindow As Integer, zwindow As Integer, xstart As Integer, zstart As Integer, xyscalegeom As Single,
                               drawObjects As List(Of clsDrawObject))

        Dim i = 0
        Dim newobject As clsDrawObject

        For Each nod As clsNode In clsNodeFile.List

            newobject = New clsDrawObject

            With newobject
                .xstartpaper = xstart
                ' A node's x coordinate goes through the same sloped conversion as the span
                ' lengths, so supports land on the span ends that RitaBalk drew.
                .xstartgeom = CInt(synolorApp.Construction.LutandeMatt(nod.xkrd.num) * xyscalegeom)
                .zstartpaper = zstart

                .Upplag(CShort(i), nod.cTyp)
                .Transform(synolorApp.Construction.oTrnKrd, False)
            End With

            drawObjects.Add(newobject)

            i += 1
        Next

    End Sub

    ''' <summary>
    ''' Draws each curtailed bar group as a thick magenta bar with a text label, stacked above or
    ''' below the beam by its area.
    ''' </summary>
    Private Sub RitaCurtailment(xwindow As Integer, zwindow As Integer, xstart As Integer, zstart As Integer, xyscalegeom As Single, drawObjects As List(Of clsDrawObject))


        Dim newobject As clsDrawObject
        Dim skalan As New clsSkalan
        Dim nBarsStart As New List(Of Integer)
        Dim eArmBegin As New List(Of Single)
        Dim eArmEnd As New List(Of Single)
        Dim eArmDiam As New List(Of Single)
        Dim eArmPos As New List(Of Single)
        Dim eArmNed As New List(Of Single)
        Dim eTxt As String = Nothing
        Dim id = 0

        ' The first argument is the span count, one less than the node count; the node x
        ' coordinates let the bar groups be placed along the beam.
        Dim eArmGraphics = synolorApp.Construction.Arm.Curtailment.GetGraphics(synolorApp.Construction.NodeList.Count - 1, synolorApp.Construction.NodeList.GetNodeXCoords)

        ' The range is symmetric, ±Asmax, the larger of the designed areas and the bars drawn.
        ' Defined over half the window height, the largest area keeps inside the window edge.
        eArmNed.Add(CSng(Math.Max(synolorApp.Construction.Arm.AsSection.Asmaxmm2, eArmGraphics.Select(Function(a) a.SumArea * 1000000.0).DefaultIfEmpty(0).Max())))
        eArmNed.Add(-eArmNed(0))

        skalan.DiagramTyp = enumDiagramTyp.eas
        ' The area scale is defined after the range is set, so skalan.Skala maps Asmax to half the
        ' window height.
        skalan.Define(zwindow * 0.5, eArmNed)

        For Each eArmPart In eArmGraphics
            newobject = New clsDrawObject

            With newobject
                .xwindow = xwindow
                .xstartpaper = xstart
                .xstartgeom = CInt(eArmPart.xbeg * xyscalegeom)
                ' Pixels per paper millimetre follow the window height; zwindow 600 gives 0.9.
                .PixelPerPappersmm = (zwindow * 0.0015)
                .zstartpaper = zstart

                ' Top bars go to the negative side and bottom bars to the positive side, each set
                ' off from the beam by Height2 at beam scale, then further out in proportion to
                ' their area.
                If eArmPart.Edge = enumEdge.top Then
                    .zstartgeom = CInt(-eArmPart.SumArea * 1000000.0 * skalan.Skala - synolorApp.Construction.Section.Height2 * xyscalegeom)
                Else
                    .zstartgeom = CInt(eArmPart.SumArea * 1000000.0 * skalan.Skala + synolorApp.Construction.Section.Height2 * xyscalegeom)
                End If

                .LineColour = enumFarg.eMagenta
                .LinjeTjocklek = enumLinjeTjocklek.etjock

                If clsSecType.beam Then
                    ' Beam label: count, the Greek capital phi, diameter in mm and bar length in
                    ' mm, so 3 bars of 0.016 from 0.5 to 4.5 read "3 Φ16 4000".
                    eTxt = eArmPart.NoOfBars.ToString("0") + " " + Convert.ToChar(934) + (eArmPart.fi * 1000.0F).ToString("0") + " " + ((eArmPart.xend - eArmPart.xbeg) * 1000.0F).ToString("0")
                Else
                    ' Other label: phi and diameter first, then "s" with NoOfBars and the length,
                    ' so the same values read "Φ16 s3 4000".
                    eTxt = Convert.ToChar(934) + (eArmPart.fi * 1000.0F).ToString("0") + " s" + eArmPart.NoOfBars.ToString("0") + " " + ((eArmPart.xend - eArmPart.xbeg) * 1000.0F).ToString("0")
                End If

                .AlignHorizontalText = enumAlignHorizontalText.eCenter
                .AlignVerticalText = enumAlignVerticalText.eBottom
                .ArmJarn(xyscalegeom, eArmPart.xend - eArmPart.xbeg, eTxt)
                .Id = CShort(id)
            End With

            drawObjects.Add(newobject)

            id += 1

        Next

    End Sub

    ''' <summary>
    ''' Draws each stirrup zone from the shear design as a thin green line with its description in 6
    ''' point text.
    ''' </summary>
    Private Sub StirrupsGraph(xwindow As Integer, zwindow As Integer, xstart As Integer, zstart As Integer, xyscalegeom As Single, drawObjects As List(Of clsDrawObject))

        Dim newobject As clsDrawObject
        Dim skalan As New clsSkalan
        Dim eArmNed As New List(Of Single)
        Dim eTxt As String

        eArmNed.Add(CSng(synolorApp.Construction.Arm.AsSection.Asmaxmm2))
        eArmNed.Add(-eArmNed(0))
        skalan.DiagramTyp = enumDiagramTyp.eas
        skalan.Define(zwindow * 0.5, eArmNed)

        Dim eGraphics As List(Of clsAsStirrup) = synolorApp.Construction.Arm.Shear.GetGraphics(synolorApp.Construction.NodeList.GetNodeXCoords)

        For Each stirrup As clsAsStirrup In eGraphics

            newobject = New clsDrawObject

            With newobject
                .PixelPerPappersmm = (zwindow * 0.0015)
                .xwindow = xwindow
                .xstartpaper = xstart
                .xstartgeom = CInt(stirrup.xbeg * xyscalegeom)
                .zstartpaper = zstart
                ' All stirrup zones sit at the same depth, Height2 at beam scale from the origin,
                ' the offset the bottom bars start from.
                .zstartgeom = CInt(synolorApp.Construction.Section.Height2 * xyscalegeom)
                .LineColour = enumFarg.eGreen
                .LinjeTjocklek = enumLinjeTjocklek.efin
                .AlignHorizontalText = enumAlignHorizontalText.eCenter
                .AlignVerticalText = enumAlignVerticalText.eBottom
                .TextSize = 6
                eTxt = stirrup.Desc
                .Bygel(xyscalegeom, stirrup.xend - stirrup.xbeg, eTxt)
                .Id = 1
            End With

            drawObjects.Add(newobject)
        Next

    End Sub

    ''' <summary>
    ''' Builds the full curtailment drawing on one scale and origin: bars, then beam, dimension
    ''' lines and supports, all appended to the same list.
    ''' </summary>
    Private Sub RitaCurtailmentDiagram(xwindow As Integer, zwindow As Integer, xstart As Integer, zstart As Integer,
                                       scale As Single, drawObjects As List(Of clsDrawObject))


        ' Starts at 0 so that after RitaBalk it holds the number of spans drawn.
        Dim ifalt As Integer = 0

        RitaCurtailment(xwindow, zwindow, xstart, zstart, scale, drawObjects)
        RitaBalk(xwindow, zwindow, xstart, zstart, scale, drawObjects, ifalt)
        RitaBalkMattLinje(ifalt, xwindow, zwindow, xstart, zstart, scale, drawObjects)
        RitaBalkUpplag(xwindow, zwindow, xstart, zstart, scale, drawObjects)

    End Sub

End Class
