' Event handlers for the tip-load form keep the pole's height, length and sinking-depth boxes
' consistent, with sunk = length − height, and keep the circuit rows in dt_Tip in step with height
' changes. OldHt is the shared baseline height: it is captured when a pole field gets focus or the
' pole combo is entered, and ChangeHts compares the current height against it, offers to shift
' every row's "attach ht" by the difference, then resets it. The circuit grid dgCcts edits dt_Tip
' through BS1, and its row-header menu copies or mirrors the row stored in iRow. The stay, plant
' and diameter handlers copy valid input into form fields, and the menu items open the report,
' wind-detail and merge actions.
Option Compare Text

Imports PnWAPI.clsPnWAPI
Imports PnW_Reports
Imports PnWCommon
Imports PnWCommon2

Partial Public Class frmTipLoad
    Inherits System.Windows.Forms.Form

#Region "Handles"
#Region "Main form"
    Private Sub ChangeHts(ByVal sDiff As Single) 'sDiff will be negative
        Try
            ' The prompt appears only when dt_Tip holds at least one row and the height differs
            ' from the OldHt baseline; otherwise only OldHt is refreshed.
            If ThereAreCCTS AndAlso txtHt.ToSingle <> OldHt Then 'there are circuits
                Dim RC As MsgBoxResult = MsgBox("Do you want to change attachment heights?", vbYesNo, "Heights")
                If RC = vbYes Then

                    For Each adr As DataRow In dt_Tip.Rows
                        adr.BeginEdit()
                        ' Each row moves by the same signed difference, rounded to 3 decimals,
                        ' e.g. OldHt 10 and new height 9.5 give sDiff −0.5, so an attach ht of 8.2
                        ' becomes 7.7.
                        adr("attach ht") = Math.Round(adr("attach ht") + sDiff, 3)
                        adr.EndEdit()
                    Next
                Else
                    ''cancel
                End If
            End If
            ' The baseline is reset whatever the user answered, so a later call with the same
            ' height sees no difference and asks nothing.
            OldHt = txtHt.ToSingle
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub txtHt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHt.LostFocus 'changing the height of holders
        Try
            If ThereAreCCTS AndAlso txtHt.ToSingle <> OldHt Then 'there are circuits already
                Dim RC As MsgBoxResult = MsgBox("Do you want to adjust attachment heights?", vbYesNo, "Heights")
                If RC = vbYes Then
                    ' ChangeHts shows its own confirmation and applies the shift only if that one
                    ' is also answered Yes.
                    ChangeHts(txtHt.ToSingle - OldHt)
                Else
                End If
            End If
            ' Resetting the baseline here makes the next focus-out compare against the height just
            ' accepted.
            OldHt = txtHt.ToSingle
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Counts every row in dt_Tip, including any incomplete row not yet removed by the null-angle
    ''' cleanups.
    ''' </summary>
    Private Function ThereAreCCTS() As Boolean
        If dt_Tip.Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub txtHt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHt.TextChanged
        Dim Hgt As Single
        Dim Length As Single
        Try
            ' Errors and calculated results are cleared on every text change, even a programmatic
            ' one.
            ErrorProvider1.Clear()
            ClearResults()
            ' Sunk depth is recalculated only while the user is typing in txtHt, so when
            ' txtSunk_TextChanged or the pole combo writes txtHt, the two handlers do not keep
            ' triggering each other.
            If txtHt.Focused Then
                If Single.TryParse(txtHt.Text, Hgt) Then
                    If Single.TryParse(txtLength.Text, Length) Then
                        If (Hgt >= 0) And (Hgt <= 300) Then
                            If (Length >= 0) And (Length <= 300) Then
                                ' For example, a length of 12 and a height of 10 give a sunk depth
                                ' of 2. Both values must lie within 0 to 300.
                                txtSunk.Text = Math.Round(Length - Hgt, 2).ToString
                            Else
                                ErrorProvider1.SetError(txtHt, "Length is out of range")
                            End If
                        Else
                            ErrorProvider1.SetError(txtHt, "Height is out of range")
                        End If
                    Else
                        ErrorProvider1.SetError(txtLength, "Length must be a valid number")
                    End If
                Else
                    ErrorProvider1.SetError(txtHt, "Height must be a valid number")
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

