<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.txtDir2 = New System.Windows.Forms.TextBox()
        Me.txtG2 = New System.Windows.Forms.TextBox()
        Me.txtA2 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtDir1 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtPoleHt = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtG1 = New System.Windows.Forms.TextBox()
        Me.txtA1 = New System.Windows.Forms.TextBox()
        Me.txtDir = New System.Windows.Forms.TextBox()
        Me.txtTip = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblVert = New System.Windows.Forms.Label()
        Me.lblR2 = New System.Windows.Forms.Label()
        Me.lblR1 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.txtFlex1 = New CustomControls.clsxTextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.btmCopy = New System.Windows.Forms.Button()
        Me.lblVer0 = New System.Windows.Forms.Label()
        Me.lblLoad0 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.btnRep0 = New System.Windows.Forms.Button()
        Me.btnClear0 = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtDir0 = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtPl0 = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtStDir0 = New System.Windows.Forms.TextBox()
        Me.txtSt0 = New System.Windows.Forms.TextBox()
        Me.txtTipDir0 = New System.Windows.Forms.TextBox()
        Me.txtTipLd0 = New System.Windows.Forms.TextBox()
        Me.btnCalc0 = New System.Windows.Forms.Button()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.txtx = New CustomControls.clsxTextBox()
        Me.txthc = New CustomControls.clsxTextBox()
        Me.txtangless = New CustomControls.clsxTextBox()
        Me.txtd = New CustomControls.clsxTextBox()
        Me.txthtss = New CustomControls.clsxTextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblSS = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtIDss = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.btmReportSidewalk = New System.Windows.Forms.Button()
        Me.btnClearSidewalk = New System.Windows.Forms.Button()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtknss = New System.Windows.Forms.TextBox()
        Me.btnSidewalk = New System.Windows.Forms.Button()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.chkStayonly = New System.Windows.Forms.CheckBox()
        Me.lbl1 = New HtmlRenderer.HtmlLabel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtDiam = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.comboGrade = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblStayCap = New System.Windows.Forms.Label()
        Me.lblData = New System.Windows.Forms.Label()
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Logo_name1 = New CustomControls.logo_name()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtDir2
        '
        Me.txtDir2.Location = New System.Drawing.Point(193, 259)
        Me.txtDir2.Name = "txtDir2"
        Me.txtDir2.Size = New System.Drawing.Size(53, 20)
        Me.txtDir2.TabIndex = 9
        Me.txtDir2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtG2
        '
        Me.txtG2.Location = New System.Drawing.Point(193, 233)
        Me.txtG2.Name = "txtG2"
        Me.txtG2.Size = New System.Drawing.Size(53, 20)
        Me.txtG2.TabIndex = 8
        Me.txtG2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtA2
        '
        Me.txtA2.Location = New System.Drawing.Point(193, 207)
        Me.txtA2.Name = "txtA2"
        Me.txtA2.Size = New System.Drawing.Size(53, 20)
        Me.txtA2.TabIndex = 7
        Me.txtA2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(51, 262)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(49, 13)
        Me.Label16.TabIndex = 98
        Me.Label16.Text = "Direction"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDir1
        '
        Me.txtDir1.Location = New System.Drawing.Point(106, 259)
        Me.txtDir1.Name = "txtDir1"
        Me.txtDir1.Size = New System.Drawing.Size(53, 20)
        Me.txtDir1.TabIndex = 6
        Me.txtDir1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(38, 134)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(62, 13)
        Me.Label14.TabIndex = 94
        Me.Label14.Text = "Pole Height"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPoleHt
        '
        Me.txtPoleHt.Location = New System.Drawing.Point(106, 131)
        Me.txtPoleHt.Name = "txtPoleHt"
        Me.txtPoleHt.Size = New System.Drawing.Size(53, 20)
        Me.txtPoleHt.TabIndex = 3
        Me.txtPoleHt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(106, 191)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 13)
        Me.Label7.TabIndex = 85
        Me.Label7.Text = "Stay 1"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(193, 191)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 13)
        Me.Label6.TabIndex = 84
        Me.Label6.Text = "Stay 2"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtG1
        '
        Me.txtG1.Location = New System.Drawing.Point(106, 233)
        Me.txtG1.Name = "txtG1"
        Me.txtG1.Size = New System.Drawing.Size(53, 20)
        Me.txtG1.TabIndex = 5
        Me.txtG1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtA1
        '
        Me.txtA1.Location = New System.Drawing.Point(106, 207)
        Me.txtA1.Name = "txtA1"
        Me.txtA1.Size = New System.Drawing.Size(53, 20)
        Me.txtA1.TabIndex = 4
        Me.txtA1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDir
        '
        Me.txtDir.Location = New System.Drawing.Point(106, 105)
        Me.txtDir.Name = "txtDir"
        Me.txtDir.Size = New System.Drawing.Size(53, 20)
        Me.txtDir.TabIndex = 2
        Me.txtDir.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTip
        '
        Me.txtTip.Location = New System.Drawing.Point(106, 79)
        Me.txtTip.Name = "txtTip"
        Me.txtTip.Size = New System.Drawing.Size(53, 20)
        Me.txtTip.TabIndex = 1
        Me.txtTip.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(89, 340)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(60, 26)
        Me.Button1.TabIndex = 82
        Me.Button1.Text = "Calculate"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 235)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(82, 13)
        Me.Label4.TabIndex = 69
        Me.Label4.Text = "Angle to ground"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 212)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(93, 13)
        Me.Label3.TabIndex = 68
        Me.Label3.Text = "Attachment height"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(51, 108)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 13)
        Me.Label2.TabIndex = 66
        Me.Label2.Text = "Direction"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(41, 82)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 64
        Me.Label1.Text = "Tipload kN"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(36, 288)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(64, 13)
        Me.Label17.TabIndex = 103
        Me.Label17.Text = "Load in stay"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(284, 253)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(97, 39)
        Me.Label5.TabIndex = 105
        Me.Label5.Text = "Vertical load on pole due to stays"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(186, 340)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(60, 26)
        Me.Button2.TabIndex = 107
        Me.Button2.Text = "Clear"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(287, 340)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(60, 26)
        Me.Button3.TabIndex = 108
        Me.Button3.Text = "Report"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'txtID
        '
        Me.txtID.Location = New System.Drawing.Point(106, 35)
        Me.txtID.Name = "txtID"
        Me.txtID.Size = New System.Drawing.Size(269, 20)
        Me.txtID.TabIndex = 109
        Me.txtID.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(55, 38)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(42, 13)
        Me.Label8.TabIndex = 110
        Me.Label8.Text = "Pole ID"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblVert)
        Me.Panel1.Controls.Add(Me.lblR2)
        Me.Panel1.Controls.Add(Me.lblR1)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.txtID)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.txtDir2)
        Me.Panel1.Controls.Add(Me.txtG2)
        Me.Panel1.Controls.Add(Me.txtA2)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.txtDir1)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.txtPoleHt)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.txtG1)
        Me.Panel1.Controls.Add(Me.txtA1)
        Me.Panel1.Controls.Add(Me.txtDir)
        Me.Panel1.Controls.Add(Me.txtTip)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(6, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(422, 374)
        Me.Panel1.TabIndex = 111
        '
        'lblVert
        '
        Me.lblVert.BackColor = System.Drawing.Color.Yellow
        Me.lblVert.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVert.Location = New System.Drawing.Point(305, 285)
        Me.lblVert.Name = "lblVert"
        Me.lblVert.Size = New System.Drawing.Size(53, 20)
        Me.lblVert.TabIndex = 115
        Me.lblVert.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblR2
        '
        Me.lblR2.BackColor = System.Drawing.Color.Yellow
        Me.lblR2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblR2.Location = New System.Drawing.Point(193, 285)
        Me.lblR2.Name = "lblR2"
        Me.lblR2.Size = New System.Drawing.Size(53, 20)
        Me.lblR2.TabIndex = 113
        Me.lblR2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblR1
        '
        Me.lblR1.BackColor = System.Drawing.Color.Yellow
        Me.lblR1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblR1.Location = New System.Drawing.Point(106, 285)
        Me.lblR1.Name = "lblR1"
        Me.lblR1.Size = New System.Drawing.Size(53, 20)
        Me.lblR1.TabIndex = 112
        Me.lblR1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(-1, 10)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(422, 13)
        Me.Label12.TabIndex = 111
        Me.Label12.Text = "Calculate the load in the stays"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(441, 414)
        Me.TabControl1.TabIndex = 113
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Panel3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(433, 388)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "One stay"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.txtFlex1)
        Me.Panel3.Controls.Add(Me.Label18)
        Me.Panel3.Controls.Add(Me.btmCopy)
        Me.Panel3.Controls.Add(Me.lblVer0)
        Me.Panel3.Controls.Add(Me.lblLoad0)
        Me.Panel3.Controls.Add(Me.Label21)
        Me.Panel3.Controls.Add(Me.TextBox1)
        Me.Panel3.Controls.Add(Me.Label22)
        Me.Panel3.Controls.Add(Me.btnRep0)
        Me.Panel3.Controls.Add(Me.btnClear0)
        Me.Panel3.Controls.Add(Me.Label23)
        Me.Panel3.Controls.Add(Me.Label24)
        Me.Panel3.Controls.Add(Me.Label25)
        Me.Panel3.Controls.Add(Me.txtDir0)
        Me.Panel3.Controls.Add(Me.Label26)
        Me.Panel3.Controls.Add(Me.txtPl0)
        Me.Panel3.Controls.Add(Me.Label28)
        Me.Panel3.Controls.Add(Me.txtStDir0)
        Me.Panel3.Controls.Add(Me.txtSt0)
        Me.Panel3.Controls.Add(Me.txtTipDir0)
        Me.Panel3.Controls.Add(Me.txtTipLd0)
        Me.Panel3.Controls.Add(Me.btnCalc0)
        Me.Panel3.Controls.Add(Me.Label30)
        Me.Panel3.Controls.Add(Me.Label31)
        Me.Panel3.Controls.Add(Me.Label32)
        Me.Panel3.Controls.Add(Me.Label33)
        Me.Panel3.Location = New System.Drawing.Point(6, 6)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(422, 374)
        Me.Panel3.TabIndex = 112
        '
        'txtFlex1
        '
        Me.txtFlex1.Location = New System.Drawing.Point(106, 157)
        Me.txtFlex1.Name = "txtFlex1"
        Me.txtFlex1.Size = New System.Drawing.Size(53, 20)
        Me.txtFlex1.TabIndex = 119
        Me.txtFlex1.Text = "0"
        Me.txtFlex1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtFlex1.Visible = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(48, 160)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(52, 13)
        Me.Label18.TabIndex = 118
        Me.Label18.Text = "Flex point"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label18.Visible = False
        '
        'btmCopy
        '
        Me.btmCopy.Location = New System.Drawing.Point(223, 340)
        Me.btmCopy.Name = "btmCopy"
        Me.btmCopy.Size = New System.Drawing.Size(60, 26)
        Me.btmCopy.TabIndex = 116
        Me.btmCopy.Text = "Copy"
        Me.btmCopy.UseVisualStyleBackColor = True
        '
        'lblVer0
        '
        Me.lblVer0.BackColor = System.Drawing.Color.Yellow
        Me.lblVer0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVer0.Location = New System.Drawing.Point(305, 285)
        Me.lblVer0.Name = "lblVer0"
        Me.lblVer0.Size = New System.Drawing.Size(53, 20)
        Me.lblVer0.TabIndex = 115
        Me.lblVer0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLoad0
        '
        Me.lblLoad0.BackColor = System.Drawing.Color.Yellow
        Me.lblLoad0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLoad0.Location = New System.Drawing.Point(106, 285)
        Me.lblLoad0.Name = "lblLoad0"
        Me.lblLoad0.Size = New System.Drawing.Size(53, 20)
        Me.lblLoad0.TabIndex = 112
        Me.lblLoad0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(-1, 10)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(422, 13)
        Me.Label21.TabIndex = 111
        Me.Label21.Text = "Calculate the load in the stay"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(106, 35)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(269, 20)
        Me.TextBox1.TabIndex = 109
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(55, 38)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(42, 13)
        Me.Label22.TabIndex = 110
        Me.Label22.Text = "Pole ID"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnRep0
        '
        Me.btnRep0.Location = New System.Drawing.Point(315, 340)
        Me.btnRep0.Name = "btnRep0"
        Me.btnRep0.Size = New System.Drawing.Size(60, 26)
        Me.btnRep0.TabIndex = 108
        Me.btnRep0.Text = "Report"
        Me.btnRep0.UseVisualStyleBackColor = True
        '
        'btnClear0
        '
        Me.btnClear0.Location = New System.Drawing.Point(134, 340)
        Me.btnClear0.Name = "btnClear0"
        Me.btnClear0.Size = New System.Drawing.Size(60, 26)
        Me.btnClear0.TabIndex = 107
        Me.btnClear0.Text = "Clear"
        Me.btnClear0.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(284, 253)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(97, 39)
        Me.Label23.TabIndex = 105
        Me.Label23.Text = "Vertical load on pole due to stay"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(36, 288)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(64, 13)
        Me.Label24.TabIndex = 103
        Me.Label24.Text = "Load in stay"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(51, 262)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(49, 13)
        Me.Label25.TabIndex = 98
        Me.Label25.Text = "Direction"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDir0
        '
        Me.txtDir0.Location = New System.Drawing.Point(106, 259)
        Me.txtDir0.Name = "txtDir0"
        Me.txtDir0.Size = New System.Drawing.Size(53, 20)
        Me.txtDir0.TabIndex = 6
        Me.txtDir0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(38, 134)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(62, 13)
        Me.Label26.TabIndex = 94
        Me.Label26.Text = "Pole Height"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPl0
        '
        Me.txtPl0.Location = New System.Drawing.Point(106, 131)
        Me.txtPl0.Name = "txtPl0"
        Me.txtPl0.Size = New System.Drawing.Size(53, 20)
        Me.txtPl0.TabIndex = 3
        Me.txtPl0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(106, 191)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(53, 13)
        Me.Label28.TabIndex = 85
        Me.Label28.Text = "Stay"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtStDir0
        '
        Me.txtStDir0.Location = New System.Drawing.Point(106, 233)
        Me.txtStDir0.Name = "txtStDir0"
        Me.txtStDir0.Size = New System.Drawing.Size(53, 20)
        Me.txtStDir0.TabIndex = 5
        Me.txtStDir0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtSt0
        '
        Me.txtSt0.Location = New System.Drawing.Point(106, 207)
        Me.txtSt0.Name = "txtSt0"
        Me.txtSt0.Size = New System.Drawing.Size(53, 20)
        Me.txtSt0.TabIndex = 4
        Me.txtSt0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTipDir0
        '
        Me.txtTipDir0.Location = New System.Drawing.Point(106, 105)
        Me.txtTipDir0.Name = "txtTipDir0"
        Me.txtTipDir0.Size = New System.Drawing.Size(53, 20)
        Me.txtTipDir0.TabIndex = 2
        Me.txtTipDir0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTipLd0
        '
        Me.txtTipLd0.Location = New System.Drawing.Point(106, 79)
        Me.txtTipLd0.Name = "txtTipLd0"
        Me.txtTipLd0.Size = New System.Drawing.Size(53, 20)
        Me.txtTipLd0.TabIndex = 1
        Me.txtTipLd0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnCalc0
        '
        Me.btnCalc0.Location = New System.Drawing.Point(44, 340)
        Me.btnCalc0.Name = "btnCalc0"
        Me.btnCalc0.Size = New System.Drawing.Size(60, 26)
        Me.btnCalc0.TabIndex = 82
        Me.btnCalc0.Text = "Calculate"
        Me.btnCalc0.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(18, 235)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(82, 13)
        Me.Label30.TabIndex = 69
        Me.Label30.Text = "Angle to ground"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(7, 212)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(93, 13)
        Me.Label31.TabIndex = 68
        Me.Label31.Text = "Attachment height"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(51, 108)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(49, 13)
        Me.Label32.TabIndex = 66
        Me.Label32.Text = "Direction"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(41, 82)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(59, 13)
        Me.Label33.TabIndex = 64
        Me.Label33.Text = "Tipload kN"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Panel1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(433, 388)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Two stays"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Panel4)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(433, 388)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Sidewalk Stay"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.txtx)
        Me.Panel4.Controls.Add(Me.txthc)
        Me.Panel4.Controls.Add(Me.txtangless)
        Me.Panel4.Controls.Add(Me.txtd)
        Me.Panel4.Controls.Add(Me.txthtss)
        Me.Panel4.Controls.Add(Me.Label20)
        Me.Panel4.Controls.Add(Me.Label19)
        Me.Panel4.Controls.Add(Me.PictureBox1)
        Me.Panel4.Controls.Add(Me.lblSS)
        Me.Panel4.Controls.Add(Me.Label29)
        Me.Panel4.Controls.Add(Me.txtIDss)
        Me.Panel4.Controls.Add(Me.Label34)
        Me.Panel4.Controls.Add(Me.btmReportSidewalk)
        Me.Panel4.Controls.Add(Me.btnClearSidewalk)
        Me.Panel4.Controls.Add(Me.Label36)
        Me.Panel4.Controls.Add(Me.Label38)
        Me.Panel4.Controls.Add(Me.txtknss)
        Me.Panel4.Controls.Add(Me.btnSidewalk)
        Me.Panel4.Controls.Add(Me.Label42)
        Me.Panel4.Controls.Add(Me.Label43)
        Me.Panel4.Controls.Add(Me.Label44)
        Me.Panel4.Location = New System.Drawing.Point(6, 6)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(422, 374)
        Me.Panel4.TabIndex = 112
        '
        'txtx
        '
        Me.txtx.Location = New System.Drawing.Point(106, 209)
        Me.txtx.Name = "txtx"
        Me.txtx.Size = New System.Drawing.Size(53, 20)
        Me.txtx.TabIndex = 125
        Me.txtx.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txthc
        '
        Me.txthc.Location = New System.Drawing.Point(106, 183)
        Me.txthc.Name = "txthc"
        Me.txthc.Size = New System.Drawing.Size(53, 20)
        Me.txthc.TabIndex = 124
        Me.txthc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtangless
        '
        Me.txtangless.Location = New System.Drawing.Point(106, 157)
        Me.txtangless.Name = "txtangless"
        Me.txtangless.Size = New System.Drawing.Size(53, 20)
        Me.txtangless.TabIndex = 123
        Me.txtangless.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtd
        '
        Me.txtd.Location = New System.Drawing.Point(106, 131)
        Me.txtd.Name = "txtd"
        Me.txtd.Size = New System.Drawing.Size(53, 20)
        Me.txtd.TabIndex = 122
        Me.txtd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txthtss
        '
        Me.txthtss.Location = New System.Drawing.Point(106, 105)
        Me.txthtss.Name = "txthtss"
        Me.txthtss.Size = New System.Drawing.Size(53, 20)
        Me.txthtss.TabIndex = 121
        Me.txthtss.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(19, 212)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(12, 13)
        Me.Label20.TabIndex = 120
        Me.Label20.Text = "x"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(19, 186)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(19, 13)
        Me.Label19.TabIndex = 118
        Me.Label19.Text = "hc"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(186, 61)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(215, 221)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 116
        Me.PictureBox1.TabStop = False
        '
        'lblSS
        '
        Me.lblSS.BackColor = System.Drawing.Color.Yellow
        Me.lblSS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSS.Location = New System.Drawing.Point(106, 285)
        Me.lblSS.Name = "lblSS"
        Me.lblSS.Size = New System.Drawing.Size(53, 20)
        Me.lblSS.TabIndex = 112
        Me.lblSS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(-1, 10)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(422, 13)
        Me.Label29.TabIndex = 111
        Me.Label29.Text = "Calculate the tension in the stay"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtIDss
        '
        Me.txtIDss.Location = New System.Drawing.Point(106, 35)
        Me.txtIDss.Name = "txtIDss"
        Me.txtIDss.Size = New System.Drawing.Size(269, 20)
        Me.txtIDss.TabIndex = 109
        Me.txtIDss.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(55, 38)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(42, 13)
        Me.Label34.TabIndex = 110
        Me.Label34.Text = "Pole ID"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btmReportSidewalk
        '
        Me.btmReportSidewalk.Location = New System.Drawing.Point(287, 340)
        Me.btmReportSidewalk.Name = "btmReportSidewalk"
        Me.btmReportSidewalk.Size = New System.Drawing.Size(60, 26)
        Me.btmReportSidewalk.TabIndex = 108
        Me.btmReportSidewalk.Text = "Report"
        Me.btmReportSidewalk.UseVisualStyleBackColor = True
        '
        'btnClearSidewalk
        '
        Me.btnClearSidewalk.Location = New System.Drawing.Point(186, 340)
        Me.btnClearSidewalk.Name = "btnClearSidewalk"
        Me.btnClearSidewalk.Size = New System.Drawing.Size(60, 26)
        Me.btnClearSidewalk.TabIndex = 107
        Me.btnClearSidewalk.Text = "Clear"
        Me.btnClearSidewalk.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(20, 288)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(69, 13)
        Me.Label36.TabIndex = 103
        Me.Label36.Text = "Stay Tension"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(19, 134)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(15, 13)
        Me.Label38.TabIndex = 94
        Me.Label38.Text = "D"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtknss
        '
        Me.txtknss.Location = New System.Drawing.Point(106, 79)
        Me.txtknss.Name = "txtknss"
        Me.txtknss.Size = New System.Drawing.Size(53, 20)
        Me.txtknss.TabIndex = 1
        Me.txtknss.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnSidewalk
        '
        Me.btnSidewalk.Location = New System.Drawing.Point(89, 340)
        Me.btnSidewalk.Name = "btnSidewalk"
        Me.btnSidewalk.Size = New System.Drawing.Size(60, 26)
        Me.btnSidewalk.TabIndex = 82
        Me.btnSidewalk.Text = "Calculate"
        Me.btnSidewalk.UseVisualStyleBackColor = True
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(19, 160)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(15, 13)
        Me.Label42.TabIndex = 68
        Me.Label42.Text = "Ø"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(19, 108)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(60, 13)
        Me.Label43.TabIndex = 66
        Me.Label43.Text = "Pole height"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(20, 82)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(59, 13)
        Me.Label44.TabIndex = 64
        Me.Label44.Text = "Tipload kN"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label13)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(433, 388)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "About"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(44, 19)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(317, 316)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Label13"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.chkStayonly)
        Me.Panel2.Controls.Add(Me.lbl1)
        Me.Panel2.Controls.Add(Me.Label15)
        Me.Panel2.Controls.Add(Me.txtDiam)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.comboGrade)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.lblStayCap)
        Me.Panel2.Controls.Add(Me.lblData)
        Me.Panel2.Controls.Add(Me.txtCode)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Location = New System.Drawing.Point(474, 40)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(281, 373)
        Me.Panel2.TabIndex = 115
        '
        'chkStayonly
        '
        Me.chkStayonly.AutoSize = True
        Me.chkStayonly.Checked = True
        Me.chkStayonly.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStayonly.Location = New System.Drawing.Point(105, 99)
        Me.chkStayonly.Name = "chkStayonly"
        Me.chkStayonly.Size = New System.Drawing.Size(124, 17)
        Me.chkStayonly.TabIndex = 126
        Me.chkStayonly.Text = "Only show stay wires"
        Me.chkStayonly.UseVisualStyleBackColor = True
        '
        'lbl1
        '
        Me.lbl1.AutoSize = False
        Me.lbl1.BackColor = System.Drawing.SystemColors.Control
        Me.lbl1.BaseStylesheet = Nothing
        Me.lbl1.Location = New System.Drawing.Point(49, 284)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(204, 61)
        Me.lbl1.TabIndex = 125
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(173, 51)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(23, 13)
        Me.Label15.TabIndex = 124
        Me.Label15.Text = "mm"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDiam
        '
        Me.txtDiam.Enabled = False
        Me.txtDiam.Location = New System.Drawing.Point(105, 47)
        Me.txtDiam.Name = "txtDiam"
        Me.txtDiam.Size = New System.Drawing.Size(62, 20)
        Me.txtDiam.TabIndex = 123
        Me.txtDiam.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(20, 51)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(73, 13)
        Me.Label11.TabIndex = 122
        Me.Label11.Text = "Pole Diameter"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'comboGrade
        '
        Me.comboGrade.Enabled = False
        Me.comboGrade.FormattingEnabled = True
        Me.comboGrade.Location = New System.Drawing.Point(105, 20)
        Me.comboGrade.Name = "comboGrade"
        Me.comboGrade.Size = New System.Drawing.Size(148, 21)
        Me.comboGrade.TabIndex = 121
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(20, 23)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 13)
        Me.Label9.TabIndex = 120
        Me.Label9.Text = "Pole Group"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblStayCap
        '
        Me.lblStayCap.Location = New System.Drawing.Point(255, 285)
        Me.lblStayCap.Name = "lblStayCap"
        Me.lblStayCap.Size = New System.Drawing.Size(207, 60)
        Me.lblStayCap.TabIndex = 119
        Me.lblStayCap.Text = "fyj"
        Me.lblStayCap.Visible = False
        '
        'lblData
        '
        Me.lblData.Location = New System.Drawing.Point(46, 181)
        Me.lblData.Name = "lblData"
        Me.lblData.Size = New System.Drawing.Size(207, 60)
        Me.lblData.TabIndex = 118
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(105, 73)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(148, 20)
        Me.txtCode.TabIndex = 114
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(20, 77)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(78, 13)
        Me.Label10.TabIndex = 113
        Me.Label10.Text = "Stay wire Code"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Logo_name1
        '
        Me.Logo_name1.Location = New System.Drawing.Point(683, 370)
        Me.Logo_name1.Name = "Logo_name1"
        Me.Logo_name1.Size = New System.Drawing.Size(86, 69)
        Me.Logo_name1.TabIndex = 116
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(768, 438)
        Me.Controls.Add(Me.Logo_name1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Stay load calculator"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtDir2 As System.Windows.Forms.TextBox
    Friend WithEvents txtG2 As System.Windows.Forms.TextBox
    Friend WithEvents txtA2 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtDir1 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtPoleHt As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtG1 As System.Windows.Forms.TextBox
    Friend WithEvents txtA1 As System.Windows.Forms.TextBox
    Friend WithEvents txtDir As System.Windows.Forms.TextBox
    Friend WithEvents txtTip As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents txtID As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblR2 As System.Windows.Forms.Label
    Friend WithEvents lblR1 As System.Windows.Forms.Label
    Friend WithEvents lblVert As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lblVer0 As System.Windows.Forms.Label
    Friend WithEvents lblLoad0 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents btnRep0 As System.Windows.Forms.Button
    Friend WithEvents btnClear0 As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtDir0 As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtPl0 As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtStDir0 As System.Windows.Forms.TextBox
    Friend WithEvents txtSt0 As System.Windows.Forms.TextBox
    Friend WithEvents txtTipDir0 As System.Windows.Forms.TextBox
    Friend WithEvents txtTipLd0 As System.Windows.Forms.TextBox
    Friend WithEvents btnCalc0 As System.Windows.Forms.Button
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblStayCap As System.Windows.Forms.Label
    Friend WithEvents lblData As System.Windows.Forms.Label
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents comboGrade As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtDiam As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btmCopy As System.Windows.Forms.Button
    Friend WithEvents lbl1 As HtmlRenderer.HtmlLabel
    Friend WithEvents chkStayonly As System.Windows.Forms.CheckBox
    Friend WithEvents txtFlex1 As CustomControls.clsxTextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents lblSS As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtIDss As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents btmReportSidewalk As System.Windows.Forms.Button
    Friend WithEvents btnClearSidewalk As System.Windows.Forms.Button
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents txtknss As System.Windows.Forms.TextBox
    Friend WithEvents btnSidewalk As System.Windows.Forms.Button
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents txtx As CustomControls.clsxTextBox
    Friend WithEvents txthc As CustomControls.clsxTextBox
    Friend WithEvents txtangless As CustomControls.clsxTextBox
    Friend WithEvents txtd As CustomControls.clsxTextBox
    Friend WithEvents txthtss As CustomControls.clsxTextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Logo_name1 As CustomControls.logo_name

End Class
