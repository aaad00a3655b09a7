' Stores longitudinal reinforcement results per section in a dictionary keyed by the current stang
' and a section number NR, and reads them back for lookups and a printed table. Every keyed method
' builds its key from stang at call time, so callers set stang before save or load. The two save
' overloads differ in how bars per layer arrive: an array stored as given, or a list shifted so
' that layer K sits at index K. Report walks NR from 1 to ANTAL through load and writes two rows
' per section, turning areas into spacing text through ASPACE when BALK is false.
Option Explicit On 
Imports System.Math
Imports synolorMath

Public Class clsAsSection

#Region "Types"
    ''' <summary>
    ''' As a structure this key compares by field values, so the same stang and NR always reach the
    ''' same entry.
    ''' </summary>
    Private Structure structKey
        Public STANG As Integer
        Public NR As Integer
    End Structure
    ''' <summary>
    ''' Report scales d values by 1000 and areas by 1000000 under its mm and mm2 headings. BarsTop
    ''' and BarsBottom are read from index 1, with NLOK and NLUK giving the number of layers.
    ''' </summary>
    Structure structData
        Public NEd As Single
        Public MEd As Single
        Public AreaTop As Single
        Public AreaBottom As Single
        Public NoOfBarsTop As Integer
        Public dtop As Single
        Public NoOfBarsBottom As Integer
        Public dbottom As Single
        Public NLOK As Integer
        Public NLUK As Integer
        Public BarsTop As List(Of Single)
        Public BarsBottom As List(Of Single)
    End Structure
#End Region

    Property stang As Integer
    Property szTextOk As List(Of String)
    Property szTextUk As List(Of String)
