<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDBI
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
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbTraverse = New System.Windows.Forms.RadioButton()
        Me.rbOneStation = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbVertical = New System.Windows.Forms.RadioButton()
        Me.rbHorizontal = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbTraverse)
        Me.GroupBox1.Controls.Add(Me.rbOneStation)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(320, 70)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Readings taken"
        '
        'rbTraverse
        '
        Me.rbTraverse.AutoSize = True
        Me.rbTraverse.Checked = True
        Me.rbTraverse.Location = New System.Drawing.Point(10, 20)
        Me.rbTraverse.Name = "rbTraverse"
        Me.rbTraverse.Size = New System.Drawing.Size(200, 17)
        Me.rbTraverse.TabIndex = 0
        Me.rbTraverse.TabStop = True
        Me.rbTraverse.Text = "Each from the previous point (traverse)"
        Me.rbTraverse.UseVisualStyleBackColor = True
        '
        'rbOneStation
        '
        Me.rbOneStation.AutoSize = True
        Me.rbOneStation.Location = New System.Drawing.Point(10, 43)
        Me.rbOneStation.Name = "rbOneStation"
        Me.rbOneStation.Size = New System.Drawing.Size(200, 17)
        Me.rbOneStation.TabIndex = 1
        Me.rbOneStation.Text = "All from one station at the first point"
        Me.rbOneStation.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbVertical)
        Me.GroupBox2.Controls.Add(Me.rbHorizontal)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 88)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(320, 70)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Inclination measured from"
        '
        'rbHorizontal
        '
        Me.rbHorizontal.AutoSize = True
        Me.rbHorizontal.Checked = True
        Me.rbHorizontal.Location = New System.Drawing.Point(10, 20)
        Me.rbHorizontal.Name = "rbHorizontal"
        Me.rbHorizontal.Size = New System.Drawing.Size(200, 17)
        Me.rbHorizontal.TabIndex = 0
        Me.rbHorizontal.TabStop = True
        Me.rbHorizontal.Text = "Horizontal, 0° (-90° to 90°)"
        Me.rbHorizontal.UseVisualStyleBackColor = True
        '
        'rbVertical
        '
        Me.rbVertical.AutoSize = True
        Me.rbVertical.Location = New System.Drawing.Point(10, 43)
        Me.rbVertical.Name = "rbVertical"
        Me.rbVertical.Size = New System.Drawing.Size(200, 17)
        Me.rbVertical.TabIndex = 1
        Me.rbVertical.Text = "Vertical, 90° (0° to 180°)"
        Me.rbVertical.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(257, 168)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'frmDBI
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(344, 203)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDBI"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import distance/bearing/inclination"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbTraverse As System.Windows.Forms.RadioButton
    Friend WithEvents rbOneStation As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbVertical As System.Windows.Forms.RadioButton
    Friend WithEvents rbHorizontal As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
