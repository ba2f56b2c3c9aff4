<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCapacitance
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCapacitance))
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txthtA = New CustomControls.clsxTextBox()
        Me.txthtB = New CustomControls.clsxTextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txthtC = New CustomControls.clsxTextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtlen12 = New CustomControls.clsxTextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtlen23 = New CustomControls.clsxTextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtlen13 = New CustomControls.clsxTextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtFreq = New CustomControls.clsxTextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.dgvResult = New System.Windows.Forms.DataGridView()
        Me.txtFactor = New CustomControls.clsxTextBox()
        Me.chkCorrFact = New System.Windows.Forms.CheckBox()
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.lblProp = New System.Windows.Forms.Label()
        Me.dgvCond = New System.Windows.Forms.DataGridView()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Logo_name1 = New CustomControls.logo_name()
        CType(Me.dgvResult, System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.dgvCond, System.ComponentModel.ISupportInitialize).BeginInit
        Me.MenuStrip1.SuspendLayout
        Me.SuspendLayout
        '
        'Label7
        '
        Me.Label7.AutoSize = true
        Me.Label7.Location = New System.Drawing.Point(12, 30)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Conductor"
        '
        'Label8
        '
        Me.Label8.AutoSize = true
        Me.Label8.Location = New System.Drawing.Point(281, 91)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(47, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Phase A"
        '
        'txthtA
        '
        Me.txthtA.Location = New System.Drawing.Point(338, 88)
        Me.txthtA.Name = "txthtA"
        Me.txthtA.Size = New System.Drawing.Size(100, 20)
        Me.txthtA.TabIndex = 15
        Me.txthtA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txthtB
        '
        Me.txthtB.Location = New System.Drawing.Point(338, 114)
        Me.txthtB.Name = "txthtB"
        Me.txthtB.Size = New System.Drawing.Size(100, 20)
        Me.txthtB.TabIndex = 17
        Me.txthtB.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = true
        Me.Label9.Location = New System.Drawing.Point(281, 117)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(47, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Phase B"
        '
        'txthtC
        '
        Me.txthtC.Location = New System.Drawing.Point(338, 140)
        Me.txthtC.Name = "txthtC"
        Me.txthtC.Size = New System.Drawing.Size(100, 20)
        Me.txthtC.TabIndex = 19
        Me.txthtC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.AutoSize = true
        Me.Label10.Location = New System.Drawing.Point(281, 143)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(47, 13)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Phase C"
        '
        'txtlen12
        '
        Me.txtlen12.Location = New System.Drawing.Point(338, 189)
        Me.txtlen12.Name = "txtlen12"
        Me.txtlen12.Size = New System.Drawing.Size(100, 20)
        Me.txtlen12.TabIndex = 21
        Me.txtlen12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.AutoSize = true
        Me.Label11.Location = New System.Drawing.Point(281, 192)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(36, 13)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "A to B"
        '
        'txtlen23
        '
        Me.txtlen23.Location = New System.Drawing.Point(338, 215)
        Me.txtlen23.Name = "txtlen23"
        Me.txtlen23.Size = New System.Drawing.Size(100, 20)
        Me.txtlen23.TabIndex = 23
        Me.txtlen23.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label12
        '
        Me.Label12.AutoSize = true
        Me.Label12.Location = New System.Drawing.Point(281, 218)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(36, 13)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "B to C"
        '
        'txtlen13
        '
        Me.txtlen13.Location = New System.Drawing.Point(338, 241)
        Me.txtlen13.Name = "txtlen13"
        Me.txtlen13.Size = New System.Drawing.Size(100, 20)
        Me.txtlen13.TabIndex = 25
        Me.txtlen13.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = true
        Me.Label13.Location = New System.Drawing.Point(281, 244)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(36, 13)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "A to C"
        '
        'txtFreq
        '
        Me.txtFreq.Location = New System.Drawing.Point(150, 238)
        Me.txtFreq.Name = "txtFreq"
        Me.txtFreq.Size = New System.Drawing.Size(100, 20)
        Me.txtFreq.TabIndex = 27
        Me.txtFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label14
        '
        Me.Label14.AutoSize = true
        Me.Label14.Location = New System.Drawing.Point(12, 241)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(111, 13)
        Me.Label14.TabIndex = 26
        Me.Label14.Text = "Supply frequency (Hz)"
        '
        'dgvResult
        '
        Me.dgvResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvResult.Location = New System.Drawing.Point(474, 72)
        Me.dgvResult.Name = "dgvResult"
        Me.dgvResult.Size = New System.Drawing.Size(319, 177)
        Me.dgvResult.TabIndex = 28
        '
        'txtFactor
        '
        Me.txtFactor.Location = New System.Drawing.Point(150, 264)
        Me.txtFactor.Name = "txtFactor"
        Me.txtFactor.Size = New System.Drawing.Size(100, 20)
        Me.txtFactor.TabIndex = 30
        Me.txtFactor.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkCorrFact
        '
        Me.chkCorrFact.AutoSize = true
        Me.chkCorrFact.Location = New System.Drawing.Point(15, 266)
        Me.chkCorrFact.Name = "chkCorrFact"
        Me.chkCorrFact.Size = New System.Drawing.Size(129, 17)
        Me.chkCorrFact.TabIndex = 31
        Me.chkCorrFact.Text = "Use Correction Factor"
        Me.chkCorrFact.UseVisualStyleBackColor = true
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(74, 27)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(121, 20)
        Me.txtCode.TabIndex = 34
        '
        'lblProp
        '
        Me.lblProp.AutoSize = true
        Me.lblProp.Location = New System.Drawing.Point(12, 50)
        Me.lblProp.Name = "lblProp"
        Me.lblProp.Size = New System.Drawing.Size(109, 13)
        Me.lblProp.TabIndex = 36
        Me.lblProp.Text = "Conductor Properties:"
        '
        'dgvCond
        '
        Me.dgvCond.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCond.Location = New System.Drawing.Point(15, 72)
        Me.dgvCond.Name = "dgvCond"
        Me.dgvCond.Size = New System.Drawing.Size(235, 154)
        Me.dgvCond.TabIndex = 37
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(474, 21)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(95, 22)
        Me.Button1.TabIndex = 38
        Me.Button1.Text = "Calculate"
        Me.Button1.UseVisualStyleBackColor = true
        '
        'Label16
        '
        Me.Label16.AutoSize = true
        Me.Label16.ForeColor = System.Drawing.Color.Red
        Me.Label16.Location = New System.Drawing.Point(471, 267)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(136, 13)
        Me.Label16.TabIndex = 39
        Me.Label16.Text = "This is a metric only module"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ExitToolStripMenuItem1})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(805, 24)
        Me.MenuStrip1.TabIndex = 41
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.PrintToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.PrintToolStripMenuItem.Text = "Print"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'ExitToolStripMenuItem1
        '
        Me.ExitToolStripMenuItem1.Name = "ExitToolStripMenuItem1"
        Me.ExitToolStripMenuItem1.Size = New System.Drawing.Size(37, 20)
        Me.ExitToolStripMenuItem1.Text = "Exit"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(281, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(157, 33)
        Me.Label2.TabIndex = 42
        Me.Label2.Text = "Enter conductor configuration (lengths in metres)"
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(281, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(157, 13)
        Me.Label3.TabIndex = 43
        Me.Label3.Text = "Conductor height above ground"
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.Location = New System.Drawing.Point(281, 169)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(105, 13)
        Me.Label4.TabIndex = 44
        Me.Label4.Text = "Interphase distances"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(471, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 13)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = "Results:"
        '
        'Logo_name1
        '
        Me.Logo_name1.Location = New System.Drawing.Point(720, 0)
        Me.Logo_name1.Name = "Logo_name1"
        Me.Logo_name1.Size = New System.Drawing.Size(86, 69)
        Me.Logo_name1.TabIndex = 46
        '
        'frmCapacitance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"),System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(805, 295)
        Me.Controls.Add(Me.Logo_name1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.dgvCond)
        Me.Controls.Add(Me.lblProp)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.chkCorrFact)
        Me.Controls.Add(Me.txtFactor)
        Me.Controls.Add(Me.dgvResult)
        Me.Controls.Add(Me.txtFreq)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtlen13)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtlen23)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtlen12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txthtC)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txthtB)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txthtA)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = false
        Me.Name = "frmCapacitance"
        Me.ShowInTaskbar = false
        Me.Text = "Line Reactance - bare conductors only"
        CType(Me.dgvResult, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.dgvCond, System.ComponentModel.ISupportInitialize).EndInit
        Me.MenuStrip1.ResumeLayout(false)
        Me.MenuStrip1.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txthtA As CustomControls.clsxTextBox
    Friend WithEvents txthtB As CustomControls.clsxTextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txthtC As CustomControls.clsxTextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtlen12 As CustomControls.clsxTextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtlen23 As CustomControls.clsxTextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtlen13 As CustomControls.clsxTextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtFreq As CustomControls.clsxTextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents dgvResult As System.Windows.Forms.DataGridView
    Friend WithEvents txtFactor As CustomControls.clsxTextBox
    Friend WithEvents chkCorrFact As System.Windows.Forms.CheckBox
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents lblProp As System.Windows.Forms.Label
    Friend WithEvents dgvCond As System.Windows.Forms.DataGridView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Logo_name1 As CustomControls.logo_name
End Class
