''' <summary>
''' Base of the beam's drawings: the beam itself and the force and deflection diagrams, as drawing
''' objects in window pixels.
''' </summary>
Public MustInherit Class clsGraphicsBeam_bas

    Public m_diagram As enumGraphics = enumGraphics.eBeam
    Public pageNumber As Integer = 1
    Public xstart As Integer
    Public zstart As Integer

    Public MustOverride Sub Create(xwindow As Integer, zwindow As Integer, drawObjects As List(Of clsDrawObject), Optional clipboard As Boolean = False)

    ''' <summary>
    ''' False for a window without area.
    ''' </summary>
    Public Function Valid(ByVal xwindow As Integer, ByVal zwindow As Integer) As Boolean
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' The beam: spans, supports and dimension lines.
    ''' </summary>
    Public Sub PaintMain(ByVal xwindow As Integer, ByVal zwindow As Integer, ByVal drawObjects As List(Of clsDrawObject), ByVal clipboard As Boolean)
        Throw New NotImplementedException()
    End Sub

    ''' <summary>
    ''' The moment, moment and shear, shear or deflection diagram along the whole beam.
    ''' </summary>
    Public Sub Diagrammen(ByVal diagram As enumGraphics, ByVal xwindow As Integer, ByVal zwindow As Integer, ByVal drawObjects As List(Of clsDrawObject), Optional ByVal xstart As Integer = 0, Optional ByVal zstart As Integer = 0)
        Throw New NotImplementedException()
    End Sub

End Class
