<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFront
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFront))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FunctionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataBasesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportWorkingSetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SuveyToDXFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddonsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BatchTiploadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveOptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadOptionSetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmailSupportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NetworkLicencesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmbOthers = New System.Windows.Forms.ComboBox()
        Me.btnStr = New System.Windows.Forms.Button()
        Me.btnStays = New System.Windows.Forms.Button()
        Me.btnProfile = New System.Windows.Forms.Button()
        Me.btnTip = New System.Windows.Forms.Button()
        Me.btnSpacing = New System.Windows.Forms.Button()
        Me.btnPoleStr = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.lblVers = New System.Windows.Forms.Label()
        Me.timerUSB = New System.Windows.Forms.Timer(Me.components)
        Me.TimerNetwork = New System.Windows.Forms.Timer(Me.components)
        Me.timerBatchPoles = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FunctionToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.HelpToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(585, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FunctionToolStripMenuItem
        '
        Me.FunctionToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.DataBasesToolStripMenuItem, Me.CloseToolStripMenuItem, Me.ToolStripSeparator1, Me.SuveyToDXFToolStripMenuItem, Me.AddonsToolStripMenuItem})
        Me.FunctionToolStripMenuItem.Name = "FunctionToolStripMenuItem"
        Me.FunctionToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FunctionToolStripMenuItem.Text = "File"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'DataBasesToolStripMenuItem
        '
        Me.DataBasesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem1, Me.ImportToolStripMenuItem, Me.ExportWorkingSetToolStripMenuItem})
        Me.DataBasesToolStripMenuItem.Name = "DataBasesToolStripMenuItem"
        Me.DataBasesToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.DataBasesToolStripMenuItem.Text = "DataBases"
        '
        'OpenToolStripMenuItem1
        '
        Me.OpenToolStripMenuItem1.Name = "OpenToolStripMenuItem1"
        Me.OpenToolStripMenuItem1.Size = New System.Drawing.Size(196, 22)
        Me.OpenToolStripMenuItem1.Text = "Open"
        '
        'ImportToolStripMenuItem
        '
        Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
        Me.ImportToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.ImportToolStripMenuItem.Text = "Import v6 pole data file"
        '
        'ExportWorkingSetToolStripMenuItem
        '
        Me.ExportWorkingSetToolStripMenuItem.Name = "ExportWorkingSetToolStripMenuItem"
        Me.ExportWorkingSetToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.ExportWorkingSetToolStripMenuItem.Text = "Export Working Set"
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.CloseToolStripMenuItem.Text = "Exit"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(140, 6)
        '
        'SuveyToDXFToolStripMenuItem
        '
        Me.SuveyToDXFToolStripMenuItem.Name = "SuveyToDXFToolStripMenuItem"
        Me.SuveyToDXFToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.SuveyToDXFToolStripMenuItem.Text = "Suvey to DXF"
        '
        'AddonsToolStripMenuItem
        '
        Me.AddonsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BatchTiploadToolStripMenuItem})
        Me.AddonsToolStripMenuItem.Name = "AddonsToolStripMenuItem"
        Me.AddonsToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.AddonsToolStripMenuItem.Text = "Add-ons"
        '
        'BatchTiploadToolStripMenuItem
        '
        Me.BatchTiploadToolStripMenuItem.Name = "BatchTiploadToolStripMenuItem"
        Me.BatchTiploadToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.BatchTiploadToolStripMenuItem.Text = "Batch tipload"
        Me.BatchTiploadToolStripMenuItem.Visible = False
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionsToolStripMenuItem1, Me.SaveOptionsToolStripMenuItem, Me.LoadOptionSetToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.OptionsToolStripMenuItem.Text = "Options"
        '
        'OptionsToolStripMenuItem1
        '
        Me.OptionsToolStripMenuItem1.Name = "OptionsToolStripMenuItem1"
        Me.OptionsToolStripMenuItem1.Size = New System.Drawing.Size(159, 22)
        Me.OptionsToolStripMenuItem1.Text = "Settings"
        '
        'SaveOptionsToolStripMenuItem
        '
        Me.SaveOptionsToolStripMenuItem.Name = "SaveOptionsToolStripMenuItem"
        Me.SaveOptionsToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.SaveOptionsToolStripMenuItem.Text = "Save Option file"
        '
        'LoadOptionSetToolStripMenuItem
        '
        Me.LoadOptionSetToolStripMenuItem.Name = "LoadOptionSetToolStripMenuItem"
        Me.LoadOptionSetToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.LoadOptionSetToolStripMenuItem.Text = "Load Option file"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem, Me.EmailSupportToolStripMenuItem, Me.NetworkLicencesToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'EmailSupportToolStripMenuItem
        '
        Me.EmailSupportToolStripMenuItem.Name = "EmailSupportToolStripMenuItem"
        Me.EmailSupportToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.EmailSupportToolStripMenuItem.Text = "Email Support"
        '
        'NetworkLicencesToolStripMenuItem
        '
        Me.NetworkLicencesToolStripMenuItem.Name = "NetworkLicencesToolStripMenuItem"
        Me.NetworkLicencesToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.NetworkLicencesToolStripMenuItem.Text = "Network Licences"
        Me.NetworkLicencesToolStripMenuItem.Visible = False
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.cmbOthers)
        Me.GroupBox1.Controls.Add(Me.btnStr)
        Me.GroupBox1.Controls.Add(Me.btnStays)
        Me.GroupBox1.Controls.Add(Me.btnProfile)
        Me.GroupBox1.Controls.Add(Me.btnTip)
        Me.GroupBox1.Controls.Add(Me.btnSpacing)
        Me.GroupBox1.Controls.Add(Me.btnPoleStr)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 117)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(190, 232)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'cmbOthers
        '
        Me.cmbOthers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOthers.FormattingEnabled = True
        Me.cmbOthers.Location = New System.Drawing.Point(27, 184)
        Me.cmbOthers.Name = "cmbOthers"
        Me.cmbOthers.Size = New System.Drawing.Size(136, 21)
        Me.cmbOthers.TabIndex = 7
        '
        'btnStr
        '
        Me.btnStr.BackColor = System.Drawing.SystemColors.Control
        Me.btnStr.Location = New System.Drawing.Point(27, 94)
        Me.btnStr.Name = "btnStr"
        Me.btnStr.Size = New System.Drawing.Size(136, 24)
        Me.btnStr.TabIndex = 6
        Me.btnStr.Tag = "stringing"
        Me.btnStr.Text = "Stringing Tables"
        Me.btnStr.UseVisualStyleBackColor = False
        '
        'btnStays
        '
        Me.btnStays.BackColor = System.Drawing.SystemColors.Control
        Me.btnStays.Location = New System.Drawing.Point(27, 124)
        Me.btnStays.Name = "btnStays"
        Me.btnStays.Size = New System.Drawing.Size(136, 24)
        Me.btnStays.TabIndex = 4
        Me.btnStays.Tag = "stay"
        Me.btnStays.Text = "Stay calculator"
        Me.btnStays.UseVisualStyleBackColor = False
        '
        'btnProfile
        '
        Me.btnProfile.BackColor = System.Drawing.SystemColors.Control
        Me.btnProfile.Location = New System.Drawing.Point(27, 34)
        Me.btnProfile.Name = "btnProfile"
        Me.btnProfile.Size = New System.Drawing.Size(136, 24)
        Me.btnProfile.TabIndex = 3
        Me.btnProfile.Tag = "profile"
        Me.btnProfile.Text = "Profile Module"
        Me.btnProfile.UseVisualStyleBackColor = False
        '
        'btnTip
        '
        Me.btnTip.BackColor = System.Drawing.SystemColors.Control
        Me.btnTip.Location = New System.Drawing.Point(27, 64)
        Me.btnTip.Name = "btnTip"
        Me.btnTip.Size = New System.Drawing.Size(136, 24)
        Me.btnTip.TabIndex = 2
        Me.btnTip.Tag = "tipload"
        Me.btnTip.Text = "Tipload Module"
        Me.btnTip.UseVisualStyleBackColor = False
        '
        'btnSpacing
        '
        Me.btnSpacing.Enabled = False
        Me.btnSpacing.Location = New System.Drawing.Point(1027, 64)
        Me.btnSpacing.Name = "btnSpacing"
        Me.btnSpacing.Size = New System.Drawing.Size(136, 24)
        Me.btnSpacing.TabIndex = 1
        Me.btnSpacing.Text = "Conductor Spacing"
        Me.btnSpacing.UseVisualStyleBackColor = True
        '
        'btnPoleStr
        '
        Me.btnPoleStr.BackColor = System.Drawing.SystemColors.Control
        Me.btnPoleStr.Location = New System.Drawing.Point(27, 154)
        Me.btnPoleStr.Name = "btnPoleStr"
        Me.btnPoleStr.Size = New System.Drawing.Size(136, 24)
        Me.btnPoleStr.TabIndex = 0
        Me.btnPoleStr.Tag = "pole strength"
        Me.btnPoleStr.Text = "Pole Strength"
        Me.btnPoleStr.UseVisualStyleBackColor = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'lblVers
        '
        Me.lblVers.AutoSize = True
        Me.lblVers.BackColor = System.Drawing.Color.Transparent
        Me.lblVers.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVers.ForeColor = System.Drawing.Color.White
        Me.lblVers.Location = New System.Drawing.Point(208, 324)
        Me.lblVers.Name = "lblVers"
        Me.lblVers.Size = New System.Drawing.Size(103, 25)
        Me.lblVers.TabIndex = 2
        Me.lblVers.Text = "Version 7"
        '
        'frmFront
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(585, 361)
        Me.Controls.Add(Me.lblVers)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "frmFront"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Poles 'n' Wires"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FunctionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnPoleStr As System.Windows.Forms.Button
    Friend WithEvents btnSpacing As System.Windows.Forms.Button
    Friend WithEvents DataBasesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnTip As System.Windows.Forms.Button
    Friend WithEvents OptionsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveOptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadOptionSetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnProfile As System.Windows.Forms.Button
    Friend WithEvents btnStays As System.Windows.Forms.Button
    Friend WithEvents btnStr As System.Windows.Forms.Button
    Friend WithEvents OpenToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblVers As System.Windows.Forms.Label
    Friend WithEvents cmbOthers As System.Windows.Forms.ComboBox
    Friend WithEvents timerUSB As System.Windows.Forms.Timer
    Friend WithEvents EmailSupportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportWorkingSetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimerNetwork As System.Windows.Forms.Timer
    Friend WithEvents NetworkLicencesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SuveyToDXFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddonsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BatchTiploadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents timerBatchPoles As System.Windows.Forms.Timer
End Class
