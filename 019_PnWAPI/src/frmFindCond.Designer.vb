<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFindCond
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
        Me.dg1 = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmb1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmb3 = New System.Windows.Forms.ComboBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.cmb4 = New System.Windows.Forms.ComboBox()
        Me.cmb2 = New System.Windows.Forms.ComboBox()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnUse = New System.Windows.Forms.Button()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.btnReset = New System.Windows.Forms.Button()
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dg1
        '
        Me.dg1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dg1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg1.Location = New System.Drawing.Point(0, 192)
        Me.dg1.MultiSelect = False
        Me.dg1.Name = "dg1"
        Me.dg1.Size = New System.Drawing.Size(706, 237)
        Me.dg1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(25, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(241, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Select filtering options as needed then click Apply"
        '
        'cmb1
        '
        Me.cmb1.FormattingEnabled = True
        Me.cmb1.Location = New System.Drawing.Point(28, 67)
        Me.cmb1.Name = "cmb1"
        Me.cmb1.Size = New System.Drawing.Size(154, 21)
        Me.cmb1.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(25, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Field"
        '
        'cmb3
        '
        Me.cmb3.FormattingEnabled = True
        Me.cmb3.Location = New System.Drawing.Point(188, 67)
        Me.cmb3.Name = "cmb3"
        Me.cmb3.Size = New System.Drawing.Size(154, 21)
        Me.cmb3.TabIndex = 4
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(348, 67)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(155, 20)
        Me.TextBox1.TabIndex = 5
        '
        'cmb4
        '
        Me.cmb4.FormattingEnabled = True
        Me.cmb4.Location = New System.Drawing.Point(188, 94)
        Me.cmb4.Name = "cmb4"
        Me.cmb4.Size = New System.Drawing.Size(154, 21)
        Me.cmb4.TabIndex = 7
        Me.cmb4.Visible = False
        '
        'cmb2
        '
        Me.cmb2.FormattingEnabled = True
        Me.cmb2.Location = New System.Drawing.Point(28, 94)
        Me.cmb2.Name = "cmb2"
        Me.cmb2.Size = New System.Drawing.Size(154, 21)
        Me.cmb2.TabIndex = 6
        Me.cmb2.Visible = False
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(289, 17)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(96, 25)
        Me.btnApply.TabIndex = 9
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(551, 143)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(96, 25)
        Me.btnClose.TabIndex = 10
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(345, 47)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(75, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Search criteria"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(25, 149)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(286, 29)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "-"
        '
        'btnUse
        '
        Me.btnUse.Location = New System.Drawing.Point(407, 143)
        Me.btnUse.Name = "btnUse"
        Me.btnUse.Size = New System.Drawing.Size(96, 25)
        Me.btnUse.TabIndex = 13
        Me.btnUse.Text = "Use"
        Me.btnUse.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(348, 94)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(155, 20)
        Me.TextBox2.TabIndex = 8
        Me.TextBox2.Visible = False
        '
        'btnReset
        '
        Me.btnReset.Location = New System.Drawing.Point(391, 17)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(96, 25)
        Me.btnReset.TabIndex = 14
        Me.btnReset.Text = "Reset filter"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'frmFindCond
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(706, 429)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnUse)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.cmb4)
        Me.Controls.Add(Me.cmb2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.cmb3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmb1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dg1)
        Me.MinimizeBox = False
        Me.Name = "frmFindCond"
        Me.ShowInTaskbar = False
        Me.Text = "Filter Conductor Database"
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents dg1 As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents cmb1 As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents cmb3 As ComboBox
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents cmb4 As ComboBox
    Friend WithEvents cmb2 As ComboBox
    Friend WithEvents btnApply As Button
    Friend WithEvents btnClose As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents btnUse As Button
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents btnReset As Button
End Class
