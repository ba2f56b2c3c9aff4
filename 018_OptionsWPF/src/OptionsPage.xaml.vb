''' <summary>
''' The options dialog. API keeps one instance for the whole run, so closing only hides it: a
''' closed WPF window could not be shown again.
''' </summary>
Public Class OptionsPage
    Private Sub OptionsPage_Closing(sender As Object, e As ComponentModel.CancelEventArgs) Handles Me.Closing
        e.Cancel = True
        Hide()
    End Sub
End Class
