Partial Class frmSegment
    Inherits System.Windows.Forms.Form
    Implements System.ComponentModel.INotifyPropertyChanged

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSegment))
        Me.BindingNavigator1 = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel()
        Me.BindingNavigatorMoveFirstItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox()
        Me.BindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveLastItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorAddNewItem = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorDeleteItem = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.cmbSegs = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.cmbFns = New System.Windows.Forms.ToolStripComboBox()
        Me.frmAttachDetail = New System.Windows.Forms.GroupBox()
        Me._optBelow_4 = New System.Windows.Forms.RadioButton()
        Me._optBelow_3 = New System.Windows.Forms.RadioButton()
        Me._optBelow_0 = New System.Windows.Forms.RadioButton()
        Me._optBelow_1 = New System.Windows.Forms.RadioButton()
        Me._optBelow_2 = New System.Windows.Forms.RadioButton()
        Me._txtOptBelow_1 = New System.Windows.Forms.TextBox()
        Me._txtOptBelow_2 = New System.Windows.Forms.TextBox()
        Me._txtOptBelow_3 = New System.Windows.Forms.TextBox()
        Me.lblDBLCct = New System.Windows.Forms.Label()
        Me._txtOptBelow_0 = New CustomControls.clsxTextBox()
        Me.cmbFinishPole = New System.Windows.Forms.ComboBox()
        Me.cmbStartPole = New System.Windows.Forms.ComboBox()
        Me.lblList = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Color1 = New System.Windows.Forms.ColorDialog()
        Me.BindS1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.txtHts = New System.Windows.Forms.TextBox()
        Me.txtTemps = New System.Windows.Forms.TextBox()
        Me.dgPoles = New System.Windows.Forms.DataGridView()
        Me.txtStrSect = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnCalcMES = New System.Windows.Forms.Button()
        Me.radInd = New System.Windows.Forms.RadioButton()
        Me.radSpec = New System.Windows.Forms.RadioButton()
        Me.radMES = New System.Windows.Forms.RadioButton()
        Me.txtSpecMES = New CustomControls.clsxTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dgTemps = New System.Windows.Forms.DataGridView()
        Me.txtCondCode = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtNumConds = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblName2 = New System.Windows.Forms.Label()
        Me.txtTensUnits = New System.Windows.Forms.TextBox()
        Me.txtMEStype = New System.Windows.Forms.TextBox()
        Me.lblTemps = New System.Windows.Forms.Label()
        Me.btnConstr = New System.Windows.Forms.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.cmbTens = New System.Windows.Forms.ComboBox()
        Me.txtTens = New System.Windows.Forms.TextBox()
        Me.btnSetLimits = New System.Windows.Forms.Button()
        Me.chkUseConstr = New System.Windows.Forms.CheckBox()
        Me.cmbVoltage = New System.Windows.Forms.ComboBox()
        Me.lblConstrVoltage = New System.Windows.Forms.Label()
        Me.lblDesc = New System.Windows.Forms.Label()
        CType(Me.BindingNavigator1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BindingNavigator1.SuspendLayout()
        Me.frmAttachDetail.SuspendLayout()
        CType(Me.BindS1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgPoles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgTemps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BindingNavigator1
        '
        Me.BindingNavigator1.AddNewItem = Nothing
        Me.BindingNavigator1.CountItem = Me.BindingNavigatorCountItem
        Me.BindingNavigator1.DeleteItem = Nothing
        Me.BindingNavigator1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BindingNavigator1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.BindingNavigatorAddNewItem, Me.SaveToolStripButton, Me.BindingNavigatorDeleteItem, Me.toolStripSeparator1, Me.ToolStripLabel1, Me.cmbSegs, Me.ToolStripLabel2, Me.cmbFns})
        Me.BindingNavigator1.Location = New System.Drawing.Point(0, 459)
        Me.BindingNavigator1.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.BindingNavigator1.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.BindingNavigator1.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.BindingNavigator1.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.BindingNavigator1.Name = "BindingNavigator1"
        Me.BindingNavigator1.PositionItem = Me.BindingNavigatorPositionItem
        Me.BindingNavigator1.Size = New System.Drawing.Size(805, 25)
        Me.BindingNavigator1.TabIndex = 0
        Me.BindingNavigator1.Text = "BindingNavigator1"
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
        'BindingNavigatorAddNewItem
        '
        Me.BindingNavigatorAddNewItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorAddNewItem.Image = CType(resources.GetObject("BindingNavigatorAddNewItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorAddNewItem.Name = "BindingNavigatorAddNewItem"
        Me.BindingNavigatorAddNewItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorAddNewItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorAddNewItem.Text = "Add new"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveToolStripButton.Text = "&Save"
        '
        'BindingNavigatorDeleteItem
        '
        Me.BindingNavigatorDeleteItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorDeleteItem.Image = CType(resources.GetObject("BindingNavigatorDeleteItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorDeleteItem.Name = "BindingNavigatorDeleteItem"
        Me.BindingNavigatorDeleteItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorDeleteItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorDeleteItem.Text = "Delete"
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(39, 22)
        Me.ToolStripLabel1.Text = "Go to:"
        '
        'cmbSegs
        '
        Me.cmbSegs.Name = "cmbSegs"
        Me.cmbSegs.Size = New System.Drawing.Size(121, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(62, 22)
        Me.ToolStripLabel2.Text = "Functions:"
        '
        'cmbFns
        '
        Me.cmbFns.Name = "cmbFns"
        Me.cmbFns.Size = New System.Drawing.Size(130, 25)
        '
        'frmAttachDetail
        '
        Me.frmAttachDetail.BackColor = System.Drawing.SystemColors.Control
        Me.frmAttachDetail.Controls.Add(Me._optBelow_4)
        Me.frmAttachDetail.Controls.Add(Me._optBelow_3)
        Me.frmAttachDetail.Controls.Add(Me._optBelow_0)
        Me.frmAttachDetail.Controls.Add(Me._optBelow_1)
        Me.frmAttachDetail.Controls.Add(Me._optBelow_2)
        Me.frmAttachDetail.Controls.Add(Me._txtOptBelow_1)
        Me.frmAttachDetail.Controls.Add(Me._txtOptBelow_2)
        Me.frmAttachDetail.Controls.Add(Me._txtOptBelow_3)
        Me.frmAttachDetail.Controls.Add(Me.lblDBLCct)
        Me.frmAttachDetail.Controls.Add(Me._txtOptBelow_0)
        Me.frmAttachDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmAttachDetail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmAttachDetail.Location = New System.Drawing.Point(314, 259)
        Me.frmAttachDetail.Name = "frmAttachDetail"
        Me.frmAttachDetail.Padding = New System.Windows.Forms.Padding(0)
        Me.frmAttachDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmAttachDetail.Size = New System.Drawing.Size(476, 189)
        Me.frmAttachDetail.TabIndex = 156
        Me.frmAttachDetail.TabStop = False
        Me.frmAttachDetail.Text = "Attachment Details - DEFAULT"
        '
        '_optBelow_4
        '
        Me._optBelow_4.BackColor = System.Drawing.SystemColors.Control
        Me._optBelow_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optBelow_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optBelow_4.Location = New System.Drawing.Point(323, 16)
        Me._optBelow_4.Name = "_optBelow_4"
        Me._optBelow_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optBelow_4.Size = New System.Drawing.Size(121, 43)
        Me._optBelow_4.TabIndex = 111
        Me._optBelow_4.Text = "Use Existing Att Hts"
        Me._optBelow_4.UseVisualStyleBackColor = False
        Me._optBelow_4.Visible = False
        '
        '_optBelow_3
        '
        Me._optBelow_3.BackColor = System.Drawing.SystemColors.Control
        Me._optBelow_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optBelow_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optBelow_3.Location = New System.Drawing.Point(323, 141)
        Me._optBelow_3.Name = "_optBelow_3"
        Me._optBelow_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optBelow_3.Size = New System.Drawing.Size(118, 38)
        Me._optBelow_3.TabIndex = 58
        Me._optBelow_3.Text = "Use Construction Details"
        Me._optBelow_3.UseVisualStyleBackColor = False
        Me._optBelow_3.Visible = False
        '
        '_optBelow_0
        '
        Me._optBelow_0.BackColor = System.Drawing.SystemColors.Control
        Me._optBelow_0.Checked = True
        Me._optBelow_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optBelow_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optBelow_0.Location = New System.Drawing.Point(19, 35)
        Me._optBelow_0.Name = "_optBelow_0"
        Me._optBelow_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optBelow_0.Size = New System.Drawing.Size(124, 25)
        Me._optBelow_0.TabIndex = 51
        Me._optBelow_0.TabStop = True
        Me._optBelow_0.Text = "Distance Below Tip"
        Me._optBelow_0.UseVisualStyleBackColor = False
        '
        '_optBelow_1
        '
        Me._optBelow_1.BackColor = System.Drawing.SystemColors.Control
        Me._optBelow_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optBelow_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optBelow_1.Location = New System.Drawing.Point(19, 58)
        Me._optBelow_1.Name = "_optBelow_1"
        Me._optBelow_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optBelow_1.Size = New System.Drawing.Size(169, 43)
        Me._optBelow_1.TabIndex = 53
        Me._optBelow_1.Text = "Distance Below Lowest Circuit"
        Me._optBelow_1.UseVisualStyleBackColor = False
        '
        '_optBelow_2
        '
        Me._optBelow_2.BackColor = System.Drawing.SystemColors.Control
        Me._optBelow_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optBelow_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optBelow_2.Location = New System.Drawing.Point(19, 148)
        Me._optBelow_2.Name = "_optBelow_2"
        Me._optBelow_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optBelow_2.Size = New System.Drawing.Size(133, 25)
        Me._optBelow_2.TabIndex = 56
        Me._optBelow_2.Text = "Nominated Height"
        Me._optBelow_2.UseVisualStyleBackColor = False
        '
        '_txtOptBelow_1
        '
        Me._txtOptBelow_1.AcceptsReturn = True
        Me._txtOptBelow_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtOptBelow_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtOptBelow_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtOptBelow_1.Location = New System.Drawing.Point(192, 70)
        Me._txtOptBelow_1.MaxLength = 0
        Me._txtOptBelow_1.Name = "_txtOptBelow_1"
        Me._txtOptBelow_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtOptBelow_1.Size = New System.Drawing.Size(73, 20)
        Me._txtOptBelow_1.TabIndex = 54
        Me._txtOptBelow_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        '_txtOptBelow_2
        '
        Me._txtOptBelow_2.AcceptsReturn = True
        Me._txtOptBelow_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtOptBelow_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtOptBelow_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtOptBelow_2.Location = New System.Drawing.Point(192, 151)
        Me._txtOptBelow_2.MaxLength = 0
        Me._txtOptBelow_2.Name = "_txtOptBelow_2"
        Me._txtOptBelow_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtOptBelow_2.Size = New System.Drawing.Size(73, 20)
        Me._txtOptBelow_2.TabIndex = 57
        Me._txtOptBelow_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        '_txtOptBelow_3
        '
        Me._txtOptBelow_3.AcceptsReturn = True
        Me._txtOptBelow_3.BackColor = System.Drawing.SystemColors.Window
        Me._txtOptBelow_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtOptBelow_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtOptBelow_3.Location = New System.Drawing.Point(313, 101)
        Me._txtOptBelow_3.MaxLength = 0
        Me._txtOptBelow_3.Name = "_txtOptBelow_3"
        Me._txtOptBelow_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtOptBelow_3.Size = New System.Drawing.Size(73, 20)
        Me._txtOptBelow_3.TabIndex = 55
        Me._txtOptBelow_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblDBLCct
        '
        Me.lblDBLCct.BackColor = System.Drawing.SystemColors.Control
        Me.lblDBLCct.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDBLCct.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDBLCct.Location = New System.Drawing.Point(281, 70)
        Me.lblDBLCct.Name = "lblDBLCct"
        Me.lblDBLCct.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDBLCct.Size = New System.Drawing.Size(153, 28)
        Me.lblDBLCct.TabIndex = 95
        Me.lblDBLCct.Text = "OR Distance Below Tip if no Circuits attached"
        '
        '_txtOptBelow_0
        '
        Me._txtOptBelow_0.Location = New System.Drawing.Point(192, 39)
        Me._txtOptBelow_0.Name = "_txtOptBelow_0"
        Me._txtOptBelow_0.Size = New System.Drawing.Size(73, 20)
        Me._txtOptBelow_0.TabIndex = 112
        Me._txtOptBelow_0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmbFinishPole
        '
        Me.cmbFinishPole.BackColor = System.Drawing.SystemColors.Window
        Me.cmbFinishPole.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFinishPole.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbFinishPole.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbFinishPole.Location = New System.Drawing.Point(15, 87)
        Me.cmbFinishPole.Name = "cmbFinishPole"
        Me.cmbFinishPole.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbFinishPole.Size = New System.Drawing.Size(163, 22)
        Me.cmbFinishPole.TabIndex = 148
        '
        'cmbStartPole
        '
        Me.cmbStartPole.BackColor = System.Drawing.SystemColors.Window
        Me.cmbStartPole.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStartPole.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbStartPole.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbStartPole.Location = New System.Drawing.Point(15, 35)
        Me.cmbStartPole.Name = "cmbStartPole"
        Me.cmbStartPole.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbStartPole.Size = New System.Drawing.Size(163, 22)
        Me.cmbStartPole.TabIndex = 147
        '
        'lblList
        '
        Me.lblList.BackColor = System.Drawing.SystemColors.Control
        Me.lblList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblList.Location = New System.Drawing.Point(20, -37)
        Me.lblList.Name = "lblList"
        Me.lblList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblList.Size = New System.Drawing.Size(89, 17)
        Me.lblList.TabIndex = 152
        Me.lblList.Text = "Include Poles:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(17, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(161, 17)
        Me.Label2.TabIndex = 151
        Me.Label2.Text = "Finish Pole (Rightmost)"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(17, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(159, 17)
        Me.Label1.TabIndex = 150
        Me.Label1.Text = "Start Pole (Leftmost)"
        '
        'txtHts
        '
        Me.txtHts.Location = New System.Drawing.Point(1147, 204)
        Me.txtHts.Name = "txtHts"
        Me.txtHts.Size = New System.Drawing.Size(275, 20)
        Me.txtHts.TabIndex = 166
        '
        'txtTemps
        '
        Me.txtTemps.Location = New System.Drawing.Point(1162, 245)
        Me.txtTemps.Name = "txtTemps"
        Me.txtTemps.Size = New System.Drawing.Size(430, 20)
        Me.txtTemps.TabIndex = 167
        '
        'dgPoles
        '
        Me.dgPoles.AllowUserToDeleteRows = False
        Me.dgPoles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgPoles.Location = New System.Drawing.Point(15, 128)
        Me.dgPoles.Name = "dgPoles"
        Me.dgPoles.RowHeadersVisible = False
        Me.dgPoles.Size = New System.Drawing.Size(293, 281)
        Me.dgPoles.TabIndex = 168
        '
        'txtStrSect
        '
        Me.txtStrSect.AcceptsReturn = True
        Me.txtStrSect.BackColor = System.Drawing.SystemColors.Window
        Me.txtStrSect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStrSect.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStrSect.Location = New System.Drawing.Point(272, 35)
        Me.txtStrSect.MaxLength = 0
        Me.txtStrSect.Name = "txtStrSect"
        Me.txtStrSect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStrSect.Size = New System.Drawing.Size(89, 20)
        Me.txtStrSect.TabIndex = 169
        Me.txtStrSect.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(197, 38)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(69, 17)
        Me.Label3.TabIndex = 170
        Me.Label3.Text = "Segment ID"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnCalcMES)
        Me.GroupBox1.Controls.Add(Me.radInd)
        Me.GroupBox1.Controls.Add(Me.radSpec)
        Me.GroupBox1.Controls.Add(Me.radMES)
        Me.GroupBox1.Controls.Add(Me.txtSpecMES)
        Me.GroupBox1.Location = New System.Drawing.Point(314, 128)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(207, 125)
        Me.GroupBox1.TabIndex = 171
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "MES type"
        '
        'btnCalcMES
        '
        Me.btnCalcMES.Location = New System.Drawing.Point(110, 72)
        Me.btnCalcMES.Name = "btnCalcMES"
        Me.btnCalcMES.Size = New System.Drawing.Size(91, 20)
        Me.btnCalcMES.TabIndex = 4
        Me.btnCalcMES.Text = "Calc MES"
        Me.btnCalcMES.UseVisualStyleBackColor = True
        '
        'radInd
        '
        Me.radInd.AutoSize = True
        Me.radInd.Location = New System.Drawing.Point(19, 102)
        Me.radInd.Name = "radInd"
        Me.radInd.Size = New System.Drawing.Size(85, 17)
        Me.radInd.TabIndex = 2
        Me.radInd.Text = "Independent"
        Me.radInd.UseVisualStyleBackColor = True
        '
        'radSpec
        '
        Me.radSpec.AutoSize = True
        Me.radSpec.Location = New System.Drawing.Point(19, 50)
        Me.radSpec.Name = "radSpec"
        Me.radSpec.Size = New System.Drawing.Size(69, 17)
        Me.radSpec.TabIndex = 1
        Me.radSpec.Text = "Specified"
        Me.radSpec.UseVisualStyleBackColor = True
        '
        'radMES
        '
        Me.radMES.AutoSize = True
        Me.radMES.Checked = True
        Me.radMES.Location = New System.Drawing.Point(19, 27)
        Me.radMES.Name = "radMES"
        Me.radMES.Size = New System.Drawing.Size(85, 17)
        Me.radMES.TabIndex = 0
        Me.radMES.TabStop = True
        Me.radMES.Text = "span lengths"
        Me.radMES.UseVisualStyleBackColor = True
        '
        'txtSpecMES
        '
        Me.txtSpecMES.Location = New System.Drawing.Point(19, 73)
        Me.txtSpecMES.Name = "txtSpecMES"
        Me.txtSpecMES.Size = New System.Drawing.Size(85, 20)
        Me.txtSpecMES.TabIndex = 5
        Me.txtSpecMES.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(530, 37)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(64, 17)
        Me.Label5.TabIndex = 173
        Me.Label5.Text = "Tension"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dgTemps
        '
        Me.dgTemps.AllowUserToAddRows = False
        Me.dgTemps.AllowUserToDeleteRows = False
        Me.dgTemps.AllowUserToOrderColumns = True
        Me.dgTemps.AllowUserToResizeColumns = False
        Me.dgTemps.AllowUserToResizeRows = False
        Me.dgTemps.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgTemps.Location = New System.Drawing.Point(527, 143)
        Me.dgTemps.Name = "dgTemps"
        Me.dgTemps.RowHeadersVisible = False
        Me.dgTemps.Size = New System.Drawing.Size(263, 110)
        Me.dgTemps.TabIndex = 177
        '
        'txtCondCode
        '
        Me.txtCondCode.AcceptsReturn = True
        Me.txtCondCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtCondCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCondCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCondCode.Location = New System.Drawing.Point(272, 61)
        Me.txtCondCode.MaxLength = 0
        Me.txtCondCode.Name = "txtCondCode"
        Me.txtCondCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCondCode.Size = New System.Drawing.Size(89, 20)
        Me.txtCondCode.TabIndex = 178
        Me.txtCondCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(197, 64)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(69, 17)
        Me.Label4.TabIndex = 181
        Me.Label4.Text = "Conductor"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtNumConds
        '
        Me.txtNumConds.AcceptsReturn = True
        Me.txtNumConds.BackColor = System.Drawing.SystemColors.Window
        Me.txtNumConds.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumConds.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNumConds.Location = New System.Drawing.Point(272, 87)
        Me.txtNumConds.MaxLength = 0
        Me.txtNumConds.Name = "txtNumConds"
        Me.txtNumConds.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNumConds.Size = New System.Drawing.Size(89, 20)
        Me.txtNumConds.TabIndex = 182
        Me.txtNumConds.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(197, 90)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(69, 17)
        Me.Label7.TabIndex = 183
        Me.Label7.Text = "Number"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblName2
        '
        Me.lblName2.AutoSize = True
        Me.lblName2.Location = New System.Drawing.Point(375, 64)
        Me.lblName2.Name = "lblName2"
        Me.lblName2.Size = New System.Drawing.Size(0, 13)
        Me.lblName2.TabIndex = 184
        '
        'txtTensUnits
        '
        Me.txtTensUnits.Location = New System.Drawing.Point(2700, 224)
        Me.txtTensUnits.Name = "txtTensUnits"
        Me.txtTensUnits.Size = New System.Drawing.Size(60, 20)
        Me.txtTensUnits.TabIndex = 185
        '
        'txtMEStype
        '
        Me.txtMEStype.Location = New System.Drawing.Point(2585, 227)
        Me.txtMEStype.Name = "txtMEStype"
        Me.txtMEStype.Size = New System.Drawing.Size(32, 20)
        Me.txtMEStype.TabIndex = 186
        '
        'lblTemps
        '
        Me.lblTemps.BackColor = System.Drawing.SystemColors.Control
        Me.lblTemps.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTemps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTemps.Location = New System.Drawing.Point(524, 123)
        Me.lblTemps.Name = "lblTemps"
        Me.lblTemps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTemps.Size = New System.Drawing.Size(266, 17)
        Me.lblTemps.TabIndex = 187
        Me.lblTemps.Text = "Select temperatures conditions to display"
        '
        'btnConstr
        '
        Me.btnConstr.Location = New System.Drawing.Point(15, 415)
        Me.btnConstr.Name = "btnConstr"
        Me.btnConstr.Size = New System.Drawing.Size(293, 23)
        Me.btnConstr.TabIndex = 188
        Me.btnConstr.Text = "Edit Constructions attachment points"
        Me.btnConstr.UseVisualStyleBackColor = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'cmbTens
        '
        Me.cmbTens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTens.FormattingEnabled = True
        Me.cmbTens.Location = New System.Drawing.Point(600, 34)
        Me.cmbTens.Name = "cmbTens"
        Me.cmbTens.Size = New System.Drawing.Size(105, 21)
        Me.cmbTens.TabIndex = 190
        '
        'txtTens
        '
        Me.txtTens.AcceptsReturn = True
        Me.txtTens.BackColor = System.Drawing.SystemColors.Window
        Me.txtTens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTens.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTens.Location = New System.Drawing.Point(711, 34)
        Me.txtTens.MaxLength = 0
        Me.txtTens.Name = "txtTens"
        Me.txtTens.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTens.Size = New System.Drawing.Size(79, 20)
        Me.txtTens.TabIndex = 191
        Me.txtTens.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnSetLimits
        '
        Me.btnSetLimits.Location = New System.Drawing.Point(527, 32)
        Me.btnSetLimits.Name = "btnSetLimits"
        Me.btnSetLimits.Size = New System.Drawing.Size(146, 23)
        Me.btnSetLimits.TabIndex = 191
        Me.btnSetLimits.Text = "Set up Limits"
        Me.btnSetLimits.UseVisualStyleBackColor = True
        Me.btnSetLimits.Visible = False
        '
        'chkUseConstr
        '
        Me.chkUseConstr.AutoSize = True
        Me.chkUseConstr.Location = New System.Drawing.Point(5000, 0)
        Me.chkUseConstr.Name = "chkUseConstr"
        Me.chkUseConstr.Size = New System.Drawing.Size(81, 17)
        Me.chkUseConstr.TabIndex = 192
        Me.chkUseConstr.Text = "CheckBox1"
        Me.chkUseConstr.UseVisualStyleBackColor = True
        '
        'cmbVoltage
        '
        Me.cmbVoltage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbVoltage.FormattingEnabled = True
        Me.cmbVoltage.Location = New System.Drawing.Point(600, 61)
        Me.cmbVoltage.Name = "cmbVoltage"
        Me.cmbVoltage.Size = New System.Drawing.Size(105, 21)
        Me.cmbVoltage.TabIndex = 194
        '
        'lblConstrVoltage
        '
        Me.lblConstrVoltage.BackColor = System.Drawing.SystemColors.Control
        Me.lblConstrVoltage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConstrVoltage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblConstrVoltage.Location = New System.Drawing.Point(530, 64)
        Me.lblConstrVoltage.Name = "lblConstrVoltage"
        Me.lblConstrVoltage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblConstrVoltage.Size = New System.Drawing.Size(64, 17)
        Me.lblConstrVoltage.TabIndex = 193
        Me.lblConstrVoltage.Text = "Voltage"
        Me.lblConstrVoltage.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDesc
        '
        Me.lblDesc.AutoSize = True
        Me.lblDesc.Location = New System.Drawing.Point(524, 90)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(10, 13)
        Me.lblDesc.TabIndex = 195
        Me.lblDesc.Text = "-"
        '
        'frmSegment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(805, 484)
        Me.Controls.Add(Me.lblDesc)
        Me.Controls.Add(Me.cmbVoltage)
        Me.Controls.Add(Me.lblConstrVoltage)
        Me.Controls.Add(Me.chkUseConstr)
        Me.Controls.Add(Me.txtTens)
        Me.Controls.Add(Me.cmbTens)
        Me.Controls.Add(Me.btnConstr)
        Me.Controls.Add(Me.lblTemps)
        Me.Controls.Add(Me.txtMEStype)
        Me.Controls.Add(Me.txtTensUnits)
        Me.Controls.Add(Me.lblName2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtNumConds)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtCondCode)
        Me.Controls.Add(Me.dgTemps)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtStrSect)
        Me.Controls.Add(Me.dgPoles)
        Me.Controls.Add(Me.txtTemps)
        Me.Controls.Add(Me.txtHts)
        Me.Controls.Add(Me.frmAttachDetail)
        Me.Controls.Add(Me.cmbFinishPole)
        Me.Controls.Add(Me.cmbStartPole)
        Me.Controls.Add(Me.lblList)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BindingNavigator1)
        Me.Controls.Add(Me.btnSetLimits)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSegment"
        Me.ShowInTaskbar = False
        Me.Text = "Circuit Segments"
        CType(Me.BindingNavigator1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BindingNavigator1.ResumeLayout(False)
        Me.BindingNavigator1.PerformLayout()
        Me.frmAttachDetail.ResumeLayout(False)
        Me.frmAttachDetail.PerformLayout()
        CType(Me.BindS1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgPoles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgTemps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