#Region "Length"
    Private Sub txtLength_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLength.GotFocus
        ' Snapshots the height so that the LostFocus handler passes only the height change made
        ' while this box had focus.
        OldHt = txtHt.ToSingle
    End Sub

    Private Sub txtLength_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLength.LostFocus
        Try
            ' A zero difference makes ChangeHts only refresh OldHt without prompting.
            ChangeHts(txtHt.ToSingle - OldHt)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub txtLength_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLength.TextChanged
        Dim Height As Single
        Dim Length As Single
        Try
            ErrorProvider1.Clear()
            ClearResults()
            ' As with the height box, the sunk depth and diameter are derived only from the user's
            ' own typing.
            If txtLength.Focused Then
                If Single.TryParse(txtHt.Text, Height) Then
                    If Single.TryParse(txtLength.Text, Length) Then
                        If (Height >= 0) And (Height <= 300) Then
                            If (Length >= 0) And (Length <= 300) Then
                                txtSunk.Text = Math.Round(Length - Height, 2).ToString
                            Else
                                ErrorProvider1.SetError(txtHt, "Length is out of range")
                            End If
                        Else
                            ErrorProvider1.SetError(txtHt, "Height is out of range")
                        End If
                    Else
                        ErrorProvider1.SetError(txtLength, "Length must be a valid number")
                    End If
                Else
                    ErrorProvider1.SetError(txtHt, "Height must be a valid number")
                End If
                ' The average diameter is recalculated from the length only when no parse error
                ' has been flagged against txtLength.
                If ErrorProvider1.GetError(txtLength) = "" Then
                    txtAveDiam.Text = api.CalcAveDiam(txtLength.ToSingle, "")
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub
#End Region

    Private Sub dgCcts_RowHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgCcts.RowHeaderMouseClick
        Try
            Dim contextmenu As New ContextMenu
            contextmenu.MenuItems.Add("Copy row", AddressOf CopyRow)
            contextmenu.MenuItems.Add("Mirror row", AddressOf MirrorRow)

            ' A left click keeps the grid's normal row selection, and only a right click opens the
            ' copy/mirror menu.
            Select Case e.Button
                Case MouseButtons.Left
                Case MouseButtons.Right
                    dgCcts.ContextMenu = contextmenu
                    ' The clicked row index is stored in the shared iRow field, because the menu
                    ' callbacks take no arguments and read their source row from it.
                    iRow = e.RowIndex
                    contextmenu.Show(dgCcts, New Point(e.X, e.Y))

            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub
    Private Sub CopyRow()
        Try
            Dim i As Int16
            ' Commits any pending grid edit into dt_Tip first, so the copy picks up the row's
            ' latest values.
            BS1.EndEdit()
            ' Scanning backwards lets rows be removed without shifting the indices still to be
            ' visited. Any row whose angle is null counts as incomplete and is dropped.
            For i = dt_Tip.Rows.Count - 1 To 0 Step -1 'take out the last, empty row
                Dim Row = dt_Tip.Rows(i) 'last row
                If IsDBNull(Row("angle")) Then
                    Try
                        ' A failed removal is ignored so that the remaining rows are still
                        ' checked.
                        dt_Tip.Rows.Remove(Row)
                    Catch
                    End Try
                End If
            Next
            Dim NewRow As DataRow = dt_Tip.NewRow
            Dim j As Int16
            For j = 0 To dt_Tip.Columns.Count - 1
                ' Copies every column's value from the row chosen in the context menu into a fresh
                ' row, which is then appended at the end of the table.
                NewRow(j) = dt_Tip.Rows(iRow).Item(j)
            Next
            dt_Tip.Rows.Add(NewRow)
            ' Passing False refreshes the displayed values only, since the table's columns have
            ' not changed.
            BS1.ResetBindings(False)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    Private Sub MirrorRow()
        Try
            Dim i As Int16
            BS1.EndEdit()
            For i = dt_Tip.Rows.Count - 1 To 0 Step -1 'take out the last, empty row
                Dim Row = dt_Tip.Rows(i) 'last row
                If IsDBNull(Row("angle")) Then
                    Try
                        dt_Tip.Rows.Remove(Row)
                    Catch
                    End Try
                End If
            Next
            Dim NewRow As DataRow = dt_Tip.NewRow
            Dim j As Int16
            For j = 0 To dt_Tip.Columns.Count - 1
                NewRow(j) = dt_Tip.Rows(iRow).Item(j)
            Next
            ' The mirrored copy keeps every value except the angle, which is turned to the
            ' opposite direction.
            Dim angle As Single = NewRow("angle")
            angle += 180
            ' Keeps the result within 0 to under 360, e.g. 250 becomes 430 and then 70, while 90
            ' becomes 270 with no wrap.
            If angle >= 360 Then
                angle -= 360
            End If
            NewRow("angle") = angle
            dt_Tip.Rows.Add(NewRow)
            BS1.ResetBindings(False)
        Catch ex As Exception
            MsgBox("Copy/Mirror row error " & ex.Message, MsgBoxStyle.Information, "Tipload")
        End Try
    End Sub

