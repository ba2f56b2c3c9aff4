<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRatings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRatings))
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FiuleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.radEmerg = New System.Windows.Forms.RadioButton()
        Me.radNormal = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.radWinN = New System.Windows.Forms.RadioButton()
        Me.radWinDay = New System.Windows.Forms.RadioButton()
        Me.radSumN = New System.Windows.Forms.RadioButton()
        Me.radSumDay = New System.Windows.Forms.RadioButton()
        Me.txtcondTemp = New CustomControls.clsxTextBox()
        Me.txtAmbTemp = New CustomControls.clsxTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtVel = New CustomControls.clsxTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtAngle = New CustomControls.clsxTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtSolarRad = New CustomControls.clsxTextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtAlbedo = New CustomControls.clsxTextBox()
        Me.txtAbs = New CustomControls.clsxTextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtEmm = New CustomControls.clsxTextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chkUseAlbedo = New System.Windows.Forms.CheckBox()
        Me.txtVolt = New CustomControls.clsxTextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtDens = New CustomControls.clsxTextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblRise = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.HtmlPanel1 = New HtmlRenderer.HtmlPanel()
        Me.txtCurrent = New CustomControls.clsxTextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.txtProj = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.HtmlPanel2 = New HtmlRenderer.HtmlPanel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Logo_name1 = New CustomControls.logo_name()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(89, 53)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(145, 20)
        Me.txtCode.TabIndex = 36
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(27, 56)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 13)
        Me.Label7.TabIndex = 35
        Me.Label7.Text = "Conductor"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FiuleToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(894, 24)
        Me.MenuStrip1.TabIndex = 37
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FiuleToolStripMenuItem
        '
        Me.FiuleToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.PrintToolStripMenuItem, Me.ExitToolStripMenuItem1})
        Me.FiuleToolStripMenuItem.Name = "FiuleToolStripMenuItem"
        Me.FiuleToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FiuleToolStripMenuItem.Text = "File"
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
        'ExitToolStripMenuItem1
        '
        Me.ExitToolStripMenuItem1.Name = "ExitToolStripMenuItem1"
        Me.ExitToolStripMenuItem1.Size = New System.Drawing.Size(103, 22)
        Me.ExitToolStripMenuItem1.Text = "Exit"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radEmerg)
        Me.GroupBox1.Controls.Add(Me.radNormal)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 79)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(107, 116)
        Me.GroupBox1.TabIndex = 38
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Rating Type"
        '
        'radEmerg
        '
        Me.radEmerg.AutoSize = True
        Me.radEmerg.Location = New System.Drawing.Point(6, 42)
        Me.radEmerg.Name = "radEmerg"
        Me.radEmerg.Size = New System.Drawing.Size(78, 17)
        Me.radEmerg.TabIndex = 1
        Me.radEmerg.Text = "Emergency"
        Me.radEmerg.UseVisualStyleBackColor = True
        '
        'radNormal
        '
        Me.radNormal.AutoSize = True
        Me.radNormal.Checked = True
        Me.radNormal.Location = New System.Drawing.Point(6, 19)
        Me.radNormal.Name = "radNormal"
        Me.radNormal.Size = New System.Drawing.Size(58, 17)
        Me.radNormal.TabIndex = 0
        Me.radNormal.TabStop = True
        Me.radNormal.Text = "Normal"
        Me.radNormal.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.radWinN)
        Me.GroupBox2.Controls.Add(Me.radWinDay)
        Me.GroupBox2.Controls.Add(Me.radSumN)
        Me.GroupBox2.Controls.Add(Me.radSumDay)
        Me.GroupBox2.Location = New System.Drawing.Point(127, 79)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(107, 116)
        Me.GroupBox2.TabIndex = 39
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Category"
        '
        'radWinN
        '
        Me.radWinN.AutoSize = True
        Me.radWinN.Location = New System.Drawing.Point(6, 88)
        Me.radWinN.Name = "radWinN"
        Me.radWinN.Size = New System.Drawing.Size(84, 17)
        Me.radWinN.TabIndex = 3
        Me.radWinN.Text = "Winter Night"
        Me.radWinN.UseVisualStyleBackColor = True
        '
        'radWinDay
        '
        Me.radWinDay.AutoSize = True
        Me.radWinDay.Location = New System.Drawing.Point(6, 65)
        Me.radWinDay.Name = "radWinDay"
        Me.radWinDay.Size = New System.Drawing.Size(78, 17)
        Me.radWinDay.TabIndex = 2
        Me.radWinDay.Text = "Winter Day"
        Me.radWinDay.UseVisualStyleBackColor = True
        '
        'radSumN
        '
        Me.radSumN.AutoSize = True
        Me.radSumN.Location = New System.Drawing.Point(6, 42)
        Me.radSumN.Name = "radSumN"
        Me.radSumN.Size = New System.Drawing.Size(91, 17)
        Me.radSumN.TabIndex = 1
        Me.radSumN.Text = "Summer Night"
        Me.radSumN.UseVisualStyleBackColor = True
        '
        'radSumDay
        '
        Me.radSumDay.AutoSize = True
        Me.radSumDay.Checked = True
        Me.radSumDay.Location = New System.Drawing.Point(6, 19)
        Me.radSumDay.Name = "radSumDay"
        Me.radSumDay.Size = New System.Drawing.Size(85, 17)
        Me.radSumDay.TabIndex = 0
        Me.radSumDay.TabStop = True
        Me.radSumDay.Text = "Summer Day"
        Me.radSumDay.UseVisualStyleBackColor = True
        '
        'txtcondTemp
        '
        Me.txtcondTemp.Location = New System.Drawing.Point(127, 277)
        Me.txtcondTemp.Name = "txtcondTemp"
        Me.txtcondTemp.Size = New System.Drawing.Size(60, 20)
        Me.txtcondTemp.TabIndex = 41
        Me.txtcondTemp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtAmbTemp
        '
        Me.txtAmbTemp.Location = New System.Drawing.Point(449, 27)
        Me.txtAmbTemp.Name = "txtAmbTemp"
        Me.txtAmbTemp.Size = New System.Drawing.Size(60, 20)
        Me.txtAmbTemp.TabIndex = 43
        Me.txtAmbTemp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(308, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(135, 17)
        Me.Label2.TabIndex = 42
        Me.Label2.Text = "Ambient Temperature"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(308, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(135, 17)
        Me.Label3.TabIndex = 44
        Me.Label3.Text = "Temperature rise"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtVel
        '
        Me.txtVel.Location = New System.Drawing.Point(449, 79)
        Me.txtVel.Name = "txtVel"
        Me.txtVel.Size = New System.Drawing.Size(60, 20)
        Me.txtVel.TabIndex = 47
        Me.txtVel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(308, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(135, 17)
        Me.Label4.TabIndex = 46
        Me.Label4.Text = "Wind velocity (m/s)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAngle
        '
        Me.txtAngle.Location = New System.Drawing.Point(449, 105)
        Me.txtAngle.Name = "txtAngle"
        Me.txtAngle.Size = New System.Drawing.Size(60, 20)
        Me.txtAngle.TabIndex = 49
        Me.txtAngle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(308, 108)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(135, 17)
        Me.Label5.TabIndex = 48
        Me.Label5.Text = "Wind angle to conductor"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtSolarRad
        '
        Me.txtSolarRad.Location = New System.Drawing.Point(449, 131)
        Me.txtSolarRad.Name = "txtSolarRad"
        Me.txtSolarRad.Size = New System.Drawing.Size(60, 20)
        Me.txtSolarRad.TabIndex = 51
        Me.txtSolarRad.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(267, 134)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(176, 17)
        Me.Label6.TabIndex = 50
        Me.Label6.Text = "Intensity of solar radiation (W/m²)"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAlbedo
        '
        Me.txtAlbedo.Location = New System.Drawing.Point(449, 157)
        Me.txtAlbedo.Name = "txtAlbedo"
        Me.txtAlbedo.Size = New System.Drawing.Size(60, 20)
        Me.txtAlbedo.TabIndex = 53
        Me.txtAlbedo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtAbs
        '
        Me.txtAbs.Location = New System.Drawing.Point(700, 27)
        Me.txtAbs.Name = "txtAbs"
        Me.txtAbs.Size = New System.Drawing.Size(60, 20)
        Me.txtAbs.TabIndex = 55
        Me.txtAbs.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(523, 30)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(171, 17)
        Me.Label9.TabIndex = 54
        Me.Label9.Text = "Solar absorption coefficient"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtEmm
        '
        Me.txtEmm.Location = New System.Drawing.Point(700, 53)
        Me.txtEmm.Name = "txtEmm"
        Me.txtEmm.Size = New System.Drawing.Size(60, 20)
        Me.txtEmm.TabIndex = 57
        Me.txtEmm.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(559, 56)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(135, 17)
        Me.Label10.TabIndex = 56
        Me.Label10.Text = "Emissivity"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkUseAlbedo
        '
        Me.chkUseAlbedo.AutoSize = True
        Me.chkUseAlbedo.Location = New System.Drawing.Point(250, 159)
        Me.chkUseAlbedo.Name = "chkUseAlbedo"
        Me.chkUseAlbedo.Size = New System.Drawing.Size(189, 17)
        Me.chkUseAlbedo.TabIndex = 58
        Me.chkUseAlbedo.Text = "Ground reflectance factor (Albedo)"
        Me.chkUseAlbedo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkUseAlbedo.UseVisualStyleBackColor = True
        '
        'txtVolt
        '
        Me.txtVolt.Location = New System.Drawing.Point(700, 79)
        Me.txtVolt.Name = "txtVolt"
        Me.txtVolt.Size = New System.Drawing.Size(60, 20)
        Me.txtVolt.TabIndex = 60
        Me.txtVolt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(559, 82)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(135, 17)
        Me.Label8.TabIndex = 59
        Me.Label8.Text = "LIne to line voltage (kV)"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDens
        '
        Me.txtDens.Location = New System.Drawing.Point(700, 105)
        Me.txtDens.Name = "txtDens"
        Me.txtDens.Size = New System.Drawing.Size(60, 20)
        Me.txtDens.TabIndex = 62
        Me.txtDens.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(559, 108)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(135, 17)
        Me.Label11.TabIndex = 61
        Me.Label11.Text = "Relative air density"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRise
        '
        Me.lblRise.AutoSize = True
        Me.lblRise.Location = New System.Drawing.Point(449, 56)
        Me.lblRise.Name = "lblRise"
        Me.lblRise.Size = New System.Drawing.Size(0, 13)
        Me.lblRise.TabIndex = 63
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 227)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(175, 44)
        Me.Button1.TabIndex = 64
        Me.Button1.Text = "Calculate conductor current rating for known Temperature"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(193, 227)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(175, 44)
        Me.Button2.TabIndex = 65
        Me.Button2.Text = "Calculate conductor Temperature for known current"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'HtmlPanel1
        '
        Me.HtmlPanel1.AutoScroll = True
        Me.HtmlPanel1.AvoidGeometryAntialias = False
        Me.HtmlPanel1.AvoidImagesLateLoading = False
        Me.HtmlPanel1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.HtmlPanel1.BaseStylesheet = Nothing
        Me.HtmlPanel1.Location = New System.Drawing.Point(515, 141)
        Me.HtmlPanel1.Name = "HtmlPanel1"
        Me.HtmlPanel1.Size = New System.Drawing.Size(367, 156)
        Me.HtmlPanel1.TabIndex = 66
        '
        'txtCurrent
        '
        Me.txtCurrent.Location = New System.Drawing.Point(308, 277)
        Me.txtCurrent.Name = "txtCurrent"
        Me.txtCurrent.Size = New System.Drawing.Size(60, 20)
        Me.txtCurrent.TabIndex = 67
        Me.txtCurrent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.Color.Red
        Me.Label16.Location = New System.Drawing.Point(12, 198)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(136, 13)
        Me.Label16.TabIndex = 68
        Me.Label16.Text = "This is a metric only module"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'txtProj
        '
        Me.txtProj.Location = New System.Drawing.Point(89, 27)
        Me.txtProj.Name = "txtProj"
        Me.txtProj.Size = New System.Drawing.Size(145, 20)
        Me.txtProj.TabIndex = 70
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 13)
        Me.Label1.TabIndex = 69
        Me.Label1.Text = "Project"
        '
        'HtmlPanel2
        '
        Me.HtmlPanel2.AutoScroll = True
        Me.HtmlPanel2.AvoidGeometryAntialias = False
        Me.HtmlPanel2.AvoidImagesLateLoading = False
        Me.HtmlPanel2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.HtmlPanel2.BaseStylesheet = Nothing
        Me.HtmlPanel2.Location = New System.Drawing.Point(515, 141)
        Me.HtmlPanel2.Name = "HtmlPanel2"
        Me.HtmlPanel2.Size = New System.Drawing.Size(367, 156)
        Me.HtmlPanel2.TabIndex = 66
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(45, 280)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(86, 17)
        Me.Label12.TabIndex = 71
        Me.Label12.Text = "Temperature"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(247, 280)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(51, 17)
        Me.Label13.TabIndex = 72
        Me.Label13.Text = "Current"
        '
        'Logo_name1
        '
        Me.Logo_name1.Location = New System.Drawing.Point(399, 243)
        Me.Logo_name1.Name = "Logo_name1"
        Me.Logo_name1.Size = New System.Drawing.Size(86, 69)
        Me.Logo_name1.TabIndex = 73
        '
        'frmRatings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(894, 311)
        Me.Controls.Add(Me.Logo_name1)
        Me.Controls.Add(Me.HtmlPanel2)
        Me.Controls.Add(Me.txtcondTemp)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtProj)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtCurrent)
        Me.Controls.Add(Me.HtmlPanel1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lblRise)
        Me.Controls.Add(Me.txtDens)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtVolt)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.chkUseAlbedo)
        Me.Controls.Add(Me.txtEmm)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtAbs)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtAlbedo)
        Me.Controls.Add(Me.txtSolarRad)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtAngle)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtVel)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtAmbTemp)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "frmRatings"
        Me.ShowInTaskbar = False
        Me.Text = "Conductor Ratings Calculator"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FiuleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents radEmerg As System.Windows.Forms.RadioButton
    Friend WithEvents radNormal As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents radWinN As System.Windows.Forms.RadioButton
    Friend WithEvents radWinDay As System.Windows.Forms.RadioButton
    Friend WithEvents radSumN As System.Windows.Forms.RadioButton
    Friend WithEvents radSumDay As System.Windows.Forms.RadioButton
    Friend WithEvents txtcondTemp As CustomControls.clsxTextBox
    Friend WithEvents txtAmbTemp As CustomControls.clsxTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtVel As CustomControls.clsxTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtAngle As CustomControls.clsxTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtSolarRad As CustomControls.clsxTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtAlbedo As CustomControls.clsxTextBox
    Friend WithEvents txtAbs As CustomControls.clsxTextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtEmm As CustomControls.clsxTextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents chkUseAlbedo As System.Windows.Forms.CheckBox
    Friend WithEvents txtVolt As CustomControls.clsxTextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtDens As CustomControls.clsxTextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblRise As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents HtmlPanel1 As HtmlRenderer.HtmlPanel
    Friend WithEvents txtCurrent As CustomControls.clsxTextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents txtProj As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents HtmlPanel2 As HtmlRenderer.HtmlPanel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Logo_name1 As CustomControls.logo_name
End Class
