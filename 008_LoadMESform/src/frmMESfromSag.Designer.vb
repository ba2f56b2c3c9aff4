<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMESfromSag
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
	Public WithEvents txtMES As System.Windows.Forms.TextBox
	Public WithEvents txttotallength As System.Windows.Forms.TextBox
    Public WithEvents cmdClear As System.Windows.Forms.Button
    Public WithEvents lblMetres As System.Windows.Forms.Label
    Public WithEvents lblTotalLength As System.Windows.Forms.Label
    Public WithEvents lblMES As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMESfromSag))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtMES = New System.Windows.Forms.TextBox
        Me.txttotallength = New System.Windows.Forms.TextBox
        Me.lblMetres = New System.Windows.Forms.Label
        Me.cmdClear = New System.Windows.Forms.Button
        Me.lblTotalLength = New System.Windows.Forms.Label
        Me.lblMES = New System.Windows.Forms.Label
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.Button1 = New System.Windows.Forms.Button
        Me.Logo_name1 = New CustomControls.logo_name
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtMES
        '
        Me.txtMES.AcceptsReturn = True
        Me.txtMES.BackColor = System.Drawing.SystemColors.Window
        Me.txtMES.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMES.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMES.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMES.Location = New System.Drawing.Point(120, 280)
        Me.txtMES.MaxLength = 0
        Me.txtMES.Name = "txtMES"
        Me.txtMES.ReadOnly = True
        Me.txtMES.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMES.Size = New System.Drawing.Size(81, 20)
        Me.txtMES.TabIndex = 4
        Me.txtMES.TabStop = False
        Me.txtMES.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtMES, "Calculated MES/RS in metres")
        '
        'txttotallength
        '
        Me.txttotallength.AcceptsReturn = True
        Me.txttotallength.BackColor = System.Drawing.SystemColors.Window
        Me.txttotallength.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txttotallength.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txttotallength.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txttotallength.Location = New System.Drawing.Point(120, 304)
        Me.txttotallength.MaxLength = 0
        Me.txttotallength.Name = "txttotallength"
        Me.txttotallength.ReadOnly = True
        Me.txttotallength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txttotallength.Size = New System.Drawing.Size(81, 20)
        Me.txttotallength.TabIndex = 5
        Me.txttotallength.TabStop = False
        Me.txttotallength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txttotallength, "Total length of all spans in metres")
        '
        'lblMetres
        '
        Me.lblMetres.BackColor = System.Drawing.SystemColors.Control
        Me.lblMetres.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMetres.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMetres.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMetres.Location = New System.Drawing.Point(-2, 8)
        Me.lblMetres.Name = "lblMetres"
        Me.lblMetres.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMetres.Size = New System.Drawing.Size(213, 17)
        Me.lblMetres.TabIndex = 10
        Me.lblMetres.Text = "Enter Span Lengths"
        Me.lblMetres.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblMetres, "Select a File Type from below")
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Location = New System.Drawing.Point(12, 337)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.Size = New System.Drawing.Size(81, 21)
        Me.cmdClear.TabIndex = 3
        Me.cmdClear.TabStop = False
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = False
        '
        'lblTotalLength
        '
        Me.lblTotalLength.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalLength.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTotalLength.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalLength.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalLength.Location = New System.Drawing.Point(-7, 305)
        Me.lblTotalLength.Name = "lblTotalLength"
        Me.lblTotalLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTotalLength.Size = New System.Drawing.Size(121, 17)
        Me.lblTotalLength.TabIndex = 9
        Me.lblTotalLength.Text = "Total Length"
        Me.lblTotalLength.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMES
        '
        Me.lblMES.BackColor = System.Drawing.SystemColors.Control
        Me.lblMES.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMES.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMES.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMES.Location = New System.Drawing.Point(39, 281)
        Me.lblMES.Name = "lblMES"
        Me.lblMES.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMES.Size = New System.Drawing.Size(75, 17)
        Me.lblMES.TabIndex = 7
        Me.lblMES.Text = "MES/RS"
        Me.lblMES.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(7, 50)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(194, 200)
        Me.DataGridView1.TabIndex = 11
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Lime
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button1.Location = New System.Drawing.Point(116, 337)
        Me.Button1.Name = "Button1"
        Me.Button1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button1.Size = New System.Drawing.Size(81, 21)
        Me.Button1.TabIndex = 12
        Me.Button1.TabStop = False
        Me.Button1.Text = "Return"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Logo_name1
        '
        Me.Logo_name1.Location = New System.Drawing.Point(123, 375)
        Me.Logo_name1.Name = "Logo_name1"
        Me.Logo_name1.Size = New System.Drawing.Size(86, 69)
        Me.Logo_name1.TabIndex = 13
        '
        'frmMESfromSag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(209, 443)
        Me.Controls.Add(Me.Logo_name1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.txtMES)
        Me.Controls.Add(Me.txttotallength)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.lblMetres)
        Me.Controls.Add(Me.lblTotalLength)
        Me.Controls.Add(Me.lblMES)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(30, 89)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMESfromSag"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "MES/RS Calculator"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Public WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents Logo_name1 As CustomControls.logo_name
#End Region
End Class
