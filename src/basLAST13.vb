''' <summary>
''' Load curves of a combination for one member, and the frame analysis that gives their section
''' forces.
''' </summary>
Module basLAST13

    ''' <summary>
    ''' Generates the load curves of combination comb_base_1 for member NSTANG: 4 pattern-load
    ''' curves (minMf, maxMf, minMv, minMh) where variable loads and more than one span make
    ''' patterns matter, else 1, and runs the frame analysis for them. The permanent load times its
    ''' factor lies on every span, the variable load times its factor only on the spans that
    ''' worsen the curve's effect.
    ''' </summary>
    Public Sub GenLaster(ByVal NSTANG As Integer, ByVal comb_base_1 As Integer, ByRef NoKurvor As Integer)
        Dim g As Single = 0
        Dim p As Single = 0
        With synolorApp.Construction
            .Data2For()
            For Each niva As clsLoadLevel In New clsLoadLevel() {.Load.Roof, .Load.Floor}
                g += niva.Delning.num * niva.Egentyngd.num + niva.Beamweight.num
                p += niva.Delning.num * niva.Variabel.num
            Next
        End With
        Dim komb As clsLoadComb = clsLoadCombFile.List(comb_base_1 - 1)
        Dim nSt As Integer = synolorApp.Construction.NodeList.NoOfElement
        NoKurvor = If(p * komb.Variabel > 0 And nSt > 1, 4, 1)
        clsFrame.InitResultat(NoKurvor)
        Dim q(nSt) As Single
        For K As Integer = 1 To NoKurvor
            For j As Integer = 1 To nSt
                q(j) = komb.Permanent * g
                If Belastad(NoKurvor, K, NSTANG, j) Then q(j) += komb.Variabel * p
            Next
            clsFrame.Analys(K, q)
        Next
    End Sub

    ''' <summary>
    ''' True when span j carries the variable load in curve K for member NSTANG: all spans with one
    ''' curve; 1 minMf the spans an odd number away, 2 maxMf member NSTANG and every second span
    ''' from it; 3 minMv and 4 minMh the two spans beside the support, then every second span
    ''' outwards.
    ''' </summary>
    Private Function Belastad(ByVal NoKurvor As Integer, ByVal K As Integer, ByVal NSTANG As Integer, ByVal j As Integer) As Boolean
        If NoKurvor = 1 Then Return True
        Select Case K
            Case 1
                Return Math.Abs(j - NSTANG) Mod 2 = 1
            Case 2
                Return Math.Abs(j - NSTANG) Mod 2 = 0
            Case 3
                Return If(j >= NSTANG, (j - NSTANG) Mod 2 = 0, (NSTANG - 1 - j) Mod 2 = 0)
            Case Else
                Return If(j > NSTANG, (j - NSTANG - 1) Mod 2 = 0, (NSTANG - j) Mod 2 = 0)
        End Select
    End Function

    ''' <summary>
    ''' GenLaster for member NSTANG, then its section forces built as ULSDim builds them. Returns
    ''' the segment count, with the curve count in NoKurvor and the member's end nodes and length.
    ''' </summary>
    Friend Function Snittkrafter(ByVal NSTANG As Integer, ByVal comb_base_1 As Integer, ByRef NoKurvor As Integer, ByRef I1 As Integer, ByRef I2 As Integer, ByRef L As Single) As Integer
        Dim icrd As Integer, fDx, fDz, a As Single
        Dim NSEGM As Integer
        GenLaster(NSTANG, comb_base_1, NoKurvor)
        clsFrame.STDAT(NSTANG, I1, I2, icrd, fDx, fDz, a, a, a, a, "LOAD")
        L = CSng(Math.Sqrt(fDx * fDx + fDz * fDz))
        With clsFrame.SectionForces
            .ForceKrd.Init(L)
            .LSTSNT(NSTANG, fDx, fDz, NoKurvor)
            NSEGM = .ForceKrd.AntalSegment
            .SEGVV(NSTANG, NoKurvor, NSEGM, L)
            .SEGNMV(NSTANG, NoKurvor, NSEGM, "NOLL")
            NSEGM = .ForceKrd.AntalSegment
            .SEGNMV(NSTANG, NoKurvor, NSEGM, "SAVE")
        End With
        Return NSEGM
    End Function

End Module
