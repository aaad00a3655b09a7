''' <summary>
''' Shows and edits values held on synolorApp.Construction: the Armera Avkortning lists, the
''' MinArmering values, the Parametrar values and the LastOk flag, plus the ULS load combination
''' kept in clsLoadCombFile. Load fills the four combo lists, and Shown then sets the unit labels,
''' copies each stored value into its control through skriv, and sets Status to eBreak. Each control
''' writes back only in its own Validating handler, or in CheckedChanged for the checkbox, so an
''' edit reaches the model when focus leaves the control. OK and Backa both call SetIndataParam and
''' hide the form, leaving Status and Visa for the caller to read.
''' </summary>
Public Class dlgFackDim
    Private m_Rad As Short
    Private m_Visa As Boolean
    ''' <summary>
    ''' Stays eBreak from Shown until a button replaces it, so a dialog closed any other way reports
    ''' eBreak.
    ''' </summary>
    Private m_Status As enumDialogStatus

    Private ToolTipText As New ToolTip


    Private Sub dlgFackDim_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        synolorApp.frm.SetOkAndBackaButton(OKButton, btnBacka, Nothing)

        ' The same Balk test is repeated in skriv and in both MinArmering validators; all three
        ' must agree so that each box is read and written against the same value.
        If synolorApp.Construction.Section.Balk Then
            lblEnhetArmOk.Text = "st"
            lblEnhetArmUk.Text = "st"

        Else
            lblEnhetArmOk.Text = "mm"
            lblEnhetArmUk.Text = "mm"

        End If
        ' skriv runs after Load has filled the combo lists, so the stored texts are written into
        ' combos that already hold their items.
        skriv()
        m_Status = enumDialogStatus.eBreak
        ' Setting Checked raises CheckedChanged only if the value differs, and that handler writes
        ' the same value back to LastOk.
        chkBox_LastOk.Checked = synolorApp.Construction.LastOk.Value

    End Sub

    Private Sub dlgFackDim_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim i As Short

        cmbAvkortningOKVanster.Items.Clear()
        ' Items are inserted at positions 0 to Antal-1 in list order, so a combo index equals the
        ' Lista index that the Validating handler stores. With Antal 0 the loop is skipped and the
        ' combo stays empty.
        For i = 0 To synolorApp.Construction.Armera.AvkortningOKVanster.Lista.Antal - 1
            Call cmbAvkortningOKVanster.Items.Insert(i, synolorApp.Construction.Armera.AvkortningOKVanster.Lista.Item(i))
        Next

        cmbAvkortningUK.Items.Clear()
        For i = 0 To synolorApp.Construction.Armera.AvkortningUK.Lista.Antal - 1
            Call cmbAvkortningUK.Items.Insert(i, synolorApp.Construction.Armera.AvkortningUK.Lista.Item(i))
        Next

        cmbAvkortningOKHoger.Items.Clear()
        For i = 0 To synolorApp.Construction.Armera.AvkortningOKHoger.Lista.Antal - 1
            Call cmbAvkortningOKHoger.Items.Insert(i, synolorApp.Construction.Armera.AvkortningOKHoger.Lista.Item(i))
        Next

        cmbLastKombULS.Items.Clear()
        cmbLastKombULS.Items.AddRange(clsLoadCombFile.Desc.ToArray)
        ToolTipText.SetToolTip(cmbLastKombULS, "Lastkombination i brottgränstillstånd")
        ' Items come from Desc, while the starting text comes from List(...).desc, so both must
        ' share one order. For example, ULS_base_1 = 3 shows List(2).desc, the third item.
        cmbLastKombULS.Text = clsLoadCombFile.List(clsLoadCombFile.ULS_base_1 - 1).desc

        ToolTipText.SetToolTip(Me.edtMinArmeringOK, "Minsta armeringsmängd i överkant vid nedböjningsberäkningen")
        ToolTipText.SetToolTip(Me.edtMinArmeringUK, "Minsta armeringsmängd i underkant vid nedböjningsberäkningen")

    End Sub

    Public WriteOnly Property rad() As Short
        Set(ByVal Value As Short)
            m_Rad = Value
        End Set
    End Property

    Public ReadOnly Property Visa() As Boolean
        Get
            Visa = m_Visa
        End Get
    End Property

    Private Sub cmbAvkortningOKVanster_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmbAvkortningOKVanster.Validating

        ' Stores the combo's SelectedIndex as the Lista index. Cancel is forced to False, so focus
        ' can always leave the combo.
        synolorApp.Construction.Armera.AvkortningOKVanster.Lista.Index = cmbAvkortningOKVanster.SelectedIndex
        e.Cancel = False
    End Sub

    Private Sub cmbAvkortningUK_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmbAvkortningUK.Validating

        synolorApp.Construction.Armera.AvkortningUK.Lista.Index = cmbAvkortningUK.SelectedIndex
        e.Cancel = False
    End Sub

    Private Sub cmbAvkortningOKHoger_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmbAvkortningOKHoger.Validating

        synolorApp.Construction.Armera.AvkortningOKHoger.Lista.Index = cmbAvkortningOKHoger.SelectedIndex
        e.Cancel = False
    End Sub

    Private Sub edtMinArmeringUK_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles edtMinArmeringUK.Validating

        If synolorApp.Construction.Section.Balk Then
            ' Validate receives the typed text and e.Cancel, and its returned text replaces the
            ' box contents, so the box shows the value as the model returns it.
            edtMinArmeringUK.Text = synolorApp.Construction.Armera.MinArmeringUKBalk.Validate(edtMinArmeringUK.Text, e.Cancel)
        Else
            edtMinArmeringUK.Text = synolorApp.Construction.Armera.MinArmeringUKPlatta.Validate(edtMinArmeringUK.Text, e.Cancel)
        End If
    End Sub

    Private Sub edtMinArmeringOK_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles edtMinArmeringOK.Validating

        If synolorApp.Construction.Section.Balk Then
            edtMinArmeringOK.Text = synolorApp.Construction.Armera.MinArmeringOKBalk.Validate(edtMinArmeringOK.Text, e.Cancel)
        Else
            edtMinArmeringOK.Text = synolorApp.Construction.Armera.MinArmeringOKPlatta.Validate(edtMinArmeringOK.Text, e.Cancel)
        End If
    End Sub

    Private Sub edtTeta_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles edtTeta.Validating

        ' Follows the same pattern as the other boxes: e.Cancel is handed to Validate, and it is
        ' the only place in this handler where the flag can change.
        edtTeta.Text = synolorApp.Construction.Parametrar.Teta.Validate(edtTeta.Text, e.Cancel)
    End Sub

    Private Sub edtAlphaBygel_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles edtAlphaBygel.Validating

        edtAlphaBygel.Text = synolorApp.Construction.Parametrar.AlphaBygel.Validate(edtAlphaBygel.Text, e.Cancel)
    End Sub
    ''' <summary>
    ''' The choice is stored only when focus leaves the combo. The +1 converts the zero-based index
    ''' to ULS_base_1.
    ''' </summary>
    Private Sub cmbLastKombULS_Validating(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbLastKombULS.Validating
        ' For example, picking the first item (index 0) stores 1, which Load turns back into
        ' List(0).
        clsLoadCombFile.ULS_base_1 = cmbLastKombULS.SelectedIndex + 1
    End Sub

    Private Sub chkBox_LastOk_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBox_LastOk.CheckedChanged
        ' Writes to the model on every change, unlike the text boxes, which write only when
        ' validated.
        synolorApp.Construction.LastOk.Value = chkBox_LastOk.Checked
    End Sub

    Private Sub edtBeta_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles edtBeta.Validating

        ' edtBeta is bound to Parametrar.kt, both here and in skriv.
        edtBeta.Text = synolorApp.Construction.Parametrar.kt.Validate(edtBeta.Text, e.Cancel)
    End Sub

    Private Sub edtZetaUk_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles edtZetaUk.Validating

        edtZetaUk.Text = synolorApp.Construction.Parametrar.ZetaUk.Validate(edtZetaUk.Text, e.Cancel)
    End Sub
    Private Sub edtFIeff_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles edtFIeff.Validating

        edtFIeff.Text = synolorApp.Construction.Parametrar.FIeff.Validate(edtFIeff.Text, e.Cancel)
    End Sub

    Private Sub edtecs_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles edtecs.Validating

        edtecs.Text = synolorApp.Construction.Parametrar.ecs.Validate(edtecs.Text, e.Cancel)
    End Sub

    Private Sub edtEs_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles edtEs.Validating

        edtEs.Text = synolorApp.Construction.Parametrar.Es.Validate(edtEs.Text, e.Cancel)
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        ' With the WinForms default CausesValidation, the focused control's Validating handler
        ' runs before this click, so its edit is already in the model when SetIndataParam runs.
        synolorApp.Construction.Armera.SetIndataParam()
        ' OK leaves Visa False and Status eNext; Backa sets Visa True and Status ePrevious.
        m_Visa = False
        Me.Hide()
        m_Status = enumDialogStatus.eNext
    End Sub

    Private Sub btnBacka_Click(sender As Object, e As EventArgs) Handles btnBacka.Click
        synolorApp.Construction.Armera.SetIndataParam()
        m_Visa = True
        Me.Hide()
        m_Status = enumDialogStatus.ePrevious
    End Sub

    ''' <summary>
    ''' The caller can also set Status, but Shown overwrites it with eBreak.
    ''' </summary>
    Public Property Status As enumDialogStatus
        Get
            Return m_Status
        End Get
        Set(value As enumDialogStatus)
            m_Status = value
        End Set
    End Property


    ''' <summary>
    ''' Only reads the model. It copies each stored text into its control without validating it, so
    ''' nothing is written back until a Validating handler runs.
    ''' </summary>
    Private Sub skriv()
        frameArmering.Visible = True

        cmbAvkortningOKVanster.Text = synolorApp.Construction.Armera.AvkortningOKVanster.Lista.text
        cmbAvkortningUK.Text = synolorApp.Construction.Armera.AvkortningUK.Lista.text

        cmbAvkortningOKHoger.Text = synolorApp.Construction.Armera.AvkortningOKHoger.Lista.text

        frameNedbojning.Visible = True

        ' The Balk choice here must match the one in the MinArmering Validating handlers.
        If synolorApp.Construction.Section.Balk Then
            edtMinArmeringUK.Text = synolorApp.Construction.Armera.MinArmeringUKBalk.txt
            edtMinArmeringOK.Text = synolorApp.Construction.Armera.MinArmeringOKBalk.txt
        Else
            edtMinArmeringUK.Text = synolorApp.Construction.Armera.MinArmeringUKPlatta.txt
            edtMinArmeringOK.Text = synolorApp.Construction.Armera.MinArmeringOKPlatta.txt
        End If

        edtAlphaBygel.Text = synolorApp.Construction.Parametrar.AlphaBygel.txt
        edtTeta.Text = synolorApp.Construction.Parametrar.Teta.txt

        edtBeta.Text = synolorApp.Construction.Parametrar.kt.txt
        edtZetaUk.Text = synolorApp.Construction.Parametrar.ZetaUk.txt
        edtFIeff.Text = synolorApp.Construction.Parametrar.FIeff.txt
        edtecs.Text = synolorApp.Construction.Parametrar.ecs.txt
        edtEs.Text = synolorApp.Construction.Parametrar.Es.txt

    End Sub

End Class
