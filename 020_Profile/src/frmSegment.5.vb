' Edits segments (strain sections) on the profile form. It copies and splits them together with
' their attachment-point and temperature rows, keeps pole-grid construction flags and attachment
' heights in step with the construction table, and rebuilds tension limits for a segment. The
' current segment comes from BindS1.Current, and its child rows in dt_seg_attpt and dt_seg_temps
' are matched to it by the ID text in "strsection". SplitSegment relies on CopyCurrentSeg having
' just added a row with the same ID plus "_copy", and then trims poles from both. Grid edits are
' committed as soon as a cell turns dirty, so the value-changed handler runs immediately.
Option Compare Text
Option Explicit On

Imports System.Windows.Forms.DataGridViewCellStyle
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports CustomControls

Partial Public Class frmSegment
    Inherits System.Windows.Forms.Form
    Implements System.ComponentModel.INotifyPropertyChanged


    ''' <summary>
    ''' Group box of attachment controls. It is enabled or disabled together with every child
    ''' control when the construction flag is toggled in dgPoles_CellValueChanged.
    ''' </summary>
    Public WithEvents frmAttachDetail As System.Windows.Forms.GroupBox


    ''' <summary>
    ''' A labelled entry with tension and weight. btnSetLimits_Click reads members with these same
    ''' three names, late-bound, from the limit dictionary values.
    ''' </summary>
    Private Structure aLine
        Dim label As String
        Dim tension As Single
        Dim weight As Single
    End Structure

    Private Structure BindsS
        Dim ctl As Control
        Dim Prop As String
        Dim Fld As String
    End Structure

    ''' <summary>
    ''' Duplicates the current segment row under its ID plus "_copy", then duplicates every
    ''' attachment-point and temperature row of the old ID under the new ID. Any exception is shown
    ''' in a message box, and rows already added before the failure stay in the tables.
    ''' </summary>
    Private Sub CopyCurrentSeg()
        Try
            Dim rCur As DataRow = BindS1.Current.row
            Dim rNew As DataRow = dt_segments.NewRow
            ' ItemArray copies every column value, the segment key included, so the key is renamed
            ' straight afterwards to avoid two rows with one ID.
            rNew.ItemArray = rCur.ItemArray.Clone
            _optBelow_4.Checked = True
            Dim oldid As String = rNew("strainsect")
            rNew("strainsect") = oldid & "_copy"

            dt_segments.Rows.Add(rNew)

            ' Select returns a fixed array of the original rows, so the copies added inside the
            ' loop (already carrying the "_copy" ID) are not visited again.
            Dim dra1 As DataRow() = dt_seg_attpt.Select("strsection='" & oldid & "'")
            Dim ra As DataRow
            Dim rNewAtt As DataRow
            For Each ra In dra1
                rNewAtt = dt_seg_attpt.NewRow
                rNewAtt.ItemArray = ra.ItemArray.Clone
                With rNewAtt
                    .BeginEdit()
                    .Item("strsection") = oldid & "_copy"
                    .EndEdit()
                End With
                dt_seg_attpt.Rows.Add(rNewAtt)
            Next

            Dim dr1 As DataRow() = dt_seg_temps.Select("strsection='" & oldid & "'")
            Dim rtemp As DataRow
            For Each rtemp In dr1
                rNewAtt = dt_seg_temps.NewRow
                rNewAtt.ItemArray = rtemp.ItemArray.Clone
                With rNewAtt
                    .BeginEdit()
                    .Item("strsection") = oldid & "_copy"
                    .EndEdit()
                End With
                dt_seg_temps.Rows.Add(rNewAtt)
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "CopySeg")
        End Try

    End Sub
    ''' <summary>
    ''' Splits the current segment at a pole the user picks. The original segment keeps the poles up
    ''' to and including that pole, and the copy keeps that pole and those after it. For example,
    ''' with poles P1..P5 in chain order and P3 picked, the original keeps P1-P3 and the copy keeps
    ''' P3-P5, so the split pole belongs to both.
    ''' </summary>
    Private Sub SplitSegment()
        Dim sNewSeg As String
        Try
            Dim rCur As DataRow = BindS1.Current.row
            Dim origSegid As String = rCur("strainsect")
            Dim dr1 As DataRow() = dt_seg_attpt.Select("strsection='" & origSegid & "'", "chain")
            ' Pole IDs in chain order. With no poles the bound is -1, which gives an empty array
            ' and an empty picker.
            Dim arStr(dr1.Count - 1) As String
            Dim i16, j16, k16 As Short
            For i16 = 0 To dr1.Count - 1
                arStr(i16) = dr1(i16)("id")
            Next

            Dim nForm As New frmGrid0
            With nForm.DataGridView1
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .Columns.Add("id", "Pole ID")
                .Columns(0).Width = .Width - 3
                ' Only inner poles are offered, from the second to the next-to-last, so a split
                ' can never leave a segment with a single pole.
                For i16 = 1 To arStr.Length - 2
                    .Rows.Add(arStr(i16))
                Next
            End With

            ' Any result other than Cancel is treated as a chosen pole, and the choice is read
            ' from the row the grid form returns (row 0 is the second pole).
            Select Case nForm.ShowDialog
                Case DialogResult.Cancel
                Case Else
                    sNewSeg = arStr(nForm.ReturnedValue + 1)

                    ' The copy must exist before trimming, because the second trim works on the
                    ' "_copy" rows this call creates.
                    CopyCurrentSeg()

                    ' Selected again after the copy so the rows are fresh and sorted by chain,
                    ' which the index-based trimming below depends on.
                    dr1 = dt_seg_attpt.Select("strsection='" & origSegid & "'", "chain")
                    ' delete poles in new segment from current segment
                    For j16 = 0 To dr1.Count - 1
                        ' Under Option Compare Text this ID match ignores case. Deleting from the
                        ' end backwards removes every pole after the chosen one.
                        If dr1(j16)("id") = sNewSeg Then
                            For k16 = dr1.Count - 1 To j16 + 1 Step -1
                                dr1(k16).Delete()
                            Next
                            Exit For
                        End If
                    Next
                    ' The copy's poles are found by the "_copy" suffix that CopyCurrentSeg
                    ' appended. Here the poles before the chosen one are removed.
                    dr1 = dt_seg_attpt.Select("strsection='" & origSegid & "_copy'", "chain")
                    ' delete poles in current segment from new segment
                    For j16 = 0 To dr1.Count - 1
                        If dr1(j16)("id") = sNewSeg Then
                            For k16 = j16 - 1 To 0 Step -1
                                dr1(k16).Delete()
                            Next
                            Exit For
                        End If
                    Next
                    ' Redraws the profile and refreshes the segment list so the new segment
                    ' appears in it.
                    TheProfForm.DrawPic(Nothing, "")
                    Me.Focus()
                    PopulateSegDropdown()
            End Select
            ' Reached on both dialog results, but not when an exception is thrown above.
            nForm.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Split segment")
        End Try
    End Sub
    ''' <summary>
    ''' Switches edit mode as the pointer moves. Over the "construct" column, editing starts as soon
    ''' as the cell is entered, so its dropdown opens on one click; elsewhere editing needs a
    ''' keystroke or F2.
    ''' </summary>
    Private Sub dgPoles_CellMouseMove(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgPoles.CellMouseMove
        Try
            If e.ColumnIndex >= 0 Then
                Debug.Print("col index {0}", e.ColumnIndex)
                Select Case dgPoles.Columns(e.ColumnIndex).Name
                    Case "construct" : dgPoles.EditMode = DataGridViewEditMode.EditOnEnter
                    Case Else
                        dgPoles.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
                End Select
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "cellmousemove")
        End Try

    End Sub
    Private Sub dgPoles_CellValueChanged(ByVal sender As Object, _
                                        ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgPoles.CellValueChanged
        Try
            ' what happens next depends on which column contains changed value
            ' Validate, then update the Table that provides the dgv1 datasource
            Dim rInd As Short = e.RowIndex
            Dim colInd As Short = e.ColumnIndex
            ' Header-row changes arrive with index -1 and are ignored.
            If rInd < 0 Then Exit Sub
            ' Each Case compares the changed column index with a column index looked up by name,
            ' and the first match wins.
            Select Case colInd
                Case dgPoles.Columns("useconstr").Index
                    ' When the row is flagged and has a construction, the attachment height is
                    ' copied from the first dt_constr row whose descr matches. If no row matches,
                    ' dcost(0) throws and the error goes to the message box below.
                    If (Not IsDBNull(dgPoles("useconstr", rInd).Value)) AndAlso CBool(dgPoles("useconstr", rInd).Value) AndAlso Not IsDBNull(dgPoles("constr", rInd).Value) Then
                        Dim runcost As String = dgPoles("constr", rInd).Value
                        Dim dcost As DataRow() = dt_constr.Select("descr='" & runcost & "'")
                        Dim htConstr As Single = dcost(0).Item("attht")
                        dgPoles("attht", rInd).Value = htConstr
                        dgPoles.EndEdit()
                    End If
                    ' One row's flag is applied to every row. When set, attachment heights become
                    ' read-only and the conductor count and attachment controls are disabled; when
                    ' cleared, the reverse.
                    If (Not IsDBNull(dgPoles("useconstr", rInd).Value)) AndAlso CBool(dgPoles("useconstr", rInd).Value) Then
                        For i As Short = 0 To dgPoles.Rows.Count - 1
                            dgPoles("useconstr", i).Value = True  ' include all, as defined by useconstr
                        Next
                        chkUseConstr.Checked = True
                        btnConstr.Enabled = True
                        txtNumConds.Enabled = False
                        dgPoles.Columns("attht").ReadOnly = True
                        frmAttachDetail.Enabled = False
                        For Each c As Control In frmAttachDetail.Controls
                            c.Enabled = False
                        Next
                    Else
                        ' conductors not all defined by construction, numconds make up for those not defined
                        For i As Short = 0 To dgPoles.Rows.Count - 1
                            dgPoles("useconstr", i).Value = False ' clear all, disabled sameas above
                        Next
                        chkUseConstr.Checked = False
                        btnConstr.Enabled = False
                        txtNumConds.Enabled = True
                        dgPoles.Columns("attht").ReadOnly = False
                        frmAttachDetail.Enabled = True
                        For Each c As Control In frmAttachDetail.Controls
                            c.Enabled = True
                        Next
                    End If
                    dgPoles.EndEdit()
                Case dgPoles.Columns("construct").Index ' index of column entitled construct where values are selected from a dropdown
                    If (Not IsDBNull(dgPoles("useconstr", rInd).Value)) AndAlso CBool(dgPoles("useconstr", rInd).Value) AndAlso Not IsDBNull(dgPoles("constr", rInd).Value) Then
                        Dim runcost As String = dgPoles("constr", rInd).Value
                        Dim dcost As DataRow() = dt_constr.Select("descr='" & runcost & "'")
                        Dim htConstr As Single = dcost(0).Item("attht")
                        dgPoles("attht", rInd).Value = htConstr
                        'pole values themselves unchanged
                        dgPoles.EndEdit()
                        ' set poles to ONLY be in this segment
                        Dim rgrs As DataRow() = dt_constr.Select("pole='" & dgPoles("id", rInd).Value & "' AND " &
                                                           "segment='" & Me.txtStrSect.Text & "'")
                        ' Detaches every construction row already tied to this pole and segment by
                        ' blanking its segment. The chosen construction row is then tied to the
                        ' current segment, so this handler leaves one assignment per pole and
                        ' segment.
                        If rgrs.Count > 0 Then
                            For Each rf As DataRow In rgrs
                                With rf
                                    .BeginEdit()
                                    .Item("segment") = ""
                                    .EndEdit()
                                End With
                            Next
                        End If
                        With dcost(0)
                            .BeginEdit()
                            .Item("segment") = Me.txtStrSect.Text
                            .EndEdit()
                        End With

                    End If

                Case dgPoles.Columns("include").Index
                    ' In span-length mode the radio caption shows the MES recomputed by GetnewMES
                    ' whenever a pole's include flag changes.
                    If radMES.Checked Then
                        radMES.Text = "Span lengths (" & GetnewMES.ToString & ")"
                    End If
                Case Else
                    ' other processing columns here
            End Select                      ' case for which grid column cell value has changed

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "cellvaluechanged")
        End Try
    End Sub
    ''' <summary>
    ''' Every added column is made unsortable, so rows stay in the order of their source, and the
    ''' pole ID and chain columns are locked against editing.
    ''' </summary>
    Private Sub dgPoles_ColumnAdded(sender As Object, e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dgPoles.ColumnAdded
        Try
            e.Column.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            Select Case e.Column.DataPropertyName
                Case "id", "chain" : e.Column.ReadOnly = True
                Case Else
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    Private Sub dgPoles_CurrentCellDirtyStateChanged(ByVal sender As Object, _
                                                           ByVal e As System.EventArgs) Handles dgPoles.CurrentCellDirtyStateChanged
        With dgPoles
            ' Committing on dirty makes checkbox and dropdown changes raise CellValueChanged at
            ' once instead of when the cell is left.
            If .IsCurrentCellDirty Then
                .CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If

        End With
    End Sub
    Private Sub dgPoles_DataError(ByVal sender As Object, _
                                        ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgPoles.DataError
        ' The message box title is this handler's own name, taken by reflection.
        MsgBox(e.Exception.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
    End Sub
    ''' <summary>
    ''' Opens the construction dialog modally for the segment ID currently in the text box, then
    ''' disposes it.
    ''' </summary>
    Private Sub btnConstr_Click(sender As Object, e As EventArgs) Handles btnConstr.Click
        Try
            Dim f1 As New frmConAtt
            With f1
                .Strsect = Me.txtStrSect.Text
            End With

            f1.ShowDialog()
            f1.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Constr show")
        End Try
    End Sub
    Private Sub btnCalcMES_Click(sender As Object, e As EventArgs) Handles btnCalcMES.Click
        Try
            Dim fml As New LoadMESform.frmMESfromSag()
            fml.ShowDialog()       ' retval is computedMES, database is unchanged
            ' The MES is read whatever way the dialog closed. Setting the text raises
            ' txtSpecMES_TextChanged, which is what updates sMES.
            txtSpecMES.Text = fml.MES.ToString
            fml.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the tension calculation for this segment using sMES, the condition code and any XML
    ''' cached under "segment_&lt;ID&gt;". It stores the resulting XML back in SegXML under that
    ''' key, then replaces the segment's temperature rows with the returned tensions and weights.
    ''' </summary>
    Private Sub btnSetLimits_Click(sender As Object, e As EventArgs) Handles btnSetLimits.Click
        Try
            Dim d1 As Dictionary(Of String, Object)
            Dim wpath As String = "segment_" & txtStrSect.Text
            Dim clsSeg As New clsCTConn.clsCT1
            With clsSeg
                .MES = sMES
                .InclinedFt = 0
                .DefCond = txtCondCode.Text
                .UseForSegment = True
                If SegXML.Contains(wpath) Then .XMLcontents = SegXML(wpath).filecontents
                .DoCalcs(True)
                d1 = New Dictionary(Of String, Object)   ' printmultiple returns text of all 3 tensions 
                d1 = .Temp_Tens
                Dim s As String = .XMLcontents
                Dim wdock As XMLfilecontents
                wdock.ID = wpath
                wdock.filecontents = s
                ' store this in session variable
                If SegXML.Contains(wpath) Then SegXML.Remove(wpath)
                SegXML.Add(wdock, wpath)
            End With
            ' With no result dictionary, the condition code, description and temperature rows are
            ' left unchanged.
            If IsNothing(d1) Then Exit Sub  ' no cparams for this datarow
            txtCondCode.Text = d1("condcode")
            lblDesc.Text = "Description: " & d1("descript")
            Dim i As Int16 = 0
            ' Old rows are removed from the table outright rather than marked deleted. Apostrophes
            ' are doubled so the filter literal stays valid.
            For Each drOld As DataRow In dt_seg_temps.Select("strsection='" & Me.txtStrSect.Text.Replace("'", "''") & "'")
                dt_seg_temps.Rows.Remove(drOld)
            Next
            For Each kvp As System.Collections.Generic.KeyValuePair(Of String, Object) In d1
                Select Case kvp.Key
                    Case "condcode", "descript"  ' these aren't temperature tension-weight pairs
                    Case Else
                        ' Only the first three tension entries, in dictionary order, become rows.
                        ' Each row's colour comes from the option "colour1", "colour2" or
                        ' "colour3", with 0 as the default.
                        If i < 3 Then
                            i += 1
                            Dim drT As DataRow = dt_seg_temps.NewRow
                            drT("include") = True
                            Dim itmpr As Integer = CInt(api.GetPnWOpt("profilerccttemp", "colour" & i.ToString, "0"))
                            drT("colour") = itmpr
                            drT("label") = kvp.Value.label
                            drT("temp") = kvp.Value.tension
                            drT("wt") = kvp.Value.weight
                            drT("strsection") = Me.txtStrSect.Text
                            dt_seg_temps.Rows.Add(drT)
                        End If

                End Select
            Next
            SetgridColours()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub


    Private Sub txtSpecMES_TextChanged(sender As Object, e As EventArgs) Handles txtSpecMES.TextChanged

        ErrorProvider1.Clear()
        ' Text that does not parse leaves sMES unchanged and shows no error. Only a negative
        ' number raises the error; zero or more updates sMES and, in specified mode, the MES type
        ' box.
        If txtSpecMES.ValidSingle Then
            If txtSpecMES.ToSingle >= 0 Then
                sMES = txtSpecMES.ToSingle
                If radSpec.Checked Then txtMEStype.Text = txtSpecMES.Text
            Else
                ErrorProvider1.SetError(txtSpecMES, "Enter a value > 0")
            End If
        End If


    End Sub
    Private Sub txtStrSect_Leave(sender As Object, e As EventArgs) Handles txtStrSect.Leave
        Try
            ErrorProvider1.Clear()
            ' Apostrophes are doubled so an ID containing one still forms a valid filter. For
            ' example, a single match that is the bound current row is the segment itself and
            ' raises no error.
            Dim fnd() As DataRow = dt_segments.Select("strainsect='" & Me.txtStrSect.Text.Replace("'", "''") & "'")
            ' Any other segment row that already has this ID raises the error.
            If fnd.Count > 0 AndAlso Not (fnd.Count = 1 AndAlso BindS1.Current IsNot Nothing AndAlso fnd(0) Is BindS1.Current.row) Then
                ErrorProvider1.SetError(txtStrSect, "ID already in use")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    Private Sub cmbVoltage_TextChanged(sender As Object, e As EventArgs) Handles cmbVoltage.TextChanged
        ' Each change of the voltage text, typed or selected, reloads through LoadInterm.
        LoadInterm()
    End Sub

End Class
