' Holds shear results per stang and segment number, the boundary coordinates of those segments,
' and a list of stirrups. InitSegments fills the boundaries for the current stang, xbeg and xend
' turn a segment number counted from 1 into its start and end, and xsegmcount gives how many
' segments exist. save and load keep one structAsShearData per stang and segment under the same
' numbering. Report joins boundaries and stored data into one table row per segment, and every
' keyed call uses whatever stang is set at that moment.
Option Explicit On 
Imports System.Math
Imports synolorMath
Public Class clsAsShear

#Region "Types"
    Structure structAsShearData
        Public X, D, VEd, VRdc, VS, Alpha As Single
        Public Asw As Single, SPACE As Single, SPB As Single ' Skar per bygel 
        Public TetaDeg As Single
        Friend bLeft As Boolean
    End Structure

    Private Structure structKey
        Public Stang As Integer
        Public nr As Integer
    End Structure

    Private Structure xkrdkey
        Public Stang As Integer
        Public nr As Integer
    End Structure
#End Region

#Region "property"
    ''' <summary>
    ''' midright is always midleft + 1, so Report's two loops together cover every segment from 1 to
    ''' xsegmcount.
    ''' </summary>
    Property midleft As Integer
    Property midright As Integer
    Property stang As Integer
    Private m_fiby As Single = 0.012
    Property Alpha As Single = 90
    Property SkarPerBygel As Single = 2
    Property TetaDeg As Single = 2
#End Region

#Region "Private"
    ''' <summary>
    ''' Boundaries per stang are numbered from 0 without gaps; the counting methods stop at the
    ''' first missing number.
    ''' </summary>
    Private xkrd As New Dictionary(Of xkrdkey, Single)
    Private list As New Dictionary(Of structKey, structAsShearData)
    Private stirrups As New List(Of clsAsStirrup)
#End Region

