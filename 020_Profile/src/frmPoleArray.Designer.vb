<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPoleArray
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCh = New CustomControls.clsxTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSpac = New CustomControls.clsxTextBox()
        Me.txtNum = New CustomControls.clsxTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.radDet = New System.Windows.Forms.RadioButton()
        Me.radType = New System.Windows.Forms.RadioButton()
        Me.cmbType = New System.Windows.Forms.ComboBox()
        Me.txtHt = New CustomControls.clsxTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtLen = New CustomControls.clsxTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtSunk = New CustomControls.clsxTextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPref = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtStart = New CustomControls.clsxTextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmdGo = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.EP1 = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.EP1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Starting chainage"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCh
        '
        Me.txtCh.Location = New System.Drawing.Point(125, 11)
        Me.txtCh.Name = "txtCh"
        Me.txtCh.Size = New System.Drawing.Size(80, 20)
        Me.txtCh.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(103, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Spacing"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtSpac
        '
        Me.txtSpac.Location = New System.Drawing.Point(125, 37)
        Me.txtSpac.Name = "txtSpac"
        Me.txtSpac.Size = New System.Drawing.Size(80, 20)
        Me.txtSpac.TabIndex = 2
        '
        'txtNum
        '
        Me.txtNum.Location = New System.Drawing.Point(125, 63)
        Me.txtNum.Name = "txtNum"
        Me.txtNum.Size = New System.Drawing.Size(79, 20)
        Me.txtNum.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(103, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Number of poles"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'radDet
        '
        Me.radDet.AutoSize = True
        Me.radDet.Checked = True
        Me.radDet.Location = New System.Drawing.Point(74, 126)
        Me.radDet.Name = "radDet"
        Me.radDet.Size = New System.Drawing.Size(79, 17)
        Me.radDet.TabIndex = 6
        Me.radDet.TabStop = True
        Me.radDet.Text = "Pole details"
        Me.radDet.UseVisualStyleBackColor = True
        '
        'radType
        '
        Me.radType.AutoSize = True
        Me.radType.Location = New System.Drawing.Point(299, 126)
        Me.radType.Name = "radType"
        Me.radType.Size = New System.Drawing.Size(69, 17)
        Me.radType.TabIndex = 7
        Me.radType.Text = "Pole type"
        Me.radType.UseVisualStyleBackColor = True
        '
        'cmbType
        '
        Me.cmbType.FormattingEnabled = True
        Me.cmbType.Location = New System.Drawing.Point(274, 149)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(148, 21)
        Me.cmbType.TabIndex = 8
        '
        'txtHt
        '
        Me.txtHt.Location = New System.Drawing.Point(109, 150)
        Me.txtHt.Name = "txtHt"
        Me.txtHt.Size = New System.Drawing.Size(78, 20)
        Me.txtHt.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 153)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(91, 16)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Height"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtLen
        '
        Me.txtLen.Location = New System.Drawing.Point(109, 176)
        Me.txtLen.Name = "txtLen"
        Me.txtLen.Size = New System.Drawing.Size(78, 20)
        Me.txtLen.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 179)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(91, 16)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Length"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtSunk
        '
        Me.txtSunk.Location = New System.Drawing.Point(109, 202)
        Me.txtSunk.Name = "txtSunk"
        Me.txtSunk.Size = New System.Drawing.Size(78, 20)
        Me.txtSunk.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(12, 205)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(91, 16)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Sinking Depth"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPref
        '
        Me.txtPref.Location = New System.Drawing.Point(319, 11)
        Me.txtPref.Name = "txtPref"
        Me.txtPref.Size = New System.Drawing.Size(103, 20)
        Me.txtPref.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(210, 14)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(103, 16)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "ID prefix"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtStart
        '
        Me.txtStart.Location = New System.Drawing.Point(319, 37)
        Me.txtStart.Name = "txtStart"
        Me.txtStart.Size = New System.Drawing.Size(103, 20)
        Me.txtStart.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(210, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(103, 16)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "Starting number"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdGo
        '
        Me.cmdGo.Location = New System.Drawing.Point(136, 247)
        Me.cmdGo.Name = "cmdGo"
        Me.cmdGo.Size = New System.Drawing.Size(78, 24)
        Me.cmdGo.TabIndex = 11
        Me.cmdGo.Text = "Process"
        Me.cmdGo.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(274, 247)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(78, 24)
        Me.cmdCancel.TabIndex = 12
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(12, 99)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(449, 15)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "Enter pole details or select a pole type from the database"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'EP1
        '
        Me.EP1.ContainerControl = Me
        '
        'frmPoleArray
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(473, 283)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdGo)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtStart)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtPref)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtSunk)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtLen)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtHt)
        Me.Controls.Add(Me.cmbType)
        Me.Controls.Add(Me.radType)
        Me.Controls.Add(Me.radDet)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtNum)
        Me.Controls.Add(Me.txtSpac)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtCh)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPoleArray"
        Me.ShowInTaskbar = False
        Me.Text = "Insert Pole Array"
        CType(Me.EP1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCh As CustomControls.clsxTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSpac As CustomControls.clsxTextBox
    Friend WithEvents txtNum As CustomControls.clsxTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents radDet As System.Windows.Forms.RadioButton
    Friend WithEvents radType As System.Windows.Forms.RadioButton
    Friend WithEvents cmbType As System.Windows.Forms.ComboBox
    Friend WithEvents txtHt As CustomControls.clsxTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtLen As CustomControls.clsxTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtSunk As CustomControls.clsxTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtPref As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtStart As CustomControls.clsxTextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmdGo As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents EP1 As System.Windows.Forms.ErrorProvider
End Class
