''' <summary>
''' Keeps the public theText field equal to TextBox1's contents on every edit and applies the shared
''' fonts when the form loads.
''' </summary>
Public Class frmText1
    Public theText As String = ""

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        theText = TextBox1.text
    End Sub

    Private Sub frmText1_Load(sender As Object, e As EventArgs) Handles Me.Load
        PNWCommon.Util.SetFonts(Me)
    End Sub

End Class
