' Drives the circuit grid dgCcts on the tipload form and the calculation started from it.
' Double-clicking a conductor, attachment height or MES cell opens a picker whose result is
' written back into that cell, and editing a conductor cell offers autocomplete from CondSource.
' Calc clears HtmlPanel1, sets api.SRF, saves the selected loads and checks the stay angles before
' calculating, then returns the panel text. Option Compare Text makes the string comparisons here,
' including the Select Case column names, ignore case.
Option Compare Text

Imports PnWAPI.clsPnWAPI

Imports PnWCommon

Imports OptionsWPF
Imports PnWReports.CustomReports

Partial Public Class frmTipLoad
    Inherits System.Windows.Forms.Form

    '
    Private a As Short

    ''' <summary>
    ''' Only a "tension" table value in the "tension spec" column does work: column 17 is divided by
    ''' the conductor's CBL from CondsDB and written to "%CBL" as a percentage rounded to one
    ''' decimal, e.g. 2000 against 8000 gives 25. Rows without a conductor are left untouched.
    ''' </summary>
    Private Sub TensChanged(e As DataGridViewCellEventArgs)
        Dim StringCellContents As String
        Dim Cond As CondParameters
        Dim NewCBL As Single

        StringCellContents = dgCcts.Columns(e.ColumnIndex).Name
        Select Case StringCellContents
            Case "tension spec"
                'want to get here only if we select a new value from the list box 
                Select Case dgCcts("table value", e.RowIndex).Value
                    Case "tension"
                        If Not IsDBNull(dgCcts("conductor", e.RowIndex).Value) Then
                            Cond = CondsDB(dgCcts("conductor", e.RowIndex).Value)
                            NewCBL = dgCcts(17, e.RowIndex).Value / Cond.CBL * 100
                            dgCcts("%CBL", e.RowIndex).Value = Math.Round(NewCBL, 1)
                        End If
                    Case "%cbl"
                        If Not IsDBNull(dgCcts("conductor", e.RowIndex).Value) Then
                        End If
                    Case "table value"
                        If Not IsDBNull(dgCcts("conductor", e.RowIndex).Value) Then
                        End If
                    Case "% span length"
                        If Not IsDBNull(dgCcts("spanlen", e.RowIndex).Value) Then
                        End If
                End Select
            Case "table value"
        End Select
    End Sub
    Private Sub dgCcts_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCcts.CellValueChanged
        Try

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only the conductor column gets autocomplete; DirectCast assumes its editor is a TextBox, and
    ''' any other editor throws into the Catch, which shows the message.
    ''' </summary>
    Private Sub dgCcts_EditingControlShowing(sender As Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgCcts.EditingControlShowing
        Dim sCh As String
        Dim t As TextBox
        '
        Try
            If Not (e.Control Is Nothing) Then
                tb = New TextBox
                sCh = dgCcts.Columns(dgCcts.CurrentCell.ColumnIndex).Name
                If sCh = "conductor" Then
                    tb = DirectCast(e.Control, TextBox)
                    t = tb
                    t.AutoCompleteCustomSource = CondSource
                    t.AutoCompleteMode = AutoCompleteMode.SuggestAppend
                    t.AutoCompleteSource = AutoCompleteSource.CustomSource
                    t = Nothing
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgccts_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgCcts.CellDoubleClick
        Dim s As String
        Dim str As String
        '
        Dim f As frmAttHt
        Dim f2 As LoadMESform.frmMESfromSag
        '
        Try
            str = dgCcts.Columns(e.ColumnIndex).Name
            ' The new row has no circuit yet, so picking a conductor there is refused.
            If str = "conductor" AndAlso e.RowIndex = dgCcts.NewRowIndex Then
                MsgBox("Enter a Circuit ID or Direction first", MsgBoxStyle.Information, "Conductor")
                Exit Sub
            End If
            ' The double click leaves the cell in edit mode; a cell whose value is chosen below ends
            ' it first, so that its editor cannot write the old text back over that value.
            Select Case str 'this is tne col header title, which must match TlTbView data column
                Case "conductor"
                    dgCcts.EndEdit()
                    s = api.SelCond()
                    ' An empty string from SelCond means nothing was chosen and the cell keeps its
                    ' value; a chosen name is stored in upper case.
                    If s.Length > 0 Then
                        dgCcts(e.ColumnIndex, e.RowIndex).Value = s
                        dgCcts("Conductor", e.RowIndex).Value = dgCcts("Conductor", e.RowIndex).Value.ToString.ToUpper
                    End If
                Case "Attach Ht"
                    dgCcts.EndEdit()
                    f = New frmAttHt
                    ' RetVal is written to the cell after the dialog closes, whatever way it was
                    ' closed.
                    f.PoleHt = txtHt.ToSingle
                    f.ShowDialog()
                    dgCcts(e.ColumnIndex, e.RowIndex).Value = f.RetVal
                Case "MES"
                    dgCcts.EndEdit()
                    f2 = New LoadMESform.frmMESfromSag
                    f2.ShowDialog()
                    dgCcts(e.ColumnIndex, e.RowIndex).Value = f2.MES
                    f2.Dispose()
                Case Else

            End Select

        Catch ex As Exception
            MsgBox("Error in doubleclick" & vbCrLf & ex.Message, MsgBoxStyle.OkCancel, "Tiploads")
        End Try
    End Sub
    Private Sub btnCalc_Click(sender As System.Object, e As System.EventArgs) Handles btnCalc.Click
        DotheTiploadCalc()
    End Sub
    Public Function DotheTiploadCalc() As String
        '
        Dim x As String
        Dim arySRF As Array
        '
        Try
            ' Cleared first so a run that fails validation returns an empty page rather than the
            ' previous result.
            HtmlPanel1.Text = ""  'erase last result
            'We want This default in case SRF isn't loaded 
            If api.GetPnWOpt("tiploads", "srf") Then
                arySRF = api.GetSRF_list
                api.SRF = arySRF(api.GetPnWOpt("tiploads", "srftype"))
            Else
                api.SRF = ""
            End If

            ' Loads are saved before validation, so they are kept even when the angles are
            ' rejected.
            SaveSelectedLoads()
            If ValidEntries() Then
                CalcTipload()
            Else
                'there is no output page
            End If
            x = HtmlPanel1.Text
        Catch ex As Exception
            x = ""
            MsgBox("Error in tipload calculation" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Tiploads")
        End Try
        Return x
    End Function
    ''' <summary>
    ''' Each checked stay needs a ground angle from 0 to 80 inclusive; 80 passes, 80.5 fails. The
    ''' first bad box gets the error mark and checking stops there.
    ''' </summary>
    Private Function ValidEntries() As Boolean
        ErrorProvider1.Clear()

        If chkStay.Checked Then
            If txtStGnd.ToSingle > 80 Or txtStGnd.ToSingle < 0 Then
                ErrorProvider1.SetError(txtStGnd, "Invalid angle")
                Return False
            End If
        End If
        If chkSt2.Checked Then
            If txtStGnd2.ToSingle > 80 Or txtStGnd2.ToSingle < 0 Then
                ErrorProvider1.SetError(txtStGnd2, "Invalid angle")
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Gives the smaller angle between two directions in degrees: for 350 and 10 the difference 340
    ''' exceeds 180, so 20 is returned.
    ''' </summary>
    Private Function GetDiff(dir1 As Single, dir2 As Single) As Single
        Dim angDiff As Single
        angDiff = Math.Abs(dir1 - dir2)

        If angDiff > 180 Then angDiff = 360 - angDiff
        GetDiff = angDiff
    End Function
End Class