#End Region
#Region "Stress tab"
    Private Sub txtstht_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStHt.TextChanged
        ' Invalid text leaves the previous StHt value unchanged.
        If txtStHt.ValidSingle Then StHt = txtStHt.Text
    End Sub
    Private Sub txtstht2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStHt2.TextChanged
        If txtStHt2.ValidSingle Then StHt2 = txtStHt2.Text
    End Sub

    Private Sub txtStDir_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStDir.TextChanged
        If txtStDir.ValidSingle Then StDir = txtStDir.Text
        ' The wrap runs even when the text was invalid, using the previously stored value. A
        ' single adjustment maps 370 to 10 and −30 to 330, while exactly 360 is kept as 360.
        If StDir > 360 Then StDir -= 360
        If StDir < 0 Then StDir += 360
    End Sub

    Private Sub txtStGnd_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStGnd.TextChanged
        If txtStGnd.ValidSingle Then StAng = txtStGnd.Text
    End Sub
    Private Sub txtStDir2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStDir2.TextChanged
        If txtStDir2.ValidSingle Then StDir2 = txtStDir2.Text
        ' The second stay's direction gets the same one-step wrap as the first.
        If StDir2 > 360 Then StDir2 -= 360
        If StDir2 < 0 Then StDir2 += 360
    End Sub

    Private Sub txtStGnd2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStGnd2.TextChanged
        If txtStGnd2.ValidSingle Then StAng2 = txtStGnd2.Text
    End Sub

    Private Sub chkStay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStay.CheckedChanged
        ' bStayed is true while either stay checkbox is ticked and false only when both are clear.
        ' The chkSt2 handler applies the same rule.
        If chkStay.Checked Or chkSt2.Checked Then
            bStayed = True
        Else
            If chkStay.Checked = False And chkSt2.Checked = False Then
                bStayed = False
            End If
        End If
    End Sub
