''' <summary>
''' Shows a text the user can copy: the activation request when it cannot be mailed (activation.vb).
''' </summary>
Public Class frmText
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As New Label
    Friend WithEvents TextBox1 As New TextBox
    Friend WithEvents btnClose As New Button

    Public Sub New()
        Label1.SetBounds(12, 9, 460, 48)
        TextBox1.SetBounds(12, 60, 460, 250)
        TextBox1.Multiline = True
        TextBox1.ReadOnly = True
        TextBox1.ScrollBars = ScrollBars.Vertical
        TextBox1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        btnClose.SetBounds(397, 318, 75, 23)
        btnClose.Text = "Close"
        btnClose.DialogResult = DialogResult.Cancel
        btnClose.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        ClientSize = New Size(484, 350)
        Controls.AddRange({Label1, TextBox1, btnClose})
        CancelButton = btnClose
        StartPosition = FormStartPosition.CenterScreen
        Text = "Poles 'n' Wires"
    End Sub
End Class
