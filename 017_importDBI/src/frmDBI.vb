''' <summary>
''' Holds the file dialog for the workbook, then asks how the readings were taken. OK sets Vars:
''' RelOne when every reading is from one station at the first point (each gives its point alone),
''' else each reading adds to the previous point; HorAngle 0 when inclination is from the
''' horizontal, 90 when from the vertical.
''' </summary>
Public Class frmDBI

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        RelOne = rbOneStation.Checked
        HorAngle = If(rbVertical.Checked, 90, 0)
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
