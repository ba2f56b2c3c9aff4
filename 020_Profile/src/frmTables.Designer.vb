<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTables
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
        Me.DataGridView1 = New CustomControls.TableGrid()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.GroundlineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PolesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SegmentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SegAttptsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SegtempsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PoleconstruToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CctLabelsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 24)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(711, 282)
        Me.DataGridView1.TabIndex = 0
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GroundlineToolStripMenuItem, Me.PolesToolStripMenuItem, Me.SegmentsToolStripMenuItem, Me.SegAttptsToolStripMenuItem, Me.SegtempsToolStripMenuItem, Me.PoleconstruToolStripMenuItem, Me.CctLabelsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(711, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'GroundlineToolStripMenuItem
        '
        Me.GroundlineToolStripMenuItem.Name = "GroundlineToolStripMenuItem"
        Me.GroundlineToolStripMenuItem.Size = New System.Drawing.Size(78, 20)
        Me.GroundlineToolStripMenuItem.Text = "Groundline"
        '
        'PolesToolStripMenuItem
        '
        Me.PolesToolStripMenuItem.Name = "PolesToolStripMenuItem"
        Me.PolesToolStripMenuItem.Size = New System.Drawing.Size(47, 20)
        Me.PolesToolStripMenuItem.Text = "Poles"
        '
        'SegmentsToolStripMenuItem
        '
        Me.SegmentsToolStripMenuItem.Name = "SegmentsToolStripMenuItem"
        Me.SegmentsToolStripMenuItem.Size = New System.Drawing.Size(71, 20)
        Me.SegmentsToolStripMenuItem.Text = "Segments"
        '
        'SegAttptsToolStripMenuItem
        '
        Me.SegAttptsToolStripMenuItem.Name = "SegAttptsToolStripMenuItem"
        Me.SegAttptsToolStripMenuItem.Size = New System.Drawing.Size(74, 20)
        Me.SegAttptsToolStripMenuItem.Text = "seg_Attpts"
        '
        'SegtempsToolStripMenuItem
        '
        Me.SegtempsToolStripMenuItem.Name = "SegtempsToolStripMenuItem"
        Me.SegtempsToolStripMenuItem.Size = New System.Drawing.Size(76, 20)
        Me.SegtempsToolStripMenuItem.Text = "Seg_temps"
        '
        'PoleconstruToolStripMenuItem
        '
        Me.PoleconstruToolStripMenuItem.Name = "PoleconstruToolStripMenuItem"
        Me.PoleconstruToolStripMenuItem.Size = New System.Drawing.Size(87, 20)
        Me.PoleconstruToolStripMenuItem.Text = "pole_constru"
        '
        'CctLabelsToolStripMenuItem
        '
        Me.CctLabelsToolStripMenuItem.Name = "CctLabelsToolStripMenuItem"
        Me.CctLabelsToolStripMenuItem.Size = New System.Drawing.Size(68, 20)
        Me.CctLabelsToolStripMenuItem.Text = "cct labels"
        '
        'frmTables
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(711, 306)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmTables"
        Me.ShowInTaskbar = False
        Me.Text = "Profile data tables"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridView1 As CustomControls.TableGrid
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents GroundlineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PolesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SegmentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SegtempsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SegAttptsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PoleconstruToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CctLabelsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
