Option Compare Text

Public Class frmConAtt
    ''' <summary>
    ''' The strain section whose constructions are listed; set before ShowDialog.
    ''' </summary>
    Public Strsect As String = ""

    Private Sub frmConAtt_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PNWCommon.Util.SetFonts(Me)
        Me.Icon = api.FormIcon
        Me.Text = "Construction attachments - " & Strsect
        ' The constructions linked to this section, one row per pole; attachment heights and
        ' order are edited in place.
        Dim dv As New DataView(dt_constr)
        dv.RowFilter = "segment='" & Strsect.Replace("'", "''") & "'"
        DataGridView1.DataSource = dv
        DataGridView1.AllowUserToAddRows = False
        For Each col As String In {"unique", "segment"}
            DataGridView1.Columns(col).Visible = False
        Next
        For Each col As String In {"code", "pole", "descr"}
            DataGridView1.Columns(col).ReadOnly = True
        Next
    End Sub

    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        MsgBox(e.Exception.Message, MsgBoxStyle.Information, "Construction attachments")
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        DataGridView1.EndEdit()
        Me.Close()
    End Sub
End Class
