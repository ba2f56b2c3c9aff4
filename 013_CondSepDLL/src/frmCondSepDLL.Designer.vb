<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCondSep
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents mnuPrint As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuClose2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents cmdClear As System.Windows.Forms.Button
	Public WithEvents imgLst1 As System.Windows.Forms.ImageList
	Public WithEvents cmdSag As System.Windows.Forms.Button
	Public WithEvents txtLInsulator As System.Windows.Forms.TextBox
	Public WithEvents txtK As System.Windows.Forms.TextBox
	Public WithEvents txtVolt As System.Windows.Forms.TextBox
	Public CommonDialog1Open As System.Windows.Forms.OpenFileDialog
	Public CommonDialog1Save As System.Windows.Forms.SaveFileDialog
	Public CommonDialog1Print As System.Windows.Forms.PrintDialog
	Public WithEvents ILstd As System.Windows.Forms.ImageList
	Public WithEvents ILlong As System.Windows.Forms.ImageList
	Public WithEvents lblK As System.Windows.Forms.Label
#End Region
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCondSep))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblK = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuClose2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.imgLst1 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdSag = New System.Windows.Forms.Button()
        Me.txtLInsulator = New System.Windows.Forms.TextBox()
        Me.txtK = New System.Windows.Forms.TextBox()
        Me.txtVolt = New System.Windows.Forms.TextBox()
        Me.CommonDialog1Open = New System.Windows.Forms.OpenFileDialog()
        Me.CommonDialog1Save = New System.Windows.Forms.SaveFileDialog()
        Me.CommonDialog1Print = New System.Windows.Forms.PrintDialog()
        Me.ILstd = New System.Windows.Forms.ImageList(Me.components)
        Me.ILlong = New System.Windows.Forms.ImageList(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtY1 = New System.Windows.Forms.TextBox()
        Me.txtX1 = New System.Windows.Forms.TextBox()
        Me.cmdSend = New System.Windows.Forms.Button()
        Me.txtSag = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtY = New System.Windows.Forms.TextBox()
        Me.txtX = New System.Windows.Forms.TextBox()
        Me.chkSame = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.txtXArm = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtSagV = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtSepV = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Logo_name1 = New CustomControls.logo_name()
        Me.MainMenu1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblK
        '
        Me.lblK.BackColor = System.Drawing.SystemColors.Control
        Me.lblK.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblK.Location = New System.Drawing.Point(16, 144)
        Me.lblK.Name = "lblK"
        Me.lblK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblK.Size = New System.Drawing.Size(120, 37)
        Me.lblK.TabIndex = 17
        Me.lblK.Text = "Midspan Separation Constant k"
        Me.lblK.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.lblK, "Separation Constant K")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(11, 93)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(125, 14)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "Line to Line Voltage (kV)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.Label1, "Separation Constant K")
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(13, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(123, 48)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "Max Suspension Insulator Length (m)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.Label5, "Separation Constant K")
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(40, 110)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(129, 14)
        Me.Label18.TabIndex = 50
        Me.Label18.Text = "Relative Vertical Distance" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.Label18, "Vertical Distance Between Conductors @ Support 1 in Metres")
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(29, 67)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(141, 14)
        Me.Label19.TabIndex = 51
        Me.Label19.Text = "Relative Horizontal Distance" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.Label19, "Horizontal Distance Between Conductors @ Support 1 in metres")
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(215, 161)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(101, 28)
        Me.Label20.TabIndex = 55
        Me.Label20.Text = "Maximum Allowable" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Conductor Sag (m)"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.Label20, "Calculated Maximum, Greater of the Two Conductor Sags in Metres at the Centre of " &
                "an Equivalent Level Span, at 50 Degress Celsius in Still Air")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(332, 110)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(129, 14)
        Me.Label3.TabIndex = 58
        Me.Label3.Text = "Relative Vertical Distance" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.Label3, "Vertical Distance Between Conductors @ Support 1 in Metres")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(321, 67)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(141, 14)
        Me.Label6.TabIndex = 59
        Me.Label6.Text = "Relative Horizontal Distance" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.Label6, "Horizontal Distance Between Conductors @ Support 1 in metres")
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPrint, Me.mnuClose2})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(865, 24)
        Me.MainMenu1.TabIndex = 28
        '
        'mnuPrint
        '
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.Size = New System.Drawing.Size(44, 20)
        Me.mnuPrint.Text = "Print"
        '
        'mnuClose2
        '
        Me.mnuClose2.Name = "mnuClose2"
        Me.mnuClose2.Size = New System.Drawing.Size(48, 20)
        Me.mnuClose2.Text = "&Close"
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Location = New System.Drawing.Point(391, 314)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.Size = New System.Drawing.Size(101, 25)
        Me.cmdClear.TabIndex = 25
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = False
        '
        'imgLst1
        '
        Me.imgLst1.ImageStream = CType(resources.GetObject("imgLst1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLst1.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.imgLst1.Images.SetKeyName(0, "arrowL")
        Me.imgLst1.Images.SetKeyName(1, "arrowR")
        Me.imgLst1.Images.SetKeyName(2, "condSpace")
        Me.imgLst1.Images.SetKeyName(3, "insulator")
        '
        'cmdSag
        '
        Me.cmdSag.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdSag.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSag.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSag.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSag.Location = New System.Drawing.Point(284, 314)
        Me.cmdSag.Name = "cmdSag"
        Me.cmdSag.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSag.Size = New System.Drawing.Size(101, 25)
        Me.cmdSag.TabIndex = 7
        Me.cmdSag.Text = "Calculate"
        Me.cmdSag.UseVisualStyleBackColor = False
        '
        'txtLInsulator
        '
        Me.txtLInsulator.AcceptsReturn = True
        Me.txtLInsulator.BackColor = System.Drawing.SystemColors.Window
        Me.txtLInsulator.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLInsulator.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLInsulator.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLInsulator.Location = New System.Drawing.Point(143, 36)
        Me.txtLInsulator.MaxLength = 0
        Me.txtLInsulator.Name = "txtLInsulator"
        Me.txtLInsulator.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLInsulator.Size = New System.Drawing.Size(81, 20)
        Me.txtLInsulator.TabIndex = 4
        Me.txtLInsulator.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtK
        '
        Me.txtK.AcceptsReturn = True
        Me.txtK.BackColor = System.Drawing.SystemColors.Window
        Me.txtK.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtK.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtK.Location = New System.Drawing.Point(143, 144)
        Me.txtK.MaxLength = 0
        Me.txtK.Name = "txtK"
        Me.txtK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtK.Size = New System.Drawing.Size(81, 20)
        Me.txtK.TabIndex = 6
        Me.txtK.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtVolt
        '
        Me.txtVolt.AcceptsReturn = True
        Me.txtVolt.BackColor = System.Drawing.SystemColors.Window
        Me.txtVolt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVolt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVolt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVolt.Location = New System.Drawing.Point(143, 93)
        Me.txtVolt.MaxLength = 0
        Me.txtVolt.Name = "txtVolt"
        Me.txtVolt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtVolt.Size = New System.Drawing.Size(81, 20)
        Me.txtVolt.TabIndex = 5
        Me.txtVolt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ILstd
        '
        Me.ILstd.ImageStream = CType(resources.GetObject("ILstd.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ILstd.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ILstd.Images.SetKeyName(0, "options")
        Me.ILstd.Images.SetKeyName(1, "condlib")
        Me.ILstd.Images.SetKeyName(2, "new")
        Me.ILstd.Images.SetKeyName(3, "open")
        Me.ILstd.Images.SetKeyName(4, "save")
        Me.ILstd.Images.SetKeyName(5, "print")
        '
        'ILlong
        '
        Me.ILlong.ImageStream = CType(resources.GetObject("ILlong.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ILlong.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ILlong.Images.SetKeyName(0, "calc")
        Me.ILlong.Images.SetKeyName(1, "clear")
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtVolt)
        Me.GroupBox3.Controls.Add(Me.lblK)
        Me.GroupBox3.Controls.Add(Me.txtK)
        Me.GroupBox3.Controls.Add(Me.txtLInsulator)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Location = New System.Drawing.Point(612, 63)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(241, 191)
        Me.GroupBox3.TabIndex = 44
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Common Values"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 40)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(589, 268)
        Me.TabControl1.TabIndex = 45
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.txtY1)
        Me.TabPage1.Controls.Add(Me.txtX1)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.cmdSend)
        Me.TabPage1.Controls.Add(Me.txtSag)
        Me.TabPage1.Controls.Add(Me.Label20)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.txtY)
        Me.TabPage1.Controls.Add(Me.txtX)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.Label19)
        Me.TabPage1.Controls.Add(Me.chkSame)
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(581, 241)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Maximum Sag/Span"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(325, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(224, 15)
        Me.Label2.TabIndex = 60
        Me.Label2.Text = "Pole 2"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtY1
        '
        Me.txtY1.AcceptsReturn = True
        Me.txtY1.BackColor = System.Drawing.SystemColors.Window
        Me.txtY1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtY1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtY1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtY1.Location = New System.Drawing.Point(468, 110)
        Me.txtY1.MaxLength = 0
        Me.txtY1.Name = "txtY1"
        Me.txtY1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtY1.Size = New System.Drawing.Size(81, 20)
        Me.txtY1.TabIndex = 57
        Me.txtY1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtX1
        '
        Me.txtX1.AcceptsReturn = True
        Me.txtX1.BackColor = System.Drawing.SystemColors.Window
        Me.txtX1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtX1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtX1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtX1.Location = New System.Drawing.Point(468, 67)
        Me.txtX1.MaxLength = 0
        Me.txtX1.Name = "txtX1"
        Me.txtX1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtX1.Size = New System.Drawing.Size(81, 20)
        Me.txtX1.TabIndex = 56
        Me.txtX1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdSend
        '
        Me.cmdSend.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSend.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSend.Enabled = False
        Me.cmdSend.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSend.Location = New System.Drawing.Point(228, 210)
        Me.cmdSend.Name = "cmdSend"
        Me.cmdSend.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSend.Size = New System.Drawing.Size(177, 25)
        Me.cmdSend.TabIndex = 54
        Me.cmdSend.Text = "Send Sag to Sag Tension Calc"
        Me.cmdSend.UseVisualStyleBackColor = False
        '
        'txtSag
        '
        Me.txtSag.AcceptsReturn = True
        Me.txtSag.BackColor = System.Drawing.SystemColors.Window
        Me.txtSag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSag.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSag.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSag.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSag.Location = New System.Drawing.Point(323, 161)
        Me.txtSag.MaxLength = 0
        Me.txtSag.Name = "txtSag"
        Me.txtSag.ReadOnly = True
        Me.txtSag.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSag.Size = New System.Drawing.Size(81, 20)
        Me.txtSag.TabIndex = 53
        Me.txtSag.TabStop = False
        Me.txtSag.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(33, 39)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(224, 15)
        Me.Label9.TabIndex = 52
        Me.Label9.Text = "Pole 1"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtY
        '
        Me.txtY.AcceptsReturn = True
        Me.txtY.BackColor = System.Drawing.SystemColors.Window
        Me.txtY.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtY.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtY.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtY.Location = New System.Drawing.Point(176, 110)
        Me.txtY.MaxLength = 0
        Me.txtY.Name = "txtY"
        Me.txtY.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtY.Size = New System.Drawing.Size(81, 20)
        Me.txtY.TabIndex = 49
        Me.txtY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtX
        '
        Me.txtX.AcceptsReturn = True
        Me.txtX.BackColor = System.Drawing.SystemColors.Window
        Me.txtX.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtX.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtX.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtX.Location = New System.Drawing.Point(176, 67)
        Me.txtX.MaxLength = 0
        Me.txtX.Name = "txtX"
        Me.txtX.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtX.Size = New System.Drawing.Size(81, 20)
        Me.txtX.TabIndex = 48
        Me.txtX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkSame
        '
        Me.chkSame.AutoSize = True
        Me.chkSame.Location = New System.Drawing.Point(371, 18)
        Me.chkSame.Name = "chkSame"
        Me.chkSame.Size = New System.Drawing.Size(131, 18)
        Me.chkSame.TabIndex = 46
        Me.chkSame.Text = "Pole 2 same as Pole 1"
        Me.chkSame.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.txtXArm)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.txtSagV)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.txtSepV)
        Me.TabPage2.Controls.Add(Me.Label16)
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(581, 241)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Cross arm length"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'txtXArm
        '
        Me.txtXArm.AcceptsReturn = True
        Me.txtXArm.BackColor = System.Drawing.SystemColors.Window
        Me.txtXArm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtXArm.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtXArm.Enabled = False
        Me.txtXArm.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtXArm.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtXArm.Location = New System.Drawing.Point(342, 145)
        Me.txtXArm.MaxLength = 0
        Me.txtXArm.Name = "txtXArm"
        Me.txtXArm.ReadOnly = True
        Me.txtXArm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtXArm.Size = New System.Drawing.Size(81, 20)
        Me.txtXArm.TabIndex = 47
        Me.txtXArm.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(181, 145)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(155, 41)
        Me.Label14.TabIndex = 48
        Me.Label14.Text = "Minimum Horizontal spacing between attachment points (m)"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtSagV
        '
        Me.txtSagV.AcceptsReturn = True
        Me.txtSagV.BackColor = System.Drawing.SystemColors.Window
        Me.txtSagV.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSagV.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSagV.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSagV.Location = New System.Drawing.Point(342, 94)
        Me.txtSagV.MaxLength = 0
        Me.txtSagV.Name = "txtSagV"
        Me.txtSagV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSagV.Size = New System.Drawing.Size(81, 20)
        Me.txtSagV.TabIndex = 45
        Me.txtSagV.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(291, 94)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(45, 14)
        Me.Label15.TabIndex = 46
        Me.Label15.Text = "Sag (m)"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtSepV
        '
        Me.txtSepV.AcceptsReturn = True
        Me.txtSepV.BackColor = System.Drawing.SystemColors.Window
        Me.txtSepV.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSepV.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSepV.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSepV.Location = New System.Drawing.Point(342, 37)
        Me.txtSepV.MaxLength = 0
        Me.txtSepV.Name = "txtSepV"
        Me.txtSepV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSepV.Size = New System.Drawing.Size(81, 20)
        Me.txtSepV.TabIndex = 43
        Me.txtSepV.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(178, 37)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(158, 35)
        Me.Label16.TabIndex = 44
        Me.Label16.Text = "Vertical separation between attachment points (m)"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(13, 319)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(139, 14)
        Me.Label4.TabIndex = 46
        Me.Label4.Text = "This is a metric only module"
        '
        'Logo_name1
        '
        Me.Logo_name1.Location = New System.Drawing.Point(779, 277)
        Me.Logo_name1.Name = "Logo_name1"
        Me.Logo_name1.Size = New System.Drawing.Size(86, 69)
        Me.Logo_name1.TabIndex = 47
        '
        'frmCondSep
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(865, 346)
        Me.Controls.Add(Me.Logo_name1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdSag)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(187, 78)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCondSep"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Conductor Spacing to Avoid Midspan Clashing"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents txtY1 As System.Windows.Forms.TextBox
    Public WithEvents txtX1 As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents cmdSend As System.Windows.Forms.Button
    Public WithEvents txtSag As System.Windows.Forms.TextBox
    Public WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents txtY As System.Windows.Forms.TextBox
    Public WithEvents txtX As System.Windows.Forms.TextBox
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents chkSame As System.Windows.Forms.CheckBox
    Public WithEvents txtXArm As System.Windows.Forms.TextBox
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents txtSagV As System.Windows.Forms.TextBox
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents txtSepV As System.Windows.Forms.TextBox
    Public WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Logo_name1 As CustomControls.logo_name
End Class