#End Region
#Region "Pole tab"
    Private Sub txtSunk_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSunk.GotFocus
        ' The baseline is taken before editing the sunk depth, because that edit rewrites txtHt.
        OldHt = txtHt.ToSingle
    End Sub

    Private Sub txtSunk_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSunk.LostFocus
        Try
            ' For example, with a length of 12, changing sunk from 2 to 2.5 sets the height from
            ' 10 to 9.5, so −0.5 is passed here.
            ChangeHts(txtHt.ToSingle - OldHt)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub txtSunk_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSunk.TextChanged
        ErrorProvider1.Clear()
        ClearResults()
        ' Only the user's typing in this box recalculates the height, and since txtHt is then
        ' unfocused its own handler does not recalculate sunk in return.
        If txtSunk.Focused Then
            Dim Length As Single
            Dim Sunk As Single
            If Single.TryParse(txtSunk.Text, Sunk) Then
                If Single.TryParse(txtLength.Text, Length) Then
                    txtHt.Text = Math.Round(Length - Sunk, 2).ToString
                Else
                    ErrorProvider1.SetError(txtLength, "Length must be a valid number")
                End If
            Else
                ErrorProvider1.SetError(txtSunk, "Sinking depth must be a valid number")
            End If
        End If
    End Sub

    Private Sub cmbPoles_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPoles.MouseEnter
        ' The baseline is taken as the mouse enters the combo, before any selection can rewrite
        ' the height.
        OldHt = txtHt.ToSingle
    End Sub

    Private Sub cmbPoles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPoles.SelectedIndexChanged
        Try
            Dim param As StructParameters
            Dim pole() As Control = {txtHt, txtLength, txtAveDiam, txtFace, txtSide}
            Dim ctl As Control
            ' Any choice other than "User defined" loads the preset's defaults from PolesDB, keyed
            ' by the displayed name, and locks the five dimension boxes.
            If cmbPoles.Text <> "User defined" Then
                param = PolesDB(cmbPoles.Text)
                txtLength.Text = param.defLength
                txtHt.Text = param.defHeight
                txtSunk.Text = param.defSunk1
                If Not param.geometry Then  'hexagonal, square, octagonal
                    txtFace.Text = param.diamAvLong
                    txtSide.Text = param.diamAvTrans
                    If txtOrient.Text.Length = 0 Then
                        txtOrient.Text = "0"
                    End If
                    ' bRound decides which diameter boxes the txtAveDiam, txtFace and txtSide
                    ' handlers validate.
                    bRound = False
                    txtAveDiam.Clear()
                Else
                    bRound = True
                    txtFace.Clear()
                    txtSide.Clear()
                    txtAveDiam.Text = param.diamAvLong
                End If

                For Each ctl In pole
                    ctl.Enabled = False 'disable all
                Next
            Else
                ' "User defined" unlocks the dimension boxes and leaves their current values in
                ' place.
                For Each ctl In pole
                    ctl.Enabled = True 'enable it
                Next
            End If
            ' Runs after both branches, so a preset that changes the height can also move the
            ' circuit attachment heights.
            ChangeHts(txtHt.ToSingle - OldHt)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Select pole")
        End Try
    End Sub
