<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewProf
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.grpGround = New System.Windows.Forms.GroupBox()
        Me.radCase1 = New System.Windows.Forms.RadioButton()
        Me.radCase2 = New System.Windows.Forms.RadioButton()
        Me.radCase3 = New System.Windows.Forms.RadioButton()
        Me.radCase4 = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpGround.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Project name"
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(100, 12)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(220, 20)
        Me.txtTitle.TabIndex = 0
        '
        'grpGround
        '
        Me.grpGround.Controls.Add(Me.radCase1)
        Me.grpGround.Controls.Add(Me.radCase2)
        Me.grpGround.Controls.Add(Me.radCase3)
        Me.grpGround.Controls.Add(Me.radCase4)
        Me.grpGround.Location = New System.Drawing.Point(12, 44)
        Me.grpGround.Name = "grpGround"
        Me.grpGround.Size = New System.Drawing.Size(308, 120)
        Me.grpGround.TabIndex = 1
        Me.grpGround.TabStop = False
        Me.grpGround.Text = "Ground entry"
        '
        'radCase1
        '
        Me.radCase1.AutoSize = True
        Me.radCase1.Location = New System.Drawing.Point(12, 20)
        Me.radCase1.Name = "radCase1"
        Me.radCase1.Text = "Chainage/level"
        '
        'radCase2
        '
        Me.radCase2.AutoSize = True
        Me.radCase2.Location = New System.Drawing.Point(12, 44)
        Me.radCase2.Name = "radCase2"
        Me.radCase2.Text = "Easting/northing/elevation"
        '
        'radCase3
        '
        Me.radCase3.AutoSize = True
        Me.radCase3.Location = New System.Drawing.Point(12, 68)
        Me.radCase3.Name = "radCase3"
        Me.radCase3.Text = "Distance along slope/angle"
        '
        'radCase4
        '
        Me.radCase4.AutoSize = True
        Me.radCase4.Location = New System.Drawing.Point(12, 92)
        Me.radCase4.Name = "radCase4"
        Me.radCase4.Text = "Chainage/angle"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(164, 174)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(245, 174)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        '
        'frmNewProf
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(334, 209)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.grpGround)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmNewProf"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New profile"
        Me.grpGround.ResumeLayout(False)
        Me.grpGround.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents grpGround As System.Windows.Forms.GroupBox
    Friend WithEvents radCase1 As System.Windows.Forms.RadioButton
    Friend WithEvents radCase2 As System.Windows.Forms.RadioButton
    Friend WithEvents radCase3 As System.Windows.Forms.RadioButton
    Friend WithEvents radCase4 As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
