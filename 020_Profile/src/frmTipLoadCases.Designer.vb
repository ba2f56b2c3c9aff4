<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipLoadCases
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
        Me.dgLoads = New System.Windows.Forms.DataGridView()
        CType(Me.dgLoads, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgLoads
        '
        Me.dgLoads.AllowUserToAddRows = False
        Me.dgLoads.AllowUserToDeleteRows = False
        Me.dgLoads.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLoads.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgLoads.Location = New System.Drawing.Point(0, 0)
        Me.dgLoads.Name = "dgLoads"
        Me.dgLoads.RowHeadersVisible = False
        Me.dgLoads.Size = New System.Drawing.Size(284, 261)
        Me.dgLoads.TabIndex = 1
        '
        'frmTipLoadCases
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 261)
        Me.Controls.Add(Me.dgLoads)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTipLoadCases"
        Me.Text = "Select Load cases"
        CType(Me.dgLoads, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dgLoads As DataGridView
End Class
