''' <summary>
''' One object of a drawing: its place on paper (pixels), its geometry from the start point, its
''' colours and text, and its drawing on a Graphics. The object's origin is
''' (xstartpaper + xstartgeom, zstartpaper + zstartgeom), z downward; a slope transform turns the
''' geometry about (xstartpaper, zstartpaper).
''' </summary>
Public Class clsDrawObject

    Public xwindow As Integer
    Public xstartpaper As Integer
    Public xstartgeom As Integer
    Public zstartpaper As Integer
    Public zstartgeom As Integer
    Public PixelPerPappersmm As Single = 1
    Public FillColour As enumFarg = enumFarg.eWhite
    Public LineColour As enumFarg = enumFarg.eBlack
    Public LinjeTjocklek As enumLinjeTjocklek = enumLinjeTjocklek.efin
    Public AlignHorizontalText As enumAlignHorizontalText = enumAlignHorizontalText.eLeft
    Public AlignVerticalText As enumAlignVerticalText = enumAlignVerticalText.eBottom
    Public TextSize As Single = 8
    Public Id As Short
    Public Text As String

    ' The geometry in pixels from the origin: polylines (closed ones filled with FillColour),
    ' circles and the anchor of Text.
    Private m_Linjer As New List(Of PointF())
    Private m_Sluten As New List(Of Boolean)
    Private m_Cirklar As New List(Of RectangleF)
    Private m_TextPos As PointF
    Private m_Trn As Drawing2D.Matrix
    Private m_TrnText As Boolean

    ' Distance of a dimension line from the object's origin, and a support symbol's size, pixels
    ' at PixelPerPappersmm = 1.
    Private Const MATTAVSTAND As Single = 40
    Private Const UPPLAGSTORLEK As Single = 12

    ''' <summary>
    ''' Adds a line through the points; a closed one is a filled polygon.
    ''' </summary>
    Public Sub Polylinje(ByVal punkter() As PointF, ByVal bSluten As Boolean)
        m_Linjer.Add(punkter)
        m_Sluten.Add(bSluten)
    End Sub

    ''' <summary>
    ''' Sets the text and its anchor, placed by AlignHorizontalText and AlignVerticalText.
    ''' </summary>
    Public Sub SetText(ByVal x As Single, ByVal z As Single, ByVal szText As String)
        m_TextPos = New PointF(x, z)
        Text = szText
    End Sub

    Private Sub Linje(ByVal x1 As Single, ByVal z1 As Single, ByVal x2 As Single, ByVal z2 As Single)
        Polylinje({New PointF(x1, z1), New PointF(x2, z2)}, False)
    End Sub

    Private Sub Rektangel(ByVal x1 As Single, ByVal z1 As Single, ByVal x2 As Single, ByVal z2 As Single)
        Polylinje({New PointF(x1, z1), New PointF(x2, z1), New PointF(x2, z2), New PointF(x1, z2)}, True)
    End Sub

    ''' <summary>
    ''' A span: length·scale long, height2·scale above and below the axis.
    ''' </summary>
    Public Sub Balk(ByVal id As Short, ByVal scale As Single, ByVal height2 As Single, ByVal length As Single)
        Me.Id = id
        Rektangel(0, -height2 * scale, length * scale, height2 * scale)
    End Sub

    ''' <summary>
    ''' Glulam: the outer lamellae of thickness tf at both edges.
    ''' </summary>
    Public Sub Limtra(ByVal id As Short, ByVal scale As Single, ByVal height2 As Single, ByVal tf As Single, ByVal length As Single)
        Flans(id, scale, height2, tf, True, length)
        Flans(id, scale, height2, tf, False, length)
    End Sub

    ''' <summary>
    ''' A flange strip of thickness tf at the top edge (bTop) or the bottom edge.
    ''' </summary>
    Public Sub Flans(ByVal id As Short, ByVal scale As Single, ByVal height2 As Single, ByVal tf As Single, ByVal bTop As Boolean, ByVal length As Single)
        Me.Id = id
        If bTop Then
            Rektangel(0, -height2 * scale, length * scale, (tf - height2) * scale)
        Else
            Rektangel(0, (height2 - tf) * scale, length * scale, height2 * scale)
        End If
    End Sub

    ''' <summary>
    ''' A dimension line of a span below the origin (above it for bTop), with the length in m.
    ''' </summary>
    Public Sub Mattlinje(ByVal scale As Single, ByVal length As Single, ByVal bTop As Boolean)
        Dim a As Single = If(bTop, -MATTAVSTAND, MATTAVSTAND) * PixelPerPappersmm
        Dim k As Single = 4 * PixelPerPappersmm
        Dim x2 As Single = length * scale
        Linje(0, a, x2, a)
        For Each x As Single In {0, x2}
            Linje(x, a - 2 * k, x, a + k)
            Linje(x - k, a + k, x + k, a - k)
        Next
        AlignHorizontalText = enumAlignHorizontalText.eCenter
        AlignVerticalText = enumAlignVerticalText.eBottom
        SetText(x2 / 2, a - 1, length.ToString("0.00") & " m")
    End Sub

    ''' <summary>
    ''' The symbol of a support of type cTyp, under the origin: a triangle for a support (on
    ''' rollers for eRullstod, on a spring for eElastisktUpplag), a hatched block for a fixed end,
    ''' a circle for a hinge, nothing for a free end.
    ''' </summary>
    Public Sub Upplag(ByVal id As Short, ByVal cTyp As enumNodeType)
        Dim s As Single = UPPLAGSTORLEK * PixelPerPappersmm
        Dim zMark As Single = s
        Me.Id = id
        Select Case cTyp
            Case enumNodeType.eFriande
                Exit Sub
            Case enumNodeType.eGerberLed
                m_Cirklar.Add(New RectangleF(-s / 3, -s / 3, 2 * s / 3, 2 * s / 3))
                Exit Sub
            Case enumNodeType.eFastinspänd
                Rektangel(-s / 3, -2 * s, s / 3, 2 * s)
                For z As Single = -2 * s To 1.5F * s Step s / 2
                    Linje(-s / 3, z + s / 2, s / 3, z)
                Next
                Exit Sub
            Case enumNodeType.eElastisktUpplag
                Dim p As New List(Of PointF) From {New PointF(0, 0)}
                For i As Integer = 1 To 5
                    p.Add(New PointF(If(i Mod 2 = 0, -s / 3, s / 3), i * s / 4))
                Next
                p.Add(New PointF(0, 1.5F * s))
                Polylinje(p.ToArray, False)
                zMark = 1.5F * s
            Case Else
                Polylinje({New PointF(0, 0), New PointF(-0.6F * s, s), New PointF(0.6F * s, s)}, True)
                If cTyp = enumNodeType.eRullstod Then
                    m_Cirklar.Add(New RectangleF(-0.45F * s, s, s / 3, s / 3))
                    m_Cirklar.Add(New RectangleF(0.12F * s, s, s / 3, s / 3))
                    zMark = s * 4 / 3
                ElseIf cTyp = enumNodeType.eRotationsfjäder Then
                    m_Cirklar.Add(New RectangleF(-s / 4, -s / 4, s / 2, s / 2))
                End If
        End Select
        ' The ground line with its hatching.
        Linje(-s, zMark, s, zMark)
        For x As Single = -s To s * 0.6F Step s / 2
            Linje(x + s / 3, zMark, x, zMark + s / 3)
        Next
    End Sub

    ''' <summary>
    ''' A bar of length·scale along the axis with short end marks and its text centred on it.
    ''' </summary>
    Public Sub ArmJarn(ByVal scale As Single, ByVal length As Single, ByVal text As String)
        Dim x2 As Single = length * scale
        Dim k As Single = 3 * PixelPerPappersmm
        Polylinje({New PointF(0, -k), New PointF(0, 0), New PointF(x2, 0), New PointF(x2, -k)}, False)
        SetText(x2 / 2, -k, text)
    End Sub

    ''' <summary>
    ''' A stirrup zone of length·scale: a row of ticks rising from the origin (the beam's bottom
    ''' edge), with its text under them.
    ''' </summary>
    Public Sub Bygel(ByVal scale As Single, ByVal length As Single, ByVal text As String)
        Dim x2 As Single = length * scale
        Dim hk As Single = 8 * PixelPerPappersmm
        Dim n As Integer = Math.Max(1, CInt(x2 / (4 * PixelPerPappersmm)))
        For i As Integer = 0 To n
            Linje(x2 * i / n, 0, x2 * i / n, -hk)
        Next
        ' Room for the text's height under the ticks, whatever its vertical alignment.
        SetText(x2 / 2, 2 + 1.6F * TextSize * PixelPerPappersmm, text)
    End Sub

    ''' <summary>
    ''' Turns the object by the slope transform about (xstartpaper, zstartpaper). With bText False
    ''' only the text's anchor follows; the text stays level.
    ''' </summary>
    Public Sub Transform(ByVal oTrnKrd As Drawing2D.Matrix, ByVal bText As Boolean)
        m_Trn = If(oTrnKrd Is Nothing OrElse oTrnKrd.IsIdentity, Nothing, oTrnKrd.Clone())
        m_TrnText = bText
    End Sub

    Private Shared Function Farg(ByVal f As enumFarg) As Color
        ' The enum names are the known colour names with an "e" in front.
        Return Color.FromName(f.ToString().Substring(1))
    End Function

    ''' <summary>
    ''' Draws the object on g in g's units (pixels on a screen or a bitmap).
    ''' </summary>
    Public Sub Draw(ByVal g As Graphics)
        Dim st As Drawing2D.GraphicsState = g.Save()
        g.TranslateTransform(xstartpaper, zstartpaper)
        If m_Trn IsNot Nothing Then g.MultiplyTransform(m_Trn)
        g.TranslateTransform(xstartgeom, zstartgeom)
        Using pen As New Pen(Farg(LineColour), CInt(LinjeTjocklek) * PixelPerPappersmm), fyll As New SolidBrush(Farg(FillColour))
            For i As Integer = 0 To m_Linjer.Count - 1
                If m_Sluten(i) Then
                    g.FillPolygon(fyll, m_Linjer(i))
                    g.DrawPolygon(pen, m_Linjer(i))
                ElseIf m_Linjer(i).Length > 1 Then
                    g.DrawLines(pen, m_Linjer(i))
                End If
            Next
            For Each c As RectangleF In m_Cirklar
                g.FillEllipse(fyll, c)
                g.DrawEllipse(pen, c)
            Next
        End Using
        If Not String.IsNullOrEmpty(Text) Then
            Dim p As PointF = m_TextPos
            If m_Trn IsNot Nothing AndAlso Not m_TrnText Then
                Dim pts() As PointF = {New PointF(p.X + xstartgeom, p.Y + zstartgeom)}
                m_Trn.TransformPoints(pts)
                p = pts(0)
                g.Restore(st)
                st = g.Save()
                g.TranslateTransform(xstartpaper, zstartpaper)
            End If
            Dim lage() As StringAlignment = {StringAlignment.Near, StringAlignment.Center, StringAlignment.Far}
            Using f As New Font(FontFamily.GenericSansSerif, TextSize * PixelPerPappersmm), sf As New StringFormat, b As New SolidBrush(Farg(LineColour))
                sf.Alignment = lage(AlignHorizontalText)
                sf.LineAlignment = lage(AlignVerticalText)
                ' The anchor goes into the transform: printing under Mono scales the point
                ' argument of DrawString apart from the transform.
                g.TranslateTransform(p.X, p.Y)
                g.DrawString(Text, f, b, 0, 0, sf)
            End Using
        End If
        g.Restore(st)
    End Sub

End Class
