<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSagCalc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSagCalc))
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.lblRes1 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtGndOffset = New CustomControls.clsxTextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ClsxTextBox14 = New CustomControls.clsxTextBox()
        Me.txtSpan = New CustomControls.clsxTextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtAtt1 = New CustomControls.clsxTextBox()
        Me.ClsxTextBox17 = New CustomControls.clsxTextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ClsxTextBox18 = New CustomControls.clsxTextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtDist = New CustomControls.clsxTextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtAtt2 = New CustomControls.clsxTextBox()
        Me.ClsxTextBox21 = New CustomControls.clsxTextBox()
        Me.ClsxTextBox22 = New CustomControls.clsxTextBox()
        Me.txtinSpan = New CustomControls.clsxTextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.ClsxTextBox24 = New CustomControls.clsxTextBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.lblSag1 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.lblRes2 = New System.Windows.Forms.Label()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.txtTime = New CustomControls.clsxTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtNum = New CustomControls.clsxTextBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.lblWave = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Logo_name1 = New CustomControls.logo_name()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(416, 262)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Span length"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(849, 335)
        Me.TabControl1.TabIndex = 12
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.Logo_name1)
        Me.TabPage1.Controls.Add(Me.lblRes1)
        Me.TabPage1.Controls.Add(Me.Button2)
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.txtGndOffset)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.ClsxTextBox14)
        Me.TabPage1.Controls.Add(Me.txtSpan)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.txtAtt1)
        Me.TabPage1.Controls.Add(Me.ClsxTextBox17)
        Me.TabPage1.Controls.Add(Me.Label17)
        Me.TabPage1.Controls.Add(Me.ClsxTextBox18)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.Label19)
        Me.TabPage1.Controls.Add(Me.txtDist)
        Me.TabPage1.Controls.Add(Me.Label20)
        Me.TabPage1.Controls.Add(Me.txtAtt2)
        Me.TabPage1.Controls.Add(Me.ClsxTextBox21)
        Me.TabPage1.Controls.Add(Me.ClsxTextBox22)
        Me.TabPage1.Controls.Add(Me.txtinSpan)
        Me.TabPage1.Controls.Add(Me.Label22)
        Me.TabPage1.Controls.Add(Me.Label23)
        Me.TabPage1.Controls.Add(Me.ClsxTextBox24)
        Me.TabPage1.Controls.Add(Me.PictureBox3)
        Me.TabPage1.Controls.Add(Me.Label24)
        Me.TabPage1.Controls.Add(Me.PictureBox4)
        Me.TabPage1.Controls.Add(Me.lblSag1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(841, 309)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Field measurements"
        '
        'lblRes1
        '
        Me.lblRes1.Location = New System.Drawing.Point(3, 222)
        Me.lblRes1.Name = "lblRes1"
        Me.lblRes1.Size = New System.Drawing.Size(138, 39)
        Me.lblRes1.TabIndex = 49
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(6, 199)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(107, 20)
        Me.Button2.TabIndex = 40
        Me.Button2.Text = "Print"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(6, 173)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(107, 20)
        Me.Button1.TabIndex = 39
        Me.Button1.Text = "Calculate"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(378, 289)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(105, 13)
        Me.Label13.TabIndex = 37
        Me.Label13.Text = "Ground offset (if any)"
        '
        'txtGndOffset
        '
        Me.txtGndOffset.Location = New System.Drawing.Point(300, 286)
        Me.txtGndOffset.Name = "txtGndOffset"
        Me.txtGndOffset.Size = New System.Drawing.Size(72, 20)
        Me.txtGndOffset.TabIndex = 30
        Me.txtGndOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(378, 289)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(105, 13)
        Me.Label14.TabIndex = 36
        Me.Label14.Text = "Ground offset (if any)"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(526, 263)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(64, 13)
        Me.Label15.TabIndex = 35
        Me.Label15.Text = "Span length"
        '
        'ClsxTextBox14
        '
        Me.ClsxTextBox14.Location = New System.Drawing.Point(300, 286)
        Me.ClsxTextBox14.Name = "ClsxTextBox14"
        Me.ClsxTextBox14.Size = New System.Drawing.Size(72, 20)
        Me.ClsxTextBox14.TabIndex = 31
        Me.ClsxTextBox14.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtSpan
        '
        Me.txtSpan.Location = New System.Drawing.Point(448, 260)
        Me.txtSpan.Name = "txtSpan"
        Me.txtSpan.Size = New System.Drawing.Size(72, 20)
        Me.txtSpan.TabIndex = 21
        Me.txtSpan.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(526, 263)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(64, 13)
        Me.Label16.TabIndex = 34
        Me.Label16.Text = "Span length"
        '
        'txtAtt1
        '
        Me.txtAtt1.Location = New System.Drawing.Point(175, 104)
        Me.txtAtt1.Name = "txtAtt1"
        Me.txtAtt1.Size = New System.Drawing.Size(72, 20)
        Me.txtAtt1.TabIndex = 12
        Me.txtAtt1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ClsxTextBox17
        '
        Me.ClsxTextBox17.Location = New System.Drawing.Point(448, 260)
        Me.ClsxTextBox17.Name = "ClsxTextBox17"
        Me.ClsxTextBox17.Size = New System.Drawing.Size(72, 20)
        Me.ClsxTextBox17.TabIndex = 23
        Me.ClsxTextBox17.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(378, 16)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(105, 13)
        Me.Label17.TabIndex = 33
        Me.Label17.Text = "Distance from Pole 1"
        '
        'ClsxTextBox18
        '
        Me.ClsxTextBox18.Location = New System.Drawing.Point(175, 104)
        Me.ClsxTextBox18.Name = "ClsxTextBox18"
        Me.ClsxTextBox18.Size = New System.Drawing.Size(72, 20)
        Me.ClsxTextBox18.TabIndex = 13
        Me.ClsxTextBox18.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(122, 88)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(125, 13)
        Me.Label18.TabIndex = 19
        Me.Label18.Text = "Pole 1 attachment height"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(378, 16)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(105, 13)
        Me.Label19.TabIndex = 32
        Me.Label19.Text = "Distance from Pole 1"
        '
        'txtDist
        '
        Me.txtDist.Location = New System.Drawing.Point(300, 13)
        Me.txtDist.Name = "txtDist"
        Me.txtDist.Size = New System.Drawing.Size(72, 20)
        Me.txtDist.TabIndex = 26
        Me.txtDist.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(122, 88)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(125, 13)
        Me.Label20.TabIndex = 17
        Me.Label20.Text = "Pole 1 attachment height"
        '
        'txtAtt2
        '
        Me.txtAtt2.Location = New System.Drawing.Point(700, 71)
        Me.txtAtt2.Name = "txtAtt2"
        Me.txtAtt2.Size = New System.Drawing.Size(72, 20)
        Me.txtAtt2.TabIndex = 15
        Me.txtAtt2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ClsxTextBox21
        '
        Me.ClsxTextBox21.Location = New System.Drawing.Point(300, 13)
        Me.ClsxTextBox21.Name = "ClsxTextBox21"
        Me.ClsxTextBox21.Size = New System.Drawing.Size(72, 20)
        Me.ClsxTextBox21.TabIndex = 27
        Me.ClsxTextBox21.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ClsxTextBox22
        '
        Me.ClsxTextBox22.Location = New System.Drawing.Point(700, 71)
        Me.ClsxTextBox22.Name = "ClsxTextBox22"
        Me.ClsxTextBox22.Size = New System.Drawing.Size(72, 20)
        Me.ClsxTextBox22.TabIndex = 18
        Me.ClsxTextBox22.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtinSpan
        '
        Me.txtinSpan.Location = New System.Drawing.Point(400, 155)
        Me.txtinSpan.Name = "txtinSpan"
        Me.txtinSpan.Size = New System.Drawing.Size(72, 20)
        Me.txtinSpan.TabIndex = 24
        Me.txtinSpan.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(397, 139)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(123, 13)
        Me.Label22.TabIndex = 29
        Me.Label22.Text = "In-span measured height"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(697, 55)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(125, 13)
        Me.Label23.TabIndex = 22
        Me.Label23.Text = "Pole 2 attachment height"
        '
        'ClsxTextBox24
        '
        Me.ClsxTextBox24.Location = New System.Drawing.Point(400, 155)
        Me.ClsxTextBox24.Name = "ClsxTextBox24"
        Me.ClsxTextBox24.Size = New System.Drawing.Size(72, 20)
        Me.ClsxTextBox24.TabIndex = 25
        Me.ClsxTextBox24.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(203, 10)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(500, 270)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 16
        Me.PictureBox3.TabStop = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(697, 55)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(125, 13)
        Me.Label24.TabIndex = 20
        Me.Label24.Text = "Pole 2 attachment height"
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(203, 10)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(500, 270)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox4.TabIndex = 14
        Me.PictureBox4.TabStop = False
        '
        'lblSag1
        '
        Me.lblSag1.Location = New System.Drawing.Point(15, 16)
        Me.lblSag1.Name = "lblSag1"
        Me.lblSag1.Size = New System.Drawing.Size(173, 134)
        Me.lblSag1.TabIndex = 38
        Me.lblSag1.Text = "Label1"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Controls.Add(Me.lblRes2)
        Me.TabPage2.Controls.Add(Me.lblTime)
        Me.TabPage2.Controls.Add(Me.txtTime)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.txtNum)
        Me.TabPage2.Controls.Add(Me.Button4)
        Me.TabPage2.Controls.Add(Me.lblWave)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(841, 309)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Wave/swing sag"
        '
        'lblRes2
        '
        Me.lblRes2.Location = New System.Drawing.Point(3, 222)
        Me.lblRes2.Name = "lblRes2"
        Me.lblRes2.Size = New System.Drawing.Size(147, 39)
        Me.lblRes2.TabIndex = 48
        '
        'lblTime
        '
        Me.lblTime.Location = New System.Drawing.Point(252, 62)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(105, 34)
        Me.lblTime.TabIndex = 47
        Me.lblTime.Text = "Time for waves (sec)"
        '
        'txtTime
        '
        Me.txtTime.Location = New System.Drawing.Point(363, 59)
        Me.txtTime.Name = "txtTime"
        Me.txtTime.Size = New System.Drawing.Size(72, 20)
        Me.txtTime.TabIndex = 46
        Me.txtTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(252, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = "Number of waves"
        '
        'txtNum
        '
        Me.txtNum.Location = New System.Drawing.Point(363, 33)
        Me.txtNum.Name = "txtNum"
        Me.txtNum.Size = New System.Drawing.Size(72, 20)
        Me.txtNum.TabIndex = 44
        Me.txtNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(6, 173)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(107, 20)
        Me.Button4.TabIndex = 42
        Me.Button4.Text = "Calculate"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'lblWave
        '
        Me.lblWave.Location = New System.Drawing.Point(15, 16)
        Me.lblWave.Name = "lblWave"
        Me.lblWave.Size = New System.Drawing.Size(173, 79)
        Me.lblWave.TabIndex = 41
        Me.lblWave.Text = "Label1"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(416, 262)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(64, 13)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "Span length"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'Logo_name1
        '
        Me.Logo_name1.Location = New System.Drawing.Point(755, 241)
        Me.Logo_name1.Name = "Logo_name1"
        Me.Logo_name1.Size = New System.Drawing.Size(86, 69)
        Me.Logo_name1.TabIndex = 13
        '
        'frmSagCalc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(849, 335)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label5)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSagCalc"
        Me.ShowInTaskbar = False
        Me.Text = "Sag from Field Measurements"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents lblSag1 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtGndOffset As CustomControls.clsxTextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ClsxTextBox14 As CustomControls.clsxTextBox
    Friend WithEvents txtSpan As CustomControls.clsxTextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtAtt1 As CustomControls.clsxTextBox
    Friend WithEvents ClsxTextBox17 As CustomControls.clsxTextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents ClsxTextBox18 As CustomControls.clsxTextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtDist As CustomControls.clsxTextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtAtt2 As CustomControls.clsxTextBox
    Friend WithEvents ClsxTextBox21 As CustomControls.clsxTextBox
    Friend WithEvents ClsxTextBox22 As CustomControls.clsxTextBox
    Friend WithEvents txtinSpan As CustomControls.clsxTextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents ClsxTextBox24 As CustomControls.clsxTextBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents lblWave As System.Windows.Forms.Label
    Friend WithEvents lblRes1 As System.Windows.Forms.Label
    Friend WithEvents lblRes2 As System.Windows.Forms.Label
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents txtTime As CustomControls.clsxTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtNum As CustomControls.clsxTextBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Logo_name1 As CustomControls.logo_name
End Class