#Region "Interface"
    Sub init()
        list.Clear()
        xkrd.Clear()
        stirrups.Clear()
    End Sub

    ''' <summary>
    ''' Setting the diameter also sets the shared clsAsStirrup.fi, so spacing and text of every
    ''' stirrup follow the last value set.
    ''' </summary>
    Property fiby As Single
        Get
            Return m_fiby
        End Get
        Set(value As Single)
            m_fiby = value
            clsAsStirrup.fi = value
        End Set
    End Property

    ''' <summary>
    ''' Counts boundaries from number 0 and returns one less, the number of segments; with no
    ''' boundaries for this stang it returns -1.
    ''' </summary>
    Function xsegmcount() As Integer
        Dim key As xkrdkey
        key.Stang = stang : key.nr = 0
        While xkrd.ContainsKey(key)
            key.nr += 1
        End While
        Return key.nr - 1
    End Function
    Function getxkrd() As List(Of Single)
        Dim key As xkrdkey
        Dim l As New List(Of Single)
        key.Stang = stang : key.nr = 0
        While xkrd.ContainsKey(key)
            l.Add(xkrd(key))
            key.nr += 1
        End While
        Return l
    End Function
    ''' <summary>
    ''' A segment that was never saved counts as false.
    ''' </summary>
    Function Ut(ByRef NR As Integer) As Boolean
        Dim key As structKey : key.Stang = stang : key.nr = NR
        Dim d As structAsShearData

        If list.TryGetValue(key, d) Then
            Return Math.Abs(d.VS) > 0.001
        End If
        Return False
    End Function
    ''' <summary>
    ''' A segment that was never saved yields a structure of zeros and False.
    ''' </summary>
    Public Function load(ByRef NR As Integer) As structAsShearData
        Dim key As structKey : key.Stang = stang : key.nr = NR
        Dim data As structAsShearData
        If list.TryGetValue(key, data) Then
            load = data
        End If
    End Function
    Public Sub load(ByRef NR As Integer,
                    ByRef bLeft As Boolean, ByRef X As Single, ByRef D As Single, ByRef VD As Single, ByRef Vrdc As Single, ByRef VS As Single,
                            ByRef Alpha As Single, ByRef TetaDeg As Single, ByRef ASV As Single, ByRef SPB As Single, ByRef SPACE As Single)
        Dim key As structKey : key.Stang = stang : key.nr = NR
        Dim data As structAsShearData
        If list.TryGetValue(key, data) Then
            With data
                X = .X
                bLeft = .bLeft
                D = .D
                VD = .VEd
                Vrdc = .VRdc
                VS = .VS
                Alpha = .Alpha
                TetaDeg = .TetaDeg
                ASV = .Asw
                SPACE = .SPACE
                SPB = .SPB

            End With
        End If
    End Sub
    ''' <summary>
    ''' Any earlier entry for the same stang and NR is replaced.
    ''' </summary>
    Public Sub save(ByRef NR As Integer,
                    ByVal bLeft As Boolean, ByRef X As Single, ByRef D As Single, ByRef VD As Single, ByRef Vrdc As Single, ByRef VS As Single,
                            ByRef Alpha As Single, ByRef TetaDeg As Single, ByRef ASV As Single, ByRef SPB As Single, ByRef SPACE As Single)

        Dim key As structKey : key.Stang = stang : key.nr = NR

        Dim data As New structAsShearData
        With data
            .X = X
            .bLeft = bLeft
            .D = D
            .VEd = VD
            .VRdc = Vrdc
            .VS = VS
            .Alpha = Alpha
            .TetaDeg = TetaDeg
            .Asw = ASV
            .SPACE = SPACE
            .SPB = SPB
        End With

        If list.ContainsKey(key) Then
            list(key) = data
        Else
            list.Add(key, data)
        End If
    End Sub
    ''' <summary>
    ''' Add Stirrups
    ''' </summary>
    ''' <param name="asw"></param>
    ''' <param name="xbeg"></param>
    ''' <param name="xend"></param>
    ''' <param name="fi"></param>
    ''' <remarks></remarks>
    Public Sub AddStirrup(asw As Single, xbeg As Single, xend As Single, fi As Single)
        ' The stirrup keeps the current stang and coordinates local to that stang; GetGraphics
        ' shifts them later.
        Dim s As New clsAsStirrup() With {.Stang = Me.stang, .asw = asw, .xbeg = xbeg, .xend = xend}
        stirrups.Add(s)
    End Sub
    ''' <summary>
    ''' Return collection of stirrups, consistent in x-coord 
    ''' </summary>
    ''' <param name="xkrd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetGraphics(xkrd As List(Of Single)) As List(Of clsAsStirrup)
        ' Each stirrup is copied and then shifted by xkrd(Stang - 1), so the list passed in holds
        ' one offset per stang with stang 1 at index 0, and the stored stirrups stay unchanged.
        Dim l As New List(Of clsAsStirrup)
        For Each s0 As clsAsStirrup In stirrups
            Dim s As New clsAsStirrup(s0)
            With s : .xbeg += xkrd(.Stang - 1) : End With
            With s : .xend += xkrd(.Stang - 1) : End With
            l.Add(s)
        Next
        Return l
    End Function
    Sub InitSegments(ByRef length As Single, ByRef d As Single)
        ' Example with length 4 and a spacing of 1: the left walk adds 0 and 1 and stops before 2,
        ' so midleft = 1; the right walk adds 4 and 3. After sorting, segment 1 runs from 0 to 1,
        ' segment 2 from 1 to 3 and segment 3 from 3 to 4.
        Dim MELLAN As Single = synolorApp.Construction.Parametrar.Teta.num * 0.9 * d
        Dim i As Single, l As New List(Of Single)
        ' Spans shorter than two spacings get three fixed segments, the middle one from 0.45 to
        ' 0.55 of the length, with midleft = 1.
        If length < 2 * MELLAN Then
            l.Add(0)
            l.Add(0.45 * length)
            midleft = l.Count - 1
            l.Add(0.55 * length)
            l.Add(length)
        Else
            i = 0
            While i < length / 2
                l.Add(i) : i += MELLAN
            End While
            midleft = l.Count - 1
            i = length
            While i > length / 2
                l.Add(i) : i -= MELLAN
            End While
        End If
        l.Sort()

        ' Add throws when this stang already has boundaries, so init must run before they are
        ' rebuilt.
        Dim key As xkrdkey : key.nr = 0
        For Each a As Single In l
            key.Stang = stang
            xkrd.Add(key, a)
            key.nr += 1
        Next
        midright = midleft + 1
    End Sub
    ''' <summary>
    ''' Begynnelsekoordinat for segmentet med index.
    ''' </summary>
    ''' <param name="isegm_base_1">segment index</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function xbeg(isegm_base_1 As Integer) As Single
        ' Segment k runs from boundary k - 1 to boundary k; a number outside 1 to xsegmcount
        ' throws because its key is missing.
        Dim key As xkrdkey : key.Stang = stang : key.nr = isegm_base_1 - 1
        Return xkrd(key)
    End Function
    Function xend(isegm_base_1 As Integer) As Single
        Dim key As xkrdkey : key.Stang = stang : key.nr = isegm_base_1
        Return xkrd(key)
    End Function
    Sub Report(ByRef BALK As Boolean, ByRef LENGD As Single)
        Dim bReport As Boolean
        Dim SEG As New List(Of Integer)
        Dim TBEG, TEND As Single
        Dim Antal As Integer
        With synolorApp.Doc
            Dim szFormat() As String = { _
                "Skjuvarmering enligt..........................................@", _
                "Start  Slut  x-dim   VEd    Teta  VRdc   fi  alpha Skär Delning Antal  ", _
                "  m     m     m       kN           kN    mm  45-90  st    mm      st  "
                }
            ' For BALK, the segment limits come from synolorApp.Construction.Arm.Shear, but the
            ' coordinates and data come from this instance. The table is always written.
            If BALK Then
                For K = 1 To synolorApp.Construction.Arm.Shear.midleft
                    SEG.Add(K)
                Next
                For K = synolorApp.Construction.Arm.Shear.midright To synolorApp.Construction.Arm.Shear.xsegmcount()
                    SEG.Add(K)
                Next
                bReport = True
            Else
                ' Without BALK the table is written only if some segment has a VS above 0.001.
                bReport = False
                For K = 1 To midleft
                    bReport = Ut(K) Or bReport
                    SEG.Add(K)
                Next
                For K = midright To xsegmcount()
                    bReport = Ut(K) Or bReport
                    SEG.Add(K)
                Next
            End If
            If bReport = True Then
                .BeginTable(5)
                .AddRows(2)
                .AddText(szFormat(0))
                .AddRows(1)
                .AddText(szFormat(1))
                .AddText(szFormat(2))

                For Each K In SEG
                    TBEG = xbeg(K)
                    TEND = xend(K)
                    Dim data As structAsShearData = load(K)
                    ' A SPACE of zero or less gives a count of 0 instead of a division.
                    If data.SPACE > 0 Then
                        Antal = synolorMath.nint((TEND - TBEG) / data.SPACE + 0.49)
                    Else : Antal = 0
                    End If
                    ' TetaDeg, Alpha, SkarPerBygel and fiby come from this instance, not from the
                    ' stored segment, so every row shows the same values; fiby and SPACE are
                    ' scaled by 1000 for the mm columns.
                    .AddWrite(New String() {"F6.2", "F6.2", "F6.2", "F7.1", "F7.1", "F7.1", "F5.1", "F4.0", "F7.2", "F6.0", "I7"}, _
                                             New Object() {TBEG, TEND, data.X, data.VEd, TetaDeg, data.VRdc, fiby * 1000, Alpha, SkarPerBygel, Round(data.SPACE * 1000), Antal})
                Next
                .EndTable()
            End If
        End With
    End Sub
    ''' <summary>
    ''' True once a stirrup has been added since the last init.
    ''' </summary>
    Function Valid() As Boolean
        Return stirrups.Count > 0
    End Function
#End Region
End Class
