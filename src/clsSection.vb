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

    Public Sub GenSection()
        Throw New NotImplementedException()
    End Sub

    ''' <summary>
    ''' The width at depth z from the top edge of a section of type typ.
    ''' </summary>
    Public Shared Function Bredd(ByVal typ As enumTvarSnittsTyper, ByRef g As typeSectionGeometry, ByVal z As Single) As Single
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Area A, centroid depth zTp from the top edge and second moment Iy about the centroid.
    ''' </summary>
    Public Shared Sub Tvarsnittsdata(ByVal typ As enumTvarSnittsTyper, ByRef g As typeSectionGeometry, ByRef A As Single, ByRef zTp As Single, ByRef Iy As Single)
        Throw New NotImplementedException()
    End Sub

    Public Sub Report()
        Throw New NotImplementedException()
    End Sub

    Public Function Modifierad_SetIndataParam() As Boolean
        Throw New NotImplementedException()
    End Function

    Public Sub SetIndataParam()
        Throw New NotImplementedException()
    End Sub

    Public Sub GetIndataParam()
        Throw New NotImplementedException()
    End Sub

#Region "Graphics"
    Public Sub SetScale(ByVal w As Integer, ByVal hh As Integer)
        Throw New NotImplementedException()
    End Sub

    Public ReadOnly Property zmitt As Single
        Get
        Throw New NotImplementedException()
        End Get
    End Property

    Public Sub Graphics(ByVal x As Integer, ByVal z As Integer, ByVal drawObjects As List(Of clsDrawObject))
        Throw New NotImplementedException()
    End Sub

    ''' <summary>Half the height, m.</summary>
    Public ReadOnly Property Height2 As Single
        Get
        Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property tftop As Single
        Get
        Throw New NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property tfbottom As Single
        Get
        Throw New NotImplementedException()
        End Get
    End Property
#End Region

End Class
