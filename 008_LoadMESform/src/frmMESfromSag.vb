''' <summary>
''' Calculates a mean equivalent span from span lengths typed into a one-column grid: the square
''' root of the sum of the cubed spans divided by their total. Load sets up the Single-typed column.
''' Each row validation or row leave recomputes both sums over every row, then writes the total
''' length and the rounded result to text boxes and the public MES field. Clear empties the grid and
''' both boxes, and Button1 closes the form.
''' </summary>
Public Class frmMESfromSag
    Inherits System.Windows.Forms.Form

    Dim SumSpansCubed As Single
    Dim SumSpans As Single
    Dim Cnt As Short
    Public MES As Single
    Dim counter As Short

    Private Const FrmW As Short = 3300

    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        Dim count As Short

        ' Removes rows from the last one down so the remaining indices stay valid; the grid's
        ' uncommitted new row cannot be removed, hence the empty Catch.
        For count = DataGridView1.Rows.Count To 1 Step -1
            Try
                DataGridView1.Rows.Remove(DataGridView1.Rows.Item(count - 1))
            Catch
            End Try
        Next
        txtMES.Clear()
        txttotallength.Clear()
    End Sub
    Private Sub frmMESfromSag_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick
        MsgBox("MES Calculator" & vbCrLf & "Version " & System.Reflection.Assembly.GetExecutingAssembly.GetName().Version.ToString() & vbCrLf & "Copyright SylaVia", MsgBoxStyle.Information, "MES Calculator")
    End Sub

    Private Sub frmMESfromSag_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            Dim API As New PnWAPI.clsPnWAPI
            Icon = API.FormIcon
            With DataGridView1
                .Columns.Add("spans", "Span length")
                .Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                .Columns(0).ValueType = GetType(Single)
            End With
            PNWCommon.Util.SetFonts(Me)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        MsgBox("There is an invalid value in the span lengths table", vbInformation, "MES")
    End Sub
    Private Sub DataGridView1_RowValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.RowValidated, DataGridView1.RowLeave
        ' Mono's grid raises no RowValidated; its RowLeave comes once the row's entry is committed.
        Dim Sumlen As Single        'This is the total length
        Dim Sum3len As Single       'This is the sum of the lengths cubed
        Dim row As DataGridViewRow

        For Each row In DataGridView1.Rows
            If IsDBNull(row.Cells(0).Value) = False Then
                ' Mono's grid keeps a non-number in the Single column and raises no DataError.
                If row.Cells(0).Value IsNot Nothing AndAlso Not IsNumeric(row.Cells(0).Value) Then
                    ' Shows the same invalid-value message and returns, leaving the previous
                    ' totals on screen.
                    DataGridView1_DataError(sender, Nothing)
                    Return
                End If
                Sumlen += row.Cells(0).Value
                Sum3len += (row.Cells(0).Value ^ 3)
            End If
        Next
        txttotallength.Text = Sumlen.ToString
        ' An empty or all-zero table would divide by zero below.
        If Sumlen = 0 Then
            txtMES.Clear()
            MES = 0
            Exit Sub
        End If
        ' For spans 100 and 200: (1,000,000 + 8,000,000) / 300 = 30,000, whose square root rounds
        ' to 173.205.
        txtMES.Text = Math.Round(Math.Sqrt(Sum3len / Sumlen), 3).ToString
        ' Parsed back from the rounded text, so MES equals the displayed value.
        MES = CSng(txtMES.Text)

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