#End Region

    Private Sub chkSt2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSt2.CheckedChanged
        If chkStay.Checked Or chkSt2.Checked Then
            bStayed = True
        Else
            If chkStay.Checked = False And chkSt2.Checked = False Then
                bStayed = False
            End If
        End If
    End Sub

    Private Sub dgCcts_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgCcts.CurrentCellDirtyStateChanged
        Try
            If dgCcts.IsCurrentCellDirty Then
                ' A change in the tension-type column is committed at once, so the new value
                ' reaches the bound row without the user leaving the cell. The column index comes
                ' from the RowEnter handler.
                If dgCcts.CurrentCell.ColumnIndex = TensionTypecol Then
                    dgCcts.CommitEdit(DataGridViewDataErrorContexts.Commit)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Cell dirty")
        End Try
    End Sub
    Private Sub dgCcts_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCcts.RowEnter
        Try
            ' The grid's new-row placeholder gets the saved tension type setting before the user
            ' fills it in. Mono raises RowEnter for the new row before it holds its data row (and
            ' again once it does), and rebuilds the bound columns behind the added one.
            TensionTypecol = dgCcts.Columns.Item("tension spec").Index
            ' Existing rows keep their own tension type, and only a bound new-row placeholder is
            ' given the saved setting.
            If dgCcts.Rows(e.RowIndex).IsNewRow AndAlso dgCcts.Rows(e.RowIndex).DataBoundItem IsNot Nothing Then
                Dim TT As String = api.GetPnWOpt("sagten", "tensiontype", "%CBL")
                dgCcts.Item(TensionTypecol, e.RowIndex).Value = TT
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "row enter")
        End Try
    End Sub

    Private Sub txtAveDiam_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAveDiam.TextChanged
        ' Only the diameter box that matches the current shape is validated. The error is set here
        ' but is cleared only by the other fields' handlers.
        If bRound = True Then
            If txtAveDiam.ValidSingle = False Then
                ErrorProvider1.SetError(txtAveDiam, "Invalid value")
            End If
        End If
        ClearResults()
    End Sub

    Private Sub txtFace_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFace.TextChanged
        ' Face and side widths are checked only for non-round poles, as selected in
        ' cmbPoles_SelectedIndexChanged.
        If bRound = False Then
            If txtFace.ValidSingle = False Then
                ErrorProvider1.SetError(txtFace, "Invalid value")
            End If
        End If
        ClearResults()
    End Sub

    Private Sub txtSide_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSide.TextChanged
        If bRound = False Then
            If txtSide.ValidSingle = False Then
                ErrorProvider1.SetError(txtSide, "Invalid value")
            End If
        End If
        ClearResults()
    End Sub

    Private Sub cmbPlant_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPlant.SelectedIndexChanged
        Try
            ' The fixed-load box and its label are visible only while "Fixed Load" is selected.
            If cmbPlant.Text = "Fixed Load" Then
                txtFixedLoad.Visible = True
                lblFixed.Visible = True
            Else
                txtFixedLoad.Visible = False
                lblFixed.Visible = False
            End If
            ' Names not found in PlantDB leave the attachment and direction boxes as they are. Any
            ' error in this handler is ignored.
            If PlantDB.Contains(cmbPlant.Text) Then
                plantt = PlantDB(cmbPlant.Text)
                txtPlantAtt.Text = plantt.attachHt
                txtPlantDir.Text = plantt.orientation
            End If
        Catch
        End Try
    End Sub

    Private Sub cmbPlant2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPlant2.SelectedIndexChanged
        Try
            If PlantDB.Contains(cmbPlant2.Text) Then
                ' Both plant combos overwrite the same shared plantt field with their latest
                ' lookup.
                plantt = PlantDB(cmbPlant2.Text)
                txtPlantAttHt2.Text = plantt.attachHt
                txtPlantDir2.Text = plantt.orientation
            End If
        Catch
        End Try
    End Sub

    Private Sub dgCcts_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles dgCcts.UserDeletingRow
        Select Case MsgBox("Are you sure you want to delete this circuit?", MsgBoxStyle.YesNoCancel, "Tipload")
            Case MsgBoxResult.Yes
                ' On Yes the bound DataRow is removed from dt_Tip directly, and the grid's own
                ' deletion is still cancelled so the row is removed only once, through the table.
                ' No and Cancel both keep the row.
                dt_Tip.Rows.Remove(e.Row.DataBoundItem.Row)
                e.Cancel = True
            Case MsgBoxResult.No
                e.Cancel = True
            Case MsgBoxResult.Cancel
                e.Cancel = True
        End Select
    End Sub

    Private Sub DoFullLoad()
        Try
            Dim FullRepForm As New frmFullReport
            Dim j As Int16
            ' The loop starts at 1 and runs to Count inclusive, matching a collection indexed from
            ' 1. Each load case name is added to the report form's combo before it opens modally,
            ' and any error is ignored.
            For j = 1 To LoadNames.Count 'add load cases
                FullRepForm.Combo1.Items.Add(LoadNames.Item(j))
            Next
            FullRepForm.ShowDialog()
        Catch
        End Try
    End Sub

    Private Sub CloseToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem1.Click
        Me.Close()
    End Sub

    Private Sub MenuStrip1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStrip1.DoubleClick
        ' Shows the version of the assembly that contains this form.
        MsgBox("Module version " & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString, MsgBoxStyle.Information, "Module version")
    End Sub

    Private Sub SaveArrays(ByVal anArray As System.Array, ByVal LoadCaseName As String)
        Try
            ' Arrays are stored by load case name. An exception from Add, such as one raised for a
            ' name already present, is shown in a message box instead of being thrown.
            dictArrays.Add(LoadCaseName, anArray)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub WindAnglesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WindAnglesToolStripMenuItem.Click
        Try
            ' The wind-detail form is given the same dictArrays that SaveArrays fills.
            Dim FrmWindD As New frmWindDetails(dictArrays)
            FrmWindD.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub FullReportToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FullReportToolStripMenuItem1.Click
        DoFullLoad()
    End Sub

    Private Sub MergeTiploadFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MergeTiploadFileToolStripMenuItem.Click
        MergeFile()
    End Sub
    Private Sub MergeFile()
        Try
            ' Any exception from the merge is ignored without a message.
            OpenTiploadFile("", True)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub dgCcts_RowValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCcts.RowValidated
        Try
            Dim i As Int16
            ' After each row is validated, rows with a null angle are removed, scanning backwards.
            ' Unlike CopyRow, here a single failed removal ends the scan through the outer Catch.
            For i = dt_Tip.Rows.Count - 1 To 0 Step -1 'take out the last, empty row
                Dim Row = dt_Tip.Rows(i) 'last row
                If IsDBNull(Row("angle")) Then
                    dt_Tip.Rows.Remove(Row)
                End If
            Next
        Catch
        End Try
    End Sub

#End Region

End Class
