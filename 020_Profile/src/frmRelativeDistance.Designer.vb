<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmRelativeDistance
    Inherits System.Windows.Forms.Form

    'Clean up any resources being used.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CLB1 = New System.Windows.Forms.CheckedListBox()
        Me.txtOffset = New CustomControls.clsxTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'CLB1
        '
        Me.CLB1.CheckOnClick = True
        Me.CLB1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CLB1.FormattingEnabled = True
        Me.CLB1.Location = New System.Drawing.Point(0, 92)
        Me.CLB1.Name = "CLB1"
        Me.CLB1.Size = New System.Drawing.Size(220, 169)
        Me.CLB1.TabIndex = 0
        '
        'txtOffset
        '
        Me.txtOffset.Location = New System.Drawing.Point(74, 59)
        Me.txtOffset.Name = "txtOffset"
        Me.txtOffset.Size = New System.Drawing.Size(72, 20)
        Me.txtOffset.TabIndex = 1
        Me.txtOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(196, 47)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Enter an offset in this box and select the existing pole to offset from, then clo" &
"se window." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'frmRelativeDistance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(220, 261)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtOffset)
        Me.Controls.Add(Me.CLB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmRelativeDistance"
        Me.ShowInTaskbar = False
        Me.Text = "Pole position"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CLB1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents txtOffset As CustomControls.clsxTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
