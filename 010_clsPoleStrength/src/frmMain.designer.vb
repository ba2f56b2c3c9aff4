Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbSpec = New System.Windows.Forms.ComboBox()
        Me.txtSunk = New CustomControls.clsxTextBox()
        Me.txtLen = New CustomControls.clsxTextBox()
        Me.txtHt = New CustomControls.clsxTextBox()
        Me.txtRem = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblSunk = New System.Windows.Forms.Label()
        Me.lblLength = New System.Windows.Forms.Label()
        Me.lblHt = New System.Windows.Forms.Label()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.lbl5 = New System.Windows.Forms.Label()
        Me.Sec5 = New CustomControls.clsxTextBox()
        Me.lbl4 = New System.Windows.Forms.Label()
        Me.Sec4 = New CustomControls.clsxTextBox()
        Me.lbl3 = New System.Windows.Forms.Label()
        Me.Sec3 = New CustomControls.clsxTextBox()
        Me.lbl2 = New System.Windows.Forms.Label()
        Me.Sec2 = New CustomControls.clsxTextBox()
        Me.Sec1 = New CustomControls.clsxTextBox()
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.BendingMoment2Label = New System.Windows.Forms.Label()
        Me.BendingMoment1Label = New System.Windows.Forms.Label()
        Me.lblVertResult = New System.Windows.Forms.Label()
        Me.lblVert = New System.Windows.Forms.Label()
        Me.lblResult2 = New System.Windows.Forms.Label()
        Me.lblResult1 = New System.Windows.Forms.Label()
        Me.lblRes2 = New System.Windows.Forms.Label()
        Me.lblRes1 = New System.Windows.Forms.Label()
        Me.lblUnits = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.safetyfactor = New System.Windows.Forms.TabPage()
        Me.MsfTextBox2 = New CustomControls.clsxTextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.MsfTextBox1 = New CustomControls.clsxTextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkSubtract = New System.Windows.Forms.CheckBox()
        Me.txtWindPr = New CustomControls.clsxTextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.PTallowance = New CustomControls.clsxTextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtAveDiam = New CustomControls.clsxTextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.lblResDesc1 = New System.Windows.Forms.Label()
        Me.btnClear1 = New System.Windows.Forms.Button()
        Me.btnCalc1 = New System.Windows.Forms.Button()
        Me.limitstate = New System.Windows.Forms.TabPage()
        Me.txtDegrad = New CustomControls.clsxTextBox()
        Me.chkShaved = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtCompshave = New CustomControls.clsxTextBox()
        Me.chkSteamed = New System.Windows.Forms.CheckBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtAddLoad = New CustomControls.clsxTextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtProce = New CustomControls.clsxTextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtBend = New CustomControls.clsxTextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtImm = New CustomControls.clsxTextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtTor2 = New CustomControls.clsxTextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtTor1 = New CustomControls.clsxTextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtEffectLen = New CustomControls.clsxTextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtComp = New CustomControls.clsxTextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtDur2 = New CustomControls.clsxTextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtDur1 = New CustomControls.clsxTextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtDens = New CustomControls.clsxTextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtMidtaper = New CustomControls.clsxTextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtDiamtaper = New CustomControls.clsxTextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPhi = New CustomControls.clsxTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Radio50Percent = New System.Windows.Forms.RadioButton()
        Me.Radio20Percent = New System.Windows.Forms.RadioButton()
        Me.PoleDescriptionCombo = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnClear2 = New System.Windows.Forms.Button()
        Me.btnCalc2 = New System.Windows.Forms.Button()
        Me.Batch = New System.Windows.Forms.TabPage()
        Me.chkSavePole = New System.Windows.Forms.CheckBox()
        Me.btnProcess3 = New System.Windows.Forms.Button()
        Me.btnBr3 = New System.Windows.Forms.Button()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SavePoleToDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EXitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Logo_name1 = New CustomControls.logo_name()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.safetyfactor.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.limitstate.SuspendLayout()
        Me.Batch.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.cmbSpec)
        Me.GroupBox2.Controls.Add(Me.txtSunk)
        Me.GroupBox2.Controls.Add(Me.txtLen)
        Me.GroupBox2.Controls.Add(Me.txtHt)
        Me.GroupBox2.Controls.Add(Me.txtRem)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.lblSunk)
        Me.GroupBox2.Controls.Add(Me.lblLength)
        Me.GroupBox2.Controls.Add(Me.lblHt)
        Me.GroupBox2.Controls.Add(Me.txtID)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 34)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(265, 225)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Pole Details"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 128)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 13)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Species"
        '
        'cmbSpec
        '
        Me.cmbSpec.FormattingEnabled = True
        Me.cmbSpec.Location = New System.Drawing.Point(78, 125)
        Me.cmbSpec.Name = "cmbSpec"
        Me.cmbSpec.Size = New System.Drawing.Size(167, 21)
        Me.cmbSpec.TabIndex = 21
        '
        'txtSunk
        '
        Me.txtSunk.Location = New System.Drawing.Point(78, 73)
        Me.txtSunk.Name = "txtSunk"
        Me.txtSunk.Size = New System.Drawing.Size(73, 20)
        Me.txtSunk.TabIndex = 20
        Me.txtSunk.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtLen
        '
        Me.txtLen.Location = New System.Drawing.Point(78, 47)
        Me.txtLen.Name = "txtLen"
        Me.txtLen.Size = New System.Drawing.Size(73, 20)
        Me.txtLen.TabIndex = 19
        Me.txtLen.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtHt
        '
        Me.txtHt.Location = New System.Drawing.Point(78, 99)
        Me.txtHt.Name = "txtHt"
        Me.txtHt.Size = New System.Drawing.Size(73, 20)
        Me.txtHt.TabIndex = 2
        Me.txtHt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtRem
        '
        Me.txtRem.Location = New System.Drawing.Point(78, 152)
        Me.txtRem.Multiline = True
        Me.txtRem.Name = "txtRem"
        Me.txtRem.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRem.Size = New System.Drawing.Size(167, 63)
        Me.txtRem.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 155)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Remarks"
        '
        'lblSunk
        '
        Me.lblSunk.AutoSize = True
        Me.lblSunk.Location = New System.Drawing.Point(15, 102)
        Me.lblSunk.Name = "lblSunk"
        Me.lblSunk.Size = New System.Drawing.Size(38, 13)
        Me.lblSunk.TabIndex = 6
        Me.lblSunk.Text = "Height"
        '
        'lblLength
        '
        Me.lblLength.AutoSize = True
        Me.lblLength.Location = New System.Drawing.Point(15, 76)
        Me.lblLength.Name = "lblLength"
        Me.lblLength.Size = New System.Drawing.Size(32, 13)
        Me.lblLength.TabIndex = 4
        Me.lblLength.Text = "Sunk"
        '
        'lblHt
        '
        Me.lblHt.AutoSize = True
        Me.lblHt.Location = New System.Drawing.Point(15, 50)
        Me.lblHt.Name = "lblHt"
        Me.lblHt.Size = New System.Drawing.Size(40, 13)
        Me.lblHt.TabIndex = 2
        Me.lblHt.Text = "Length"
        '
        'txtID
        '
        Me.txtID.Location = New System.Drawing.Point(78, 21)
        Me.txtID.Name = "txtID"
        Me.txtID.Size = New System.Drawing.Size(167, 20)
        Me.txtID.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(18, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "ID"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButton4)
        Me.GroupBox1.Controls.Add(Me.lbl5)
        Me.GroupBox1.Controls.Add(Me.Sec5)
        Me.GroupBox1.Controls.Add(Me.lbl4)
        Me.GroupBox1.Controls.Add(Me.Sec4)
        Me.GroupBox1.Controls.Add(Me.lbl3)
        Me.GroupBox1.Controls.Add(Me.Sec3)
        Me.GroupBox1.Controls.Add(Me.lbl2)
        Me.GroupBox1.Controls.Add(Me.Sec2)
        Me.GroupBox1.Controls.Add(Me.Sec1)
        Me.GroupBox1.Controls.Add(Me.lbl1)
        Me.GroupBox1.Controls.Add(Me.RadioButton5)
        Me.GroupBox1.Controls.Add(Me.RadioButton3)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Location = New System.Drawing.Point(277, 34)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(373, 225)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Ground level Section "
        '
        'RadioButton4
        '
        Me.RadioButton4.Appearance = System.Windows.Forms.Appearance.Button
        Me.RadioButton4.BackgroundImage = My.Resources.Resources.TwoSide
        Me.RadioButton4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.RadioButton4.Location = New System.Drawing.Point(225, 19)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(67, 64)
        Me.RadioButton4.TabIndex = 16
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'lbl5
        '
        Me.lbl5.AutoSize = True
        Me.lbl5.Location = New System.Drawing.Point(199, 144)
        Me.lbl5.Name = "lbl5"
        Me.lbl5.Size = New System.Drawing.Size(47, 13)
        Me.lbl5.TabIndex = 15
        Me.lbl5.Text = "Decay 2"
        '
        'Sec5
        '
        Me.Sec5.Location = New System.Drawing.Point(292, 141)
        Me.Sec5.Name = "Sec5"
        Me.Sec5.Size = New System.Drawing.Size(73, 20)
        Me.Sec5.TabIndex = 14
        Me.Sec5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl4
        '
        Me.lbl4.AutoSize = True
        Me.lbl4.Location = New System.Drawing.Point(199, 118)
        Me.lbl4.Name = "lbl4"
        Me.lbl4.Size = New System.Drawing.Size(39, 13)
        Me.lbl4.TabIndex = 13
        Me.lbl4.Text = "Solid 2"
        '
        'Sec4
        '
        Me.Sec4.Location = New System.Drawing.Point(292, 115)
        Me.Sec4.Name = "Sec4"
        Me.Sec4.Size = New System.Drawing.Size(73, 20)
        Me.Sec4.TabIndex = 12
        Me.Sec4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl3
        '
        Me.lbl3.AutoSize = True
        Me.lbl3.Location = New System.Drawing.Point(10, 144)
        Me.lbl3.Name = "lbl3"
        Me.lbl3.Size = New System.Drawing.Size(47, 13)
        Me.lbl3.TabIndex = 11
        Me.lbl3.Text = "Decay 1"
        '
        'Sec3
        '
        Me.Sec3.Location = New System.Drawing.Point(103, 141)
        Me.Sec3.Name = "Sec3"
        Me.Sec3.Size = New System.Drawing.Size(73, 20)
        Me.Sec3.TabIndex = 10
        Me.Sec3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl2
        '
        Me.lbl2.AutoSize = True
        Me.lbl2.Location = New System.Drawing.Point(10, 118)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(39, 13)
        Me.lbl2.TabIndex = 9
        Me.lbl2.Text = "Solid 1"
        '
        'Sec2
        '
        Me.Sec2.Location = New System.Drawing.Point(103, 115)
        Me.Sec2.Name = "Sec2"
        Me.Sec2.Size = New System.Drawing.Size(73, 20)
        Me.Sec2.TabIndex = 8
        Me.Sec2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Sec1
        '
        Me.Sec1.Location = New System.Drawing.Point(103, 89)
        Me.Sec1.Name = "Sec1"
        Me.Sec1.Size = New System.Drawing.Size(73, 20)
        Me.Sec1.TabIndex = 6
        Me.Sec1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.Location = New System.Drawing.Point(10, 92)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(87, 13)
        Me.lbl1.TabIndex = 5
        Me.lbl1.Text = "Ground Diameter"
        '
        'RadioButton5
        '
        Me.RadioButton5.Appearance = System.Windows.Forms.Appearance.Button
        Me.RadioButton5.BackColor = System.Drawing.Color.White
        Me.RadioButton5.BackgroundImage = My.Resources.Resources.sq2
        Me.RadioButton5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.RadioButton5.Location = New System.Drawing.Point(298, 19)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(67, 64)
        Me.RadioButton5.TabIndex = 4
        Me.RadioButton5.UseVisualStyleBackColor = False
        '
        'RadioButton3
        '
        Me.RadioButton3.Appearance = System.Windows.Forms.Appearance.Button
        Me.RadioButton3.BackgroundImage = My.Resources.Resources.OneSide
        Me.RadioButton3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.RadioButton3.Location = New System.Drawing.Point(152, 19)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(67, 64)
        Me.RadioButton3.TabIndex = 2
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.Appearance = System.Windows.Forms.Appearance.Button
        Me.RadioButton2.BackgroundImage = My.Resources.Resources.Central1
        Me.RadioButton2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.RadioButton2.Location = New System.Drawing.Point(79, 19)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(67, 64)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.Appearance = System.Windows.Forms.Appearance.Button
        Me.RadioButton1.BackgroundImage = My.Resources.Resources.Solid
        Me.RadioButton1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(6, 19)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(67, 64)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label23)
        Me.GroupBox3.Controls.Add(Me.Label22)
        Me.GroupBox3.Controls.Add(Me.BendingMoment2Label)
        Me.GroupBox3.Controls.Add(Me.BendingMoment1Label)
        Me.GroupBox3.Controls.Add(Me.lblVertResult)
        Me.GroupBox3.Controls.Add(Me.lblVert)
        Me.GroupBox3.Controls.Add(Me.lblResult2)
        Me.GroupBox3.Controls.Add(Me.lblResult1)
        Me.GroupBox3.Controls.Add(Me.lblRes2)
        Me.GroupBox3.Controls.Add(Me.lblRes1)
        Me.GroupBox3.Location = New System.Drawing.Point(656, 34)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(208, 119)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Results"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(154, 18)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(43, 13)
        Me.Label23.TabIndex = 22
        Me.Label23.Text = "B Mom."
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(100, 18)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(42, 13)
        Me.Label22.TabIndex = 21
        Me.Label22.Text = "Tipload"
        '
        'BendingMoment2Label
        '
        Me.BendingMoment2Label.AutoSize = True
        Me.BendingMoment2Label.Location = New System.Drawing.Point(154, 70)
        Me.BendingMoment2Label.Name = "BendingMoment2Label"
        Me.BendingMoment2Label.Size = New System.Drawing.Size(0, 13)
        Me.BendingMoment2Label.TabIndex = 19
        '
        'BendingMoment1Label
        '
        Me.BendingMoment1Label.AutoSize = True
        Me.BendingMoment1Label.Location = New System.Drawing.Point(154, 44)
        Me.BendingMoment1Label.Name = "BendingMoment1Label"
        Me.BendingMoment1Label.Size = New System.Drawing.Size(0, 13)
        Me.BendingMoment1Label.TabIndex = 18
        '
        'lblVertResult
        '
        Me.lblVertResult.AutoSize = True
        Me.lblVertResult.Location = New System.Drawing.Point(114, 96)
        Me.lblVertResult.Name = "lblVertResult"
        Me.lblVertResult.Size = New System.Drawing.Size(0, 13)
        Me.lblVertResult.TabIndex = 17
        '
        'lblVert
        '
        Me.lblVert.AutoSize = True
        Me.lblVert.Location = New System.Drawing.Point(19, 96)
        Me.lblVert.Name = "lblVert"
        Me.lblVert.Size = New System.Drawing.Size(0, 13)
        Me.lblVert.TabIndex = 16
        '
        'lblResult2
        '
        Me.lblResult2.AutoSize = True
        Me.lblResult2.Location = New System.Drawing.Point(114, 70)
        Me.lblResult2.Name = "lblResult2"
        Me.lblResult2.Size = New System.Drawing.Size(0, 13)
        Me.lblResult2.TabIndex = 15
        '
        'lblResult1
        '
        Me.lblResult1.AutoSize = True
        Me.lblResult1.Location = New System.Drawing.Point(114, 44)
        Me.lblResult1.Name = "lblResult1"
        Me.lblResult1.Size = New System.Drawing.Size(0, 13)
        Me.lblResult1.TabIndex = 14
        '
        'lblRes2
        '
        Me.lblRes2.AutoSize = True
        Me.lblRes2.Location = New System.Drawing.Point(19, 70)
        Me.lblRes2.Name = "lblRes2"
        Me.lblRes2.Size = New System.Drawing.Size(66, 13)
        Me.lblRes2.TabIndex = 13
        Me.lblRes2.Text = "Load case 2"
        '
        'lblRes1
        '
        Me.lblRes1.AutoSize = True
        Me.lblRes1.Location = New System.Drawing.Point(19, 44)
        Me.lblRes1.Name = "lblRes1"
        Me.lblRes1.Size = New System.Drawing.Size(66, 13)
        Me.lblRes1.TabIndex = 10
        Me.lblRes1.Text = "Load case 1"
        '
        'lblUnits
        '
        Me.lblUnits.AutoSize = True
        Me.lblUnits.Location = New System.Drawing.Point(685, 156)
        Me.lblUnits.Name = "lblUnits"
        Me.lblUnits.Size = New System.Drawing.Size(34, 13)
        Me.lblUnits.TabIndex = 4
        Me.lblUnits.Text = "Units:"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.safetyfactor)
        Me.TabControl1.Controls.Add(Me.limitstate)
        Me.TabControl1.Controls.Add(Me.Batch)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TabControl1.Location = New System.Drawing.Point(0, 265)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(881, 206)
        Me.TabControl1.TabIndex = 5
        '
        'safetyfactor
        '
        Me.safetyfactor.Controls.Add(Me.MsfTextBox2)
        Me.safetyfactor.Controls.Add(Me.Label28)
        Me.safetyfactor.Controls.Add(Me.MsfTextBox1)
        Me.safetyfactor.Controls.Add(Me.Label29)
        Me.safetyfactor.Controls.Add(Me.GroupBox4)
        Me.safetyfactor.Controls.Add(Me.lblResDesc1)
        Me.safetyfactor.Controls.Add(Me.btnClear1)
        Me.safetyfactor.Controls.Add(Me.btnCalc1)
        Me.safetyfactor.Location = New System.Drawing.Point(4, 22)
        Me.safetyfactor.Name = "safetyfactor"
        Me.safetyfactor.Padding = New System.Windows.Forms.Padding(3)
        Me.safetyfactor.Size = New System.Drawing.Size(873, 180)
        Me.safetyfactor.TabIndex = 0
        Me.safetyfactor.Text = "Safety Factor Method"
        Me.safetyfactor.UseVisualStyleBackColor = True
        '
        'MsfTextBox2
        '
        Me.MsfTextBox2.Location = New System.Drawing.Point(194, 124)
        Me.MsfTextBox2.Name = "MsfTextBox2"
        Me.MsfTextBox2.Size = New System.Drawing.Size(73, 20)
        Me.MsfTextBox2.TabIndex = 7
        Me.MsfTextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(35, 127)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(129, 13)
        Me.Label28.TabIndex = 6
        Me.Label28.Text = "Material Strength Factor 2"
        '
        'MsfTextBox1
        '
        Me.MsfTextBox1.Location = New System.Drawing.Point(194, 98)
        Me.MsfTextBox1.Name = "MsfTextBox1"
        Me.MsfTextBox1.Size = New System.Drawing.Size(73, 20)
        Me.MsfTextBox1.TabIndex = 5
        Me.MsfTextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(35, 101)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(129, 13)
        Me.Label29.TabIndex = 4
        Me.Label29.Text = "Material Strength Factor 1"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkSubtract)
        Me.GroupBox4.Controls.Add(Me.txtWindPr)
        Me.GroupBox4.Controls.Add(Me.Label27)
        Me.GroupBox4.Controls.Add(Me.PTallowance)
        Me.GroupBox4.Controls.Add(Me.Label26)
        Me.GroupBox4.Controls.Add(Me.txtAveDiam)
        Me.GroupBox4.Controls.Add(Me.Label25)
        Me.GroupBox4.Location = New System.Drawing.Point(515, 22)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(290, 130)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Subtract Wind on Pole from pole strength"
        '
        'chkSubtract
        '
        Me.chkSubtract.AutoSize = True
        Me.chkSubtract.Location = New System.Drawing.Point(9, 19)
        Me.chkSubtract.Name = "chkSubtract"
        Me.chkSubtract.Size = New System.Drawing.Size(132, 17)
        Me.chkSubtract.TabIndex = 6
        Me.chkSubtract.Text = "Subtract Wind on pole"
        Me.chkSubtract.UseVisualStyleBackColor = True
        '
        'txtWindPr
        '
        Me.txtWindPr.Location = New System.Drawing.Point(178, 100)
        Me.txtWindPr.Name = "txtWindPr"
        Me.txtWindPr.Size = New System.Drawing.Size(73, 20)
        Me.txtWindPr.TabIndex = 5
        Me.txtWindPr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(6, 103)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(76, 13)
        Me.Label27.TabIndex = 4
        Me.Label27.Text = "Wind Pressure"
        '
        'PTallowance
        '
        Me.PTallowance.Location = New System.Drawing.Point(178, 74)
        Me.PTallowance.Name = "PTallowance"
        Me.PTallowance.Size = New System.Drawing.Size(73, 20)
        Me.PTallowance.TabIndex = 3
        Me.PTallowance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(6, 77)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(94, 13)
        Me.Label26.TabIndex = 2
        Me.Label26.Text = "Poletop allowance"
        '
        'txtAveDiam
        '
        Me.txtAveDiam.Location = New System.Drawing.Point(178, 48)
        Me.txtAveDiam.Name = "txtAveDiam"
        Me.txtAveDiam.Size = New System.Drawing.Size(73, 20)
        Me.txtAveDiam.TabIndex = 1
        Me.txtAveDiam.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(6, 51)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(159, 13)
        Me.Label25.TabIndex = 0
        Me.Label25.Text = "Average above ground diameter"
        '
        'lblResDesc1
        '
        Me.lblResDesc1.AutoSize = True
        Me.lblResDesc1.Location = New System.Drawing.Point(270, 22)
        Me.lblResDesc1.Name = "lblResDesc1"
        Me.lblResDesc1.Size = New System.Drawing.Size(39, 13)
        Me.lblResDesc1.TabIndex = 2
        Me.lblResDesc1.Text = "Label3"
        '
        'btnClear1
        '
        Me.btnClear1.Location = New System.Drawing.Point(135, 16)
        Me.btnClear1.Name = "btnClear1"
        Me.btnClear1.Size = New System.Drawing.Size(95, 23)
        Me.btnClear1.TabIndex = 1
        Me.btnClear1.Text = "Clear"
        Me.btnClear1.UseVisualStyleBackColor = True
        '
        'btnCalc1
        '
        Me.btnCalc1.Location = New System.Drawing.Point(34, 16)
        Me.btnCalc1.Name = "btnCalc1"
        Me.btnCalc1.Size = New System.Drawing.Size(95, 23)
        Me.btnCalc1.TabIndex = 0
        Me.btnCalc1.Text = "Calculate"
        Me.btnCalc1.UseVisualStyleBackColor = True
        '
        'limitstate
        '
        Me.limitstate.Controls.Add(Me.txtDegrad)
        Me.limitstate.Controls.Add(Me.chkShaved)
        Me.limitstate.Controls.Add(Me.Label17)
        Me.limitstate.Controls.Add(Me.txtCompshave)
        Me.limitstate.Controls.Add(Me.chkSteamed)
        Me.limitstate.Controls.Add(Me.Label20)
        Me.limitstate.Controls.Add(Me.txtAddLoad)
        Me.limitstate.Controls.Add(Me.Label19)
        Me.limitstate.Controls.Add(Me.txtProce)
        Me.limitstate.Controls.Add(Me.Label18)
        Me.limitstate.Controls.Add(Me.txtBend)
        Me.limitstate.Controls.Add(Me.Label16)
        Me.limitstate.Controls.Add(Me.txtImm)
        Me.limitstate.Controls.Add(Me.Label15)
        Me.limitstate.Controls.Add(Me.txtTor2)
        Me.limitstate.Controls.Add(Me.Label14)
        Me.limitstate.Controls.Add(Me.txtTor1)
        Me.limitstate.Controls.Add(Me.Label13)
        Me.limitstate.Controls.Add(Me.txtEffectLen)
        Me.limitstate.Controls.Add(Me.Label12)
        Me.limitstate.Controls.Add(Me.txtComp)
        Me.limitstate.Controls.Add(Me.Label11)
        Me.limitstate.Controls.Add(Me.txtDur2)
        Me.limitstate.Controls.Add(Me.Label10)
        Me.limitstate.Controls.Add(Me.txtDur1)
        Me.limitstate.Controls.Add(Me.Label9)
        Me.limitstate.Controls.Add(Me.txtDens)
        Me.limitstate.Controls.Add(Me.Label8)
        Me.limitstate.Controls.Add(Me.txtMidtaper)
        Me.limitstate.Controls.Add(Me.Label7)
        Me.limitstate.Controls.Add(Me.txtDiamtaper)
        Me.limitstate.Controls.Add(Me.Label6)
        Me.limitstate.Controls.Add(Me.txtPhi)
        Me.limitstate.Controls.Add(Me.Label4)
        Me.limitstate.Controls.Add(Me.Radio50Percent)
        Me.limitstate.Controls.Add(Me.Radio20Percent)
        Me.limitstate.Controls.Add(Me.PoleDescriptionCombo)
        Me.limitstate.Controls.Add(Me.Label3)
        Me.limitstate.Controls.Add(Me.btnClear2)
        Me.limitstate.Controls.Add(Me.btnCalc2)
        Me.limitstate.Location = New System.Drawing.Point(4, 22)
        Me.limitstate.Name = "limitstate"
        Me.limitstate.Padding = New System.Windows.Forms.Padding(3)
        Me.limitstate.Size = New System.Drawing.Size(873, 180)
        Me.limitstate.TabIndex = 1
        Me.limitstate.Text = "Limit State Method"
        Me.limitstate.UseVisualStyleBackColor = True
        '
        'txtDegrad
        '
        Me.txtDegrad.Location = New System.Drawing.Point(135, 144)
        Me.txtDegrad.Name = "txtDegrad"
        Me.txtDegrad.Size = New System.Drawing.Size(73, 20)
        Me.txtDegrad.TabIndex = 56
        Me.txtDegrad.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkShaved
        '
        Me.chkShaved.AutoSize = True
        Me.chkShaved.Location = New System.Drawing.Point(680, 18)
        Me.chkShaved.Name = "chkShaved"
        Me.chkShaved.Size = New System.Drawing.Size(132, 17)
        Me.chkShaved.TabIndex = 54
        Me.chkShaved.Text = "Pole has been shaved"
        Me.chkShaved.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(677, 70)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(67, 13)
        Me.Label17.TabIndex = 53
        Me.Label17.Text = "Compression"
        '
        'txtCompshave
        '
        Me.txtCompshave.Location = New System.Drawing.Point(770, 67)
        Me.txtCompshave.Name = "txtCompshave"
        Me.txtCompshave.Size = New System.Drawing.Size(73, 20)
        Me.txtCompshave.TabIndex = 52
        Me.txtCompshave.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkSteamed
        '
        Me.chkSteamed.AutoSize = True
        Me.chkSteamed.Location = New System.Drawing.Point(680, 96)
        Me.chkSteamed.Name = "chkSteamed"
        Me.chkSteamed.Size = New System.Drawing.Size(137, 17)
        Me.chkSteamed.TabIndex = 51
        Me.chkSteamed.Text = "Pole has been steamed"
        Me.chkSteamed.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(677, 147)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(93, 29)
        Me.Label20.TabIndex = 50
        Me.Label20.Text = "Additional compressive load"
        '
        'txtAddLoad
        '
        Me.txtAddLoad.Location = New System.Drawing.Point(770, 145)
        Me.txtAddLoad.Name = "txtAddLoad"
        Me.txtAddLoad.Size = New System.Drawing.Size(73, 20)
        Me.txtAddLoad.TabIndex = 49
        Me.txtAddLoad.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(677, 122)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(59, 13)
        Me.Label19.TabIndex = 48
        Me.Label19.Text = "Processing"
        '
        'txtProce
        '
        Me.txtProce.Location = New System.Drawing.Point(770, 119)
        Me.txtProce.Name = "txtProce"
        Me.txtProce.Size = New System.Drawing.Size(73, 20)
        Me.txtProce.TabIndex = 47
        Me.txtProce.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(677, 44)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(46, 13)
        Me.Label18.TabIndex = 46
        Me.Label18.Text = "Bending"
        '
        'txtBend
        '
        Me.txtBend.Location = New System.Drawing.Point(770, 41)
        Me.txtBend.Name = "txtBend"
        Me.txtBend.Size = New System.Drawing.Size(73, 20)
        Me.txtBend.TabIndex = 45
        Me.txtBend.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(478, 152)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(84, 13)
        Me.Label16.TabIndex = 42
        Me.Label16.Text = "Immaturity factor"
        '
        'txtImm
        '
        Me.txtImm.Location = New System.Drawing.Point(571, 149)
        Me.txtImm.Name = "txtImm"
        Me.txtImm.Size = New System.Drawing.Size(73, 20)
        Me.txtImm.TabIndex = 41
        Me.txtImm.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(478, 126)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(74, 13)
        Me.Label15.TabIndex = 40
        Me.Label15.Text = "Torsion load 2"
        Me.Label15.Visible = False
        '
        'txtTor2
        '
        Me.txtTor2.Location = New System.Drawing.Point(571, 123)
        Me.txtTor2.Name = "txtTor2"
        Me.txtTor2.Size = New System.Drawing.Size(73, 20)
        Me.txtTor2.TabIndex = 39
        Me.txtTor2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtTor2.Visible = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(478, 100)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(74, 13)
        Me.Label14.TabIndex = 38
        Me.Label14.Text = "Torsion load 1"
        Me.Label14.Visible = False
        '
        'txtTor1
        '
        Me.txtTor1.Location = New System.Drawing.Point(571, 97)
        Me.txtTor1.Name = "txtTor1"
        Me.txtTor1.Size = New System.Drawing.Size(73, 20)
        Me.txtTor1.TabIndex = 37
        Me.txtTor1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtTor1.Visible = False
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(478, 48)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(74, 29)
        Me.Label13.TabIndex = 36
        Me.Label13.Text = "Effective length factor"
        '
        'txtEffectLen
        '
        Me.txtEffectLen.Location = New System.Drawing.Point(571, 45)
        Me.txtEffectLen.Name = "txtEffectLen"
        Me.txtEffectLen.Size = New System.Drawing.Size(73, 20)
        Me.txtEffectLen.TabIndex = 35
        Me.txtEffectLen.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(478, 22)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(86, 13)
        Me.Label12.TabIndex = 34
        Me.Label12.Text = "Compress. factor"
        '
        'txtComp
        '
        Me.txtComp.Location = New System.Drawing.Point(571, 19)
        Me.txtComp.Name = "txtComp"
        Me.txtComp.Size = New System.Drawing.Size(73, 20)
        Me.txtComp.TabIndex = 33
        Me.txtComp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(289, 152)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(86, 13)
        Me.Label11.TabIndex = 32
        Me.Label11.Text = "Duration factor 2"
        '
        'txtDur2
        '
        Me.txtDur2.Location = New System.Drawing.Point(382, 149)
        Me.txtDur2.Name = "txtDur2"
        Me.txtDur2.Size = New System.Drawing.Size(73, 20)
        Me.txtDur2.TabIndex = 31
        Me.txtDur2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(289, 126)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(86, 13)
        Me.Label10.TabIndex = 30
        Me.Label10.Text = "Duration factor 1"
        '
        'txtDur1
        '
        Me.txtDur1.Location = New System.Drawing.Point(382, 123)
        Me.txtDur1.Name = "txtDur1"
        Me.txtDur1.Size = New System.Drawing.Size(73, 20)
        Me.txtDur1.TabIndex = 29
        Me.txtDur1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(289, 100)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(75, 13)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "Timber density"
        '
        'txtDens
        '
        Me.txtDens.Location = New System.Drawing.Point(382, 97)
        Me.txtDens.Name = "txtDens"
        Me.txtDens.Size = New System.Drawing.Size(73, 20)
        Me.txtDens.TabIndex = 27
        Me.txtDens.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(289, 74)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(83, 13)
        Me.Label8.TabIndex = 26
        Me.Label8.Text = "Mid length taper"
        '
        'txtMidtaper
        '
        Me.txtMidtaper.Location = New System.Drawing.Point(382, 71)
        Me.txtMidtaper.Name = "txtMidtaper"
        Me.txtMidtaper.Size = New System.Drawing.Size(73, 20)
        Me.txtMidtaper.TabIndex = 25
        Me.txtMidtaper.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(289, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(76, 13)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Diameter taper"
        '
        'txtDiamtaper
        '
        Me.txtDiamtaper.Location = New System.Drawing.Point(382, 45)
        Me.txtDiamtaper.Name = "txtDiamtaper"
        Me.txtDiamtaper.Size = New System.Drawing.Size(73, 20)
        Me.txtDiamtaper.TabIndex = 23
        Me.txtDiamtaper.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(289, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(15, 13)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "Ø"
        '
        'txtPhi
        '
        Me.txtPhi.Location = New System.Drawing.Point(382, 19)
        Me.txtPhi.Name = "txtPhi"
        Me.txtPhi.Size = New System.Drawing.Size(73, 20)
        Me.txtPhi.TabIndex = 21
        Me.txtPhi.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(31, 147)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Degradation factor"
        '
        'Radio50Percent
        '
        Me.Radio50Percent.AutoSize = True
        Me.Radio50Percent.Location = New System.Drawing.Point(140, 116)
        Me.Radio50Percent.Name = "Radio50Percent"
        Me.Radio50Percent.Size = New System.Drawing.Size(65, 17)
        Me.Radio50Percent.TabIndex = 7
        Me.Radio50Percent.TabStop = True
        Me.Radio50Percent.Text = "50 years"
        Me.Radio50Percent.UseVisualStyleBackColor = True
        '
        'Radio20Percent
        '
        Me.Radio20Percent.AutoSize = True
        Me.Radio20Percent.Location = New System.Drawing.Point(34, 116)
        Me.Radio20Percent.Name = "Radio20Percent"
        Me.Radio20Percent.Size = New System.Drawing.Size(65, 17)
        Me.Radio20Percent.TabIndex = 6
        Me.Radio20Percent.TabStop = True
        Me.Radio20Percent.Text = "20 years"
        Me.Radio20Percent.UseVisualStyleBackColor = True
        '
        'PoleDescriptionCombo
        '
        Me.PoleDescriptionCombo.FormattingEnabled = True
        Me.PoleDescriptionCombo.Location = New System.Drawing.Point(34, 89)
        Me.PoleDescriptionCombo.Name = "PoleDescriptionCombo"
        Me.PoleDescriptionCombo.Size = New System.Drawing.Size(196, 21)
        Me.PoleDescriptionCombo.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(38, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(155, 32)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Pole degradation factor based on selected setting:"
        '
        'btnClear2
        '
        Me.btnClear2.Location = New System.Drawing.Point(135, 16)
        Me.btnClear2.Name = "btnClear2"
        Me.btnClear2.Size = New System.Drawing.Size(95, 23)
        Me.btnClear2.TabIndex = 3
        Me.btnClear2.Text = "Clear"
        Me.btnClear2.UseVisualStyleBackColor = True
        '
        'btnCalc2
        '
        Me.btnCalc2.Location = New System.Drawing.Point(34, 16)
        Me.btnCalc2.Name = "btnCalc2"
        Me.btnCalc2.Size = New System.Drawing.Size(95, 23)
        Me.btnCalc2.TabIndex = 2
        Me.btnCalc2.Text = "Calculate"
        Me.btnCalc2.UseVisualStyleBackColor = True
        '
        'Batch
        '
        Me.Batch.Controls.Add(Me.chkSavePole)
        Me.Batch.Controls.Add(Me.btnProcess3)
        Me.Batch.Controls.Add(Me.btnBr3)
        Me.Batch.Controls.Add(Me.txtFile)
        Me.Batch.Controls.Add(Me.Label24)
        Me.Batch.Controls.Add(Me.Label21)
        Me.Batch.Location = New System.Drawing.Point(4, 22)
        Me.Batch.Name = "Batch"
        Me.Batch.Size = New System.Drawing.Size(873, 180)
        Me.Batch.TabIndex = 2
        Me.Batch.Text = "Limit state method - batch process"
        Me.Batch.UseVisualStyleBackColor = True
        '
        'chkSavePole
        '
        Me.chkSavePole.AutoSize = True
        Me.chkSavePole.Location = New System.Drawing.Point(20, 63)
        Me.chkSavePole.Name = "chkSavePole"
        Me.chkSavePole.Size = New System.Drawing.Size(175, 17)
        Me.chkSavePole.TabIndex = 5
        Me.chkSavePole.Text = "Save poles into Poles database"
        Me.chkSavePole.UseVisualStyleBackColor = True
        '
        'btnProcess3
        '
        Me.btnProcess3.Location = New System.Drawing.Point(20, 118)
        Me.btnProcess3.Name = "btnProcess3"
        Me.btnProcess3.Size = New System.Drawing.Size(75, 23)
        Me.btnProcess3.TabIndex = 4
        Me.btnProcess3.Text = "Process"
        Me.btnProcess3.UseVisualStyleBackColor = True
        '
        'btnBr3
        '
        Me.btnBr3.Location = New System.Drawing.Point(611, 35)
        Me.btnBr3.Name = "btnBr3"
        Me.btnBr3.Size = New System.Drawing.Size(75, 23)
        Me.btnBr3.TabIndex = 3
        Me.btnBr3.Text = "Browse"
        Me.btnBr3.UseVisualStyleBackColor = True
        '
        'txtFile
        '
        Me.txtFile.Location = New System.Drawing.Point(72, 37)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(533, 20)
        Me.txtFile.TabIndex = 2
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(17, 40)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(49, 13)
        Me.Label24.TabIndex = 1
        Me.Label24.Text = "Filename"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(17, 14)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(349, 13)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Use the settings from the Limit State Method tab to process a file of data."
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(881, 24)
        Me.MenuStrip1.TabIndex = 8
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintReportToolStripMenuItem, Me.SavePoleToDatabaseToolStripMenuItem, Me.EXitToolStripMenuItem, Me.SaveDataToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'PrintReportToolStripMenuItem
        '
        Me.PrintReportToolStripMenuItem.Name = "PrintReportToolStripMenuItem"
        Me.PrintReportToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.PrintReportToolStripMenuItem.Text = "Print Report"
        '
        'SavePoleToDatabaseToolStripMenuItem
        '
        Me.SavePoleToDatabaseToolStripMenuItem.Name = "SavePoleToDatabaseToolStripMenuItem"
        Me.SavePoleToDatabaseToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.SavePoleToDatabaseToolStripMenuItem.Text = "Save pole to database"
        '
        'EXitToolStripMenuItem
        '
        Me.EXitToolStripMenuItem.Name = "EXitToolStripMenuItem"
        Me.EXitToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.EXitToolStripMenuItem.Text = "Exit"
        '
        'SaveDataToolStripMenuItem
        '
        Me.SaveDataToolStripMenuItem.Name = "SaveDataToolStripMenuItem"
        Me.SaveDataToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.SaveDataToolStripMenuItem.Text = "Save data"
        Me.SaveDataToolStripMenuItem.Visible = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Logo_name1
        '
        Me.Logo_name1.Location = New System.Drawing.Point(795, 215)
        Me.Logo_name1.Name = "Logo_name1"
        Me.Logo_name1.Size = New System.Drawing.Size(86, 69)
        Me.Logo_name1.TabIndex = 9
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(881, 471)
        Me.Controls.Add(Me.Logo_name1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.lblUnits)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.ShowInTaskbar = False
        Me.Text = "Pole Strength Calculator"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.safetyfactor.ResumeLayout(False)
        Me.safetyfactor.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.limitstate.ResumeLayout(False)
        Me.limitstate.PerformLayout()
        Me.Batch.ResumeLayout(False)
        Me.Batch.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region

End Class
