Partial Class frmTipLoad
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipLoad))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtComment = New CustomControls.clsxTextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txtFlex = New CustomControls.clsxTextBox()
        Me.txtHt = New CustomControls.clsxTextBox()
        Me.txtAveDiam = New CustomControls.clsxTextBox()
        Me.txtOrient = New CustomControls.clsxTextBox()
        Me.txtSunk = New CustomControls.clsxTextBox()
        Me.txtLength = New CustomControls.clsxTextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.cmbPoles = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblSunk = New System.Windows.Forms.Label()
        Me.lblLength = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblHt = New System.Windows.Forms.Label()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFace = New CustomControls.clsxTextBox()
        Me.txtSide = New CustomControls.clsxTextBox()
        Me.dgCcts = New CustomControls.TableGrid()
        Me.btnCalc = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtWind2Pole = New System.Windows.Forms.TextBox()
        Me.txtTemp = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtWindPole = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtWind2temp = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtWind2 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtWind1temp = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtWind1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.ComboW2 = New System.Windows.Forms.ComboBox()
        Me.ComboW1 = New System.Windows.Forms.ComboBox()
        Me.comboNoW = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MergeTiploadFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportFromExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FullReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FullReportToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.WindAnglesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveDataToProfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.dgLoads = New System.Windows.Forms.DataGridView()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.cmbStay1 = New System.Windows.Forms.ComboBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.chkStay = New System.Windows.Forms.CheckBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtStGnd = New CustomControls.clsxTextBox()
        Me.txtStDir = New CustomControls.clsxTextBox()
        Me.txtStHt = New CustomControls.clsxTextBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.cmbStay2 = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.chkSt2 = New System.Windows.Forms.CheckBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtStGnd2 = New CustomControls.clsxTextBox()
        Me.txtStDir2 = New CustomControls.clsxTextBox()
        Me.txtStHt2 = New CustomControls.clsxTextBox()
        Me.plant1 = New System.Windows.Forms.TabPage()
        Me.lblFixed = New System.Windows.Forms.Label()
        Me.chkPlant = New System.Windows.Forms.CheckBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.cmbPlant = New System.Windows.Forms.ComboBox()
        Me.txtFixedLoad = New CustomControls.clsxTextBox()
        Me.txtPlantAtt = New CustomControls.clsxTextBox()
        Me.txtPlantDir = New CustomControls.clsxTextBox()
        Me.plant2 = New System.Windows.Forms.TabPage()
        Me.chkPlant2 = New System.Windows.Forms.CheckBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.cmbPlant2 = New System.Windows.Forms.ComboBox()
        Me.txtPlantAttHt2 = New CustomControls.clsxTextBox()
        Me.txtPlantDir2 = New CustomControls.clsxTextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.lblUnits = New System.Windows.Forms.Label()
        Me.lblStdTemp = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.HtmlPanel1 = New HtmlRenderer.HtmlPanel()
        Me.Logo_name1 = New CustomControls.logo_name()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgCcts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.dgLoads, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.plant1.SuspendLayout()
        Me.plant2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtComment)
        Me.GroupBox1.Controls.Add(Me.Label34)
        Me.GroupBox1.Controls.Add(Me.txtFlex)
        Me.GroupBox1.Controls.Add(Me.txtHt)
        Me.GroupBox1.Controls.Add(Me.txtAveDiam)
        Me.GroupBox1.Controls.Add(Me.txtOrient)
        Me.GroupBox1.Controls.Add(Me.txtSunk)
        Me.GroupBox1.Controls.Add(Me.txtLength)
        Me.GroupBox1.Controls.Add(Me.Label29)
        Me.GroupBox1.Controls.Add(Me.Label28)
        Me.GroupBox1.Controls.Add(Me.Label27)
        Me.GroupBox1.Controls.Add(Me.cmbPoles)
        Me.GroupBox1.Controls.Add(Me.Label26)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.lblSunk)
        Me.GroupBox1.Controls.Add(Me.lblLength)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.lblHt)
        Me.GroupBox1.Controls.Add(Me.txtID)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtFace)
        Me.GroupBox1.Controls.Add(Me.txtSide)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(265, 266)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Pole Details"
        '
        'txtComment
        '
        Me.txtComment.Location = New System.Drawing.Point(78, 230)
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(167, 20)
        Me.txtComment.TabIndex = 32
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(15, 233)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(51, 13)
        Me.Label34.TabIndex = 31
        Me.Label34.Text = "Comment"
        '
        'txtFlex
        '
        Me.txtFlex.Location = New System.Drawing.Point(78, 204)
        Me.txtFlex.Name = "txtFlex"
        Me.txtFlex.Size = New System.Drawing.Size(61, 20)
        Me.txtFlex.TabIndex = 30
        Me.txtFlex.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtHt
        '
        Me.txtHt.Location = New System.Drawing.Point(78, 74)
        Me.txtHt.Name = "txtHt"
        Me.txtHt.Size = New System.Drawing.Size(61, 20)
        Me.txtHt.TabIndex = 29
        Me.txtHt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtAveDiam
        '
        Me.txtAveDiam.Location = New System.Drawing.Point(78, 152)
        Me.txtAveDiam.Name = "txtAveDiam"
        Me.txtAveDiam.Size = New System.Drawing.Size(61, 20)
        Me.txtAveDiam.TabIndex = 28
        Me.txtAveDiam.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtOrient
        '
        Me.txtOrient.Location = New System.Drawing.Point(78, 178)
        Me.txtOrient.Name = "txtOrient"
        Me.txtOrient.Size = New System.Drawing.Size(61, 20)
        Me.txtOrient.TabIndex = 25
        Me.txtOrient.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtSunk
        '
        Me.txtSunk.Location = New System.Drawing.Point(78, 126)
        Me.txtSunk.Name = "txtSunk"
        Me.txtSunk.Size = New System.Drawing.Size(61, 20)
        Me.txtSunk.TabIndex = 24
        Me.txtSunk.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtLength
        '
        Me.txtLength.Location = New System.Drawing.Point(78, 100)
        Me.txtLength.Name = "txtLength"
        Me.txtLength.Size = New System.Drawing.Size(61, 20)
        Me.txtLength.TabIndex = 23
        Me.txtLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(183, 136)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(61, 13)
        Me.Label29.TabIndex = 22
        Me.Label29.Text = "Width-side"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(183, 86)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(61, 13)
        Me.Label28.TabIndex = 21
        Me.Label28.Text = "Width-face"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(15, 181)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(81, 17)
        Me.Label27.TabIndex = 18
        Me.Label27.Text = "Orientation"
        '
        'cmbPoles
        '
        Me.cmbPoles.FormattingEnabled = True
        Me.cmbPoles.Location = New System.Drawing.Point(78, 47)
        Me.cmbPoles.Name = "cmbPoles"
        Me.cmbPoles.Size = New System.Drawing.Size(166, 21)
        Me.cmbPoles.TabIndex = 16
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(15, 50)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(55, 13)
        Me.Label26.TabIndex = 15
        Me.Label26.Text = "Pole Type"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 207)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Contraflex."
        '
        'lblSunk
        '
        Me.lblSunk.AutoSize = True
        Me.lblSunk.Location = New System.Drawing.Point(15, 129)
        Me.lblSunk.Name = "lblSunk"
        Me.lblSunk.Size = New System.Drawing.Size(32, 13)
        Me.lblSunk.TabIndex = 6
        Me.lblSunk.Text = "Sunk"
        '
        'lblLength
        '
        Me.lblLength.AutoSize = True
        Me.lblLength.Location = New System.Drawing.Point(15, 103)
        Me.lblLength.Name = "lblLength"
        Me.lblLength.Size = New System.Drawing.Size(40, 13)
        Me.lblLength.TabIndex = 4
        Me.lblLength.Text = "Length"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(15, 155)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(57, 17)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Ave Diam"
        '
        'lblHt
        '
        Me.lblHt.AutoSize = True
        Me.lblHt.Location = New System.Drawing.Point(15, 77)
        Me.lblHt.Name = "lblHt"
        Me.lblHt.Size = New System.Drawing.Size(38, 13)
        Me.lblHt.TabIndex = 2
        Me.lblHt.Text = "Height"
        '
        'txtID
        '
        Me.txtID.Location = New System.Drawing.Point(78, 21)
        Me.txtID.Name = "txtID"
        Me.txtID.Size = New System.Drawing.Size(167, 20)
        Me.txtID.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(18, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ID"
        '
        'txtFace
        '
        Me.txtFace.Location = New System.Drawing.Point(183, 100)
        Me.txtFace.Name = "txtFace"
        Me.txtFace.Size = New System.Drawing.Size(61, 20)
        Me.txtFace.TabIndex = 26
        Me.txtFace.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtSide
        '
        Me.txtSide.Location = New System.Drawing.Point(183, 152)
        Me.txtSide.Name = "txtSide"
        Me.txtSide.Size = New System.Drawing.Size(61, 20)
        Me.txtSide.TabIndex = 27
        Me.txtSide.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'dgCcts
        '
        Me.dgCcts.AllowUserToResizeRows = False
        Me.dgCcts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgCcts.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCcts.Location = New System.Drawing.Point(0, 299)
        Me.dgCcts.Name = "dgCcts"
        Me.dgCcts.Size = New System.Drawing.Size(1036, 209)
        Me.dgCcts.TabIndex = 1
        '
        'btnCalc
        '
        Me.btnCalc.Location = New System.Drawing.Point(283, 27)
        Me.btnCalc.Name = "btnCalc"
        Me.btnCalc.Size = New System.Drawing.Size(109, 27)
        Me.btnCalc.TabIndex = 2
        Me.btnCalc.Text = "Calculate"
        Me.btnCalc.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(398, 27)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(109, 27)
        Me.btnClear.TabIndex = 5
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.txtWind2Pole)
        Me.GroupBox2.Controls.Add(Me.txtTemp)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txtWindPole)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.txtWind2temp)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtWind2)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtWind1temp)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txtWind1)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(1073, 152)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(242, 266)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Settings"
        Me.GroupBox2.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(20, 209)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(79, 13)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "Wind 2 on pole"
        '
        'txtWind2Pole
        '
        Me.txtWind2Pole.Location = New System.Drawing.Point(153, 206)
        Me.txtWind2Pole.Name = "txtWind2Pole"
        Me.txtWind2Pole.Size = New System.Drawing.Size(61, 20)
        Me.txtWind2Pole.TabIndex = 18
        Me.txtWind2Pole.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTemp
        '
        Me.txtTemp.Location = New System.Drawing.Point(153, 24)
        Me.txtTemp.Name = "txtTemp"
        Me.txtTemp.Size = New System.Drawing.Size(61, 20)
        Me.txtTemp.TabIndex = 17
        Me.txtTemp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(20, 183)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(79, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Wind 1 on pole"
        '
        'txtWindPole
        '
        Me.txtWindPole.Location = New System.Drawing.Point(153, 180)
        Me.txtWindPole.Name = "txtWindPole"
        Me.txtWindPole.Size = New System.Drawing.Size(61, 20)
        Me.txtWindPole.TabIndex = 15
        Me.txtWindPole.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(20, 131)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(103, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Wind 2 - conductors"
        '
        'txtWind2temp
        '
        Me.txtWind2temp.Location = New System.Drawing.Point(153, 76)
        Me.txtWind2temp.Name = "txtWind2temp"
        Me.txtWind2temp.Size = New System.Drawing.Size(61, 20)
        Me.txtWind2temp.TabIndex = 11
        Me.txtWind2temp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(20, 105)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(103, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Wind 1 - conductors"
        '
        'txtWind2
        '
        Me.txtWind2.Location = New System.Drawing.Point(153, 128)
        Me.txtWind2.Name = "txtWind2"
        Me.txtWind2.Size = New System.Drawing.Size(61, 20)
        Me.txtWind2.TabIndex = 9
        Me.txtWind2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 79)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Temp - Wind 2"
        '
        'txtWind1temp
        '
        Me.txtWind1temp.Location = New System.Drawing.Point(153, 50)
        Me.txtWind1temp.Name = "txtWind1temp"
        Me.txtWind1temp.Size = New System.Drawing.Size(61, 20)
        Me.txtWind1temp.TabIndex = 7
        Me.txtWind1temp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 53)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Temp - Wind 1"
        '
        'txtWind1
        '
        Me.txtWind1.Location = New System.Drawing.Point(153, 102)
        Me.txtWind1.Name = "txtWind1"
        Me.txtWind1.Size = New System.Drawing.Size(61, 20)
        Me.txtWind1.TabIndex = 5
        Me.txtWind1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Temp - no wind"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.ComboW2)
        Me.GroupBox6.Controls.Add(Me.ComboW1)
        Me.GroupBox6.Controls.Add(Me.comboNoW)
        Me.GroupBox6.Controls.Add(Me.Label16)
        Me.GroupBox6.Controls.Add(Me.Label14)
        Me.GroupBox6.Controls.Add(Me.Label15)
        Me.GroupBox6.Location = New System.Drawing.Point(1073, 27)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(249, 115)
        Me.GroupBox6.TabIndex = 14
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Loadings"
        Me.GroupBox6.Visible = False
        '
        'ComboW2
        '
        Me.ComboW2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboW2.FormattingEnabled = True
        Me.ComboW2.Location = New System.Drawing.Point(87, 78)
        Me.ComboW2.Name = "ComboW2"
        Me.ComboW2.Size = New System.Drawing.Size(138, 21)
        Me.ComboW2.TabIndex = 9
        '
        'ComboW1
        '
        Me.ComboW1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboW1.FormattingEnabled = True
        Me.ComboW1.Location = New System.Drawing.Point(87, 51)
        Me.ComboW1.Name = "ComboW1"
        Me.ComboW1.Size = New System.Drawing.Size(138, 21)
        Me.ComboW1.TabIndex = 8
        '
        'comboNoW
        '
        Me.comboNoW.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboNoW.FormattingEnabled = True
        Me.comboNoW.Location = New System.Drawing.Point(87, 24)
        Me.comboNoW.Name = "comboNoW"
        Me.comboNoW.Size = New System.Drawing.Size(138, 21)
        Me.comboNoW.TabIndex = 7
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(13, 28)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(49, 13)
        Me.Label16.TabIndex = 6
        Me.Label16.Text = "No Wind"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(13, 80)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(41, 13)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "Wind 2"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(13, 54)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(41, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Wind 1"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.FullReportToolStripMenuItem, Me.CloseToolStripMenuItem1, Me.SaveDataToProfileToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1036, 24)
        Me.MenuStrip1.TabIndex = 16
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.PrintToolStripMenuItem, Me.MergeTiploadFileToolStripMenuItem, Me.ImportFromExcelToolStripMenuItem, Me.CloseToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.PrintToolStripMenuItem.Text = "Print"
        '
        'MergeTiploadFileToolStripMenuItem
        '
        Me.MergeTiploadFileToolStripMenuItem.Name = "MergeTiploadFileToolStripMenuItem"
        Me.MergeTiploadFileToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.MergeTiploadFileToolStripMenuItem.Text = "Merge tipload file"
        '
        'ImportFromExcelToolStripMenuItem
        '
        Me.ImportFromExcelToolStripMenuItem.Name = "ImportFromExcelToolStripMenuItem"
        Me.ImportFromExcelToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ImportFromExcelToolStripMenuItem.Text = "Import from Excel"
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.CloseToolStripMenuItem.Text = "Close"
        '
        'FullReportToolStripMenuItem
        '
        Me.FullReportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FullReportToolStripMenuItem1, Me.WindAnglesToolStripMenuItem})
        Me.FullReportToolStripMenuItem.Name = "FullReportToolStripMenuItem"
        Me.FullReportToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.FullReportToolStripMenuItem.Text = "Reports"
        '
        'FullReportToolStripMenuItem1
        '
        Me.FullReportToolStripMenuItem1.Name = "FullReportToolStripMenuItem1"
        Me.FullReportToolStripMenuItem1.Size = New System.Drawing.Size(139, 22)
        Me.FullReportToolStripMenuItem1.Text = "Full Report"
        '
        'WindAnglesToolStripMenuItem
        '
        Me.WindAnglesToolStripMenuItem.Name = "WindAnglesToolStripMenuItem"
        Me.WindAnglesToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.WindAnglesToolStripMenuItem.Text = "Wind angles"
        '
        'CloseToolStripMenuItem1
        '
        Me.CloseToolStripMenuItem1.Name = "CloseToolStripMenuItem1"
        Me.CloseToolStripMenuItem1.Size = New System.Drawing.Size(48, 20)
        Me.CloseToolStripMenuItem1.Text = "Close"
        '
        'SaveDataToProfileToolStripMenuItem
        '
        Me.SaveDataToProfileToolStripMenuItem.Name = "SaveDataToProfileToolStripMenuItem"
        Me.SaveDataToProfileToolStripMenuItem.Size = New System.Drawing.Size(120, 20)
        Me.SaveDataToProfileToolStripMenuItem.Text = "Save data to Profile"
        Me.SaveDataToProfileToolStripMenuItem.Visible = False
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(532, 125)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(211, 15)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "Select load combinations for calculation"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(859, 50)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(130, 130)
        Me.Panel1.TabIndex = 21
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(859, 29)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(130, 18)
        Me.Label13.TabIndex = 22
        Me.Label13.Text = "0"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(859, 182)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(130, 18)
        Me.Label17.TabIndex = 23
        Me.Label17.Text = "180"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(990, 50)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(28, 130)
        Me.Label18.TabIndex = 24
        Me.Label18.Text = "90"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(827, 50)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(28, 130)
        Me.Label19.TabIndex = 25
        Me.Label19.Text = "270"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.plant1)
        Me.TabControl1.Controls.Add(Me.plant2)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(513, 29)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(308, 264)
        Me.TabControl1.TabIndex = 27
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.dgLoads)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(300, 238)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Loads"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'dgLoads
        '
        Me.dgLoads.AllowUserToAddRows = False
        Me.dgLoads.AllowUserToDeleteRows = False
        Me.dgLoads.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLoads.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgLoads.Location = New System.Drawing.Point(3, 3)
        Me.dgLoads.Name = "dgLoads"
        Me.dgLoads.RowHeadersVisible = False
        Me.dgLoads.Size = New System.Drawing.Size(294, 232)
        Me.dgLoads.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.cmbStay1)
        Me.TabPage1.Controls.Add(Me.Label35)
        Me.TabPage1.Controls.Add(Me.chkStay)
        Me.TabPage1.Controls.Add(Me.Label20)
        Me.TabPage1.Controls.Add(Me.Label21)
        Me.TabPage1.Controls.Add(Me.Label22)
        Me.TabPage1.Controls.Add(Me.txtStGnd)
        Me.TabPage1.Controls.Add(Me.txtStDir)
        Me.TabPage1.Controls.Add(Me.txtStHt)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TabPage1.Size = New System.Drawing.Size(300, 238)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Stay 1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'cmbStay1
        '
        Me.cmbStay1.FormattingEnabled = True
        Me.cmbStay1.Location = New System.Drawing.Point(131, 129)
        Me.cmbStay1.Name = "cmbStay1"
        Me.cmbStay1.Size = New System.Drawing.Size(121, 21)
        Me.cmbStay1.TabIndex = 44
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(28, 132)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(50, 13)
        Me.Label35.TabIndex = 43
        Me.Label35.Text = "Stay wire"
        '
        'chkStay
        '
        Me.chkStay.AutoSize = True
        Me.chkStay.Location = New System.Drawing.Point(31, 22)
        Me.chkStay.Name = "chkStay"
        Me.chkStay.Size = New System.Drawing.Size(92, 17)
        Me.chkStay.TabIndex = 42
        Me.chkStay.Text = "Include stay 1"
        Me.chkStay.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(28, 102)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(82, 13)
        Me.Label20.TabIndex = 38
        Me.Label20.Text = "Angle to ground"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(28, 76)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(49, 13)
        Me.Label21.TabIndex = 37
        Me.Label21.Text = "Direction"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(28, 50)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(95, 13)
        Me.Label22.TabIndex = 36
        Me.Label22.Text = "Attachment Height"
        '
        'txtStGnd
        '
        Me.txtStGnd.Location = New System.Drawing.Point(131, 99)
        Me.txtStGnd.Name = "txtStGnd"
        Me.txtStGnd.Size = New System.Drawing.Size(61, 20)
        Me.txtStGnd.TabIndex = 41
        Me.txtStGnd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtStDir
        '
        Me.txtStDir.Location = New System.Drawing.Point(131, 73)
        Me.txtStDir.Name = "txtStDir"
        Me.txtStDir.Size = New System.Drawing.Size(61, 20)
        Me.txtStDir.TabIndex = 40
        Me.txtStDir.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtStHt
        '
        Me.txtStHt.Location = New System.Drawing.Point(131, 47)
        Me.txtStHt.Name = "txtStHt"
        Me.txtStHt.Size = New System.Drawing.Size(61, 20)
        Me.txtStHt.TabIndex = 39
        Me.txtStHt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.cmbStay2)
        Me.TabPage5.Controls.Add(Me.Label36)
        Me.TabPage5.Controls.Add(Me.Label25)
        Me.TabPage5.Controls.Add(Me.chkSt2)
        Me.TabPage5.Controls.Add(Me.Label24)
        Me.TabPage5.Controls.Add(Me.Label23)
        Me.TabPage5.Controls.Add(Me.txtStGnd2)
        Me.TabPage5.Controls.Add(Me.txtStDir2)
        Me.TabPage5.Controls.Add(Me.txtStHt2)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(300, 238)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Stay 2"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'cmbStay2
        '
        Me.cmbStay2.FormattingEnabled = True
        Me.cmbStay2.Location = New System.Drawing.Point(132, 128)
        Me.cmbStay2.Name = "cmbStay2"
        Me.cmbStay2.Size = New System.Drawing.Size(121, 21)
        Me.cmbStay2.TabIndex = 46
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(29, 131)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(50, 13)
        Me.Label36.TabIndex = 45
        Me.Label36.Text = "Stay wire"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(29, 50)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(95, 13)
        Me.Label25.TabIndex = 8
        Me.Label25.Text = "Attachment Height"
        '
        'chkSt2
        '
        Me.chkSt2.AutoSize = True
        Me.chkSt2.Location = New System.Drawing.Point(32, 22)
        Me.chkSt2.Name = "chkSt2"
        Me.chkSt2.Size = New System.Drawing.Size(92, 17)
        Me.chkSt2.TabIndex = 14
        Me.chkSt2.Text = "Include stay 2"
        Me.chkSt2.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(29, 76)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(49, 13)
        Me.Label24.TabIndex = 10
        Me.Label24.Text = "Direction"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(29, 102)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(82, 13)
        Me.Label23.TabIndex = 12
        Me.Label23.Text = "Angle to ground"
        '
        'txtStGnd2
        '
        Me.txtStGnd2.Location = New System.Drawing.Point(132, 99)
        Me.txtStGnd2.Name = "txtStGnd2"
        Me.txtStGnd2.Size = New System.Drawing.Size(61, 20)
        Me.txtStGnd2.TabIndex = 18
        Me.txtStGnd2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtStDir2
        '
        Me.txtStDir2.Location = New System.Drawing.Point(132, 73)
        Me.txtStDir2.Name = "txtStDir2"
        Me.txtStDir2.Size = New System.Drawing.Size(61, 20)
        Me.txtStDir2.TabIndex = 17
        Me.txtStDir2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtStHt2
        '
        Me.txtStHt2.Location = New System.Drawing.Point(132, 48)
        Me.txtStHt2.Name = "txtStHt2"
        Me.txtStHt2.Size = New System.Drawing.Size(61, 20)
        Me.txtStHt2.TabIndex = 16
        Me.txtStHt2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'plant1
        '
        Me.plant1.Controls.Add(Me.lblFixed)
        Me.plant1.Controls.Add(Me.chkPlant)
        Me.plant1.Controls.Add(Me.Label31)
        Me.plant1.Controls.Add(Me.Label32)
        Me.plant1.Controls.Add(Me.cmbPlant)
        Me.plant1.Controls.Add(Me.txtFixedLoad)
        Me.plant1.Controls.Add(Me.txtPlantAtt)
        Me.plant1.Controls.Add(Me.txtPlantDir)
        Me.plant1.Location = New System.Drawing.Point(4, 22)
        Me.plant1.Name = "plant1"
        Me.plant1.Size = New System.Drawing.Size(300, 238)
        Me.plant1.TabIndex = 3
        Me.plant1.Text = "Plant 1"
        Me.plant1.UseVisualStyleBackColor = True
        '
        'lblFixed
        '
        Me.lblFixed.AutoSize = True
        Me.lblFixed.Location = New System.Drawing.Point(22, 155)
        Me.lblFixed.Name = "lblFixed"
        Me.lblFixed.Size = New System.Drawing.Size(59, 13)
        Me.lblFixed.TabIndex = 30
        Me.lblFixed.Text = "Fixed Load"
        '
        'chkPlant
        '
        Me.chkPlant.AutoSize = True
        Me.chkPlant.Location = New System.Drawing.Point(20, 28)
        Me.chkPlant.Name = "chkPlant"
        Me.chkPlant.Size = New System.Drawing.Size(153, 17)
        Me.chkPlant.TabIndex = 27
        Me.chkPlant.Text = "Include selected Plant item"
        Me.chkPlant.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(22, 100)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(49, 13)
        Me.Label31.TabIndex = 24
        Me.Label31.Text = "Direction"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(22, 78)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(95, 13)
        Me.Label32.TabIndex = 23
        Me.Label32.Text = "Attachment Height"
        '
        'cmbPlant
        '
        Me.cmbPlant.FormattingEnabled = True
        Me.cmbPlant.Location = New System.Drawing.Point(18, 50)
        Me.cmbPlant.Name = "cmbPlant"
        Me.cmbPlant.Size = New System.Drawing.Size(190, 21)
        Me.cmbPlant.TabIndex = 22
        '
        'txtFixedLoad
        '
        Me.txtFixedLoad.Location = New System.Drawing.Point(123, 152)
        Me.txtFixedLoad.Name = "txtFixedLoad"
        Me.txtFixedLoad.Size = New System.Drawing.Size(61, 20)
        Me.txtFixedLoad.TabIndex = 29
        Me.txtFixedLoad.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtPlantAtt
        '
        Me.txtPlantAtt.Location = New System.Drawing.Point(123, 75)
        Me.txtPlantAtt.Name = "txtPlantAtt"
        Me.txtPlantAtt.Size = New System.Drawing.Size(61, 20)
        Me.txtPlantAtt.TabIndex = 25
        Me.txtPlantAtt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtPlantDir
        '
        Me.txtPlantDir.Location = New System.Drawing.Point(123, 97)
        Me.txtPlantDir.Name = "txtPlantDir"
        Me.txtPlantDir.Size = New System.Drawing.Size(61, 20)
        Me.txtPlantDir.TabIndex = 26
        Me.txtPlantDir.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'plant2
        '
        Me.plant2.Controls.Add(Me.chkPlant2)
        Me.plant2.Controls.Add(Me.Label30)
        Me.plant2.Controls.Add(Me.Label33)
        Me.plant2.Controls.Add(Me.cmbPlant2)
        Me.plant2.Controls.Add(Me.txtPlantAttHt2)
        Me.plant2.Controls.Add(Me.txtPlantDir2)
        Me.plant2.Location = New System.Drawing.Point(4, 22)
        Me.plant2.Name = "plant2"
        Me.plant2.Size = New System.Drawing.Size(300, 238)
        Me.plant2.TabIndex = 5
        Me.plant2.Text = "Plant 2"
        Me.plant2.UseVisualStyleBackColor = True
        '
        'chkPlant2
        '
        Me.chkPlant2.AutoSize = True
        Me.chkPlant2.Location = New System.Drawing.Point(29, 28)
        Me.chkPlant2.Name = "chkPlant2"
        Me.chkPlant2.Size = New System.Drawing.Size(153, 17)
        Me.chkPlant2.TabIndex = 33
        Me.chkPlant2.Text = "Include selected Plant item"
        Me.chkPlant2.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(31, 100)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(49, 13)
        Me.Label30.TabIndex = 30
        Me.Label30.Text = "Direction"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(31, 78)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(95, 13)
        Me.Label33.TabIndex = 29
        Me.Label33.Text = "Attachment Height"
        '
        'cmbPlant2
        '
        Me.cmbPlant2.FormattingEnabled = True
        Me.cmbPlant2.Location = New System.Drawing.Point(27, 50)
        Me.cmbPlant2.Name = "cmbPlant2"
        Me.cmbPlant2.Size = New System.Drawing.Size(190, 21)
        Me.cmbPlant2.TabIndex = 28
        '
        'txtPlantAttHt2
        '
        Me.txtPlantAttHt2.Location = New System.Drawing.Point(132, 75)
        Me.txtPlantAttHt2.Name = "txtPlantAttHt2"
        Me.txtPlantAttHt2.Size = New System.Drawing.Size(61, 20)
        Me.txtPlantAttHt2.TabIndex = 31
        Me.txtPlantAttHt2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtPlantDir2
        '
        Me.txtPlantDir2.Location = New System.Drawing.Point(132, 97)
        Me.txtPlantDir2.Name = "txtPlantDir2"
        Me.txtPlantDir2.Size = New System.Drawing.Size(61, 20)
        Me.txtPlantDir2.TabIndex = 32
        Me.txtPlantDir2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.lblUnits)
        Me.TabPage2.Controls.Add(Me.lblStdTemp)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(300, 238)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Settings"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'lblUnits
        '
        Me.lblUnits.AutoSize = True
        Me.lblUnits.Location = New System.Drawing.Point(15, 50)
        Me.lblUnits.Name = "lblUnits"
        Me.lblUnits.Size = New System.Drawing.Size(45, 13)
        Me.lblUnits.TabIndex = 26
        Me.lblUnits.Text = "Label12"
        '
        'lblStdTemp
        '
        Me.lblStdTemp.Location = New System.Drawing.Point(147, 25)
        Me.lblStdTemp.Name = "lblStdTemp"
        Me.lblStdTemp.Size = New System.Drawing.Size(44, 13)
        Me.lblStdTemp.TabIndex = 25
        Me.lblStdTemp.Text = "22"
        Me.lblStdTemp.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(15, 25)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(113, 13)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "Standard Temperature"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'HtmlPanel1
        '
        Me.HtmlPanel1.AutoScroll = True
        Me.HtmlPanel1.AvoidGeometryAntialias = False
        Me.HtmlPanel1.AvoidImagesLateLoading = False
        Me.HtmlPanel1.BackColor = System.Drawing.SystemColors.Control
        Me.HtmlPanel1.BaseStylesheet = Nothing
        Me.HtmlPanel1.Location = New System.Drawing.Point(283, 60)
        Me.HtmlPanel1.Name = "HtmlPanel1"
        Me.HtmlPanel1.Size = New System.Drawing.Size(224, 227)
        Me.HtmlPanel1.TabIndex = 29
        '
        'Logo_name1
        '
        Me.Logo_name1.Location = New System.Drawing.Point(949, 229)
        Me.Logo_name1.Name = "Logo_name1"
        Me.Logo_name1.Size = New System.Drawing.Size(86, 69)
        Me.Logo_name1.TabIndex = 0
        '
        'frmTipLoad
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(1036, 508)
        Me.Controls.Add(Me.Logo_name1)
        Me.Controls.Add(Me.HtmlPanel1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnCalc)
        Me.Controls.Add(Me.dgCcts)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTipLoad"
        Me.ShowInTaskbar = False
        Me.Text = "Tip Load Module"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgCcts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        CType(Me.dgLoads, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.plant1.ResumeLayout(False)
        Me.plant1.PerformLayout()
        Me.plant2.ResumeLayout(False)
        Me.plant2.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
