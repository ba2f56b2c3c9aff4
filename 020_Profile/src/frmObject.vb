''' <summary>
''' Editor for the other objects on the profile: bad cell input is reported in a message box instead
''' of the grid's default error dialog. Closing commits the pending cell edit and asks the main form
''' to redraw.
''' </summary>
Public Class frmObject
    ''' <summary>
    ''' The grid edits dt_profobject directly; the profile is redrawn when the form closes.
    ''' </summary>
    Private Sub frmObject_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PNWCommon.Util.SetFonts(Me)
        Me.Icon = api.FormIcon
        DataGridView1.DataSource = dt_profobject
    End Sub

    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        MsgBox(e.Exception.Message, MsgBoxStyle.Information, "Other object")
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmObject_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' EndEdit must come before RefreshProfile so that a cell still being edited is in the
        ' table when the profile is redrawn.
        DataGridView1.EndEdit()
        TheProfForm.RefreshProfile("")
    End Sub
End Class
