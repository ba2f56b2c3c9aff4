<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBatchTip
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
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.btnBrIn = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.btnBrOut = New System.Windows.Forms.Button()
        Me.txtSave = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtTemp = New CustomControls.clsxTextBox()
        Me.chkSaveTip = New System.Windows.Forms.CheckBox()
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.btnSaveTip = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.btnGo = New System.Windows.Forms.Button()
        Me.dgLoads = New System.Windows.Forms.DataGridView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Logo_name1 = New CustomControls.logo_name()
        CType(Me.dgLoads, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Source spreadsheet"
        '
        'txtFile
        '
        Me.txtFile.Location = New System.Drawing.Point(120, 6)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(340, 20)
        Me.txtFile.TabIndex = 1
        '
        'btnBrIn
        '
        Me.btnBrIn.Location = New System.Drawing.Point(466, 4)
        Me.btnBrIn.Name = "btnBrIn"
        Me.btnBrIn.Size = New System.Drawing.Size(75, 23)
        Me.btnBrIn.TabIndex = 2
        Me.btnBrIn.Text = "Browse"
        Me.btnBrIn.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'btnBrOut
        '
        Me.btnBrOut.Location = New System.Drawing.Point(466, 30)
        Me.btnBrOut.Name = "btnBrOut"
        Me.btnBrOut.Size = New System.Drawing.Size(75, 23)
        Me.btnBrOut.TabIndex = 5
        Me.btnBrOut.Text = "Browse"
        Me.btnBrOut.UseVisualStyleBackColor = True
        '
        'txtSave
        '
        Me.txtSave.Location = New System.Drawing.Point(120, 32)
        Me.txtSave.Name = "txtSave"
        Me.txtSave.Size = New System.Drawing.Size(340, 20)
        Me.txtSave.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Save as"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(193, 17)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Assumed Conductor Temperature"
        '
        'txtTemp
        '
        Me.txtTemp.Location = New System.Drawing.Point(226, 58)
        Me.txtTemp.Name = "txtTemp"
        Me.txtTemp.Size = New System.Drawing.Size(73, 20)
        Me.txtTemp.TabIndex = 8
        Me.txtTemp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkSaveTip
        '
        Me.chkSaveTip.AutoSize = True
        Me.chkSaveTip.Location = New System.Drawing.Point(15, 92)
        Me.chkSaveTip.Name = "chkSaveTip"
        Me.chkSaveTip.Size = New System.Drawing.Size(144, 17)
        Me.chkSaveTip.TabIndex = 9
        Me.chkSaveTip.Text = "Save tipload calculations"
        Me.chkSaveTip.UseVisualStyleBackColor = True
        '
        'txtFolder
        '
        Me.txtFolder.Location = New System.Drawing.Point(165, 90)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(295, 20)
        Me.txtFolder.TabIndex = 10
        '
        'btnSaveTip
        '
        Me.btnSaveTip.Location = New System.Drawing.Point(466, 88)
        Me.btnSaveTip.Name = "btnSaveTip"
        Me.btnSaveTip.Size = New System.Drawing.Size(75, 23)
        Me.btnSaveTip.TabIndex = 11
        Me.btnSaveTip.Text = "Browse"
        Me.btnSaveTip.UseVisualStyleBackColor = True
        '
        'btnGo
        '
        Me.btnGo.Location = New System.Drawing.Point(466, 144)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(75, 23)
        Me.btnGo.TabIndex = 12
        Me.btnGo.Text = "Process"
        Me.btnGo.UseVisualStyleBackColor = True
        '
        'dgLoads
        '
        Me.dgLoads.AllowUserToAddRows = False
        Me.dgLoads.AllowUserToDeleteRows = False
        Me.dgLoads.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLoads.Location = New System.Drawing.Point(12, 144)
        Me.dgLoads.Name = "dgLoads"
        Me.dgLoads.RowHeadersVisible = False
        Me.dgLoads.Size = New System.Drawing.Size(225, 226)
        Me.dgLoads.TabIndex = 13
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 124)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(193, 17)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Select Load combinations to use"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(243, 173)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(298, 16)
        Me.ProgressBar1.TabIndex = 15
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(466, 195)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 16
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Logo_name1
        '
        Me.Logo_name1.Location = New System.Drawing.Point(589, 308)
        Me.Logo_name1.Name = "Logo_name1"
        Me.Logo_name1.Size = New System.Drawing.Size(86, 69)
        Me.Logo_name1.TabIndex = 17
        '
        'frmBatchTip
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(674, 376)
        Me.Controls.Add(Me.Logo_name1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.dgLoads)
        Me.Controls.Add(Me.btnGo)
        Me.Controls.Add(Me.btnSaveTip)
        Me.Controls.Add(Me.txtFolder)
        Me.Controls.Add(Me.chkSaveTip)
        Me.Controls.Add(Me.txtTemp)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnBrOut)
        Me.Controls.Add(Me.txtSave)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnBrIn)
        Me.Controls.Add(Me.txtFile)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmBatchTip"
        Me.ShowInTaskbar = False
        Me.Text = "Batch tipload"
        CType(Me.dgLoads, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrIn As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnBrOut As System.Windows.Forms.Button
    Friend WithEvents txtSave As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtTemp As CustomControls.clsxTextBox
    Friend WithEvents chkSaveTip As System.Windows.Forms.CheckBox
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveTip As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnGo As System.Windows.Forms.Button
    Friend WithEvents dgLoads As System.Windows.Forms.DataGridView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Logo_name1 As CustomControls.logo_name

End Class
