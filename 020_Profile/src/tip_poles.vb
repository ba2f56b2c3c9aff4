''' <summary>
''' A read-only table window; the caller adds the columns and rows of DataGridView1.
''' </summary>
Public Class tip_poles
    Private Sub tip_poles_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PNWCommon.Util.SetFonts(Me)
        Me.Icon = api.FormIcon
    End Sub
End Class
