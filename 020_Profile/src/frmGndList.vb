''' <summary>
''' List-box picker for a ground plug-in: OK or a double-click stores the selected entry's text in
''' Selectedgnd and closes, and Cancel resets it to Nothing.
''' </summary>
Public Class frmGndList
    ''' <summary>
    ''' The chosen plug-in's description, or Nothing when the list is cancelled.
    ''' </summary>
    Public Selectedgnd As String = Nothing

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click, ListBox1.DoubleClick
        ' With nothing selected, OK and a double-click do nothing and the form stays open.
        If ListBox1.SelectedIndex >= 0 Then
            Selectedgnd = ListBox1.SelectedItem.ToString
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Selectedgnd = Nothing
        Me.Close()
    End Sub

    Private Sub frmGndList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PNWCommon.Util.SetFonts(Me)
        Me.Icon = api.FormIcon
    End Sub
End Class
