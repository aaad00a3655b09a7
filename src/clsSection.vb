''' <summary>
''' The cross-section: its type and dimensions (m). GenSection gives the shape as the width at each
''' depth from the top edge; the section design, the deflection and the stiffness use that shape.
''' </summary>
Public Class clsSection

    Public h As New clsFlyttal
    Public bw As New clsFlyttal
    Public bfok As New clsFlyttal
    Public tfok As New clsFlyttal
    Public tsok As New clsFlyttal
    Public bfuk As New clsFlyttal
    Public tfuk As New clsFlyttal
    Public tsuk As New clsFlyttal
    ''' <summary>Modulus of elasticity, GPa.</summary>
    Public Emodul As New clsFlyttal
    ''' <summary>The shape from GenSection.</summary>
    Public Geometri As typeSectionGeometry

    Public Property Typ As enumTvarSnittsTyper
        Get
            Return clsSecType.Type
        End Get
        Set(value As enumTvarSnittsTyper)
            clsSecType.Type = value
        End Set
    End Property

    ''' <summary>
    ''' A beam, not a slab.
    ''' </summary>
    Public ReadOnly Property Balk As Boolean
        Get
            Return clsSecType.beam()
        End Get
    End Property

    ''' <summary>
    ''' Sets Geometri from the dimensions. A slab is taken per metre of width; a rectangle has no
    ''' flanges.
    ''' </summary>
    Public Sub GenSection()
        With Geometri
            .h = h.num : .bw = bw.num
            .bfok = bfok.num : .tfok = tfok.num : .tsok = tsok.num
            .bfuk = bfuk.num : .tfuk = tfuk.num : .tsuk = tsuk.num
            Select Case Typ
                Case enumTvarSnittsTyper.eplatta, enumTvarSnittsTyper.eRegtangulart
                    If Typ = enumTvarSnittsTyper.eplatta Then .bw = 1
                    .bfok = 0 : .tfok = 0 : .tsok = 0 : .bfuk = 0 : .tfuk = 0 : .tsuk = 0
            End Select
        End With
    End Sub

    ''' <summary>
    ''' The width at depth z from the top edge of a section of type typ.
    ''' </summary>
    Public Shared Function Bredd(ByVal typ As enumTvarSnittsTyper, ByRef g As typeSectionGeometry, ByVal z As Single) As Single
        ' A flange of width bf and thickness tf meets the web bw through a haunch of depth ts; a
        ' flange width of 0 means none.
        Dim bok As Single = If(g.bfok > 0, g.bfok, g.bw)
        Dim buk As Single = If(g.bfuk > 0, g.bfuk, g.bw)
        If z < 0 Or z > g.h Then Return 0
        If z <= g.tfok Then Return bok
        If z < g.tfok + g.tsok Then Return bok + (g.bw - bok) * (z - g.tfok) / g.tsok
        If z >= g.h - g.tfuk Then Return buk
        If z > g.h - g.tfuk - g.tsuk Then Return buk + (g.bw - buk) * (g.h - g.tfuk - z) / g.tsuk
        Return g.bw
    End Function

    ''' <summary>
    ''' Area A, centroid depth zTp from the top edge and second moment Iy about the centroid.
    ''' </summary>
    Public Shared Sub Tvarsnittsdata(ByVal typ As enumTvarSnittsTyper, ByRef g As typeSectionGeometry, ByRef A As Single, ByRef zTp As Single, ByRef Iy As Single)
        ' Midpoint sums over 1000 strips; each strip adds its own b·dz³/12.
        Const NSTRIP As Integer = 1000
        Dim dz As Double = g.h / NSTRIP
        Dim sA, sS, sI, z, b As Double
        For i As Integer = 0 To NSTRIP - 1
            z = (i + 0.5) * dz
            b = Bredd(typ, g, CSng(z))
            sA += b * dz
            sS += b * dz * z
            sI += b * dz * z * z + b * dz ^ 3 / 12
        Next
        A = CSng(sA)
        zTp = If(sA > 0, CSng(sS / sA), 0)
        Iy = CSng(sI - sA * zTp * zTp)
    End Sub

    ''' <summary>The type last stored in the input, so that Modifierad_SetIndataParam sees a change.</summary>
    Private m_TypSparad As enumTvarSnittsTyper

    ''' <summary>
    ''' A rectangle 0.5 × 0.3 m without flanges, E 33 GPa.
    ''' </summary>
    Public Sub New()
        Typ = enumTvarSnittsTyper.eRegtangulart
        h.num = 0.5F
        bw.num = 0.3F
        Emodul.num = 33
    End Sub

    ''' <summary>
    ''' The section part of the report: type, dimensions (mm) and modulus.
    ''' </summary>
    Public Sub Report()
        Dim f() As String = {"A", "T45", "F8.0", "A"}
        With synolorApp.Doc
            .AddRows(1)
            .AddText("Tvärsnitt.....................................................@")
            .AddText("Typ " & [Enum].GetName(GetType(enumTvarSnittsTyper), Typ).Substring(1))
            .AddWrite(f, "Höjd h", h.num * 1000, " mm")
            .AddWrite(f, "Livbredd bw", If(Balk, bw.num, 1) * 1000, " mm")
            If bfok.num > 0 And tfok.num > 0 Then
                .AddWrite(f, "Flänsbredd överkant", bfok.num * 1000, " mm")
                .AddWrite(f, "Flänstjocklek överkant", tfok.num * 1000, " mm")
            End If
            If bfuk.num > 0 And tfuk.num > 0 Then
                .AddWrite(f, "Flänsbredd underkant", bfuk.num * 1000, " mm")
                .AddWrite(f, "Flänstjocklek underkant", tfuk.num * 1000, " mm")
            End If
            .AddWrite(f, "Elasticitetsmodul", Emodul.num, " GPa")
        End With
    End Sub

    ''' <summary>
    ''' Stores the section in the input when its type or a dimension changed; True then.
    ''' </summary>
    Public Function Modifierad_SetIndataParam() As Boolean
        Dim m As Boolean = h.Modifierad() Or bw.Modifierad() Or bfok.Modifierad() Or tfok.Modifierad() _
            Or tsok.Modifierad() Or bfuk.Modifierad() Or tfuk.Modifierad() Or tsuk.Modifierad() _
            Or Emodul.Modifierad() Or Typ <> m_TypSparad
        If m Then SetIndataParam()
        Return m
    End Function

    Public Sub SetIndataParam()
        With synolorApp.InputParam
            .SetIndataParamInteger(enumInPar.eSektion_Typ, Typ, 0, 0)
            .SetIndataParamSingle(enumInPar.eSektion_h, h.num, 0, 0)
            .SetIndataParamSingle(enumInPar.eSektion_bw, bw.num, 0, 0)
            .SetIndataParamSingle(enumInPar.eSektion_bfok, bfok.num, 0, 0)
            .SetIndataParamSingle(enumInPar.eSektion_tfok, tfok.num, 0, 0)
            .SetIndataParamSingle(enumInPar.eSektion_tsok, tsok.num, 0, 0)
            .SetIndataParamSingle(enumInPar.eSektion_bfuk, bfuk.num, 0, 0)
            .SetIndataParamSingle(enumInPar.eSektion_tfuk, tfuk.num, 0, 0)
            .SetIndataParamSingle(enumInPar.eSektion_tsuk, tsuk.num, 0, 0)
            .SetIndataParamSingle(enumInPar.eSektion_Emodul, Emodul.num, 0, 0)
        End With
        m_TypSparad = Typ
    End Sub

    Public Sub GetIndataParam()
        With synolorApp.InputParam
            Typ = CType(.GetIndataParamInteger(enumInPar.eSektion_Typ, 0, 0), enumTvarSnittsTyper)
            h.num = .GetIndataParamSingle(enumInPar.eSektion_h, 0, 0)
            bw.num = .GetIndataParamSingle(enumInPar.eSektion_bw, 0, 0)
            bfok.num = .GetIndataParamSingle(enumInPar.eSektion_bfok, 0, 0)
            tfok.num = .GetIndataParamSingle(enumInPar.eSektion_tfok, 0, 0)
            tsok.num = .GetIndataParamSingle(enumInPar.eSektion_tsok, 0, 0)
            bfuk.num = .GetIndataParamSingle(enumInPar.eSektion_bfuk, 0, 0)
            tfuk.num = .GetIndataParamSingle(enumInPar.eSektion_tfuk, 0, 0)
            tsuk.num = .GetIndataParamSingle(enumInPar.eSektion_tsuk, 0, 0)
            Emodul.num = .GetIndataParamSingle(enumInPar.eSektion_Emodul, 0, 0)
        End With
        m_TypSparad = Typ
    End Sub

#Region "Graphics"
    ' Pixels per m of the drawn section, set by SetScale.
    Private m_Skala As Single

    ''' <summary>
    ''' Fits the section into w × hh pixels.
    ''' </summary>
    Public Sub SetScale(ByVal w As Integer, ByVal hh As Integer)
        GenSection()
        Dim bmax As Single = Math.Max(Geometri.bw, Math.Max(Geometri.bfok, Geometri.bfuk))
        m_Skala = If(bmax > 0 And Geometri.h > 0, Math.Min(w / bmax, hh / Geometri.h), 0)
    End Sub

    ''' <summary>Half the drawn height, pixels.</summary>
    Public ReadOnly Property zmitt As Single
        Get
            Return Geometri.h * m_Skala / 2
        End Get
    End Property

    ''' <summary>
    ''' Adds the section's outline, its top edge centred at (x, z), to drawObjects.
    ''' </summary>
    Public Sub Graphics(ByVal x As Integer, ByVal z As Integer, ByVal drawObjects As List(Of clsDrawObject))
        Dim g As typeSectionGeometry = Geometri
        ' The depths where the width may turn or step; each is taken from above and from below.
        Dim zz() As Single = {0, g.tfok, g.tfok + g.tsok, g.h - g.tfuk - g.tsuk, g.h - g.tfuk, g.h}
        Dim sida As New List(Of PointF)
        For Each zi As Single In zz.Where(Function(v) v >= 0 And v <= g.h).Distinct().OrderBy(Function(v) v)
            For Each d As Single In {-0.000001F, 0.000001F}
                Dim b As Single = Bredd(Typ, g, Math.Min(Math.Max(zi + d, 0), g.h))
                sida.Add(New PointF(b / 2 * m_Skala, zi * m_Skala))
            Next
        Next
        Dim punkter As New List(Of PointF)(sida)
        For i As Integer = sida.Count - 1 To 0 Step -1
            punkter.Add(New PointF(-sida(i).X, sida(i).Y))
        Next
        Dim o As New clsDrawObject With {.xstartpaper = x, .zstartpaper = z, .FillColour = enumFarg.eLightGray, .LinjeTjocklek = enumLinjeTjocklek.etjock}
        o.Polylinje(punkter.ToArray, True)
        drawObjects.Add(o)
    End Sub

    ''' <summary>Half the height, m.</summary>
    Public ReadOnly Property Height2 As Single
        Get
            Return h.num / 2
        End Get
    End Property

    ''' <summary>The top flange's thickness drawn, m (0 without a flange).</summary>
    Public ReadOnly Property tftop As Single
        Get
            GenSection()
            Return Geometri.tfok
        End Get
    End Property

    ''' <summary>The bottom flange's thickness drawn, m (0 without a flange).</summary>
    Public ReadOnly Property tfbottom As Single
        Get
            GenSection()
            Return Geometri.tfuk
        End Get
    End Property
#End Region

End Class
