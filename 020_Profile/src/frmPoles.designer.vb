Partial Class frmPoles
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPoles))
        Me.dgPoles = New CustomControls.TableGrid()
        Me.popup1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ImportPolesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportPolesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.btnResetTip = New System.Windows.Forms.Button()
        Me.chkExternalTipload = New System.Windows.Forms.CheckBox()
        Me.lblUplift = New System.Windows.Forms.Label()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.Conductors = New System.Windows.Forms.TabPage()
        Me.dgvSegs = New System.Windows.Forms.DataGridView()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.stays = New System.Windows.Forms.TabPage()
        Me.txtStayAngle = New CustomControls.clsxTextBox()
        Me.txtStayHt = New CustomControls.clsxTextBox()
        Me.txtStayDir = New CustomControls.clsxTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkStayed = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Constructions = New System.Windows.Forms.TabPage()
        Me.btnSpacRules = New System.Windows.Forms.Button()
        Me.dgvConstr = New CustomControls.TableGrid()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Plant = New System.Windows.Forms.TabPage()
        Me.cmbPlant = New System.Windows.Forms.ComboBox()
        Me.txtPlantHt = New CustomControls.clsxTextBox()
        Me.txtPlantDir = New CustomControls.clsxTextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnOpenTip = New System.Windows.Forms.Button()
        Me.btnSaveTip = New System.Windows.Forms.Button()
        Me.btnRemPic = New System.Windows.Forms.Button()
        Me.btnBrowse1 = New System.Windows.Forms.Button()
        Me.txtPhoto = New System.Windows.Forms.TextBox()
        Me.picPhoto = New System.Windows.Forms.PictureBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.dgSummary = New System.Windows.Forms.DataGridView()
        Me.PolesNav = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel()
        Me.BindingNavigatorMoveFirstItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox()
        Me.BindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveLastItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.cmbGotoPole = New System.Windows.Forms.ToolStripComboBox()
        Me.HtmlPanel1 = New HtmlRenderer.HtmlPanel()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.dgPoles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.popup1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.Conductors.SuspendLayout()
        CType(Me.dgvSegs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.stays.SuspendLayout()
        Me.Constructions.SuspendLayout()
        CType(Me.dgvConstr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Plant.SuspendLayout()
        CType(Me.picPhoto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PolesNav, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PolesNav.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgPoles
        '
        Me.dgPoles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgPoles.ContextMenuStrip = Me.popup1
        Me.dgPoles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgPoles.Location = New System.Drawing.Point(3, 3)
        Me.dgPoles.MultiSelect = False
        Me.dgPoles.Name = "dgPoles"
        Me.dgPoles.Size = New System.Drawing.Size(911, 366)
        Me.dgPoles.TabIndex = 0
        '
        'popup1
        '
        Me.popup1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportPolesToolStripMenuItem, Me.ExportPolesToolStripMenuItem})
        Me.popup1.Name = "popup1"
        Me.popup1.Size = New System.Drawing.Size(142, 48)
        '
        'ImportPolesToolStripMenuItem
        '
        Me.ImportPolesToolStripMenuItem.Name = "ImportPolesToolStripMenuItem"
        Me.ImportPolesToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.ImportPolesToolStripMenuItem.Text = "Import poles"
        '
        'ExportPolesToolStripMenuItem
        '
        Me.ExportPolesToolStripMenuItem.Name = "ExportPolesToolStripMenuItem"
        Me.ExportPolesToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.ExportPolesToolStripMenuItem.Text = "Export poles"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(925, 398)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.dgPoles)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(917, 372)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Summary"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.btnResetTip)
        Me.TabPage2.Controls.Add(Me.chkExternalTipload)
        Me.TabPage2.Controls.Add(Me.lblUplift)
        Me.TabPage2.Controls.Add(Me.TabControl2)
        Me.TabPage2.Controls.Add(Me.btnOpenTip)
        Me.TabPage2.Controls.Add(Me.btnSaveTip)
        Me.TabPage2.Controls.Add(Me.btnRemPic)
        Me.TabPage2.Controls.Add(Me.btnBrowse1)
        Me.TabPage2.Controls.Add(Me.txtPhoto)
        Me.TabPage2.Controls.Add(Me.picPhoto)
        Me.TabPage2.Controls.Add(Me.Label19)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.Panel1)
        Me.TabPage2.Controls.Add(Me.dgSummary)
        Me.TabPage2.Controls.Add(Me.PolesNav)
        Me.TabPage2.Controls.Add(Me.HtmlPanel1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(917, 372)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Details"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'btnResetTip
        '
        Me.btnResetTip.Location = New System.Drawing.Point(129, 264)
        Me.btnResetTip.Name = "btnResetTip"
        Me.btnResetTip.Size = New System.Drawing.Size(50, 25)
        Me.btnResetTip.TabIndex = 44
        Me.btnResetTip.Text = "Reset"
        Me.btnResetTip.UseVisualStyleBackColor = True
        '
        'chkExternalTipload
        '
        Me.chkExternalTipload.AutoSize = True
        Me.chkExternalTipload.Location = New System.Drawing.Point(10124, 272)
        Me.chkExternalTipload.Name = "chkExternalTipload"
        Me.chkExternalTipload.Size = New System.Drawing.Size(81, 17)
        Me.chkExternalTipload.TabIndex = 42
        Me.chkExternalTipload.Text = "CheckBox1"
        Me.chkExternalTipload.UseVisualStyleBackColor = True
        '
        'lblUplift
        '
        Me.lblUplift.AutoSize = True
        Me.lblUplift.Location = New System.Drawing.Point(394, 325)
        Me.lblUplift.Name = "lblUplift"
        Me.lblUplift.Size = New System.Drawing.Size(10, 13)
        Me.lblUplift.TabIndex = 41
        Me.lblUplift.Text = "-"
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.Conductors)
        Me.TabControl2.Controls.Add(Me.stays)
        Me.TabControl2.Controls.Add(Me.Constructions)
        Me.TabControl2.Controls.Add(Me.Plant)
        Me.TabControl2.Location = New System.Drawing.Point(397, 15)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(299, 305)
        Me.TabControl2.TabIndex = 40
        '
        'Conductors
        '
        Me.Conductors.Controls.Add(Me.dgvSegs)
        Me.Conductors.Controls.Add(Me.lblMsg)
        Me.Conductors.Location = New System.Drawing.Point(4, 22)
        Me.Conductors.Name = "Conductors"
        Me.Conductors.Size = New System.Drawing.Size(291, 279)
        Me.Conductors.TabIndex = 2
        Me.Conductors.Text = "Conductors"
        Me.Conductors.UseVisualStyleBackColor = True
        '
        'dgvSegs
        '
        Me.dgvSegs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSegs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvSegs.Location = New System.Drawing.Point(0, 0)
        Me.dgvSegs.Name = "dgvSegs"
        Me.dgvSegs.Size = New System.Drawing.Size(291, 279)
        Me.dgvSegs.TabIndex = 0
        '
        'lblMsg
        '
        Me.lblMsg.AutoSize = True
        Me.lblMsg.Location = New System.Drawing.Point(3, 16)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(39, 13)
        Me.lblMsg.TabIndex = 1
        Me.lblMsg.Text = "Label5"
        '
        'stays
        '
        Me.stays.Controls.Add(Me.txtStayAngle)
        Me.stays.Controls.Add(Me.txtStayHt)
        Me.stays.Controls.Add(Me.txtStayDir)
        Me.stays.Controls.Add(Me.Label4)
        Me.stays.Controls.Add(Me.chkStayed)
        Me.stays.Controls.Add(Me.Label2)
        Me.stays.Controls.Add(Me.Label3)
        Me.stays.Location = New System.Drawing.Point(4, 22)
        Me.stays.Name = "stays"
        Me.stays.Padding = New System.Windows.Forms.Padding(3)
        Me.stays.Size = New System.Drawing.Size(291, 279)
        Me.stays.TabIndex = 0
        Me.stays.Text = "Stays"
        Me.stays.UseVisualStyleBackColor = True
        '
        'txtStayAngle
        '
        Me.txtStayAngle.Location = New System.Drawing.Point(44, 135)
        Me.txtStayAngle.Name = "txtStayAngle"
        Me.txtStayAngle.Size = New System.Drawing.Size(110, 20)
        Me.txtStayAngle.TabIndex = 9
        Me.txtStayAngle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtStayHt
        '
        Me.txtStayHt.Location = New System.Drawing.Point(44, 96)
        Me.txtStayHt.Name = "txtStayHt"
        Me.txtStayHt.Size = New System.Drawing.Size(110, 20)
        Me.txtStayHt.TabIndex = 8
        Me.txtStayHt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtStayDir
        '
        Me.txtStayDir.Location = New System.Drawing.Point(44, 57)
        Me.txtStayDir.Name = "txtStayDir"
        Me.txtStayDir.Size = New System.Drawing.Size(110, 20)
        Me.txtStayDir.TabIndex = 7
        Me.txtStayDir.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(41, 119)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(82, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Angle to ground"
        '
        'chkStayed
        '
        Me.chkStayed.AutoSize = True
        Me.chkStayed.Location = New System.Drawing.Point(44, 21)
        Me.chkStayed.Name = "chkStayed"
        Me.chkStayed.Size = New System.Drawing.Size(91, 17)
        Me.chkStayed.TabIndex = 0
        Me.chkStayed.Text = "Pole is stayed"
        Me.chkStayed.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(41, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Direction"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(41, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(75, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Attachment Ht"
        '
        'Constructions
        '
        Me.Constructions.Controls.Add(Me.btnSpacRules)
        Me.Constructions.Controls.Add(Me.dgvConstr)
        Me.Constructions.Controls.Add(Me.Label1)
        Me.Constructions.Location = New System.Drawing.Point(4, 22)
        Me.Constructions.Name = "Constructions"
        Me.Constructions.Padding = New System.Windows.Forms.Padding(3)
        Me.Constructions.Size = New System.Drawing.Size(291, 279)
        Me.Constructions.TabIndex = 1
        Me.Constructions.Text = "Constructions"
        Me.Constructions.UseVisualStyleBackColor = True
        '
        'btnSpacRules
        '
        Me.btnSpacRules.Location = New System.Drawing.Point(169, 10)
        Me.btnSpacRules.Name = "btnSpacRules"
        Me.btnSpacRules.Size = New System.Drawing.Size(116, 23)
        Me.btnSpacRules.TabIndex = 2
        Me.btnSpacRules.Text = "Apply spacing rules"
        Me.btnSpacRules.UseVisualStyleBackColor = True
        '
        'dgvConstr
        '
        Me.dgvConstr.AllowUserToResizeRows = False
        Me.dgvConstr.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvConstr.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.dgvConstr.Location = New System.Drawing.Point(3, 43)
        Me.dgvConstr.Name = "dgvConstr"
        Me.dgvConstr.RowHeadersWidth = 28
        Me.dgvConstr.Size = New System.Drawing.Size(285, 233)
        Me.dgvConstr.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(146, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Add Constructions to the pole"
        '
        'Plant
        '
        Me.Plant.Controls.Add(Me.cmbPlant)
        Me.Plant.Controls.Add(Me.txtPlantHt)
        Me.Plant.Controls.Add(Me.txtPlantDir)
        Me.Plant.Controls.Add(Me.Label6)
        Me.Plant.Controls.Add(Me.Label7)
        Me.Plant.Location = New System.Drawing.Point(4, 22)
        Me.Plant.Name = "Plant"
        Me.Plant.Size = New System.Drawing.Size(291, 279)
        Me.Plant.TabIndex = 3
        Me.Plant.Text = "Plant"
        Me.Plant.UseVisualStyleBackColor = True
        '
        'cmbPlant
        '
        Me.cmbPlant.FormattingEnabled = True
        Me.cmbPlant.Location = New System.Drawing.Point(44, 17)
        Me.cmbPlant.Name = "cmbPlant"
        Me.cmbPlant.Size = New System.Drawing.Size(157, 21)
        Me.cmbPlant.TabIndex = 17
        '
        'txtPlantHt
        '
        Me.txtPlantHt.Location = New System.Drawing.Point(44, 97)
        Me.txtPlantHt.Name = "txtPlantHt"
        Me.txtPlantHt.Size = New System.Drawing.Size(110, 20)
        Me.txtPlantHt.TabIndex = 15
        Me.txtPlantHt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtPlantDir
        '
        Me.txtPlantDir.Location = New System.Drawing.Point(44, 58)
        Me.txtPlantDir.Name = "txtPlantDir"
        Me.txtPlantDir.Size = New System.Drawing.Size(110, 20)
        Me.txtPlantDir.TabIndex = 14
        Me.txtPlantDir.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(41, 41)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Direction"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(41, 81)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(75, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Attachment Ht"
        '
        'btnOpenTip
        '
        Me.btnOpenTip.Location = New System.Drawing.Point(8, 264)
        Me.btnOpenTip.Name = "btnOpenTip"
        Me.btnOpenTip.Size = New System.Drawing.Size(115, 25)
        Me.btnOpenTip.TabIndex = 38
        Me.btnOpenTip.Text = "Open pole in tipload"
        Me.btnOpenTip.UseVisualStyleBackColor = True
        '
        'btnSaveTip
        '
        Me.btnSaveTip.Location = New System.Drawing.Point(8, 295)
        Me.btnSaveTip.Name = "btnSaveTip"
        Me.btnSaveTip.Size = New System.Drawing.Size(171, 25)
        Me.btnSaveTip.TabIndex = 37
        Me.btnSaveTip.Text = "Save tipload data"
        Me.btnSaveTip.UseVisualStyleBackColor = True
        '
        'btnRemPic
        '
        Me.btnRemPic.Location = New System.Drawing.Point(8, 233)
        Me.btnRemPic.Name = "btnRemPic"
        Me.btnRemPic.Size = New System.Drawing.Size(171, 25)
        Me.btnRemPic.TabIndex = 35
        Me.btnRemPic.Text = "Clear picture"
        Me.btnRemPic.UseVisualStyleBackColor = True
        '
        'btnBrowse1
        '
        Me.btnBrowse1.Location = New System.Drawing.Point(8, 202)
        Me.btnBrowse1.Name = "btnBrowse1"
        Me.btnBrowse1.Size = New System.Drawing.Size(171, 25)
        Me.btnBrowse1.TabIndex = 33
        Me.btnBrowse1.Text = "Browse for picture"
        Me.btnBrowse1.UseVisualStyleBackColor = True
        '
        'txtPhoto
        '
        Me.txtPhoto.Location = New System.Drawing.Point(8, 176)
        Me.txtPhoto.Name = "txtPhoto"
        Me.txtPhoto.ReadOnly = True
        Me.txtPhoto.Size = New System.Drawing.Size(171, 20)
        Me.txtPhoto.TabIndex = 32
        '
        'picPhoto
        '
        Me.picPhoto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPhoto.Location = New System.Drawing.Point(8, 15)
        Me.picPhoto.Name = "picPhoto"
        Me.picPhoto.Size = New System.Drawing.Size(171, 155)
        Me.picPhoto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPhoto.TabIndex = 31
        Me.picPhoto.TabStop = False
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(200, 190)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(28, 130)
        Me.Label19.TabIndex = 30
        Me.Label19.Text = "270"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(363, 190)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(28, 130)
        Me.Label18.TabIndex = 29
        Me.Label18.Text = "90"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(232, 322)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(130, 16)
        Me.Label17.TabIndex = 28
        Me.Label17.Text = "180"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(232, 169)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(130, 18)
        Me.Label13.TabIndex = 27
        Me.Label13.Text = "0"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(232, 190)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(130, 130)
        Me.Panel1.TabIndex = 26
        '
        'dgSummary
        '
        Me.dgSummary.AllowUserToAddRows = False
        Me.dgSummary.AllowUserToDeleteRows = False
        Me.dgSummary.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgSummary.Dock = System.Windows.Forms.DockStyle.Right
        Me.dgSummary.Location = New System.Drawing.Point(702, 3)
        Me.dgSummary.Name = "dgSummary"
        Me.dgSummary.Size = New System.Drawing.Size(212, 341)
        Me.dgSummary.TabIndex = 9
        '
        'PolesNav
        '
        Me.PolesNav.AddNewItem = Nothing
        Me.PolesNav.CountItem = Me.BindingNavigatorCountItem
        Me.PolesNav.DeleteItem = Nothing
        Me.PolesNav.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PolesNav.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.ToolStripLabel1, Me.cmbGotoPole})
        Me.PolesNav.Location = New System.Drawing.Point(3, 344)
        Me.PolesNav.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.PolesNav.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.PolesNav.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.PolesNav.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.PolesNav.Name = "PolesNav"
        Me.PolesNav.PositionItem = Me.BindingNavigatorPositionItem
        Me.PolesNav.Size = New System.Drawing.Size(911, 25)
        Me.PolesNav.TabIndex = 0
        Me.PolesNav.Text = "BindingNavigator1"
        '
        'BindingNavigatorCountItem
        '
        Me.BindingNavigatorCountItem.Name = "BindingNavigatorCountItem"
        Me.BindingNavigatorCountItem.Size = New System.Drawing.Size(35, 22)
        Me.BindingNavigatorCountItem.Text = "of {0}"
        Me.BindingNavigatorCountItem.ToolTipText = "Total number of items"
        '
        'BindingNavigatorMoveFirstItem
        '
        Me.BindingNavigatorMoveFirstItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveFirstItem.Image = CType(resources.GetObject("BindingNavigatorMoveFirstItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveFirstItem.Name = "BindingNavigatorMoveFirstItem"
        Me.BindingNavigatorMoveFirstItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveFirstItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveFirstItem.Text = "Move first"
        '
        'BindingNavigatorMovePreviousItem
        '
        Me.BindingNavigatorMovePreviousItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMovePreviousItem.Image = CType(resources.GetObject("BindingNavigatorMovePreviousItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMovePreviousItem.Name = "BindingNavigatorMovePreviousItem"
        Me.BindingNavigatorMovePreviousItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMovePreviousItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMovePreviousItem.Text = "Move previous"
        '
        'BindingNavigatorSeparator
        '
        Me.BindingNavigatorSeparator.Name = "BindingNavigatorSeparator"
        Me.BindingNavigatorSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorPositionItem
        '
        Me.BindingNavigatorPositionItem.AccessibleName = "Position"
        Me.BindingNavigatorPositionItem.AutoSize = False
        Me.BindingNavigatorPositionItem.Name = "BindingNavigatorPositionItem"
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(50, 23)
        Me.BindingNavigatorPositionItem.Text = "0"
        Me.BindingNavigatorPositionItem.ToolTipText = "Current position"
        '
        'BindingNavigatorSeparator1
        '
        Me.BindingNavigatorSeparator1.Name = "BindingNavigatorSeparator1"
        Me.BindingNavigatorSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorMoveNextItem
        '
        Me.BindingNavigatorMoveNextItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveNextItem.Image = CType(resources.GetObject("BindingNavigatorMoveNextItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveNextItem.Name = "BindingNavigatorMoveNextItem"
        Me.BindingNavigatorMoveNextItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveNextItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveNextItem.Text = "Move next"
        '
        'BindingNavigatorMoveLastItem
        '
        Me.BindingNavigatorMoveLastItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveLastItem.Image = CType(resources.GetObject("BindingNavigatorMoveLastItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveLastItem.Name = "BindingNavigatorMoveLastItem"
        Me.BindingNavigatorMoveLastItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveLastItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveLastItem.Text = "Move last"
        '
        'BindingNavigatorSeparator2
        '
        Me.BindingNavigatorSeparator2.Name = "BindingNavigatorSeparator2"
        Me.BindingNavigatorSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(68, 22)
        Me.ToolStripLabel1.Text = "Go to Pole: "
        '
        'cmbGotoPole
        '
        Me.cmbGotoPole.Name = "cmbGotoPole"
        Me.cmbGotoPole.Size = New System.Drawing.Size(121, 25)
        '
        'HtmlPanel1
        '
        Me.HtmlPanel1.AutoScroll = True
        Me.HtmlPanel1.AvoidGeometryAntialias = False
        Me.HtmlPanel1.AvoidImagesLateLoading = False
        Me.HtmlPanel1.BackColor = System.Drawing.SystemColors.Control
        Me.HtmlPanel1.BaseStylesheet = Nothing
        Me.HtmlPanel1.Location = New System.Drawing.Point(203, 15)
        Me.HtmlPanel1.Name = "HtmlPanel1"
        Me.HtmlPanel1.Size = New System.Drawing.Size(176, 154)
        Me.HtmlPanel1.TabIndex = 43
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'frmPoles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(925, 398)
        Me.Controls.Add(Me.TabControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPoles"
        Me.ShowInTaskbar = False
        Me.Text = "Poles"
        CType(Me.dgPoles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.popup1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.Conductors.ResumeLayout(False)
        Me.Conductors.PerformLayout()
        CType(Me.dgvSegs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.stays.ResumeLayout(False)
        Me.stays.PerformLayout()
        Me.Constructions.ResumeLayout(False)
        Me.Constructions.PerformLayout()
        CType(Me.dgvConstr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Plant.ResumeLayout(False)
        Me.Plant.PerformLayout()
        CType(Me.picPhoto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgSummary, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PolesNav, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PolesNav.ResumeLayout(False)
        Me.PolesNav.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
