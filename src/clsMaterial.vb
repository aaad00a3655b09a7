''' <summary>
''' The material and section store that the frame analysis reads its stiffness from.
''' Sdat(1..8) = h, bw, bfok, tfok, tsok, bfuk, tfuk, tsuk.
''' </summary>
Public Class clsMaterial

    Private Structure structMtrl
        Public typ As enumTvarSnittsTyper
        Public E As Single
        Public G As Single
        Public Sdat() As Single
    End Structure

    Private Shared m_Lista As New Dictionary(Of Integer, structMtrl)

    ''' <summary>
    ''' "SAVE" stores section type, moduli (kN/m²) and dimensions (m) as material nr; "LOAD" gives
    ''' them back (nothing stored gives zeros).
    ''' </summary>
    Public Shared Sub MTRLFIL(ByVal nr As Integer, ByRef typ As enumTvarSnittsTyper, ByRef E As Single, ByRef G As Single, ByRef Sdat() As Single, ByVal szCmd As String)
        Dim m As structMtrl = Nothing
        Select Case szCmd
            Case "SAVE"
                m.typ = typ : m.E = E : m.G = G
                m.Sdat = CType(Sdat.Clone(), Single())
                m_Lista(nr) = m
            Case "LOAD"
                If Not m_Lista.TryGetValue(nr, m) Then m.Sdat = New Single(8) {}
                typ = m.typ : E = m.E : G = m.G
                Sdat = CType(m.Sdat.Clone(), Single())
        End Select
    End Sub

    ''' <summary>
    ''' Axial and bending stiffness EA (kN) and EI (kNm²) of material nr, from the section's area
    ''' and second moment over its shape (a slab per metre of width, a rectangle without flanges).
    ''' </summary>
    Friend Shared Sub Styvhet(ByVal nr As Integer, ByRef EA As Double, ByRef EI As Double)
        Dim typ As enumTvarSnittsTyper, E, G As Single, Sdat() As Single = Nothing
        MTRLFIL(nr, typ, E, G, Sdat, "LOAD")
        Dim g1 As typeSectionGeometry
        g1.h = Sdat(1) : g1.bw = Sdat(2)
        If typ <> enumTvarSnittsTyper.eplatta And typ <> enumTvarSnittsTyper.eRegtangulart Then
            g1.bfok = Sdat(3) : g1.tfok = Sdat(4) : g1.tsok = Sdat(5)
            g1.bfuk = Sdat(6) : g1.tfuk = Sdat(7) : g1.tsuk = Sdat(8)
        End If
        If typ = enumTvarSnittsTyper.eplatta Then g1.bw = 1
        Dim A, zTp, Iy As Single
        clsSection.Tvarsnittsdata(typ, g1, A, zTp, Iy)
        EA = CDbl(E) * A
        EI = CDbl(E) * Iy
    End Sub

End Class
