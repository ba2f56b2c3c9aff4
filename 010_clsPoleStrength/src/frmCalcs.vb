''' <summary>
''' Debug window of the limit-state calculation: shows the log of intermediate values that
''' calcLimitState gathers when misc/debugmode is "yes".
''' </summary>
Public Class frmCalcs
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox1 As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill}

    Public Sub New()
        Text = "Calculations"
        ClientSize = New Size(320, 420)
        Controls.Add(TextBox1)
    End Sub
End Class
