''' <summary>
''' Application object that builds a beam model, a recent-files list and a clsFlyttal instance in
''' its constructor, and hands out about-box text one row per call through ByRef arguments.
''' </summary>
Public Class clscaeApp

    Inherits clscaeApp_bas

    ''' <summary>
    ''' Public and writable, so code that holds the application object can swap the beam after
    ''' construction.
    ''' </summary>
    Public Construction As clsBeam
    Public RecentFiles As clsRecentFiles
    Public Tal As clsFlyttal

    Sub New()

        ' The curtailment routines reach Construction through the application object, so it is
        ' created first.
        Construction = New clsBeam
        RecentFiles = New clsRecentFiles
        Tal = New clsFlyttal
    End Sub

    ''' <summary>
    ''' Returns the about-box text one row at a time. Rows 0 to 14 exist and bRubrik marks headings.
    ''' Any other r returns False, which ends the text. Rows 4 and 5 are both headings, so headings
    ''' may follow each other.
    ''' </summary>
    Public Overloads Function GetAboutText(ByVal r As Integer, ByRef szRad As String, ByRef bRubrik As Boolean) As Boolean
        ' The result is set to True before the Select, so each listed row returns True without
        ' setting it again and only Case Else changes it.
        GetAboutText = True
        Select Case r
            Case 0
                ' Every matched row assigns bRubrik as well as szRad, so a heading flag from an
                ' earlier call never carries over to the next row.
                bRubrik = True
                szRad = "Armeringsdimensionering"
            Case 1
                bRubrik = False
                szRad = "Dimensionering av erfoderlig längs och tvärarmering, se programbeskrivning för synolorEc211."
            Case 2
                bRubrik = True
                szRad = "Neböjningsanalys"
            Case 3
                bRubrik = False
                szRad = "Beräkning av nedböjningen för aktuellt fack."
            Case 4
                bRubrik = True
                szRad = "Teknisk beskrivning"
            Case 5
                bRubrik = True
                szRad = "Armering"
            Case 6
                bRubrik = False
                ' This row embeds vbCrLf, so one returned szRad holds two lines of text.
                szRad = "Beräkning av erforderlig mängd längs- och skjuvarmering dels för balkar med olika typer " _
                & "av tvärsnitt dels för enkelspända plattor." & vbCrLf &
                "Armeringens läge och mängd redovisas så att de enkelt kan överföras till konstruktionsritningen."
            Case 7
                bRubrik = True
                szRad = "Dragarmering"
            Case 8
                bRubrik = False
                szRad = "Dragarmeringen beräknas med program synolorEc201."
            Case 9
                bRubrik = True
                szRad = "Skjuvarmering"
            Case 10
                bRubrik = False
                szRad = "Beräknas enligt Ec2 6.2.2 och Ec2 6.2.3."
            Case 11
                bRubrik = True
                szRad = "Avslutning armering"
            Case 12
                bRubrik = False
                szRad = "Armeringen avslutas efter dragkraftskurvan."
            Case 13
                bRubrik = True
                szRad = "Nedböjning"
            Case 14
                bRubrik = False
                szRad = "Nedböjningen beräknas för segmentet med beaktande av krympning, krypning, yttre verkande " _
                & "normalkraft och eventuell spännkraft i dragarmeringen. Effektiva kryptalet beräknas genom att " _
                & "proportionera kryptalet med hänsyn till de beräknade fältmomenten."
            ' Reached for negative r and for r of 15 or more; for example, r = 15 and r = -1 both
            ' return False. szRad and bRubrik are left untouched here, so the caller's variables
            ' keep whatever they held before.
            Case Else
                GetAboutText = False
        End Select
    End Function

End Class
