<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGround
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
        Me.dg1 = New CustomControls.TableGrid()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.InsertBeforeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertAfterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dg1
        '
        Me.dg1.AllowUserToResizeRows = False
        Me.dg1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg1.Location = New System.Drawing.Point(0, 0)
        Me.dg1.Name = "dg1"
        Me.dg1.Size = New System.Drawing.Size(552, 297)
        Me.dg1.TabIndex = 0
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InsertBeforeToolStripMenuItem, Me.InsertAfterToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(153, 70)
        '
        'InsertBeforeToolStripMenuItem
        '
        Me.InsertBeforeToolStripMenuItem.Name = "InsertBeforeToolStripMenuItem"
        Me.InsertBeforeToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.InsertBeforeToolStripMenuItem.Text = "Insert before"
        '
        'InsertAfterToolStripMenuItem
        '
        Me.InsertAfterToolStripMenuItem.Name = "InsertAfterToolStripMenuItem"
        Me.InsertAfterToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.InsertAfterToolStripMenuItem.Text = "Insert after"
        '
        'frmGround
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(552, 297)
        Me.Controls.Add(Me.dg1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGround"
        Me.ShowInTaskbar = False
        Me.Text = "Ground line"
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dg1 As CustomControls.TableGrid
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents InsertBeforeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertAfterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
