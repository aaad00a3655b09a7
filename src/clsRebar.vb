''' <summary>
''' The reinforcement of one edge: diameter fi, cover and d (m, measured from the top edge),
''' area (m²), bars and their layers.
''' </summary>
Public Class clsRebar
    Inherits clsRebar_bas

    Public Desc As String
    Public fctd As Single
    Public fi As Single
    Public d As Single
    Public Area As Single
    Public NoOfBars As Integer
    ''' <summary>Bars per layer, from the edge inwards.</summary>
    Public Rebars As New List(Of Single)

    Public Sub Init(ByVal side As enumSectionSide, ByVal h As Single, ByVal diam As Single, ByVal cover As Single, ByVal stirrupDiam As Single, ByVal Dmax As Single)
        Throw New NotImplementedException()
    End Sub

    Public Sub calcd()
        Throw New NotImplementedException()
    End Sub

    Public Sub GenerateBars(ByVal section As clsSection)
        Throw New NotImplementedException()
    End Sub

    ''' <summary>Design yield strength, MPa.</summary>
    Public ReadOnly Property fyd As Single
        Get
        Throw New NotImplementedException()
        End Get
    End Property

    ''' <summary>
    ''' The anchorage length (m) for the bar stress (MPa), EC2 8.4.
    ''' </summary>
    Public Function lb(ByVal stress As Single) As Single
        Throw New NotImplementedException()
    End Function

End Class
