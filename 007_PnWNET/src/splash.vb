''' <summary>
''' Shown by Start.Main while the program loads (not for /s or /ps); closed before the front window opens.
''' </summary>
Public Class splash
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblTitle As New Label
    Friend WithEvents lblLoading As New Label

    Public Sub New()
        lblTitle.SetBounds(20, 30, 320, 40)
        lblTitle.Font = New Font(Font.FontFamily, 18, FontStyle.Bold)
        lblTitle.Text = "Poles 'n' Wires 7"
        lblLoading.SetBounds(20, 90, 320, 20)
        lblLoading.Text = "Loading..."
        ClientSize = New Size(360, 140)
        Controls.AddRange({lblTitle, lblLoading})
        FormBorderStyle = FormBorderStyle.None
        BackColor = Color.White
        StartPosition = FormStartPosition.CenterScreen
        ShowInTaskbar = False
        Text = "Poles 'n' Wires"
    End Sub
End Class
