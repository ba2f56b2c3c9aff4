Imports LoadMESform

''' <summary>
''' Tests the span-lengths form by typing into its grid as a user would. Each value goes into the
''' new row's first cell and is committed, and moving the current cell back to the new row
''' afterwards stands in for Enter. Three spans must give their total and ruling span, and a
''' non-numeric span must raise exactly one message.
''' </summary>
Public Class MESTests
    <Fact>
    Public Sub ThreeSpansTypedInTheGridGiveTotalAndRulingSpan()
        Dim frm As New frmMESfromSag
        frm.Show()
        Dim dgv = frm.DataGridView1
        For Each s In {"100", "200", "300"}
            ' EndEdit on the new row adds it as a real row, so NewRowIndex has moved down by the
            ' time the next value is typed.
            dgv.CurrentCell = dgv.Rows(dgv.NewRowIndex).Cells(0)
            dgv.BeginEdit(True)
            dgv.EditingControl.Text = s
            dgv.NotifyCurrentCellDirty(True)
            dgv.EndEdit()
        Next
        dgv.CurrentCell = dgv.Rows(dgv.NewRowIndex).Cells(0)   ' on to the next row, as Enter does
        ' sqrt((100^3 + 200^3 + 300^3) / 600) = 244.949
        Assert.Equal("600", frm.txttotallength.Text)
        Assert.Equal("244.949", frm.txtMES.Text)
        Assert.Equal(244.949F, frm.MES)
        frm.Close()
    End Sub

    <Fact>
    Public Sub ASpanThatIsNotANumberIsReportedAndTheFormGoesOn()
        Dim frm As New frmMESfromSag
        frm.Show()
        Dim dgv = frm.DataGridView1
        Dim said = Told(Sub()
                               dgv.CurrentCell = dgv.Rows(dgv.NewRowIndex).Cells(0)
                               dgv.BeginEdit(True)
                               dgv.EditingControl.Text = "abc"
                               dgv.NotifyCurrentCellDirty(True)
                               dgv.EndEdit()
                               dgv.CurrentCell = dgv.Rows(dgv.NewRowIndex).Cells(0)   ' on to the next row, as Enter does
                           End Sub)
        Assert.Equal({"MES|There is an invalid value in the span lengths table"}, said)
        frm.Close()
    End Sub
End Class
