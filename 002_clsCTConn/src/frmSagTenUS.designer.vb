Partial Class frmSagTenUS
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSagTenUS))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.dgvResults = New System.Windows.Forms.DataGridView()
        Me.dgvResults2 = New System.Windows.Forms.DataGridView()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblGoverning = New System.Windows.Forms.Label()
        Me.btnCondsearch = New System.Windows.Forms.Button()
        Me.lblCondProp = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkTW = New System.Windows.Forms.CheckBox()
        Me.btntoSeg = New System.Windows.Forms.Button()
        Me.lblLimiting = New System.Windows.Forms.Label()
        Me.lblLoad = New System.Windows.Forms.Label()
        Me.chkShowPdf = New System.Windows.Forms.CheckBox()
        Me.txtCReepTemp = New System.Windows.Forms.TextBox()
        Me.chkCreep = New System.Windows.Forms.CheckBox()
        Me.InclinedFtTxtBox = New System.Windows.Forms.TextBox()
        Me.SPanFtTxtBox = New System.Windows.Forms.TextBox()
        Me.btnCalc = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbType = New System.Windows.Forms.ComboBox()
        Me.concantenated_Conductor_NameComboBox = New System.Windows.Forms.ComboBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.txtIceDens = New CustomControls.clsxTextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmbLoadNames = New System.Windows.Forms.ComboBox()
        Me.dgTemps = New CustomControls.TableGrid()
        Me.btnSaveLoadings = New System.Windows.Forms.Button()
        Me.btnLoadLoadings = New System.Windows.Forms.Button()
        Me.dgLoadings = New System.Windows.Forms.DataGridView()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.radFinal = New System.Windows.Forms.RadioButton()
        Me.lblCond = New System.Windows.Forms.Label()
        Me.lblUnits = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblRS = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtInc = New CustomControls.clsxTextBox()
        Me.txtMax = New CustomControls.clsxTextBox()
        Me.txtMin = New CustomControls.clsxTextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.radInit = New System.Windows.Forms.RadioButton()
        Me.lblName1 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnCalc1 = New System.Windows.Forms.Button()
        Me.cmdBr = New System.Windows.Forms.Button()
        Me.txtSave = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.dgvStrTemps = New System.Windows.Forms.DataGridView()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.radTime = New System.Windows.Forms.RadioButton()
        Me.radSag = New System.Windows.Forms.RadioButton()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.radsag10_4 = New System.Windows.Forms.RadioButton()
        Me.radsag10_2 = New System.Windows.Forms.RadioButton()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.radkAll = New System.Windows.Forms.RadioButton()
        Me.radkMess = New System.Windows.Forms.RadioButton()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.radAfter = New System.Windows.Forms.RadioButton()
        Me.radBefore = New System.Windows.Forms.RadioButton()
        Me.txtWtExtras = New CustomControls.clsxTextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtDiamExtra = New CustomControls.clsxTextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtNumExtras = New CustomControls.clsxTextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.chkMessenger = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.dgvProps = New System.Windows.Forms.DataGridView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SD1 = New System.Windows.Forms.SaveFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ProjectNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtProjname = New System.Windows.Forms.ToolStripTextBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgvResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvResults2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.dgTemps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLoadings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgvStrTemps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.dgvProps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 27)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(987, 439)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.SplitContainer1)
        Me.TabPage1.Controls.Add(Me.txtDesc)
        Me.TabPage1.Controls.Add(Me.Label17)
        Me.TabPage1.Controls.Add(Me.lblGoverning)
        Me.TabPage1.Controls.Add(Me.btnCondsearch)
        Me.TabPage1.Controls.Add(Me.lblCondProp)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.btntoSeg)
        Me.TabPage1.Controls.Add(Me.lblLimiting)
        Me.TabPage1.Controls.Add(Me.lblLoad)
        Me.TabPage1.Controls.Add(Me.chkShowPdf)
        Me.TabPage1.Controls.Add(Me.txtCReepTemp)
        Me.TabPage1.Controls.Add(Me.chkCreep)
        Me.TabPage1.Controls.Add(Me.InclinedFtTxtBox)
        Me.TabPage1.Controls.Add(Me.SPanFtTxtBox)
        Me.TabPage1.Controls.Add(Me.btnCalc)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.cmbType)
        Me.TabPage1.Controls.Add(Me.concantenated_Conductor_NameComboBox)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(979, 413)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Summary"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(225, 276)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(142, 137)
        Me.Label18.TabIndex = 67
        Me.Label18.Text = resources.GetString("Label18.Text")
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Location = New System.Drawing.Point(373, 37)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgvResults)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgvResults2)
        Me.SplitContainer1.Size = New System.Drawing.Size(600, 376)
        Me.SplitContainer1.SplitterDistance = 280
        Me.SplitContainer1.TabIndex = 66
        '
        'dgvResults
        '
        Me.dgvResults.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvResults.Location = New System.Drawing.Point(0, 0)
        Me.dgvResults.Name = "dgvResults"
        Me.dgvResults.Size = New System.Drawing.Size(600, 280)
        Me.dgvResults.TabIndex = 55
        '
        'dgvResults2
        '
        Me.dgvResults2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvResults2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvResults2.Location = New System.Drawing.Point(0, 0)
        Me.dgvResults2.Name = "dgvResults2"
        Me.dgvResults2.Size = New System.Drawing.Size(600, 92)
        Me.dgvResults2.TabIndex = 65
        '
        'txtDesc
        '
        Me.txtDesc.Location = New System.Drawing.Point(109, 118)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(249, 20)
        Me.txtDesc.TabIndex = 64
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(8, 121)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(60, 13)
        Me.Label17.TabIndex = 63
        Me.Label17.Text = "Description"
        '
        'lblGoverning
        '
        Me.lblGoverning.AutoSize = True
        Me.lblGoverning.Location = New System.Drawing.Point(637, 16)
        Me.lblGoverning.Name = "lblGoverning"
        Me.lblGoverning.Size = New System.Drawing.Size(32, 13)
        Me.lblGoverning.TabIndex = 62
        Me.lblGoverning.Text = "xxxxx"
        '
        'btnCondsearch
        '
        Me.btnCondsearch.Location = New System.Drawing.Point(108, 6)
        Me.btnCondsearch.Name = "btnCondsearch"
        Me.btnCondsearch.Size = New System.Drawing.Size(217, 22)
        Me.btnCondsearch.TabIndex = 61
        Me.btnCondsearch.Text = "Conductor Search"
        Me.btnCondsearch.UseVisualStyleBackColor = True
        '
        'lblCondProp
        '
        Me.lblCondProp.AutoSize = True
        Me.lblCondProp.Location = New System.Drawing.Point(211, 146)
        Me.lblCondProp.Name = "lblCondProp"
        Me.lblCondProp.Size = New System.Drawing.Size(59, 13)
        Me.lblCondProp.TabIndex = 60
        Me.lblCondProp.Text = "Conductor:"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkTW)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 356)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(209, 49)
        Me.GroupBox3.TabIndex = 59
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Conductor Variants"
        '
        'chkTW
        '
        Me.chkTW.AutoSize = True
        Me.chkTW.Location = New System.Drawing.Point(6, 19)
        Me.chkTW.Name = "chkTW"
        Me.chkTW.Size = New System.Drawing.Size(87, 17)
        Me.chkTW.TabIndex = 0
        Me.chkTW.Text = "Twinned pair"
        Me.chkTW.UseVisualStyleBackColor = True
        '
        'btntoSeg
        '
        Me.btntoSeg.Location = New System.Drawing.Point(106, 309)
        Me.btntoSeg.Name = "btntoSeg"
        Me.btntoSeg.Size = New System.Drawing.Size(111, 41)
        Me.btntoSeg.TabIndex = 58
        Me.btntoSeg.Text = "Return to Segment Window"
        Me.btntoSeg.UseVisualStyleBackColor = True
        Me.btntoSeg.Visible = False
        '
        'lblLimiting
        '
        Me.lblLimiting.AutoSize = True
        Me.lblLimiting.Location = New System.Drawing.Point(370, 16)
        Me.lblLimiting.Name = "lblLimiting"
        Me.lblLimiting.Size = New System.Drawing.Size(32, 13)
        Me.lblLimiting.TabIndex = 57
        Me.lblLimiting.Text = "xxxxx"
        '
        'lblLoad
        '
        Me.lblLoad.AutoSize = True
        Me.lblLoad.Location = New System.Drawing.Point(5, 225)
        Me.lblLoad.Name = "lblLoad"
        Me.lblLoad.Size = New System.Drawing.Size(91, 13)
        Me.lblLoad.TabIndex = 56
        Me.lblLoad.Text = "Load case in use:"
        '
        'chkShowPdf
        '
        Me.chkShowPdf.AutoSize = True
        Me.chkShowPdf.Location = New System.Drawing.Point(8, 253)
        Me.chkShowPdf.Name = "chkShowPdf"
        Me.chkShowPdf.Size = New System.Drawing.Size(119, 17)
        Me.chkShowPdf.TabIndex = 53
        Me.chkShowPdf.Text = "Show result as PDF"
        Me.chkShowPdf.UseVisualStyleBackColor = True
        '
        'txtCReepTemp
        '
        Me.txtCReepTemp.Location = New System.Drawing.Point(109, 197)
        Me.txtCReepTemp.Name = "txtCReepTemp"
        Me.txtCReepTemp.Size = New System.Drawing.Size(78, 20)
        Me.txtCReepTemp.TabIndex = 51
        '
        'chkCreep
        '
        Me.chkCreep.AutoSize = True
        Me.chkCreep.Checked = True
        Me.chkCreep.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCreep.Location = New System.Drawing.Point(11, 197)
        Me.chkCreep.Name = "chkCreep"
        Me.chkCreep.Size = New System.Drawing.Size(75, 17)
        Me.chkCreep.TabIndex = 50
        Me.chkCreep.Text = "Use creep"
        Me.chkCreep.UseVisualStyleBackColor = True
        '
        'InclinedFtTxtBox
        '
        Me.InclinedFtTxtBox.Location = New System.Drawing.Point(109, 169)
        Me.InclinedFtTxtBox.Name = "InclinedFtTxtBox"
        Me.InclinedFtTxtBox.Size = New System.Drawing.Size(78, 20)
        Me.InclinedFtTxtBox.TabIndex = 46
        '
        'SPanFtTxtBox
        '
        Me.SPanFtTxtBox.Location = New System.Drawing.Point(109, 145)
        Me.SPanFtTxtBox.Name = "SPanFtTxtBox"
        Me.SPanFtTxtBox.Size = New System.Drawing.Size(78, 20)
        Me.SPanFtTxtBox.TabIndex = 45
        '
        'btnCalc
        '
        Me.btnCalc.Location = New System.Drawing.Point(106, 276)
        Me.btnCalc.Name = "btnCalc"
        Me.btnCalc.Size = New System.Drawing.Size(111, 27)
        Me.btnCalc.TabIndex = 43
        Me.btnCalc.Text = "Calculate"
        Me.btnCalc.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 172)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 13)
        Me.Label4.TabIndex = 42
        Me.Label4.Text = "Inclination (ft)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 146)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 13)
        Me.Label3.TabIndex = 41
        Me.Label3.Text = "Ruling span (ft)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(5, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "Conductor"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "Material"
        '
        'cmbType
        '
        Me.cmbType.FormattingEnabled = True
        Me.cmbType.Location = New System.Drawing.Point(8, 37)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(350, 21)
        Me.cmbType.TabIndex = 38
        '
        'concantenated_Conductor_NameComboBox
        '
        Me.concantenated_Conductor_NameComboBox.FormattingEnabled = True
        Me.concantenated_Conductor_NameComboBox.Location = New System.Drawing.Point(8, 88)
        Me.concantenated_Conductor_NameComboBox.Name = "concantenated_Conductor_NameComboBox"
        Me.concantenated_Conductor_NameComboBox.Size = New System.Drawing.Size(350, 21)
        Me.concantenated_Conductor_NameComboBox.TabIndex = 37
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.txtIceDens)
        Me.TabPage2.Controls.Add(Me.Label16)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.cmbLoadNames)
        Me.TabPage2.Controls.Add(Me.dgTemps)
        Me.TabPage2.Controls.Add(Me.btnSaveLoadings)
        Me.TabPage2.Controls.Add(Me.btnLoadLoadings)
        Me.TabPage2.Controls.Add(Me.dgLoadings)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(979, 413)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Load case"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'txtIceDens
        '
        Me.txtIceDens.Location = New System.Drawing.Point(608, 113)
        Me.txtIceDens.Name = "txtIceDens"
        Me.txtIceDens.Size = New System.Drawing.Size(81, 20)
        Me.txtIceDens.TabIndex = 63
        Me.txtIceDens.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(502, 116)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(60, 13)
        Me.Label16.TabIndex = 62
        Me.Label16.Text = "Ice Density"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 8)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(91, 13)
        Me.Label11.TabIndex = 38
        Me.Label11.Text = "Select Load Case"
        '
        'cmbLoadNames
        '
        Me.cmbLoadNames.FormattingEnabled = True
        Me.cmbLoadNames.Location = New System.Drawing.Point(11, 29)
        Me.cmbLoadNames.Name = "cmbLoadNames"
        Me.cmbLoadNames.Size = New System.Drawing.Size(269, 21)
        Me.cmbLoadNames.TabIndex = 37
        '
        'dgTemps
        '
        Me.dgTemps.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgTemps.Location = New System.Drawing.Point(11, 218)
        Me.dgTemps.Name = "dgTemps"
        Me.dgTemps.Size = New System.Drawing.Size(482, 156)
        Me.dgTemps.TabIndex = 36
        '
        'btnSaveLoadings
        '
        Me.btnSaveLoadings.Location = New System.Drawing.Point(498, 22)
        Me.btnSaveLoadings.Name = "btnSaveLoadings"
        Me.btnSaveLoadings.Size = New System.Drawing.Size(155, 32)
        Me.btnSaveLoadings.TabIndex = 34
        Me.btnSaveLoadings.Text = "Save loadings"
        Me.btnSaveLoadings.UseVisualStyleBackColor = True
        '
        'btnLoadLoadings
        '
        Me.btnLoadLoadings.Location = New System.Drawing.Point(498, 60)
        Me.btnLoadLoadings.Name = "btnLoadLoadings"
        Me.btnLoadLoadings.Size = New System.Drawing.Size(155, 32)
        Me.btnLoadLoadings.TabIndex = 33
        Me.btnLoadLoadings.Text = "Browse to loading file"
        Me.btnLoadLoadings.UseVisualStyleBackColor = True
        '
        'dgLoadings
        '
        Me.dgLoadings.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLoadings.Location = New System.Drawing.Point(11, 56)
        Me.dgLoadings.Name = "dgLoadings"
        Me.dgLoadings.Size = New System.Drawing.Size(482, 156)
        Me.dgLoadings.TabIndex = 32
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.radFinal)
        Me.TabPage3.Controls.Add(Me.lblCond)
        Me.TabPage3.Controls.Add(Me.lblUnits)
        Me.TabPage3.Controls.Add(Me.GroupBox1)
        Me.TabPage3.Controls.Add(Me.radInit)
        Me.TabPage3.Controls.Add(Me.lblName1)
        Me.TabPage3.Controls.Add(Me.Label9)
        Me.TabPage3.Controls.Add(Me.btnCalc1)
        Me.TabPage3.Controls.Add(Me.cmdBr)
        Me.TabPage3.Controls.Add(Me.txtSave)
        Me.TabPage3.Controls.Add(Me.Label10)
        Me.TabPage3.Controls.Add(Me.GroupBox2)
        Me.TabPage3.Controls.Add(Me.GroupBox4)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(979, 413)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Stringing Table"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'radFinal
        '
        Me.radFinal.AutoSize = True
        Me.radFinal.Location = New System.Drawing.Point(738, 152)
        Me.radFinal.Name = "radFinal"
        Me.radFinal.Size = New System.Drawing.Size(74, 17)
        Me.radFinal.TabIndex = 41
        Me.radFinal.Text = "Show final"
        Me.radFinal.UseVisualStyleBackColor = True
        '
        'lblCond
        '
        Me.lblCond.AutoSize = True
        Me.lblCond.Location = New System.Drawing.Point(80, 13)
        Me.lblCond.Name = "lblCond"
        Me.lblCond.Size = New System.Drawing.Size(32, 13)
        Me.lblCond.TabIndex = 39
        Me.lblCond.Text = "Cond"
        '
        'lblUnits
        '
        Me.lblUnits.AutoSize = True
        Me.lblUnits.Location = New System.Drawing.Point(393, 324)
        Me.lblUnits.Name = "lblUnits"
        Me.lblUnits.Size = New System.Drawing.Size(39, 13)
        Me.lblUnits.TabIndex = 38
        Me.lblUnits.Text = "Label7"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblRS)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txtInc)
        Me.GroupBox1.Controls.Add(Me.txtMax)
        Me.GroupBox1.Controls.Add(Me.txtMin)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 36)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(191, 249)
        Me.GroupBox1.TabIndex = 31
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Spans"
        '
        'lblRS
        '
        Me.lblRS.AutoSize = True
        Me.lblRS.Location = New System.Drawing.Point(81, 142)
        Me.lblRS.Name = "lblRS"
        Me.lblRS.Size = New System.Drawing.Size(22, 13)
        Me.lblRS.TabIndex = 8
        Me.lblRS.Text = "RS"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(25, 142)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(22, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "RS"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(20, 70)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(54, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Increment"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(20, 44)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(51, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Maximum"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtInc
        '
        Me.txtInc.Location = New System.Drawing.Point(81, 67)
        Me.txtInc.Name = "txtInc"
        Me.txtInc.Size = New System.Drawing.Size(83, 20)
        Me.txtInc.TabIndex = 3
        Me.txtInc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMax
        '
        Me.txtMax.Location = New System.Drawing.Point(81, 41)
        Me.txtMax.Name = "txtMax"
        Me.txtMax.Size = New System.Drawing.Size(83, 20)
        Me.txtMax.TabIndex = 2
        Me.txtMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMin
        '
        Me.txtMin.Location = New System.Drawing.Point(81, 15)
        Me.txtMin.Name = "txtMin"
        Me.txtMin.Size = New System.Drawing.Size(83, 20)
        Me.txtMin.TabIndex = 1
        Me.txtMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(20, 18)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Minimum"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'radInit
        '
        Me.radInit.AutoSize = True
        Me.radInit.Checked = True
        Me.radInit.Location = New System.Drawing.Point(738, 129)
        Me.radInit.Name = "radInit"
        Me.radInit.Size = New System.Drawing.Size(78, 17)
        Me.radInit.TabIndex = 40
        Me.radInit.TabStop = True
        Me.radInit.Text = "Show initial"
        Me.radInit.UseVisualStyleBackColor = True
        '
        'lblName1
        '
        Me.lblName1.AutoSize = True
        Me.lblName1.Location = New System.Drawing.Point(208, 13)
        Me.lblName1.Name = "lblName1"
        Me.lblName1.Size = New System.Drawing.Size(0, 13)
        Me.lblName1.TabIndex = 30
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(18, 13)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 13)
        Me.Label9.TabIndex = 29
        Me.Label9.Text = "Conductor"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnCalc1
        '
        Me.btnCalc1.Location = New System.Drawing.Point(59, 318)
        Me.btnCalc1.Name = "btnCalc1"
        Me.btnCalc1.Size = New System.Drawing.Size(196, 24)
        Me.btnCalc1.TabIndex = 36
        Me.btnCalc1.Text = "Generate stringing table"
        Me.btnCalc1.UseVisualStyleBackColor = True
        '
        'cmdBr
        '
        Me.cmdBr.Location = New System.Drawing.Point(515, 291)
        Me.cmdBr.Name = "cmdBr"
        Me.cmdBr.Size = New System.Drawing.Size(88, 22)
        Me.cmdBr.TabIndex = 35
        Me.cmdBr.Text = "Browse"
        Me.cmdBr.UseVisualStyleBackColor = True
        '
        'txtSave
        '
        Me.txtSave.Location = New System.Drawing.Point(59, 292)
        Me.txtSave.Name = "txtSave"
        Me.txtSave.Size = New System.Drawing.Size(450, 20)
        Me.txtSave.TabIndex = 34
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(9, 295)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(47, 13)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "Save to:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.dgvStrTemps)
        Me.GroupBox2.Location = New System.Drawing.Point(208, 36)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(518, 249)
        Me.GroupBox2.TabIndex = 32
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Temperatures"
        '
        'dgvStrTemps
        '
        Me.dgvStrTemps.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvStrTemps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvStrTemps.Location = New System.Drawing.Point(3, 16)
        Me.dgvStrTemps.Name = "dgvStrTemps"
        Me.dgvStrTemps.Size = New System.Drawing.Size(512, 230)
        Me.dgvStrTemps.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.radTime)
        Me.GroupBox4.Controls.Add(Me.radSag)
        Me.GroupBox4.Location = New System.Drawing.Point(732, 36)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(159, 87)
        Me.GroupBox4.TabIndex = 37
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Calculate"
        '
        'radTime
        '
        Me.radTime.AutoSize = True
        Me.radTime.Location = New System.Drawing.Point(6, 42)
        Me.radTime.Name = "radTime"
        Me.radTime.Size = New System.Drawing.Size(130, 17)
        Me.radTime.TabIndex = 4
        Me.radTime.Text = "Sag (time for 3 waves)"
        Me.radTime.UseVisualStyleBackColor = True
        '
        'radSag
        '
        Me.radSag.AutoSize = True
        Me.radSag.Checked = True
        Me.radSag.Location = New System.Drawing.Point(6, 19)
        Me.radSag.Name = "radSag"
        Me.radSag.Size = New System.Drawing.Size(93, 17)
        Me.radSag.TabIndex = 0
        Me.radSag.TabStop = True
        Me.radSag.Text = "Sag (distance)"
        Me.radSag.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox7)
        Me.TabPage4.Controls.Add(Me.GroupBox6)
        Me.TabPage4.Controls.Add(Me.GroupBox5)
        Me.TabPage4.Controls.Add(Me.txtWtExtras)
        Me.TabPage4.Controls.Add(Me.Label15)
        Me.TabPage4.Controls.Add(Me.txtDiamExtra)
        Me.TabPage4.Controls.Add(Me.Label14)
        Me.TabPage4.Controls.Add(Me.txtNumExtras)
        Me.TabPage4.Controls.Add(Me.Label13)
        Me.TabPage4.Controls.Add(Me.chkMessenger)
        Me.TabPage4.Controls.Add(Me.Label12)
        Me.TabPage4.Controls.Add(Me.dgvProps)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(979, 413)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Conductor Options"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.radsag10_4)
        Me.GroupBox7.Controls.Add(Me.radsag10_2)
        Me.GroupBox7.Location = New System.Drawing.Point(397, 222)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(156, 68)
        Me.GroupBox7.TabIndex = 68
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "sag10® compatibility"
        '
        'radsag10_4
        '
        Me.radsag10_4.AutoSize = True
        Me.radsag10_4.Checked = True
        Me.radsag10_4.Location = New System.Drawing.Point(6, 42)
        Me.radsag10_4.Name = "radsag10_4"
        Me.radsag10_4.Size = New System.Drawing.Size(69, 17)
        Me.radsag10_4.TabIndex = 1
        Me.radsag10_4.TabStop = True
        Me.radsag10_4.Text = "Version 4"
        Me.radsag10_4.UseVisualStyleBackColor = True
        '
        'radsag10_2
        '
        Me.radsag10_2.AutoSize = True
        Me.radsag10_2.Location = New System.Drawing.Point(6, 19)
        Me.radsag10_2.Name = "radsag10_2"
        Me.radsag10_2.Size = New System.Drawing.Size(69, 17)
        Me.radsag10_2.TabIndex = 0
        Me.radsag10_2.Text = "Version 2"
        Me.radsag10_2.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.radkAll)
        Me.GroupBox6.Controls.Add(Me.radkMess)
        Me.GroupBox6.Location = New System.Drawing.Point(559, 148)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(156, 68)
        Me.GroupBox6.TabIndex = 67
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "k applied to"
        '
        'radkAll
        '
        Me.radkAll.AutoSize = True
        Me.radkAll.Checked = True
        Me.radkAll.Location = New System.Drawing.Point(6, 42)
        Me.radkAll.Name = "radkAll"
        Me.radkAll.Size = New System.Drawing.Size(62, 17)
        Me.radkAll.TabIndex = 1
        Me.radkAll.TabStop = True
        Me.radkAll.Text = "all wires"
        Me.radkAll.UseVisualStyleBackColor = True
        '
        'radkMess
        '
        Me.radkMess.AutoSize = True
        Me.radkMess.Location = New System.Drawing.Point(6, 19)
        Me.radkMess.Name = "radkMess"
        Me.radkMess.Size = New System.Drawing.Size(98, 17)
        Me.radkMess.TabIndex = 0
        Me.radkMess.Text = "messenger only"
        Me.radkMess.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.radAfter)
        Me.GroupBox5.Controls.Add(Me.radBefore)
        Me.GroupBox5.Enabled = False
        Me.GroupBox5.Location = New System.Drawing.Point(397, 148)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(156, 68)
        Me.GroupBox5.TabIndex = 66
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Limits apply"
        '
        'radAfter
        '
        Me.radAfter.AutoSize = True
        Me.radAfter.Location = New System.Drawing.Point(6, 42)
        Me.radAfter.Name = "radAfter"
        Me.radAfter.Size = New System.Drawing.Size(98, 17)
        Me.radAfter.TabIndex = 1
        Me.radAfter.Text = "after installation"
        Me.radAfter.UseVisualStyleBackColor = True
        '
        'radBefore
        '
        Me.radBefore.AutoSize = True
        Me.radBefore.Checked = True
        Me.radBefore.Location = New System.Drawing.Point(6, 19)
        Me.radBefore.Name = "radBefore"
        Me.radBefore.Size = New System.Drawing.Size(107, 17)
        Me.radBefore.TabIndex = 0
        Me.radBefore.TabStop = True
        Me.radBefore.Text = "before installation"
        Me.radBefore.UseVisualStyleBackColor = True
        '
        'txtWtExtras
        '
        Me.txtWtExtras.Location = New System.Drawing.Point(518, 105)
        Me.txtWtExtras.Name = "txtWtExtras"
        Me.txtWtExtras.Size = New System.Drawing.Size(81, 20)
        Me.txtWtExtras.TabIndex = 65
        Me.txtWtExtras.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(394, 108)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(109, 13)
        Me.Label15.TabIndex = 64
        Me.Label15.Text = "Weight of each cable"
        '
        'txtDiamExtra
        '
        Me.txtDiamExtra.Location = New System.Drawing.Point(518, 79)
        Me.txtDiamExtra.Name = "txtDiamExtra"
        Me.txtDiamExtra.Size = New System.Drawing.Size(81, 20)
        Me.txtDiamExtra.TabIndex = 63
        Me.txtDiamExtra.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(394, 82)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(99, 13)
        Me.Label14.TabIndex = 62
        Me.Label14.Text = "Diam of each cable"
        '
        'txtNumExtras
        '
        Me.txtNumExtras.Location = New System.Drawing.Point(518, 53)
        Me.txtNumExtras.Name = "txtNumExtras"
        Me.txtNumExtras.Size = New System.Drawing.Size(81, 20)
        Me.txtNumExtras.TabIndex = 61
        Me.txtNumExtras.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(394, 56)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(90, 13)
        Me.Label13.TabIndex = 60
        Me.Label13.Text = "Number of cables"
        '
        'chkMessenger
        '
        Me.chkMessenger.AutoSize = True
        Me.chkMessenger.Location = New System.Drawing.Point(397, 30)
        Me.chkMessenger.Name = "chkMessenger"
        Me.chkMessenger.Size = New System.Drawing.Size(135, 17)
        Me.chkMessenger.TabIndex = 59
        Me.chkMessenger.Text = "Use wire as messenger"
        Me.chkMessenger.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(58, 9)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(106, 13)
        Me.Label12.TabIndex = 58
        Me.Label12.Text = "Conductor Properties"
        '
        'dgvProps
        '
        Me.dgvProps.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvProps.Location = New System.Drawing.Point(61, 30)
        Me.dgvProps.Name = "dgvProps"
        Me.dgvProps.Size = New System.Drawing.Size(273, 353)
        Me.dgvProps.TabIndex = 57
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ProjectNameToolStripMenuItem, Me.txtProjname})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(987, 27)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 23)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ProjectNameToolStripMenuItem
        '
        Me.ProjectNameToolStripMenuItem.Name = "ProjectNameToolStripMenuItem"
        Me.ProjectNameToolStripMenuItem.Size = New System.Drawing.Size(92, 23)
        Me.ProjectNameToolStripMenuItem.Text = "Project name:"
        '
        'txtProjname
        '
        Me.txtProjname.Name = "txtProjname"
        Me.txtProjname.Size = New System.Drawing.Size(300, 23)
        '
        'frmSagTenUS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(987, 466)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmSagTenUS"
        Me.ShowInTaskbar = False
        Me.Text = "Sag Tension Calculator using Initial/Final method"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgvResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvResults2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.dgTemps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLoadings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.dgvStrTemps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.dgvProps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
