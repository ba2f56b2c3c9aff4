<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAttHt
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblHt = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDBT = New CustomControls.clsxTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblAttht = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(129, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Pole height above ground"
        '
        'lblHt
        '
        Me.lblHt.AutoSize = True
        Me.lblHt.Location = New System.Drawing.Point(175, 19)
        Me.lblHt.Name = "lblHt"
        Me.lblHt.Size = New System.Drawing.Size(10, 13)
        Me.lblHt.TabIndex = 1
        Me.lblHt.Text = "-"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(94, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Distance below tip"
        '
        'txtDBT
        '
        Me.txtDBT.Location = New System.Drawing.Point(178, 47)
        Me.txtDBT.Name = "txtDBT"
        Me.txtDBT.Size = New System.Drawing.Size(60, 20)
        Me.txtDBT.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 85)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(93, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Attachment height"
        '
        'lblAttht
        '
        Me.lblAttht.AutoSize = True
        Me.lblAttht.Location = New System.Drawing.Point(175, 85)
        Me.lblAttht.Name = "lblAttht"
        Me.lblAttht.Size = New System.Drawing.Size(10, 13)
        Me.lblAttht.TabIndex = 5
        Me.lblAttht.Text = "-"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(41, 128)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(93, 23)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "Use"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(140, 128)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(93, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmAttHt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(268, 163)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lblAttht)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtDBT)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblHt)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmAttHt"
        Me.ShowInTaskbar = False
        Me.Text = "Attachment Height"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblHt As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDBT As CustomControls.clsxTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblAttht As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
