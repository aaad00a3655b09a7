''' <summary>
''' One load level. The beam carries Delning × Egentyngd + Beamweight permanently and Delning ×
''' Variabel as variable load (snow on a roof, imposed load on a floor), per horizontal metre.
''' </summary>
Public Class clsLoadLevel
    ''' <summary>Beam spacing, m.</summary>
    Public Delning As New clsFlyttal
    ''' <summary>Permanent area load, kN/m².</summary>
    Public Egentyngd As New clsFlyttal
    ''' <summary>Self weight of the beam, kN/m.</summary>
    Public Beamweight As New clsFlyttal
    ''' <summary>Variable area load, kN/m².</summary>
    Public Variabel As New clsFlyttal
End Class
