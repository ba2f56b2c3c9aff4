''' <summary>
''' Shown by Start.DownLoadUpdate while an update downloads.
''' </summary>
Public Class downloadmessage
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As New Label

    Public Sub New()
        Label1.SetBounds(12, 20, 300, 20)
        Label1.Text = "Downloading the update, please wait..."
        ClientSize = New Size(324, 60)
        Controls.Add(Label1)
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        StartPosition = FormStartPosition.CenterScreen
        ControlBox = False
        Text = "Poles 'n' Wires update"
    End Sub
End Class
