' Handles one segment's editing form: its temperature grid, saving, checks, deletion and combining
' of segments. Segments sit in dt_segments behind BindS1, while their attachment points and
' temperature rows sit in dt_seg_attpt and dt_seg_temps. These rows are linked only by the
' strsection text, so renaming, deleting or combining a segment has to touch all three tables.
' Edit handlers set the shared bUserChanged flag, and a save or a prompt clears it. Option Compare
' Text makes the VB string comparisons here ignore case, such as the label, tension-unit,
' conductor and tension checks.
Option Compare Text

Imports CustomControls
Imports PNWReports
Imports PNWCommon
Imports PNWCommon2

Partial Public Class frmSegment
    Inherits System.Windows.Forms.Form
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Builds a summary string of the ticked temperature rows. The grid's pending edit is committed
    ''' first, so a tickbox the user has just toggled is counted.
    ''' </summary>
    Private Function UpdateTempString() As String
        Dim Count As Short
        Dim cRGB As String
        Dim TempStr As String = ""
        Count = 0
        dgTemps.EndEdit()
        ' Up to the first four rows are read, limited by the number of rows in the grid.
        ' Each selected row gives "label,temp,R;G;B", joined by commas. Two rows give, for
        ' example, "Max,75,255;0;0,Min,5,0;0;255".
        For x As Short = 0 To Math.Min(3, dgTemps.RowCount - 1)
            If dgTemps.Rows(x).Cells.Item("selected").Value Then
                Count += 1
                ' The colour comes from the cell style's BackColor, not from the cell value.
                ' SetgridColours and the double-click handler keep that style in step with the
                ' stored ARGB number.
                cRGB = dgTemps.Rows(x).Cells.Item("colour").Style.BackColor.R.ToString & ";" & dgTemps.Rows(x).Cells.Item("colour").Style.BackColor.G.ToString & ";" & dgTemps.Rows(x).Cells.Item("colour").Style.BackColor.B.ToString

                TempStr &= dgTemps.Rows(x).Cells.Item("templabel").Value & "," & _
                    dgTemps.Rows(x).Cells.Item("temp").Value.ToString & "," & cRGB & ","
            End If
        Next
        ' Removes the one trailing comma left by the last entry. When no row is selected the
        ' result is an empty string.
        If TempStr.Length > 0 Then Return TempStr.Substring(0, Len(TempStr) - 1)
        Return ""
    End Function

    ''' <summary>
    ''' Shows the temperature rows for the current segment, or adds default rows when it has none.
    ''' Any error is reported in a message box.
    ''' </summary>
    Sub SetTempGrid()
        Try
            Dim I As Integer
            Dim [CStr], TempLabel As String
            Dim x As Short
            Dim t As Single
            Dim drows() As DataRow
            Dim drow As DataRow
            x = 0

            ' Quotes in the label are doubled so it can sit inside the filter's single-quoted
            ' literal. The rows found are only counted; the grid itself shows them through
            ' dvTemps.
            drows = dt_seg_temps.Select("strsection='" & txtStrSect.Text.Replace("'", "''") & "'", "temp")

            If drows.Count > 0 Then
                dvTemps.RowFilter = "strsection='" & txtStrSect.Text.Replace("'", "''") & "'"
            Else
                ' Default rows read temp1 to temp4 and colour1 to colour4 from the profilerccttemp
                ' options. Only the first row is ticked as included.
                For U As Short = 1 To 4
                    ' x only advances in the stress branch, where it scans loading1 to loading7
                    ' for named loadings. Once all seven have been used, no further rows are
                    ' added.
                    If x < 7 Then
                        t = api.GetPnWOpt("profilerccttemp", "temp" & U.ToString, "0")
                        I = api.GetPnWOpt("profilerccttemp", "colour" & U.ToString, "0")
                        drow = dt_seg_temps.NewRow
                        If U = 1 Then
                            drow.Item("include") = True
                        Else
                            drow.Item("include") = False
                        End If
                        If Not UseStress Then
                            'Can we change these in a .pnw file?
                            TempLabel = api.GetPnWOpt("profilerccttemp", "condition" & U.ToString, "")
                        Else
                            ' Each pass takes the next loading section that has a name. For
                            ' example, with names only in loading1 and loading3, the first two
                            ' rows get those names, and the third pass runs up to loading7 and
                            ' finds nothing.
                            Do
                                x += 1
                                [CStr] = api.GetPnWOpt("loading" & x.ToString, "name", "")
                            Loop Until ([CStr].Length > 0) Or x = 7
                            If [CStr].Length = 0 Then
                                ' Leaving the loop here still applies the view filter below, so
                                ' the rows added so far are kept.
                                Exit For 'Must be using old model
                            Else
                                TempLabel = [CStr]
                            End If
                        End If
                        ' The colour is stored as an ARGB integer and only turned into a Color
                        ' when the grid is painted.
                        drow.Item("colour") = I
                        drow.Item("label") = TempLabel
                        If Not UseStress Then
                            drow.Item("temp") = t
                            ' Outside stress mode, the fourth row takes loading7's name and
                            ' temperature when that section has a name.
                            If U = 4 Then
                                [CStr] = api.GetPnWOpt("loading7", "name", "")
                                If [CStr].Length > 0 Then
                                    drow.Item("label") = [CStr]
                                    drow.Item("temp") = CSng(api.GetPnWOpt("loading7", "temp", "0"))
                                Else

                                End If
                            End If
                        End If
                        ' New rows are keyed by NewSegLabel, and the filter below uses the same
                        ' label so that these rows are the ones shown.
                        drow.Item("strsection") = NewSegLabel
                        dt_seg_temps.Rows.Add(drow)
                    End If
                Next
                dvTemps.RowFilter = "strsection='" & NewSegLabel & "'"
            End If
            ' The colour cell styles are set from the stored values once the filter has decided
            ' which rows show.
            SetgridColours()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "SetTempGrid")
        End Try
    End Sub

    ''' <summary>
    ''' Paints each colour cell with its stored ARGB integer as both the back and fore colour, so
    ''' the number is hidden behind a solid swatch; for example, -65536 paints opaque red. Null
    ''' values are left unpainted, and any error is silently ignored.
    ''' </summary>
    Private Sub SetgridColours()
        Try
            Dim thecolour As Color
            For x As Short = 0 To dgTemps.RowCount - 1
                If Not IsDBNull(dgTemps.Rows(x).Cells("colour").Value) Then
                    thecolour = Color.FromArgb(dgTemps.Rows(x).Cells("colour").Value)
                    dgTemps.Rows(x).Cells("colour").Style.BackColor = thecolour
                    dgTemps.Rows(x).Cells("colour").Style.ForeColor = thecolour
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Pending control edits are pushed into the binding source and both grids before the checks,
    ''' so the checks and the save see the typed values. The profile is redrawn for this section and
    ''' the dropdown rebuilt only when the save returns True.
    ''' </summary>
    Private Sub SaveToolStripButton_Click(sender As Object, e As System.EventArgs) Handles SaveToolStripButton.Click
        Try
            ErrorProvider1.Clear()
            PullBindings()
            BindS1.EndEdit()
            HasAnythingChanged()
            dgPoles.EndEdit()
            dgTemps.EndEdit()
            If ValidateData() Then
                If SaveChangesA() Then
                    TheProfForm.DrawPic(New String() {txtStrSect.Text}, "")
                    Me.Focus()
                    PopulateSegDropdown()
                End If
            Else
                MsgBox("Error - check data", MsgBoxStyle.Information, "Segments")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Save button")
        End Try
    End Sub

    ''' <summary>
    ''' Only the conductor code decides the result. It passes when CondsDB contains the typed code;
    ''' otherwise the error icon is set on the textbox.
    ''' </summary>
    Private Function ValidateData() As Boolean
        Try
            ErrorProvider1.Clear()
            If btnConstr.Enabled Then

            Else

            End If

            If Not CondsDB.Contains(txtCondCode.Text) Then
                ErrorProvider1.SetError(txtCondCode, "Conductor code " & txtCondCode.Text & " is not valid")
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Validate data")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets bUserChanged when a textbox reports Modified, and never clears the flag. Me.Controls
    ''' holds only the form's direct children, so textboxes nested inside containers are not
    ''' scanned.
    ''' </summary>
    Private Sub HasAnythingChanged()
        Try
            For Each ctl As Control In Me.Controls
                If TypeOf ctl Is TextBox Then
                    If CType(ctl, TextBox).Modified Then
                        bUserChanged = True
                        Exit Sub
                    End If
                End If
            Next
        Catch ex As Exception
            MsgBox("Error in Changed" & vbCrLf & ex.Message, MsgBoxStyle.Information, "Segments")
        End Try
    End Sub

    ''' <summary>
    ''' Prompts only for an existing segment with unsaved edits. The flag is cleared after any
    ''' answer, including No and Cancel, so the same edits are not asked about again.
    ''' </summary>
    Private Sub SaveChanges()
        If Not MakingNew Then
            If bUserChanged Then
                Dim ans As MsgBoxResult = MsgBox("Do you want to save changes to this segment?", MsgBoxStyle.YesNoCancel, "Segments")
                If ans = MsgBoxResult.Yes Then SaveChangesA()
                bUserChanged = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True whenever no exception occurs, even when AllValid fails or a new segment is
    ''' being made and nothing is written.
    ''' </summary>
    Private Function SaveChangesA() As Boolean
        Try
            Dim dTables() As DataTable
            Dim drows() As DataRow
            Dim drow As DataRow
            Dim dt As DataTable
            ' When the tension units box is disabled, the stored units are forced to "Set".
            If Not cmbTens.Enabled Then
                BindS1.Current.row.item("tensionunits") = "Set"
            End If
            If Not MakingNew Then
                If AllValid() Then
                    ' The old label, CurrentSeg, finds the child rows so that they follow the
                    ' rename. For example, renaming A to B moves every attachment point and
                    ' temperature row tagged A to B. Because of Option Compare Text, a change only
                    ' in letter case does not count as a rename here.
                    If txtStrSect.Text <> CurrentSeg Then 'Label values have changed, must update strainsect throughout
                        'I have already changed the label - either thru POLES or the txtStrSect textbox
                        'should redefine the filter for dt_seg_attpt here else error thrown
                        'Also need to update strainsect in dt_seg_temps
                        dTables = New DataTable() {dt_seg_attpt, dt_seg_temps}
                        For Each dt In dTables
                            drows = dt.Select("strsection='" & CurrentSeg.Replace("'", "''") & "'")
                            For Each drow In drows
                                drow.BeginEdit()
                                drow.Item("strsection") = txtStrSect.Text
                                drow.EndEdit()
                            Next
                        Next
                        ' Both views are refiltered to the new label; otherwise the grids would
                        ' show no rows once their rows were relabelled.
                        dvPoles.RowFilter = "strsection='" & txtStrSect.Text.Replace("'", "''") & "'"
                        dvTemps.RowFilter = "strsection='" & txtStrSect.Text.Replace("'", "''") & "'"
                    End If

                    ' The segment row itself is relabelled last, and its edit is committed.
                    BindS1.Current.row.Item("strainsect") = txtStrSect.Text
                    BindS1.EndEdit()
                    bUserChanged = False
                Else

                End If
            Else

            End If

            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Save changes")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fails only on an empty conductor code. An exception counts as valid.
    ''' </summary>
    Private Function AllValid() As Boolean
        Try
            ErrorProvider1.Clear()
            If txtCondCode.Text.Length <= 0 Then
                ErrorProvider1.SetError(txtCondCode, "Invalid value")
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Offers to save pending edits when the user jumps to the first segment.
    ''' </summary>
    Private Sub BindingNavigatorMoveFirstItem_Click(sender As Object, e As System.EventArgs) Handles BindingNavigatorMoveFirstItem.Click
        If bUserChanged Then SaveChanges()
    End Sub

    Private Sub _txtOptBelow_0_TextChanged(sender As Object, e As EventArgs) Handles _txtOptBelow_0.TextChanged
        ' CInt of True is -1, so the bitwise And of these values gives the same result as a
        ' logical And. All three tests are evaluated; none is skipped.
        If CInt(_txtOptBelow_0.Text.Length > 0) And CInt(_optBelow_0.Checked) And _txtOptBelow_0.ValidSingle Then
            bUserChanged = True
            HtsSetup()
        End If
    End Sub

    Private Sub dgTemps_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTemps.CellDoubleClick
        ' A row index below zero means the header was clicked, so only real colour cells open the
        ' dialog.
        If e.ColumnIndex = dt_seg_temps.Columns.Item("colour").Ordinal AndAlso e.RowIndex >= 0 Then
            Dim res As DialogResult = Color1.ShowDialog
            If Not res = Windows.Forms.DialogResult.Cancel Then
                dgTemps.Rows(e.RowIndex).Cells.Item("colour").Style.BackColor = Color1.Color
                dgTemps.Rows(e.RowIndex).Cells.Item("colour").Style.ForeColor = Color1.Color
                ' The chosen colour is stored as its ARGB integer, the same form that
                ' SetgridColours reads back.
                dgTemps.Rows(e.RowIndex).Cells.Item("colour").Value = Color1.Color.ToArgb
                dgTemps.CurrentCell = dgTemps("temp", e.RowIndex)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any finished edit marks the form as changed. Editing a temperature also sets that row's wt
    ''' cell to zero.
    ''' </summary>
    Private Sub dgTemps_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTemps.CellEndEdit
        Try
            bUserChanged = True
            If e.ColumnIndex = dt_seg_temps.Columns.Item("temp").Ordinal Then
                dgTemps.Rows(e.RowIndex).Cells.Item("wt").Value = 0
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "CellendEdit")
        End Try
    End Sub

    Private Sub cmbSegs_TextChanged(sender As Object, e As EventArgs) Handles cmbSegs.TextChanged
        ' Typing or picking a label moves the binding source to the segment whose strainsect
        ' matches that label.
        BindS1.Position = BindS1.Find("strainsect", cmbSegs.Text)
    End Sub

    Private Sub txtMEStype_TextChanged(sender As Object, e As EventArgs) Handles txtMEStype.TextChanged
        'Changed so can be used for AS NZS 3679 poles too, where 0 implies all loads calculated once at MEStype
        Dim mesVal As Double
        If txtMEStype.Text.Length > 0 AndAlso Double.TryParse(txtMEStype.Text, mesVal) Then
            ' -2 selects MES, -1 selects individual, and 0 or more is a specified value.
            ' Non-numeric text changes no option. Values below -2 change no option.
            Select Case CInt(mesVal)
                Case -2
                    radMES.Checked = True
                Case -1
                    radInd.Checked = True
                Case Is >= 0
                    radSpec.Checked = True
                    txtSpecMES.Text = txtMEStype.Text
                    radMES.Text = "Span Lengths"
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The three option buttons write codes back into txtMEStype, and its TextChanged handler then
    ''' sets the matching option.
    ''' </summary>
    Private Sub radMES_Click(sender As Object, e As EventArgs) Handles radMES.Click
        txtMEStype.Text = "-2"
    End Sub

    Private Sub radSpec_Click(sender As Object, e As EventArgs) Handles radSpec.Click
        ' An invalid specified value falls back to 0, which still selects the specified option.
        If txtSpecMES.ValidSingle Then
            txtMEStype.Text = txtSpecMES.Text
        Else
            txtMEStype.Text = "0"
        End If
    End Sub

    Private Sub radInd_Click(sender As Object, e As EventArgs) Handles radInd.Click
        txtMEStype.Text = "-1"
    End Sub

    ''' <summary>
    ''' Child rows in the attachment and temperature tables are removed first, keyed by CurrentSeg.
    ''' Then the segment row is removed through the binding source and the dropdown rebuilt.
    ''' Rows.Remove takes rows out of a table outright rather than marking them deleted. No and
    ''' Cancel do nothing.
    ''' </summary>
    Private Sub BindingNavigatorDeleteItem_Click(sender As Object, e As EventArgs) Handles BindingNavigatorDeleteItem.Click
        Try
            If dt_segments.Rows.Count > 0 Then
                Dim ans As MsgBoxResult
                ans = MsgBox("Are you sure you want to delete this segment?", MsgBoxStyle.YesNoCancel, "Segments")

                Select Case ans
                    Case MsgBoxResult.Yes
                        Dim drows() As DataRow
                        Dim drow As DataRow
                        Dim seg As String

                        seg = CurrentSeg
                        drows = dt_seg_attpt.Select("strsection='" & seg.Replace("'", "''") & "'")
                        For Each drow In drows
                            dt_seg_attpt.Rows.Remove(drow)
                        Next

                        drows = dt_seg_temps.Select("strsection='" & seg.Replace("'", "''") & "'")
                        For Each drow In drows
                            dt_seg_temps.Rows.Remove(drow)
                        Next

                        BindS1.RemoveCurrent()
                        PopulateSegDropdown()
                    Case MsgBoxResult.Cancel

                    Case MsgBoxResult.No

                End Select
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Delete")
        End Try
    End Sub

    ''' <summary>
    ''' Handles the five below options and the constraint checkbox. Only the useconstr value of the
    ''' first pole row is tested.
    ''' </summary>
    Private Sub _optBelow_0_Click(sender As Object, e As EventArgs) Handles _optBelow_0.Click, _optBelow_1.Click, _optBelow_2.Click, _optBelow_3.Click, _optBelow_4.Click, chkUseConstr.Click
        Try
            Dim testvalue
            ' HtsSetup runs and the form is marked changed when that value is False or null, but
            ' not when it is True. With no pole rows the lookup throws, and the empty Catch makes
            ' the click do nothing.
            If (Not IsDBNull(dgPoles.Item("useconstr", 0).Value)) AndAlso Not dgPoles.Item("useconstr", 0).Value Then
                testvalue = True
            ElseIf Not IsDBNull(dgPoles.Item("useconstr", 0).Value) Then
                testvalue = False
            Else
                testvalue = True
            End If
            If CBool(testvalue) Then
                HtsSetup()
                bUserChanged = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cmbTens_TextChanged(sender As Object, e As EventArgs) Handles cmbTens.TextChanged
        ' Choosing this tension unit forces the individual option. Through that option's click
        ' handler, it also writes -1 to txtMEStype.
        If cmbTens.Text = "% span length" Then
            radInd.Checked = True
            radInd_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub cmbFns_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbFns.SelectedIndexChanged
        Try
            ' Dispatches on the dropdown text. After a copy, the binding source moves to the last
            ' segment.
            Select Case cmbFns.Text
                Case "copy segment"
                    CopyCurrentSeg()
                    BindS1.MoveLast()
                Case "split segment"
                    SplitSegment()
                Case "combine segments"
                    CombineSegments()
            End Select
        Catch ex As Exception
            MsgBox("Error in functions." & vbCrLf & ex.Message, MsgBoxStyle.Information, "Segments")
        End Try
    End Sub

    'This does not work if you alter the segment label within the combined segment
    Private Sub CombineSegments()
        ' Finds the current segment's end points by chain order. It then offers only other
        ' segments that share the first or last point, with the same id and attachment height, and
        ' that have the same conductor and tension. A segment that touches both ends is listed
        ' twice. If the current segment has no points, dr(0) throws and the error is shown.
        Try
            Dim drow As DataRow = BindS1.Current.row
            Dim SName As String = drow.Item("strainsect")
            Dim dr() As DataRow = dt_seg_attpt.Select("strsection='" & SName & "'", "Chain")
            Dim YPId As String = dr(0).Item("id")
            Dim YPSgh As Single = dr(0).Item("attht")
            Dim YPFn As String = dr(dr.Length - 1).Item("id")
            Dim YPFgh As Single = dr(dr.Length - 1).Item("attht")
            ' Heights are formatted with the invariant culture so that the filter's numeric
            ' literal always uses a dot decimal.
            dr = dt_seg_attpt.Select("strsection<>'" & SName & "' AND ((attht=" & YPSgh.ToString(System.Globalization.CultureInfo.InvariantCulture) & " AND id='" & YPId & "') OR (attht=" & YPFgh.ToString(System.Globalization.CultureInfo.InvariantCulture) & " AND id='" & YPFn & "'))")
            Dim segs As New List(Of String)
            If dr.Count > 0 Then
                For Each drw As DataRow In dr
                    Dim seg As String = drw.Item("strsection")
                    Dim drs() As DataRow = dt_segments.Select("strainsect='" & seg & "'")
                    Dim cond As String = drs(0).Item("conductor")
                    If cond = drow.Item("conductor") Then
                        Dim tens As String = drs(0).Item("tension")
                        If tens = drow.Item("tension") Then
                            segs.Add(seg)
                        End If
                    End If
                Next
            End If
            Dim frm0 As New PNWReports.frmGrid0
            Try
                frm0.Text = "Select segment to combine"
                With frm0.DataGridView1
                    .RowHeadersVisible = False
                    .AllowUserToAddRows = False
                    .AllowUserToDeleteRows = False
                    .Columns.Add("segs", "Segment")
                    .Columns(0).Width = .Width - 3
                    For x As Short = 0 To segs.Count - 1
                        .Rows.Add(segs.Item(x))
                    Next
                End With
                Dim res As DialogResult = frm0.ShowDialog
                If Not res = Windows.Forms.DialogResult.Cancel Then
                    ' ReturnedValue indexes segs directly, since the grid rows were added in the
                    ' same order.
                    Dim seg As String = segs(frm0.ReturnedValue)
                    Dim xid As String

                    'If attpoles.strsection=seg (remove record) else set value to refer to
                    dr = dt_seg_attpt.Select("strsection='" & seg.Replace("'", "''") & "'", "chain")
                    ' The joint is the chosen segment's first point if the current segment has it,
                    ' and otherwise its last point. The current segment's copy of that point is
                    ' removed, so after relabelling the joint appears only once.
                    Dim row() As DataRow = dt_seg_attpt.Select("strsection='" & SName & "' AND id='" & dr(0).Item("id") & "'")
                    If row.Count > 0 Then
                        dt_seg_attpt.Rows.Remove(row(0))
                    Else
                        row = dt_seg_attpt.Select("strsection='" & SName & "' AND id='" & dr(dr.Count - 1).Item("id") & "'")
                        dt_seg_attpt.Rows.Remove(row(0))
                    End If

                    'Remove row from dt_segments
                    BindS1.Position = BindS1.Find("strainsect", seg)
                    ' The position was moved to the chosen segment, so this removes that segment's
                    ' row, not the current one.
                    BindS1.RemoveCurrent()
                    'Set labels in attpoles to SName
                    For Each row1 As DataRow In dt_seg_attpt.Rows
                        If row1("strsection") = seg Then
                            row1.BeginEdit()
                            row1("strsection") = SName
                            row1.EndEdit()
                        End If
                    Next
                    dr = dt_seg_temps.Select("strsection='" & seg.Replace("'", "''") & "'")
                    For Each row1 As DataRow In dr
                        dt_seg_temps.Rows.Remove(row1)
                    Next
                    ' Returns the binding source to the combined segment before the dropdown is
                    ' rebuilt.
                    BindS1.Position = BindS1.Find("strainsect", SName)

                    'update combo list
                    PopulateSegDropdown()
                    TheProfForm.DrawPic(Nothing, "")
                End If
            Finally
                ' The selection dialog is disposed on every path, including errors raised during
                ' the merge.
                frm0.Dispose()
            End Try
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Combine segments")
        End Try
    End Sub
End Class
