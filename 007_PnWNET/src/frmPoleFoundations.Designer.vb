<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPoleFoundations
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPoleFoundations))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtFactor = New CustomControls.clsxTextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblCap = New System.Windows.Forms.Label()
        Me.txtDiam = New CustomControls.clsxTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSunk = New CustomControls.clsxTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtHt = New CustomControls.clsxTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtLen = New CustomControls.clsxTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dgvSoil = New System.Windows.Forms.DataGridView()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Logo_name1 = New CustomControls.logo_name()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvSoil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtFactor)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.lblCap)
        Me.GroupBox1.Controls.Add(Me.txtDiam)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtSunk)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtHt)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtLen)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(150, 176)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Pole"
        '
        'txtFactor
        '
        Me.txtFactor.Location = New System.Drawing.Point(61, 117)
        Me.txtFactor.Name = "txtFactor"
        Me.txtFactor.Size = New System.Drawing.Size(77, 20)
        Me.txtFactor.TabIndex = 10
        Me.txtFactor.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(6, 120)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(49, 17)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Factor"
        '
        'lblCap
        '
        Me.lblCap.AutoSize = True
        Me.lblCap.Location = New System.Drawing.Point(6, 149)
        Me.lblCap.Name = "lblCap"
        Me.lblCap.Size = New System.Drawing.Size(48, 13)
        Me.lblCap.TabIndex = 8
        Me.lblCap.Text = "Capacity"
        '
        'txtDiam
        '
        Me.txtDiam.Location = New System.Drawing.Point(61, 91)
        Me.txtDiam.Name = "txtDiam"
        Me.txtDiam.Size = New System.Drawing.Size(77, 20)
        Me.txtDiam.TabIndex = 7
        Me.txtDiam.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(6, 90)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 30)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Footing width"
        '
        'txtSunk
        '
        Me.txtSunk.Location = New System.Drawing.Point(61, 65)
        Me.txtSunk.Name = "txtSunk"
        Me.txtSunk.Size = New System.Drawing.Size(77, 20)
        Me.txtSunk.TabIndex = 5
        Me.txtSunk.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Sunk"
        '
        'txtHt
        '
        Me.txtHt.Location = New System.Drawing.Point(61, 39)
        Me.txtHt.Name = "txtHt"
        Me.txtHt.Size = New System.Drawing.Size(77, 20)
        Me.txtHt.TabIndex = 3
        Me.txtHt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Height"
        '
        'txtLen
        '
        Me.txtLen.Location = New System.Drawing.Point(61, 13)
        Me.txtLen.Name = "txtLen"
        Me.txtLen.Size = New System.Drawing.Size(77, 20)
        Me.txtLen.TabIndex = 1
        Me.txtLen.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Length"
        '
        'dgvSoil
        '
        Me.dgvSoil.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSoil.Location = New System.Drawing.Point(168, 35)
        Me.dgvSoil.Name = "dgvSoil"
        Me.dgvSoil.Size = New System.Drawing.Size(369, 120)
        Me.dgvSoil.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(168, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Select Soil type"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(168, 161)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(104, 27)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Calculate"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(278, 161)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(104, 27)
        Me.btnPrint.TabIndex = 4
        Me.btnPrint.Text = "Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Red
        Me.Label6.Location = New System.Drawing.Point(388, 168)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(136, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "This is a metric only module"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(9, 191)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(328, 61)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = resources.GetString("Label7.Text")
        '
        'Logo_name1
        '
        Me.Logo_name1.Location = New System.Drawing.Point(464, 190)
        Me.Logo_name1.Name = "Logo_name1"
        Me.Logo_name1.Size = New System.Drawing.Size(86, 69)
        Me.Logo_name1.TabIndex = 7
        '
        'frmPoleFoundations
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(549, 257)
        Me.Controls.Add(Me.Logo_name1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.dgvSoil)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPoleFoundations"
        Me.ShowInTaskbar = False
        Me.Text = "Pole foundation calculator"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgvSoil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtDiam As CustomControls.clsxTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSunk As CustomControls.clsxTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtHt As CustomControls.clsxTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtLen As CustomControls.clsxTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgvSoil As System.Windows.Forms.DataGridView
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblCap As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtFactor As CustomControls.clsxTextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Logo_name1 As CustomControls.logo_name
End Class
