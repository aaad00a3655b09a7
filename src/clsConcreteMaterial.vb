''' <summary>
''' The concrete, the reinforcement of each edge and the stirrups, the covers and the aggregate.
''' Defaults: C30/37, B500B, bars ø16 at both edges, stirrups ø8, covers 35 mm, Dmax 16 mm.
''' </summary>
Public Class clsConcreteMaterial

    ''' <summary>
    ''' The concrete class, and the steel and diameter of the top edge, bottom edge and stirrups;
    ''' each clsArmering picks B500B itself, so only the diameters are set here.
    ''' </summary>
    Public Betong As New clsBetong
    Public ArmeringOk As New clsArmering
    Public ArmeringUk As New clsArmering
    Public ArmeringByg As New clsArmering
    ''' <summary>Covers of the top and bottom edge, m.</summary>
    Public CmOk As New clsFlyttal
    Public CmUk As New clsFlyttal
    ''' <summary>Largest aggregate size, m.</summary>
    Public Dmax As New clsFlyttal

    Public Sub New()
        ArmeringOk.diam.num = 0.016F
        ArmeringUk.diam.num = 0.016F
        ArmeringByg.diam.num = 0.008F
        CmOk.num = 0.035F
        CmUk.num = 0.035F
        Dmax.num = 0.016F
        ' Covers and aggregate share the range 0.005–0.1 m (5–100 mm); the defaults of 35 and 16
        ' mm lie inside it.
        For Each t As clsFlyttal In {CmOk, CmUk, Dmax}
            t.MinTal = 0.005F
            t.MaxTal = 0.1F
        Next
    End Sub

    ''' <summary>
    ''' The material part of the report: the concrete and its design values, then per edge and for
    ''' the stirrups the steel, the diameter and fyd, and the covers.
    ''' </summary>
    Public Sub UtMaterial(ByVal AsTop As clsRebar, ByVal AsBottom As clsRebar, ByVal Asstirrup As clsStirrup)
        ' f writes a label, tabs to column 45, then a number 8 wide with one decimal and its unit;
        ' fs adds the steel name, the diameter (fi × 1000) in 3 columns and fyd in 6.
        Dim f() As String = {"A", "T45", "F8.1", "A"}
        Dim fs() As String = {"A", "T45", "A", "A", "F3.0", "A", "F6.0", "A"}
        With synolorApp.Doc
            .AddRows(1)
            .AddText("Material......................................................@")
            .AddText("Betong " & Betong.Lista.text)
            ' With the default C30/37: fck 30 and fcd 30/1.5 = 20.0, fctm 0.3·30^(2/3) ≈ 2.90,
            ' fctd 0.7·2.90/1.5 ≈ 1.35, and Ecm 22000·3.8^0.3 ≈ 32837.
            .AddWrite(f, "fck", Betong.fck, " MPa")
            .AddWrite(f, "fcd", Betong.fcd, " MPa")
            .AddWrite(New String() {"A", "T45", "F8.2", "A"}, "fctm", Betong.fctm, " MPa")
            .AddWrite(New String() {"A", "T45", "F8.2", "A"}, "fctd", Betong.fctd, " MPa")
            .AddWrite(New String() {"A", "T45", "F8.0", "A"}, "Ecm", Betong.Ecm, " MPa")
            ' The steel lines come from the rebar and stirrup objects passed in, not from
            ' ArmeringOk, ArmeringUk and ArmeringByg; the stirrups print fywd.
            .AddWrite(fs, "Armering överkant", AsTop.Desc, " ø", AsTop.fi * 1000, " fyd", AsTop.fyd, " MPa")
            .AddWrite(fs, "Armering underkant", AsBottom.Desc, " ø", AsBottom.fi * 1000, " fyd", AsBottom.fyd, " MPa")
            .AddWrite(fs, "Byglar", Asstirrup.Desc, " ø", Asstirrup.fi * 1000, " fyd", Asstirrup.fywd, " MPa")
            ' Covers and Dmax are held in metres and printed in mm, so 0.035 prints as 35.
            .AddWrite(New String() {"A", "T45", "F8.0", "A"}, "Täckande betongskikt överkant", CmOk.num * 1000, " mm")
            .AddWrite(New String() {"A", "T45", "F8.0", "A"}, "Täckande betongskikt underkant", CmUk.num * 1000, " mm")
            .AddWrite(New String() {"A", "T45", "F8.0", "A"}, "Största stenstorlek", Dmax.num * 1000, " mm")
        End With
    End Sub

    Public Function Modifierad() As Boolean
        ' Or, not OrElse, calls every member's Modifierad even after one has returned True, so no
        ' call is skipped.
        Return Betong.Lista.Modifierad() Or ArmeringOk.Modifierad() Or ArmeringUk.Modifierad() _
            Or ArmeringByg.Modifierad() Or CmOk.Modifierad() Or CmUk.Modifierad() Or Dmax.Modifierad()
    End Function

    ''' <summary>Stores the material in the input (choices by their list index).</summary>
    Public Sub SetIndataParam()
        With synolorApp.InputParam
            ' Choices are stored by list index: concrete index 4 is C30/37, and steel indexes
            ' follow the order of the enumRebarType names.
            .SetIndataParamInteger(enumInPar.eMaterial_Betong, Betong.Lista.Index, 0, 0)
            .SetIndataParamSingle(enumInPar.eMaterial_ArmOk_Diam, ArmeringOk.diam.num, 0, 0)
            .SetIndataParamInteger(enumInPar.eMaterial_ArmOk_Stal, ArmeringOk.Lista.Index, 0, 0)
            .SetIndataParamSingle(enumInPar.eMaterial_ArmUk_Diam, ArmeringUk.diam.num, 0, 0)
            .SetIndataParamInteger(enumInPar.eMaterial_ArmUk_Stal, ArmeringUk.Lista.Index, 0, 0)
            .SetIndataParamSingle(enumInPar.eMaterial_ArmByg_Diam, ArmeringByg.diam.num, 0, 0)
            .SetIndataParamInteger(enumInPar.eMaterial_ArmByg_Stal, ArmeringByg.Lista.Index, 0, 0)
            .SetIndataParamSingle(enumInPar.eMaterial_CmOk, CmOk.num, 0, 0)
            .SetIndataParamSingle(enumInPar.eMaterial_CmUk, CmUk.num, 0, 0)
            .SetIndataParamSingle(enumInPar.eMaterial_Dmax, Dmax.num, 0, 0)
        End With
    End Sub

    ''' <summary>Reads the material from the input.</summary>
    Public Sub GetIndataParam()
        With synolorApp.InputParam
            ' Reads the same keys, at row and column 0, that SetIndataParam writes, so a key added
            ' to one method must be added to the other.
            Betong.Lista.Index = .GetIndataParamInteger(enumInPar.eMaterial_Betong, 0, 0)
            ArmeringOk.diam.num = .GetIndataParamSingle(enumInPar.eMaterial_ArmOk_Diam, 0, 0)
            ArmeringOk.Lista.Index = .GetIndataParamInteger(enumInPar.eMaterial_ArmOk_Stal, 0, 0)
            ArmeringUk.diam.num = .GetIndataParamSingle(enumInPar.eMaterial_ArmUk_Diam, 0, 0)
            ArmeringUk.Lista.Index = .GetIndataParamInteger(enumInPar.eMaterial_ArmUk_Stal, 0, 0)
            ArmeringByg.diam.num = .GetIndataParamSingle(enumInPar.eMaterial_ArmByg_Diam, 0, 0)
            ArmeringByg.Lista.Index = .GetIndataParamInteger(enumInPar.eMaterial_ArmByg_Stal, 0, 0)
            CmOk.num = .GetIndataParamSingle(enumInPar.eMaterial_CmOk, 0, 0)
            CmUk.num = .GetIndataParamSingle(enumInPar.eMaterial_CmUk, 0, 0)
            Dmax.num = .GetIndataParamSingle(enumInPar.eMaterial_Dmax, 0, 0)
        End With
    End Sub

End Class