#Region "private"
    ''' <summary>
    ''' Holds entries for every stang at once; init clears them all.
    ''' </summary>
    Private list As New Dictionary(Of structKey, structData)
#End Region

#Region "interface"
    Public Sub init()
        list.Clear()
    End Sub
    ''' <summary>
    ''' Scans the entries of every stang, not just the current one, and keeps the largest top or
    ''' bottom area; with no entries it returns 0. Example: a largest area of 0.000452 gives 452.
    ''' </summary>
    Public Function Asmaxmm2()
        Dim s As Single = 0
        For Each kvp In list
            s = Math.Max(Math.Max(s, kvp.Value.AreaTop), kvp.Value.AreaBottom)
        Next
        Return s * 1000000.0
    End Function
    ''' <summary>
    ''' When no entry exists for stang and NR, every ByRef argument is left as the caller passed it.
    ''' </summary>
    Public Sub load(ByRef NR As Integer, ByRef NEd As Single, ByRef MEd As Single, ByRef AreaTop As Single, ByRef AreaBottom As Single, ByRef NoOfBarsTop As Integer, ByRef dtop As Single, ByRef NoOfBarsBottom As Integer, ByRef dbottom As Single, ByRef NLOK As Integer, ByRef BarsTop() As Single, ByRef NLUK As Integer, ByRef BarsBottom() As Single)
        Dim key As structKey, data As New structData
        key.STANG = stang
        key.NR = NR
        If list.TryGetValue(key, data) Then
            NEd = data.NEd
            MEd = data.MEd
            AreaTop = data.AreaTop
            AreaBottom = data.AreaBottom
            NoOfBarsTop = data.NoOfBarsTop
            dtop = data.dtop
            NoOfBarsBottom = data.NoOfBarsBottom
            dbottom = data.dbottom
            NLOK = data.NLOK
            NLUK = data.NLUK

            Dim i As Integer
            i = 0
            ' Zeroing first makes layers beyond the stored list read as 0. The array needs at
            ' least as many elements as the stored list, index 0 included, or the copy throws;
            ' Report's 11-element arrays allow index 0 plus 10 layers.
            Array.Clear(BarsTop, 0, BarsTop.Count)
            For Each a As Single In data.BarsTop
                BarsTop(i) = a
                i += 1
            Next
            i = 0
            Array.Clear(BarsBottom, 0, BarsBottom.Count)
            For Each a As Single In data.BarsBottom
                BarsBottom(i) = a
                i += 1
            Next
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Stores the arrays unchanged, index 0 included, while Report reads only indices 1 to NLOK and
    ''' 1 to NLUK. Any earlier entry for the same stang and NR is replaced.
    ''' </summary>
    Public Sub save(ByRef NR As Integer, ByRef NDIM As Single, ByRef MDIM As Single, ByRef AreaTop As Single, ByRef AreaBottom As Single, ByRef NoOfBarsTop As Integer, ByRef dtop As Single, ByRef NoOfBarsBottom As Integer, ByRef dbottom As Single, ByRef NLOK As Integer, ByRef BarsTop() As Single, ByRef NLUK As Integer, ByRef BarsBottom() As Single)
        Dim key As structKey, data As New structData
        key.STANG = stang
        key.NR = NR

        data.NEd = NDIM
        data.MEd = MDIM
        data.AreaTop = AreaTop
        data.AreaBottom = AreaBottom
        data.NoOfBarsTop = NoOfBarsTop
        data.dtop = dtop
        data.NoOfBarsBottom = NoOfBarsBottom
        data.dbottom = dbottom
        data.NLOK = NLOK
        data.NLUK = NLUK
        data.BarsTop = BarsTop.ToList
        data.BarsBottom = BarsBottom.ToList

        If list.ContainsKey(key) Then
            list(key) = data
        Else
            list.Add(key, data)
        End If
    End Sub
    ''' <summary>
    ''' Saves section NR with the bars per layer as lists; they are stored from index 1.
    ''' </summary>
    ''' <param name="NR"></param>
    ''' <param name="NEd"></param>
    ''' <param name="MEd"></param>
    ''' <param name="AreaTop"></param>
    ''' <param name="AreaBottom"></param>
    ''' <param name="NoOfBarsTop"></param>
    ''' <param name="dtop"></param>
    ''' <param name="NoOfBarsBottom"></param>
    ''' <param name="dbottom"></param>
    ''' <param name="BarsTop"></param>
    ''' <param name="BarsBottom"></param>
    Public Sub save(ByRef NR As Integer, ByRef NEd As Single, ByRef MEd As Single, ByRef AreaTop As Single, ByRef AreaBottom As Single, ByRef NoOfBarsTop As Integer, ByRef dtop As Single, ByRef NoOfBarsBottom As Integer, ByRef dbottom As Single, ByRef BarsTop As List(Of Single), ByRef BarsBottom As List(Of Single))

        Dim key As structKey, data As New structData
        key.STANG = stang
        key.NR = NR

        data.NEd = NEd
        data.MEd = MEd
        data.AreaTop = AreaTop
        data.AreaBottom = AreaBottom
        data.NoOfBarsTop = NoOfBarsTop
        data.dtop = dtop : data.NoOfBarsBottom = NoOfBarsBottom : data.dbottom = dbottom
        ' Layer counts come from the list lengths, and a leading 0 makes entry K hold layer K.
        ' Example: BarsTop {4, 2} is stored as {0, 4, 2} with NLOK = 2.
        data.NLOK = BarsTop.Count
        data.BarsTop = New List(Of Single)
        data.BarsTop.Add(0)
        For Each a As Single In BarsTop
            data.BarsTop.Add(a)
        Next
        data.NLUK = BarsBottom.Count
        data.BarsBottom = New List(Of Single)
        data.BarsBottom.Add(0)
        For Each a As Single In BarsBottom
            data.BarsBottom.Add(a)
        Next
        If list.ContainsKey(key) Then
            list(key) = data
        Else
            list.Add(key, data)
        End If
    End Sub
    ''' <summary>
    ''' Reads dbottom of section 2 for the current stang, or 0 when that section was never saved;
    ''' DokLeft and DokRight read dtop of sections 1 and 3 the same way.
    ''' </summary>
    Public Function Dmitt() As Single
        Dim d As Single, key As structKey, data As New structData
        key.STANG = stang
        key.NR = 2
        If list.TryGetValue(key, data) Then
            d = data.dbottom
        Else
            d = 0
        End If

        Dmitt = d
    End Function
    Public Function DokLeft() As Single
        Dim d As Single, key As structKey, data As New structData
        key.STANG = stang
        key.NR = 1
        If list.TryGetValue(key, data) Then
            d = data.dtop
        Else
            d = 0
        End If

        DokLeft = d
    End Function
    Public Function DokRight() As Single
        Dim d As Single, key As structKey, data As New structData
        key.STANG = stang
        key.NR = 3
        If list.TryGetValue(key, data) Then
            d = data.dtop
        Else
            d = 0
        End If

        DokRight = d
    End Function
    ''' <summary>
    ''' Each section gives a top row labelled szTextOk(i - 1) and a bottom row labelled szTextUk(i -
    ''' 1), so both lists need at least ANTAL entries. NEXC and Z are printed as passed, not taken
    ''' from stored sections.
    ''' </summary>
    Public Sub Report(ByRef BALK As Boolean, ByRef ANTAL As Integer, ByRef FI() As Single,
                      ByRef NEXC As Single,
                      ByRef Z As Single)
        Dim NEd, MEd, AreaTop, AreaBottom, dtop, dbottom As Single, Text, at As String, NoOfBarsTop, NoOfBarsBottom, NLOK, NLUK As Integer
        Dim BarsTop(10) As Single, BarsBottom(10) As Single, i As Integer
        With synolorApp.Doc
            Dim szFormat() As String = { _
                "Armeringsmängder .............................................@", _
                "Läge   MEd    NEd   en    d    As  Ntot Antal järn i lager nr  ", _
                "       kNm     kN   mm   mm   mm2  st   1  2  3  4  5  6  7  8 ", _
                "Läge   MEd    NEd   en    d    As   delning                    ", _
                "       kNm     kN   mm   mm   mm2     mm                       ", _
                "Tryckzonens höjd.........................................     m"
                }
            .BeginTable(5)
            .AddRows(2)
            .AddText(szFormat(0))
            If BALK Then
                .AddRows(1)
                .AddText(szFormat(1))
                .AddText(szFormat(2))
            Else
                .AddRows(1)
                .AddText(szFormat(3))
                .AddText(szFormat(4))
            End If
            For i = 1 To ANTAL
                load(i, NEd, MEd, AreaTop, AreaBottom, NoOfBarsTop, dtop, NoOfBarsBottom, dbottom, _
                                NLOK, BarsTop, NLUK, BarsBottom)
                If BALK Then
                    at = " "
                    ' Each layer's bar count is appended in a width of 3, one per layer column of
                    ' the heading.
                    For K As Integer = 1 To NLOK
                        at = at & .Format_Flyttal(BarsTop(K), 3, 0)
                    Next
                    .AddWrite(New String() {"A", "F8.1", "F7.1", "F5.0", "F5.0", "F6.0", "I4", "A"}, New Object() {szTextOk(i - 1), MEd, NEd, NEXC * 1000.0, dtop * 1000.0, AreaTop * 1000000.0, NoOfBarsTop, at})
                Else
                    ' Here the diameters FI(1) for the top and FI(2) for the bottom turn the area
                    ' into a spacing text instead of layer counts.
                    ASPACE(AreaTop, FI(1), Text)
                    .AddWrite(New String() {"A", "F8.1", "F7.1", "F5.0", "F5.0", "F6.0", "3X", "A"}, New Object() {szTextOk(i - 1), MEd, NEd, NEXC * 1000.0, dtop * 1000.0, AreaTop * 1000000.0, Text})
                End If
                If BALK Then
                    at = " "
                    For K As Integer = 1 To NLUK
                        at = at & .Format_Flyttal(BarsBottom(K), 3, 0)
                    Next
                    .AddWrite(New String() {"A", "20X", "F5.0", "F6.0", "I4", "A"}, New Object() {szTextUk(i - 1), dbottom * 1000.0, AreaBottom * 1000000.0, NoOfBarsBottom, at})
                Else
                    ASPACE(AreaBottom, FI(2), Text)
                    .AddWrite(New String() {"A", "20X", "F5.0", "F6.0", "3X", "A"}, New Object() {szTextUk(i - 1), dbottom * 1000.0, AreaBottom * 1000000.0, Text})
                End If
            Next
            .EndTable()
            ' Z = 0.12 prints 120, while Z = 0.0004 rounds to 0 and the row is skipped.
            If Round(Z * 1000) > 0 Then
                .AddRows(1)
                .AddWrite(New String() {"A", "T55", "I5"}, New Object() {szFormat(5), Round(Z * 1000)})
            End If

        End With
    End Sub
    ''' <summary>
    ''' Berakna avstand mm. returnera text
    ''' </summary>
    ''' <param name="ArmArea"></param>
    ''' <param name="FI"></param>
    ''' <param name="SPACE"></param>
    ''' <remarks></remarks>
    Public Sub ASPACE(ByRef ArmArea As Single, ByRef FI As Single, ByRef SPACE As String)
        ' Spacing is 1000 divided by the number of bars of diameter FI that make up ArmArea.
        ' Example: FI = 0.012 gives one bar of about 0.0001131, and ArmArea = 0.0005655 is 5 bars,
        ' so the text is 200 in a width of 4.
        Dim AsFI1 As Double, IS_Dista As Integer
        AsFI1 = PI * FI ^ 2 / 4
        ' Near-zero areas and results too wide for the 4-character field both give dots.
        If ArmArea < 0.000001 Then
            SPACE = "...." : Exit Sub
        End If
        ' Assigning the Double to an Integer rounds it to a whole number.
        IS_Dista = 1000 / (ArmArea / AsFI1)
        If IS_Dista > 9999 Then
            SPACE = "...." : Exit Sub
        End If
        SPACE = basSynolorApp.synolorApp.Doc.Format_Heltal(IS_Dista, 4)

    End Sub
End Class
