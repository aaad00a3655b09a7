<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgFackDim
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgFackDim))
        Me.frameNedbojning = New System.Windows.Forms.GroupBox()
        Me.edtMinArmeringOK = New System.Windows.Forms.TextBox()
        Me.edtMinArmeringUK = New System.Windows.Forms.TextBox()
        Me.lblEnhetArmOk = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblEnhetArmUk = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.frameArmering = New System.Windows.Forms.GroupBox()
        Me.cmbAvkortningOKVanster = New System.Windows.Forms.ComboBox()
        Me.cmbAvkortningOKHoger = New System.Windows.Forms.ComboBox()
        Me.cmbAvkortningUK = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnBacka = New System.Windows.Forms.Button()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.Lastkombination = New System.Windows.Forms.GroupBox()
        Me.cmbLastKombULS = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.edtAlphaBygel = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.edtTeta = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.chkBox_LastOk = New System.Windows.Forms.CheckBox()
        Me.edtEs = New System.Windows.Forms.TextBox()
        Me.edtecs = New System.Windows.Forms.TextBox()
        Me.edtFIeff = New System.Windows.Forms.TextBox()
        Me.edtZetaUk = New System.Windows.Forms.TextBox()
        Me.edtBeta = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.frameNedbojning.SuspendLayout()
        Me.frameArmering.SuspendLayout()
        Me.Lastkombination.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'frameNedbojning
        '
        Me.frameNedbojning.BackColor = System.Drawing.SystemColors.Control
        Me.frameNedbojning.Controls.Add(Me.edtMinArmeringOK)
        Me.frameNedbojning.Controls.Add(Me.edtMinArmeringUK)
        Me.frameNedbojning.Controls.Add(Me.lblEnhetArmOk)
        Me.frameNedbojning.Controls.Add(Me.Label2)
        Me.frameNedbojning.Controls.Add(Me.lblEnhetArmUk)
        Me.frameNedbojning.Controls.Add(Me.Label1)
        Me.frameNedbojning.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameNedbojning.Location = New System.Drawing.Point(6, 176)
        Me.frameNedbojning.Name = "frameNedbojning"
        Me.frameNedbojning.Size = New System.Drawing.Size(261, 77)
        Me.frameNedbojning.TabIndex = 5
        Me.frameNedbojning.TabStop = False
        Me.frameNedbojning.Text = "Min armering nedböjning"
        '
        'edtMinArmeringOK
        '
        Me.edtMinArmeringOK.BackColor = System.Drawing.SystemColors.Window
        Me.edtMinArmeringOK.ForeColor = System.Drawing.SystemColors.WindowText
        Me.edtMinArmeringOK.Location = New System.Drawing.Point(180, 22)
        Me.edtMinArmeringOK.Name = "edtMinArmeringOK"
        Me.edtMinArmeringOK.Size = New System.Drawing.Size(41, 20)
        Me.edtMinArmeringOK.TabIndex = 6
        Me.edtMinArmeringOK.Text = "Text1"
        Me.edtMinArmeringOK.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'edtMinArmeringUK
        '
        Me.edtMinArmeringUK.BackColor = System.Drawing.SystemColors.Window
        Me.edtMinArmeringUK.ForeColor = System.Drawing.SystemColors.WindowText
        Me.edtMinArmeringUK.Location = New System.Drawing.Point(180, 45)
        Me.edtMinArmeringUK.Name = "edtMinArmeringUK"
        Me.edtMinArmeringUK.Size = New System.Drawing.Size(41, 20)
        Me.edtMinArmeringUK.TabIndex = 7
        Me.edtMinArmeringUK.Text = "Text1"
        Me.edtMinArmeringUK.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblEnhetArmOk
        '
        Me.lblEnhetArmOk.AutoSize = True
        Me.lblEnhetArmOk.BackColor = System.Drawing.SystemColors.Control
        Me.lblEnhetArmOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEnhetArmOk.Location = New System.Drawing.Point(224, 22)
        Me.lblEnhetArmOk.Name = "lblEnhetArmOk"
        Me.lblEnhetArmOk.Size = New System.Drawing.Size(15, 13)
        Me.lblEnhetArmOk.TabIndex = 17
        Me.lblEnhetArmOk.Text = "st"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(6, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Överkant"
        '
        'lblEnhetArmUk
        '
        Me.lblEnhetArmUk.AutoSize = True
        Me.lblEnhetArmUk.BackColor = System.Drawing.SystemColors.Control
        Me.lblEnhetArmUk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEnhetArmUk.Location = New System.Drawing.Point(224, 48)
        Me.lblEnhetArmUk.Name = "lblEnhetArmUk"
        Me.lblEnhetArmUk.Size = New System.Drawing.Size(15, 13)
        Me.lblEnhetArmUk.TabIndex = 10
        Me.lblEnhetArmUk.Text = "st"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(6, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Underkant"
        '
        'frameArmering
        '
        Me.frameArmering.BackColor = System.Drawing.SystemColors.Control
        Me.frameArmering.Controls.Add(Me.cmbAvkortningOKVanster)
        Me.frameArmering.Controls.Add(Me.cmbAvkortningOKHoger)
        Me.frameArmering.Controls.Add(Me.cmbAvkortningUK)
        Me.frameArmering.Controls.Add(Me.Label3)
        Me.frameArmering.Controls.Add(Me.Label5)
        Me.frameArmering.Controls.Add(Me.Label4)
        Me.frameArmering.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameArmering.Location = New System.Drawing.Point(6, 77)
        Me.frameArmering.Name = "frameArmering"
        Me.frameArmering.Size = New System.Drawing.Size(245, 106)
        Me.frameArmering.TabIndex = 1
        Me.frameArmering.TabStop = False
        Me.frameArmering.Text = "Avkortning"
        '
        'cmbAvkortningOKVanster
        '
        Me.cmbAvkortningOKVanster.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAvkortningOKVanster.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAvkortningOKVanster.Location = New System.Drawing.Point(108, 19)
        Me.cmbAvkortningOKVanster.Name = "cmbAvkortningOKVanster"
        Me.cmbAvkortningOKVanster.Size = New System.Drawing.Size(130, 21)
        Me.cmbAvkortningOKVanster.TabIndex = 2
        Me.cmbAvkortningOKVanster.Text = "Combo1"
        '
        'cmbAvkortningOKHoger
        '
        Me.cmbAvkortningOKHoger.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAvkortningOKHoger.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAvkortningOKHoger.Location = New System.Drawing.Point(108, 73)
        Me.cmbAvkortningOKHoger.Name = "cmbAvkortningOKHoger"
        Me.cmbAvkortningOKHoger.Size = New System.Drawing.Size(130, 21)
        Me.cmbAvkortningOKHoger.TabIndex = 4
        Me.cmbAvkortningOKHoger.Text = "Combo3"
        '
        'cmbAvkortningUK
        '
        Me.cmbAvkortningUK.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAvkortningUK.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAvkortningUK.Location = New System.Drawing.Point(108, 46)
        Me.cmbAvkortningUK.Name = "cmbAvkortningUK"
        Me.cmbAvkortningUK.Size = New System.Drawing.Size(130, 21)
        Me.cmbAvkortningUK.TabIndex = 3
        Me.cmbAvkortningUK.Text = "Combo2"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(6, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Överkant vänster"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(6, 73)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(81, 13)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Överkant höger"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(6, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Underkant"
        '
        'btnBacka
        '
        Me.btnBacka.BackColor = System.Drawing.SystemColors.Control
        Me.btnBacka.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnBacka.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBacka.Location = New System.Drawing.Point(383, 314)
        Me.btnBacka.Name = "btnBacka"
        Me.btnBacka.Size = New System.Drawing.Size(84, 24)
        Me.btnBacka.TabIndex = 11
        Me.btnBacka.Text = "< &Föregående"
        Me.btnBacka.UseVisualStyleBackColor = True
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Location = New System.Drawing.Point(473, 314)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(84, 24)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "&Nästa >"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'Lastkombination
        '
        Me.Lastkombination.Controls.Add(Me.cmbLastKombULS)
        Me.Lastkombination.Location = New System.Drawing.Point(6, 21)
        Me.Lastkombination.Name = "Lastkombination"
        Me.Lastkombination.Size = New System.Drawing.Size(245, 50)
        Me.Lastkombination.TabIndex = 8
        Me.Lastkombination.TabStop = False
        Me.Lastkombination.Text = "Lastkombination"
        '
        'cmbLastKombULS
        '
        Me.cmbLastKombULS.FormattingEnabled = True
        Me.cmbLastKombULS.Location = New System.Drawing.Point(14, 19)
        Me.cmbLastKombULS.Name = "cmbLastKombULS"
        Me.cmbLastKombULS.Size = New System.Drawing.Size(176, 21)
        Me.cmbLastKombULS.TabIndex = 9
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.edtAlphaBygel)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.edtTeta)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.chkBox_LastOk)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 189)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(245, 97)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Byglar"
        '
        'edtAlphaBygel
        '
        Me.edtAlphaBygel.BackColor = System.Drawing.SystemColors.Window
        Me.edtAlphaBygel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.edtAlphaBygel.Location = New System.Drawing.Point(131, 66)
        Me.edtAlphaBygel.Name = "edtAlphaBygel"
        Me.edtAlphaBygel.Size = New System.Drawing.Size(33, 20)
        Me.edtAlphaBygel.TabIndex = 34
        Me.edtAlphaBygel.Text = "Text1"
        Me.edtAlphaBygel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label12.Location = New System.Drawing.Point(3, 69)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(136, 13)
        Me.Label12.TabIndex = 35
        Me.Label12.Text = "Angle, α"
        '
        'edtTeta
        '
        Me.edtTeta.Location = New System.Drawing.Point(131, 40)
        Me.edtTeta.Name = "edtTeta"
        Me.edtTeta.Size = New System.Drawing.Size(32, 20)
        Me.edtTeta.TabIndex = 32
        Me.edtTeta.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label20.Location = New System.Drawing.Point(3, 43)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(90, 13)
        Me.Label20.TabIndex = 33
        Me.Label20.Text = "Strut angle, Cot Θ"
        '
        'chkBox_LastOk
        '
        Me.chkBox_LastOk.AutoSize = True
        Me.chkBox_LastOk.Location = New System.Drawing.Point(5, 19)
        Me.chkBox_LastOk.Name = "chkBox_LastOk"
        Me.chkBox_LastOk.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkBox_LastOk.Size = New System.Drawing.Size(140, 17)
        Me.chkBox_LastOk.TabIndex = 0
        Me.chkBox_LastOk.Text = "Last placerad i överkant"
        Me.chkBox_LastOk.UseVisualStyleBackColor = True
        '
        'edtEs
        '
        Me.edtEs.BackColor = System.Drawing.SystemColors.Window
        Me.edtEs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.edtEs.Location = New System.Drawing.Point(180, 122)
        Me.edtEs.Name = "edtEs"
        Me.edtEs.Size = New System.Drawing.Size(37, 20)
        Me.edtEs.TabIndex = 24
        Me.edtEs.Text = "Text5"
        Me.edtEs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'edtecs
        '
        Me.edtecs.BackColor = System.Drawing.SystemColors.Window
        Me.edtecs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.edtecs.Location = New System.Drawing.Point(181, 96)
        Me.edtecs.Name = "edtecs"
        Me.edtecs.Size = New System.Drawing.Size(37, 20)
        Me.edtecs.TabIndex = 22
        Me.edtecs.Text = "Text4"
        Me.edtecs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'edtFIeff
        '
        Me.edtFIeff.BackColor = System.Drawing.SystemColors.Window
        Me.edtFIeff.ForeColor = System.Drawing.SystemColors.WindowText
        Me.edtFIeff.Location = New System.Drawing.Point(180, 70)
        Me.edtFIeff.Name = "edtFIeff"
        Me.edtFIeff.Size = New System.Drawing.Size(37, 20)
        Me.edtFIeff.TabIndex = 20
        Me.edtFIeff.Text = "Text3"
        Me.edtFIeff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'edtZetaUk
        '
        Me.edtZetaUk.BackColor = System.Drawing.SystemColors.Window
        Me.edtZetaUk.ForeColor = System.Drawing.SystemColors.WindowText
        Me.edtZetaUk.Location = New System.Drawing.Point(180, 44)
        Me.edtZetaUk.Name = "edtZetaUk"
        Me.edtZetaUk.Size = New System.Drawing.Size(37, 20)
        Me.edtZetaUk.TabIndex = 18
        Me.edtZetaUk.Text = "Text2"
        Me.edtZetaUk.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'edtBeta
        '
        Me.edtBeta.BackColor = System.Drawing.SystemColors.Window
        Me.edtBeta.ForeColor = System.Drawing.SystemColors.WindowText
        Me.edtBeta.Location = New System.Drawing.Point(181, 18)
        Me.edtBeta.Name = "edtBeta"
        Me.edtBeta.Size = New System.Drawing.Size(37, 20)
        Me.edtBeta.TabIndex = 17
        Me.edtBeta.Text = "Text1"
        Me.edtBeta.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(224, 125)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(29, 13)
        Me.Label16.TabIndex = 31
        Me.Label16.Text = "MPa"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(224, 99)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(18, 13)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "‰"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(6, 125)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(146, 13)
        Me.Label7.TabIndex = 27
        Me.Label7.Text = "Elasticitetsmodul armering, Es"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(6, 99)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(148, 13)
        Me.Label11.TabIndex = 25
        Me.Label11.Text = "Betongens slutkrympning, ecs"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(6, 73)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(107, 13)
        Me.Label10.TabIndex = 23
        Me.Label10.Text = "Effektivt kryptal, FIeff"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(6, 47)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(136, 13)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "Spricksäkerhetsfaktor, zeta"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(6, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(16, 13)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "kt"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.edtEs)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.edtecs)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.edtFIeff)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.edtZetaUk)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.edtBeta)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 20)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(261, 150)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Parametrar"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GroupBox2)
        Me.GroupBox3.Controls.Add(Me.frameNedbojning)
        Me.GroupBox3.Location = New System.Drawing.Point(275, 11)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(280, 297)
        Me.GroupBox3.TabIndex = 12
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Bruksgränstillstånd"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Lastkombination)
        Me.GroupBox4.Controls.Add(Me.frameArmering)
        Me.GroupBox4.Controls.Add(Me.GroupBox1)
        Me.GroupBox4.Location = New System.Drawing.Point(7, 11)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(262, 297)
        Me.GroupBox4.TabIndex = 13
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Brottgränstillstånd"
        '
        'dlgFackDim
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.OKButton
        Me.ClientSize = New System.Drawing.Size(566, 346)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.btnBacka)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgFackDim"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Anordning armering"
        Me.frameNedbojning.ResumeLayout(False)
        Me.frameNedbojning.PerformLayout()
        Me.frameArmering.ResumeLayout(False)
        Me.frameArmering.PerformLayout()
        Me.Lastkombination.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents frameNedbojning As System.Windows.Forms.GroupBox
    Friend WithEvents edtMinArmeringOK As System.Windows.Forms.TextBox
    Friend WithEvents edtMinArmeringUK As System.Windows.Forms.TextBox
    Friend WithEvents lblEnhetArmOk As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblEnhetArmUk As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents frameArmering As System.Windows.Forms.GroupBox
    Friend WithEvents cmbAvkortningOKVanster As System.Windows.Forms.ComboBox
    Friend WithEvents cmbAvkortningOKHoger As System.Windows.Forms.ComboBox
    Friend WithEvents cmbAvkortningUK As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnBacka As System.Windows.Forms.Button
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents Lastkombination As System.Windows.Forms.GroupBox
    Friend WithEvents cmbLastKombULS As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkBox_LastOk As System.Windows.Forms.CheckBox
    Friend WithEvents edtAlphaBygel As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents edtTeta As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents edtEs As System.Windows.Forms.TextBox
    Friend WithEvents edtecs As System.Windows.Forms.TextBox
    Friend WithEvents edtFIeff As System.Windows.Forms.TextBox
    Friend WithEvents edtZetaUk As System.Windows.Forms.TextBox
    Friend WithEvents edtBeta As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
