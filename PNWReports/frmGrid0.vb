Namespace PNWReports

    ''' <summary>
    ''' A list in a grid, under a line of text. Double-clicking a row (its cell or its header)
    ''' chooses it: ReturnedValue holds its index and a dialog closes with OK.
    ''' </summary>
    Public Class frmGrid0
        Public ReturnedValue As Integer

        Private Sub RowChosen(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
            If e.RowIndex >= 0 Then Choose(e.RowIndex)
        End Sub

        Private Sub RowHeaderChosen(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.RowHeaderMouseDoubleClick
            If e.RowIndex >= 0 Then Choose(e.RowIndex)
        End Sub

        Private Sub Choose(index As Integer)
            ReturnedValue = index
            If Modal Then DialogResult = DialogResult.OK
        End Sub
    End Class

End Namespace
