<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWindDetails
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
        Me.cmbLoad = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblTL = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select load case"
        '
        'cmbLoad
        '
        Me.cmbLoad.FormattingEnabled = True
        Me.cmbLoad.Location = New System.Drawing.Point(119, 52)
        Me.cmbLoad.Name = "cmbLoad"
        Me.cmbLoad.Size = New System.Drawing.Size(284, 21)
        Me.cmbLoad.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(407, 32)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Display relative magnitude of tipload as a function of direction of wind. This is" &
    " NOT the direction of the tipload."
        '
        'lblTL
        '
        Me.lblTL.AutoSize = True
        Me.lblTL.ForeColor = System.Drawing.Color.Blue
        Me.lblTL.Location = New System.Drawing.Point(425, 8)
        Me.lblTL.Name = "lblTL"
        Me.lblTL.Size = New System.Drawing.Size(0, 13)
        Me.lblTL.TabIndex = 3
        '
        'frmWindDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(534, 411)
        Me.Controls.Add(Me.lblTL)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbLoad)
        Me.Controls.Add(Me.Label1)
        Me.MinimizeBox = False
        Me.Name = "frmWindDetails"
        Me.ShowInTaskbar = False
        Me.Text = "Tipload as a function of wind Direction"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbLoad As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblTL As System.Windows.Forms.Label
End Class
