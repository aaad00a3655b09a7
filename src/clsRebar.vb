''' <summary>
''' The reinforcement of one edge: diameter fi, cover and d (m, measured from the top edge),
''' area (m²), bars and their layers. For a slab the area and NoOfBars are per metre of width.
''' </summary>
Public Class clsRebar
    Inherits clsRebar_bas

    ''' <summary>The steel's name (Lista.text of its clsArmering).</summary>
    Public Desc As String = "B500B"
    Public fctd As Single
    Public fi As Single
    Public d As Single
    Public Area As Single
    Public NoOfBars As Integer
    ''' <summary>Bars per layer, from the edge inwards.</summary>
    Public Rebars As New List(Of Single)

    ''' <summary>More layers than this cannot be placed (SingleReinforced gives ToManyLayers).</summary>
    Public Const MaxLager As Integer = 3

    Private m_Side As enumSectionSide
    Private m_h As Single
    Private m_Cover As Single
    Private m_StirrupDiam As Single
    Private m_Dmax As Single

    Public Sub Init(ByVal side As enumSectionSide, ByVal h As Single, ByVal diam As Single, ByVal cover As Single, ByVal stirrupDiam As Single, ByVal Dmax As Single)
        m_Side = side
        m_h = h
        fi = diam
        m_Cover = cover
        m_StirrupDiam = stirrupDiam
        m_Dmax = Dmax
        Area = 0
        NoOfBars = 0
        Rebars.Clear()
    End Sub

    ''' <summary>
    ''' d of one layer: cover, stirrup and half the bar from the edge.
    ''' </summary>
    Public Sub calcd()
        d = DepthFromEdge(0)
        If m_Side = enumSectionSide.eBottom Then d = m_h - d
    End Sub

    ''' <summary>The bars' clear spacing: at least fi, Dmax + 5 mm and 20 mm (EC2 8.2).</summary>
    Private ReadOnly Property Spacing As Single
        Get
            Return Math.Max(fi, Math.Max(m_Dmax + 0.005F, 0.02F))
        End Get
    End Property

    ''' <summary>Distance from the edge to the centre of layer i (0 = outermost).</summary>
    Private Function DepthFromEdge(ByVal i As Integer) As Single
        Return m_Cover + m_StirrupDiam + fi / 2 + i * (fi + Spacing)
    End Function

    ''' <summary>
    ''' Bars for Area: NoOfBars, the bars per layer in Rebars and d at the layers' centroid. A beam's
    ''' layer holds what fits in the section's width at the outer layer less the covers and the
    ''' stirrups; a slab's the bars of one metre.
    ''' </summary>
    Public Sub GenerateBars(ByVal section As clsSection)
        Rebars.Clear()
        NoOfBars = 0
        calcd()
        If Area <= 0 Or fi <= 0 Then Return
        Dim abar As Double = Math.PI * fi * fi / 4
        NoOfBars = CInt(Math.Ceiling(Area / abar - 0.000001))
        ' An area below a millionth of a bar needs none (d stays as calcd gave it).
        If NoOfBars = 0 Then Return
        Dim perLager As Integer
        If section.Balk Then
            section.GenSection()
            Dim z As Single = DepthFromEdge(0)
            If m_Side = enumSectionSide.eBottom Then z = m_h - z
            Dim b As Single = clsSection.Bredd(section.Typ, section.Geometri, z) - 2 * (m_Cover + m_StirrupDiam)
            perLager = CInt(Math.Floor((b - fi) / (fi + Spacing) + 0.000001)) + 1
        Else
            perLager = CInt(Math.Floor(1.0 / (fi + Spacing) + 0.000001))
        End If
        perLager = Math.Max(perLager, 1)
        Dim rest As Integer = NoOfBars
        Dim moment As Double = 0
        Do While rest > 0
            Dim n As Integer = Math.Min(rest, perLager)
            moment += n * DepthFromEdge(Rebars.Count)
            Rebars.Add(n)
            rest -= n
        Loop
        d = CSng(moment / NoOfBars)
        If m_Side = enumSectionSide.eBottom Then d = m_h - d
    End Sub

    ''' <summary>Design yield strength fyk/γs, MPa, of the steel named by Desc.</summary>
    Public ReadOnly Property fyd As Single
        Get
            Return fykFromName(Desc) / GammaS
        End Get
    End Property

    ''' <summary>
    ''' The basic required anchorage length lb,rqd = (fi/4)·(σsd/fbd) (m) for the bar stress (MPa),
    ''' EC2 8.4.3, with fbd = 2.25·η1·η2·fctd (8.4.2): η1 = 0.7 for top bars of a section deeper
    ''' than 250 mm (poor bond), else 1.0; η2 = (132 − fi[mm])/100 for fi over 32 mm, else 1.0.
    ''' </summary>
    Public Function lb(ByVal stress As Single) As Single
        Dim eta1 As Single = If(m_Side = enumSectionSide.eTop And m_h > 0.25F, 0.7F, 1.0F)
        Dim eta2 As Single = If(fi > 0.032F, (132 - fi * 1000) / 100, 1.0F)
        Dim fbd As Single = 2.25F * eta1 * eta2 * fctd
        Return fi / 4 * stress / fbd
    End Function

End Class
