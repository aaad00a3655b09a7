''' <summary>
''' Base of the beam: nodes, loads, slope and the frame analysis. The section and the material of
''' the derived class reach the analysis through Section_Data2For.
''' </summary>
Public MustInherit Class clsBeam_bas

    Public Load As New clsLoad
    Public NodeList As New clsNodeFile
    Public Calculate As New clsCalc
    ''' <summary>
    ''' Slope of the beam in degrees, positive rising to the right.
    ''' </summary>
    Public Lutning As New clsFlyttal
    Public BalkFargLiv As enumFarg = enumFarg.eLightGray
    Public BalkFargFlans As enumFarg = enumFarg.eGray

    Private m_SectionType As enumSectionType

    Public Sub New(ByVal SectionType As enumSectionType)
        m_SectionType = SectionType
    End Sub

    ''' <summary>
    ''' The derived beam sets its own defaults per element type.
    ''' </summary>
    Public Overridable WriteOnly Property ElementTyp() As enumElement
        Set(Value As enumElement)
            Initialize(Value)
        End Set
    End Property

    ''' <summary>
    ''' The defaults of a new beam, ready to calculate: two spans of 6 m on three supports, flat,
    ''' with snow on the roof and imposed load on the floor. Section, material and parameters get
    ''' theirs from their own classes.
    ''' </summary>
    Protected Sub Initialize(ByVal Value As enumElement)
        clsNodeFile.List.Clear()
        For Each x As Single In New Single() {0, 6, 12}
            Dim nod As New clsNode With {.cTyp = enumNodeType.eStod}
            nod.xkrd.num = x
            clsNodeFile.List.Add(nod)
        Next
        Lutning.MinTal = -60
        Lutning.MaxTal = 60
        Lutning.num = 0
        For Each niva As clsLoadLevel In New clsLoadLevel() {Load.Roof, Load.Floor}
            For Each t As clsFlyttal In New clsFlyttal() {niva.Delning, niva.Egentyngd, niva.Beamweight, niva.Variabel}
                t.MinTal = 0
            Next
        Next
        Load.Roof.Variabel.num = 1.6
        Load.Floor.Variabel.num = 2
        clsLoadCombFile.SLS_base_1 = 3
    End Sub

    ''' <summary>
    ''' Only the timber section type is glulam, so this concrete beam is never one.
    ''' </summary>
    Public ReadOnly Property Limtra As Boolean
        Get
            Return m_SectionType = enumSectionType.eTra
        End Get
    End Property

    ''' <summary>
    ''' The length along the sloped axis, from the first node to the last.
    ''' </summary>
    Public ReadOnly Property LengdLutande As Single
        Get
            Dim l As List(Of clsNode) = clsNodeFile.List
            Return LutandeMatt(l(l.Count - 1).xkrd.num - l(0).xkrd.num)
        End Get
    End Property

    ''' <summary>
    ''' A horizontal length turned into the length along the sloped axis.
    ''' </summary>
    Public Function LutandeMatt(ByVal x As Single) As Single
        Return CSng(x / Math.Cos(Lutning.num * Math.PI / 180))
    End Function

    ''' <summary>
    ''' The drawing transform of the slope: a rotation by the slope angle about the beam's start
    ''' (screen y points down, so a beam rising to the right turns by minus the angle).
    ''' </summary>
    Public ReadOnly Property oTrnKrd As Drawing2D.Matrix
        Get
            Dim m As New Drawing2D.Matrix
            m.Rotate(-Lutning.num)
            Return m
        End Get
    End Property

    ''' <summary>
    ''' True when anything the base holds, or the section, differs from the input store; the
    ''' changes are stored and the frame gets the current section.
    ''' </summary>
    Public Overridable Function Modifierad() As Boolean
        Dim p As clsInputParam = synolorApp.InputParam
        Modifierad = Section_Modifierad_SetIndataParam() Or Lutning.Modifierad()
        For Each niva As clsLoadLevel In New clsLoadLevel() {Load.Roof, Load.Floor}
            Modifierad = Modifierad Or niva.Delning.Modifierad() Or niva.Egentyngd.Modifierad() _
                Or niva.Beamweight.Modifierad() Or niva.Variabel.Modifierad()
        Next
        Modifierad = Modifierad Or clsNodeFile.List.Count <> p.GetIndataParamInteger(enumInPar.eNod_Antal, 0, 0)
        For i As Integer = 1 To clsNodeFile.List.Count
            Modifierad = Modifierad Or clsNodeFile.List(i - 1).xkrd.Modifierad() _
                Or clsNodeFile.List(i - 1).cTyp <> p.GetIndataParamInteger(enumInPar.eNod_Typ, i, 0)
        Next
        Modifierad = Modifierad Or clsLoadCombFile.ULS_base_1 <> p.GetIndataParamInteger(enumInPar.eLastKomb_ULS, 0, 0) _
            Or clsLoadCombFile.SLS_base_1 <> p.GetIndataParamInteger(enumInPar.eLastKomb_SLS, 0, 0)
        Dim beam As clsBeam = TryCast(Me, clsBeam)
        If beam IsNot Nothing Then Modifierad = Modifierad Or If(beam.LastOk.Value, 1, 0) <> p.GetIndataParamInteger(enumInPar.eLastOk, 0, 0)
        If Modifierad Then MyClass.SetIndataParam()
        Section_Data2For()
    End Function

    ''' <summary>
    ''' Stores nodes (eNod_Antal; eNod_x and eNod_Typ with the node number as row), slope, the
    ''' loads of both levels, the chosen combinations and LastOk (1 = J) of the derived beam.
    ''' </summary>
    Public Overridable Sub SetIndataParam()
        With synolorApp.InputParam
            .SetIndataParamInteger(enumInPar.eNod_Antal, clsNodeFile.List.Count, 0, 0)
            For i As Integer = 1 To clsNodeFile.List.Count
                .SetIndataParamSingle(enumInPar.eNod_x, clsNodeFile.List(i - 1).xkrd.num, i, 0)
                .SetIndataParamInteger(enumInPar.eNod_Typ, clsNodeFile.List(i - 1).cTyp, i, 0)
            Next
            .SetIndataParamSingle(enumInPar.eLutning, Lutning.num, 0, 0)
            .SetIndataParamSingle(enumInPar.eLast_Tak_Delning, Load.Roof.Delning.num, 0, 0)
            .SetIndataParamSingle(enumInPar.eLast_Tak_Egentyngd, Load.Roof.Egentyngd.num, 0, 0)
            .SetIndataParamSingle(enumInPar.eLast_Tak_Balkvikt, Load.Roof.Beamweight.num, 0, 0)
            .SetIndataParamSingle(enumInPar.eLast_Tak_Variabel, Load.Roof.Variabel.num, 0, 0)
            .SetIndataParamSingle(enumInPar.eLast_Bjalklag_Delning, Load.Floor.Delning.num, 0, 0)
            .SetIndataParamSingle(enumInPar.eLast_Bjalklag_Egentyngd, Load.Floor.Egentyngd.num, 0, 0)
            .SetIndataParamSingle(enumInPar.eLast_Bjalklag_Balkvikt, Load.Floor.Beamweight.num, 0, 0)
            .SetIndataParamSingle(enumInPar.eLast_Bjalklag_Variabel, Load.Floor.Variabel.num, 0, 0)
            .SetIndataParamInteger(enumInPar.eLastKomb_ULS, clsLoadCombFile.ULS_base_1, 0, 0)
            .SetIndataParamInteger(enumInPar.eLastKomb_SLS, clsLoadCombFile.SLS_base_1, 0, 0)
            Dim beam As clsBeam = TryCast(Me, clsBeam)
            If beam IsNot Nothing Then .SetIndataParamInteger(enumInPar.eLastOk, If(beam.LastOk.Value, 1, 0), 0, 0)
        End With
    End Sub

    ''' <summary>
    ''' Reads what SetIndataParam stores.
    ''' </summary>
    Public Overridable Sub GetIndataParam()
        With synolorApp.InputParam
            clsNodeFile.List.Clear()
            For i As Integer = 1 To .GetIndataParamInteger(enumInPar.eNod_Antal, 0, 0)
                Dim nod As New clsNode
                nod.cTyp = CType(.GetIndataParamInteger(enumInPar.eNod_Typ, i, 0), enumNodeType)
                nod.xkrd.num = .GetIndataParamSingle(enumInPar.eNod_x, i, 0)
                clsNodeFile.List.Add(nod)
            Next
            Lutning.num = .GetIndataParamSingle(enumInPar.eLutning, 0, 0)
            Load.Roof.Delning.num = .GetIndataParamSingle(enumInPar.eLast_Tak_Delning, 0, 0)
            Load.Roof.Egentyngd.num = .GetIndataParamSingle(enumInPar.eLast_Tak_Egentyngd, 0, 0)
            Load.Roof.Beamweight.num = .GetIndataParamSingle(enumInPar.eLast_Tak_Balkvikt, 0, 0)
            Load.Roof.Variabel.num = .GetIndataParamSingle(enumInPar.eLast_Tak_Variabel, 0, 0)
            Load.Floor.Delning.num = .GetIndataParamSingle(enumInPar.eLast_Bjalklag_Delning, 0, 0)
            Load.Floor.Egentyngd.num = .GetIndataParamSingle(enumInPar.eLast_Bjalklag_Egentyngd, 0, 0)
            Load.Floor.Beamweight.num = .GetIndataParamSingle(enumInPar.eLast_Bjalklag_Balkvikt, 0, 0)
            Load.Floor.Variabel.num = .GetIndataParamSingle(enumInPar.eLast_Bjalklag_Variabel, 0, 0)
            clsLoadCombFile.ULS_base_1 = .GetIndataParamInteger(enumInPar.eLastKomb_ULS, 0, 0)
            clsLoadCombFile.SLS_base_1 = .GetIndataParamInteger(enumInPar.eLastKomb_SLS, 0, 0)
            Dim beam As clsBeam = TryCast(Me, clsBeam)
            If beam IsNot Nothing Then beam.LastOk.Value = .GetIndataParamInteger(enumInPar.eLastOk, 0, 0) <> 0
        End With
    End Sub

    ''' <summary>
    ''' Puts the current section and material into clsMaterial for the frame analysis (GenLaster
    ''' calls it before every analysis).
    ''' </summary>
    Friend Sub Data2For()
        Section_Data2For()
    End Sub

    Protected MustOverride Sub Section_Data2For()
    Protected MustOverride Function Section_Modifierad_SetIndataParam() As Boolean

    ''' <summary>
    ''' The statics part of the report: nodes, members, loads, combination, support moments, span
    ''' moments and reactions per curve.
    ''' </summary>
    ''' <remarks>
    ''' bKort leaves out the input (nodes, members and loads). The forces come from a new analysis
    ''' of the ULS combination per member with its pattern-load curves as GenLaster makes them; the
    ''' reactions are those of the member's end nodes under each curve.
    ''' </remarks>
    Public Sub StatikUtskrift(ByVal bKort As Boolean)
        Dim nSt As Integer = NodeList.NoOfElement
        Dim I1, I2, icrd As Integer
        Dim fDx, fDz, a As Single
        With synolorApp.Doc
            .AddRub("Statik........................................................@")
            If Not bKort Then
                .BeginTable(clsNodeFile.List.Count + 6)
                .AddRows(2)
                .AddText("Noder.........................................................@")
                .AddRows(1)
                .AddText("Nod       x   Upplag")
                .AddText("          m")
                For i As Integer = 1 To clsNodeFile.List.Count
                    .AddWrite(New String() {"I3", "F9.2", "3X", "A"}, i, clsNodeFile.List(i - 1).xkrd.num, clsNodeFile.List(i - 1).cTyp.ToString().Substring(1))
                Next
                .EndTable()
                .BeginTable(nSt + 6)
                .AddRows(2)
                .AddText("Stänger.......................................................@")
                .AddRows(1)
                .AddText("Stång  Nod  Nod   Längd")
                .AddText("                    m")
                For j As Integer = 1 To nSt
                    clsFrame.STDAT(j, I1, I2, icrd, fDx, fDz, a, a, a, a, "LOAD")
                    .AddWrite(New String() {"I5", "I5", "I5", "F8.2"}, j, I1, I2, Math.Sqrt(fDx * fDx + fDz * fDz))
                Next
                .EndTable()
                .BeginTable(8)
                .AddRows(2)
                .AddText("Laster........................................................@")
                .AddRows(1)
                .AddText("Nivå       Delning  Egentyngd  Balkvikt  Variabel")
                .AddText("              m       kN/m2      kN/m     kN/m2")
                Dim fmt() As String = {"A", "T11", "F8.2", "F11.2", "F10.2", "F10.2"}
                For Each niva As Tuple(Of String, clsLoadLevel) In {Tuple.Create("Tak", Load.Roof), Tuple.Create("Bjälklag", Load.Floor)}
                    With niva.Item2
                        synolorApp.Doc.AddWrite(fmt, niva.Item1, .Delning.num, .Egentyngd.num, .Beamweight.num, .Variabel.num)
                    End With
                Next
                .EndTable()
                .AddRows(1)
                .AddWrite(New String() {"A", "A"}, "Lastkombination: ", clsLoadCombFile.ULS_Text)
            End If

            Dim KurvTxt() As String = {"MinMf", "MaxMf", "MinMv", "MinMh"}
            For j As Integer = 1 To nSt
                Dim NoKurvor As Integer, L As Single
                Dim NSEGM As Integer = basLAST13.Snittkrafter(j, clsLoadCombFile.ULS_base_1, NoKurvor, I1, I2, L)
                .BeginTable(NoKurvor + 6)
                .AddRows(2)
                .AddText("Stång " & j.ToString & ", " & clsLoadCombFile.ULS_Text & "@")
                .AddRows(1)
                .AddText("Kurva      Mv       Mf      x       Mh       Rv       Rh")
                .AddText("          kNm      kNm      m      kNm       kN       kN")
                For K As Integer = 1 To NoKurvor
                    Dim Mv, Mh, xMmax, Mmax, xMmin, Mmin As Single
                    clsFrame.SectionForces.EXTREM(K, NSEGM, Mv, Mh, xMmax, Mmax, xMmin, Mmin)
                    .AddWrite(New String() {"A", "T6", "F8.1", "F9.1", "F7.2", "F9.1", "F9.1", "F9.1"},
                              If(NoKurvor = 1, "Alla", KurvTxt(K - 1)), Mv, Mmax, xMmax, Mh,
                              clsFrame.Reaktion(K, I1), clsFrame.Reaktion(K, I2))
                Next
                .EndTable()
            Next
        End With
    End Sub

End Class
