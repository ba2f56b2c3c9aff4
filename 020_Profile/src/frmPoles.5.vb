' Handles the poles form's grid events and moves pole data between a spreadsheet or XML file and
' the poles table. The pole grid's row validation fills in derived values: position from distance,
' length from height, and diameter for round poles. It also carries an id rename into the
' construction, circuit-label and segment-attachment tables. Two summary-grid handlers share
' PreVal so that an easting or northing edit can be confirmed or undone. The construction-grid
' handlers commit a chosen construction at once and derive its voltage, attachment height and
' attachment order. Option Compare Text makes every = and <> string comparison here
' case-insensitive, including the key checks and the id rename test.
Option Compare Text
Imports PnWAPI

Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.IO
Partial Public Class frmPoles
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks the id first and then the distance. The first missing one becomes the current cell
    ''' and gets the error text, and e.Cancel keeps the user on the row. Derived columns are filled
    ''' only when both are present. The rename block below runs for any row that is not the new row,
    ''' whatever the validation outcome.
    ''' </summary>
    Private Sub dgPoles_RowValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgPoles.RowValidating
        Try
            ' Clears the marker left by an earlier failed attempt, so a row that now passes shows
            ' no stale error.
            dgPoles.CurrentCell.ErrorText = ""
            Dim R As Short = e.RowIndex
            If Not dgPoles.Rows(R).IsNewRow Then
                With dgPoles
                    '=============== ID ==============================================================================
                    If IsDBNull(.Item("id", R).Value) Then
                        dgPoles.CurrentCell = .Item("id", R)
                        dgPoles.CurrentCell.ErrorText = "Insert a value"
                        e.Cancel = True
                    '=============== DISTANCE ========================================================================
                    ElseIf IsDBNull(.Item("distance", R).Value) Then
                        dgPoles.CurrentCell = .Item("distance", R)
                        dgPoles.CurrentCell.ErrorText = "Insert a value"
                        e.Cancel = True
                    Else
                        ' While the form is loading, the stored easting and northing are kept.
                        ' Otherwise they are recomputed from the distance on each validation, so
                        ' editing a pole's distance moves it along the line.
                        If Not FormLoading Then
                            With dgPoles
                                Dim XY As XY = GetPoleEN(.Item("distance", R).Value)
                                .Item("easting", R).Value = XY.X
                                .Item("northing", R).Value = XY.Y
                            End With
                        End If
                        '=============== HEIGHT AG =======================================================================
                        If IsDBNull(.Item("length", R).Value) And Not IsDBNull(.Item("heightag", R).Value) Then
                            .Item("length", R).Value = .Item("heightag", R).Value
                            .Item("sunk", R).Value = 0
                        End If
                        '=============== DIAM ============================================================================
                        If IsDBNull(.Item("diam", R).Value) And Not IsDBNull(.Item("length", R).Value) Then
                            If IsPoleRound(.Item("structure", R).Value) Then
                                .Item("diam", R).Value = api.CalcAveDiam(.Item("length", R).Value, "")
                            Else
                            End If
                        End If
                    End If
                End With
                ' IDOldValue holds the id before the edit, and an empty value means no rename is
                ' pending. Because of Option Compare Text, changing only the letter case, as in
                ' "P1" to "p1", counts as no change and nothing is propagated.
                If IDOldValue <> "" AndAlso dgPoles("id", R).Value <> IDOldValue Then
                    Dim newID As String = dgPoles("id", R).Value
                    ' Single quotes are doubled only for the filter expression; for example, A'1
                    ' becomes A''1 inside the quotes. newID is assigned directly to the column, so
                    ' it needs no escaping.
                    Dim oldID As String = IDOldValue.Replace("'", "''")
                    ' Every table row that still names the old id is rewritten. The tables and
                    ' columns are constr.pole, cctLabels.lpole and rpole, and seg_attpt.id.
                    Dim rows() = dt_constr.Select("pole='" & oldID & "'")
                    If rows.Count > 0 Then
                        For Each row As DataRow In rows
                            row.BeginEdit() : row("pole") = newID : row.EndEdit()
                        Next
                    End If

                    ' A label can name the pole on either side, so the left and right columns are
                    ' searched in separate passes, and both are updated when both match.
                    rows = dt_cctLabels.Select("lpole='" & oldID & "'")
                    If rows.Count > 0 Then
                        For Each row As DataRow In rows
                            row.BeginEdit() : row("lpole") = newID : row.EndEdit()
                        Next
                    End If

                    rows = dt_cctLabels.Select("rpole='" & oldID & "'")
                    If rows.Count > 0 Then
                        For Each row As DataRow In rows
                            row.BeginEdit() : row("rpole") = newID : row.EndEdit()
                        Next
                    End If

                    rows = dt_seg_attpt.Select("id='" & oldID & "'")
                    If rows.Count > 0 Then
                        For Each row As DataRow In rows
                            row.BeginEdit() : row("id") = newID : row.EndEdit()
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Only a Yes answer lets the grid remove the row; No or Cancel sets e.Cancel and the row
    ''' stays. After Yes, the segments are updated only when dt_segments has rows. An error there is
    ''' shown but does not cancel the deletion.
    ''' </summary>
    Private Sub dgPoles_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles dgPoles.UserDeletingRow
        Dim A As MsgBoxResult
        Dim ID_pole As String
        Try
            A = MsgBox("Are you sure you want to delete this pole?", MsgBoxStyle.YesNoCancel, "Poles")
            If A = MsgBoxResult.Yes Then
                Try
                    If dt_segments.Rows.Count > 0 Then 'segments must exist to delete a pole
                        With dgPoles
                            ' The id is read from the grid row while it still exists, before the
                            ' grid removes it.
                            ID_pole = .Item("id", e.Row.Index).Value
                            DeleteaPoleFromSegs(ID_pole)
                        End With
                        RedrawProfile()
                    End If
                Catch ex As Exception
                    MsgBox("Error in delete pole" + vbCrLf + ex.Message, MsgBoxStyle.Information, "Poles")
                End Try
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Works with dgSummary_CellValidating, which stored the value the cell had before the edit in
    ''' PreVal. Only the Easting and Northing rows react, and only when the value differs. Yes
    ''' writes it into the matching column of BindS1's current row, and No puts PreVal back into the
    ''' cell.
    ''' </summary>
    Private Sub dgSummary_CellValidated(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgSummary.CellValidated
        Try
            Dim CurKey As String = dgSummary(0, e.RowIndex).Value
            Select Case CurKey
                Case "Easting", "Northing"
                    If dgSummary(1, e.RowIndex).Value <> PreVal Then
                        Select Case MsgBox("Are you sure you want to edit this value?", MsgBoxStyle.YesNo, "Edit position")
                            Case MsgBoxResult.Yes
                                Dim CurRow As DataRow = BindS1.Current.row
                                With CurRow
                                    ' CurKey is both the label in column 0 and the DataRow column
                                    ' name, so the two spellings must match.
                                    .BeginEdit() : .Item(CurKey) = dgSummary(1, e.RowIndex).Value : .EndEdit()
                                End With
                            Case MsgBoxResult.No : dgSummary(1, e.RowIndex).Value = PreVal
                        End Select
                    End If
                Case Else
                'case extent, medMin,Max, fOfs, Alt, HtCond, conddist, slack, span, temp, loT,medT,hiT, descr are read only
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Edit position")
        End Try
    End Sub

    ''' <summary>
    ''' Runs before the new value is committed, so column 1 still holds the old value here. It is
    ''' refreshed on every validation, even when nothing changed.
    ''' </summary>
    Private Sub dgSummary_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgSummary.CellValidating
        Dim valKey As Object = dgSummary(0, e.RowIndex).Value
        If valKey = "Easting" OrElse valKey = "Northing" Then
            PreVal = dgSummary(1, e.RowIndex).Value
        Else
        End If
    End Sub

    ''' <summary>
    ''' The construct column starts editing as soon as a cell is entered, so one click opens it. The
    ''' other columns need a keystroke or F2. A negative column index means the row header, which is
    ''' ignored.
    ''' </summary>
    Private Sub dgvConstr_CellMouseMove(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles dgvConstr.CellMouseMove
        Try
            If e.ColumnIndex >= 0 Then
                Dim CName As String = dgvConstr.Columns(e.ColumnIndex).Name
                If CName = "construct" Then
                    dgvConstr.EditMode = DataGridViewEditMode.EditOnEnter
                Else
                    dgvConstr.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "cellmousemove")
        End Try
    End Sub

    ''' <summary>
    ''' Choosing a construction looks it up in clsPnWAPI.ConstrDB and fills the voltage and the pole
    ''' id from ID_polesummary. The attachment height is the pole height above ground minus refDBT,
    ''' rounded to two decimals; for example, 10.5 − 0.756 gives 9.744, stored as 9.74.
    ''' </summary>
    Private Sub dgvConstr_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvConstr.CellValueChanged
        Try
            Select Case e.ColumnIndex
                Case dgvConstr.Columns("construct").Index
                    If Not IsDBNull(dgvConstr("construct", e.RowIndex).Value) Then
                        Dim [CStr] As New clsPnWAPI.aConstr
                        [CStr] = clsPnWAPI.ConstrDB(dgvConstr("construct", e.RowIndex).Value)
                        dgvConstr("voltage", e.RowIndex).Value = [CStr].nomVoltLL

                        Dim Pdet As PoleDetails = Common_Variables.PolesDet(ID_polesummary)
                        dgvConstr("attht", e.RowIndex).Value = Math.Round(Pdet.HtAG - [CStr].refDBT, 2)
                        dgvConstr("pole", e.RowIndex).Value = ID_polesummary
                        dgvConstr.EndEdit()
                    End If
                Case Else
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "cellvaluechanged")
        End Try
    End Sub

    ''' <summary>
    ''' Commits the construct cell while it is still dirty, so CellValueChanged and its derived
    ''' columns fire right after the selection. Without this they would wait until the user leaves
    ''' the cell.
    ''' </summary>
    Private Sub dgvConstr_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvConstr.CurrentCellDirtyStateChanged
        If dgvConstr.IsCurrentCellDirty Then
            If dgvConstr.CurrentCell.ColumnIndex = dgvConstr.Columns("construct").Index Then
                dgvConstr.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handling this event makes the grid show this message instead of its own default error
    ''' dialog.
    ''' </summary>
    Private Sub dgvConstr_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvConstr.DataError
        MsgBox(e.Exception.Message, MsgBoxStyle.Information, "Constructions")
    End Sub

    ''' <summary>
    ''' The description is the code followed by the unique value in brackets; for example, code X
    ''' and unique 3 give "X (3)". Any exception is swallowed, so this handler never cancels the
    ''' row.
    ''' </summary>
    Private Sub dgvConstr_RowValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvConstr.RowValidating
        Try
            'when row validated set description and update ht of ATTAC and reach
            dgvConstr("descr", e.RowIndex).Value = dgvConstr("code", e.RowIndex).Value & " (" & dgvConstr("unique", e.RowIndex).Value.ToString & ")"
            Dim Cn As clsPnWAPI.aConstr = clsPnWAPI.ConstrDB(dgvConstr("code", e.RowIndex).Value)
            With Cn
                dgvConstr("attachht", e.RowIndex).Value = .attachHt
                dgvConstr("attachoutreach", e.RowIndex).Value = .attachOutreach
            End With
            ' attachorder numbers the items of attachOutreach in sequence. For example,
            ' "0.5;0.7;0.9" has three parts, which gives "1;2;3". An empty string still splits
            ' into one part and gives "1".
            Dim stemp As String() = Cn.attachOutreach.Split(";")
            Dim sCal As String
            Dim text As Int16 = stemp.Length
            sCal = ""
            Dim i As Int16
            For i = 1 To text
                sCal = sCal + i.ToString + ";"
            Next
            ' Split always returns at least one element, so sCal is never empty here, and dropping
            ' its last character removes only the trailing ";".
            dgvConstr("attachorder", e.RowIndex).Value = sCal.Substring(0, sCal.Length - 1)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ImportPolesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportPolesToolStripMenuItem.Click
        ImportPoles()
    End Sub

    ''' <summary>
    ''' Reads poles from a spreadsheet or an XML file and appends them to dt_profpoles. Each pole's
    ''' distance is the running total of the spans before it. For example, spans 50 and 42.35 give
    ''' distances 0, 50 and 92.35, stored as 92.4. GetPoleEN receives the unrounded total.
    ''' </summary>
    Private Sub ImportPoles()
        Try
            'opens an excel file
            Dim filename As String
            With OpenFileDialog1
                .Filter = "Excel file (*.xls,*.xlsx)|*.xls;*.xlsx"
                .FileName = ""
                .CheckFileExists = True

                .ShowDialog()
                filename = .FileName
            End With

            ' A cancelled dialog leaves an empty name and ends at "Invalid file". The extension is
            ' compared in lower case, so ".XLS" also matches. ".xlsx" matches "xls".
            If Path.GetExtension(filename).ToLower().Contains("xls") Then
                'the file is an excel one

                'open connection to file
                Dim file_excel As New OleDbConnection("Provider=Microsoft.ace.OLEDB.12.0;Data Source=" & filename _
                                & ";Extended Properties='Excel 12.0;IMEX=1;HDR=NO;'")
                ' IMEX=1 reads columns of mixed type as text. HDR=NO returns the header line as
                ' data row 0.
                file_excel.Open() 'open connection

                'fill a temporary adapter with the data
                Dim DA As New OleDbDataAdapter("select * from [A1:z10000]", file_excel)

                Dim DS As New DataSet 'a temporary dataset
                Try
                    ' The connection is disposed in Finally, so the file is released even when
                    ' Fill fails.
                    DA.Fill(DS)
                Finally
                    file_excel.Dispose()
                End Try

                Dim curSpan As Single 'current span/distance
                curSpan = 0
                Dim iRow As Short, nRow As DataRow
                ' The loop starts at 1 to skip the header row. Columns are read by position: 0 is
                ' the id, 1 the height above ground, 2 the length, 3 sunk, and 4 the span to the
                ' next pole.
                For iRow = 1 To DS.Tables(0).Rows.Count - 1 'import the datasable rows into the poles dataTable

                    nRow = DS.Tables(0).Rows(iRow) 'current row in the temporary dataset
                    Try
                        Dim newRow As DataRow = dt_profpoles.NewRow 'new row in poles dataTable

                        'code span as zero based number to geolocate poles into the drawings
                        newRow.Item("id") = CStr(nRow.Item(0))
                        newRow.Item("heightag") = nRow.Item(1)
                        newRow.Item("length") = nRow.Item(2)
                        newRow.Item("sunk") = nRow.Item(3)
                        newRow.Item("distance") = Math.Round(curSpan, 1) 'round at 1st decimal
                        Dim XY As XY = GetPoleEN(curSpan)
                        newRow.Item("easting") = XY.X
                        newRow.Item("northing") = XY.Y
                        ' The span is added after this pole's position is set, so it places the
                        ' next pole. An empty span leaves the next pole at the same distance.
                        If Not IsDBNull(nRow.Item(4)) Then curSpan += nRow.Item(4)
                        dt_profpoles.Rows.Add(newRow)
                    Catch ex As Exception 'if error in a pole, it's ignored
                        MsgBox("An error has occurred while importing a pole." & vbCrLf &
                               "The pole will be ignored." & vbCrLf &
                               ex.Message, MsgBoxStyle.Information, "Import poles")
                    End Try
                Next
            ElseIf Path.GetExtension(filename).Contains("xml") Then
                'the file is an xml one, it may come from a dataTable or a dataset
                Dim DT As New DataTable

                ' The columns are typed and the table is named "poles" so that ReadXml maps the
                ' file's elements onto them. There is no header row here, so the loop starts at 0.
                DT.Columns.Add("id", GetType(String))
                DT.Columns.Add("ht", GetType(Single))
                DT.Columns.Add("len", GetType(Single))
                DT.Columns.Add("sunk", GetType(Single))
                DT.Columns.Add("span", GetType(Single))

                DT.TableName = "poles"
                DT.ReadXml(filename)

                'import the dt_profpoles rows into the poles dataTable
                Dim curSpan As Single 'current span/distance
                curSpan = 0

                Dim iRow As Short, nRow As DataRow

                For iRow = 0 To DT.Rows.Count - 1

                    nRow = DT.Rows(iRow) 'current row in the temporary dataset
                    Try
                        Dim newRow As DataRow = dt_profpoles.NewRow 'new row in poles dataTable

                        'code span as zero based number to geolocate poles into the drawings
                        newRow.Item("id") = CStr(nRow.Item("id"))
                        newRow.Item("heightag") = CSng(nRow.Item("ht"))
                        newRow.Item("length") = CSng(nRow.Item("len"))
                        newRow.Item("sunk") = CSng(nRow.Item("sunk"))
                        newRow.Item("distance") = Math.Round(curSpan, 1) 'round at 1st decimal
                        Dim XY As XY = GetPoleEN(curSpan)
                        newRow.Item("easting") = XY.X
                        newRow.Item("northing") = XY.Y
                        If Not IsDBNull(nRow.Item("span")) Then curSpan += CSng(nRow.Item("span"))
                        dt_profpoles.Rows.Add(newRow)
                    Catch ex As Exception 'if error in a pole, it's ignored
                        MsgBox("An error has occurred while importing a pole." & vbCrLf &
                               "The pole will be ignored." & vbCrLf &
                               ex.Message, MsgBoxStyle.Information, "Import poles")
                    End Try
                Next
            Else
                MsgBox("Invalid file", MsgBoxStyle.Information, "Import poles")
                Exit Sub 'not a valid file
            End If

            ' Shown even when some poles were skipped. RedrawProfile runs whenever either import
            ' branch finishes.
            MsgBox("Imported OK", MsgBoxStyle.Information, "Import poles")
            RedrawProfile() 'n.b. there are not segments yet
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Import poles")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the poles, in distance order, to a Poles sheet. Each span is the gap to the next
    ''' pole, rounded to one decimal, and the last pole has none. For example, distances 0, 50 and
    ''' 92.4 give spans 50 and 42.4. HDR=YES makes the first sheet row hold the column names.
    ''' </summary>
    Private Sub ExportPoles()
        Try
            'exports poles to an excel file, required for straining operations
            'in the straining software
            Dim filename As String
            With SaveFileDialog1
                .Filter = "Excel file (*.xls)|*.xls"
                .FileName = ""

                .ShowDialog()
                filename = .FileName
            End With
            'This 1st part shapes the resulting table

            Dim DT As New DataTable

            DT.Columns.Add("id", GetType(String))
            DT.Columns.Add("ht", GetType(Single))
            DT.Columns.Add("len", GetType(Single))
            DT.Columns.Add("sunk", GetType(Single))
            DT.Columns.Add("span", GetType(Single))

            DT.TableName = "poles"


            ' A Nothing filter with a "distance" sort returns every row in ascending distance
            ' order, independent of the grid's order.
            Dim rows As DataRow() = dt_profpoles.Select(Nothing, "distance")
            Dim iRow As Short, oRow As DataRow, nRow As DataRow
            For iRow = 0 To rows.Count - 1

                oRow = rows(iRow)

                nRow = DT.NewRow()

                nRow.Item("id") = oRow.Item("id")
                nRow.Item("ht") = oRow.Item("heightag")
                nRow.Item("len") = oRow.Item("length")
                nRow.Item("sunk") = oRow.Item("sunk")
                If iRow < rows.Count - 1 Then nRow.Item("span") = Math.Round(rows(iRow + 1).Item("distance") - oRow.Item("distance"), 1)

                DT.Rows.Add(nRow)
            Next

            'open connection to file
            Dim file_excel As New OleDbConnection("Provider=Microsoft.ace.OLEDB.12.0;Data Source=" & filename _
                            & ";Extended Properties='Excel 8.0;HDR=YES;'")

            file_excel.Open() 'open connection
            Try

                Dim ecmd As New OleDbCommand()
                ecmd.Connection = file_excel
                'clears the used table, deleting and creating it again
                Try
                    ' A failed DROP is ignored because the sheet may not exist yet. If CREATE then
                    ' fails, the existing sheet is emptied instead.
                    ecmd.CommandText = "DROP TABLE Poles;"
                    ecmd.ExecuteNonQuery()
                Catch ex As Exception

                End Try
                Try
                    ecmd.CommandText =
                        "CREATE TABLE Poles (ID VARCHAR(50) ,Height single, Length single, Sunk single, Span single);"
                    ecmd.ExecuteNonQuery()
                Catch ex As Exception 'exist already, clear root
                    ecmd.CommandText = "DELETE FROM  Poles;"
                    ecmd.ExecuteNonQuery()
                End Try

                Dim nR As DataRow
                Dim tStr As String
                For iRow = 0 To DT.Rows.Count - 1

                    nR = DT.Rows(iRow)
                    ' OleDb binds the "?" placeholders by position, and the parameter names are
                    ' ignored. The AddWithValue order must therefore match the column list.
                    ' Clearing them stops the previous row's values from piling up.
                    ecmd.Parameters.Clear()
                    ecmd.Parameters.AddWithValue("@id", nR.Item("id"))
                    ecmd.Parameters.AddWithValue("@ht", nR.Item("ht"))
                    ecmd.Parameters.AddWithValue("@len", nR.Item("len"))
                    ecmd.Parameters.AddWithValue("@sunk", nR.Item("sunk"))
                    ' The last row uses the four-column INSERT because it has no span, so it gets
                    ' no fifth parameter.
                    If iRow < DT.Rows.Count - 1 Then
                        tStr = "INSERT INTO  Poles (ID ,Height , Length , Sunk , Span ) VALUES (?, ?, ?, ?, ?);"
                        ecmd.Parameters.AddWithValue("@span", nR.Item("span"))
                    Else
                        tStr = "INSERT INTO  Poles (ID ,Height , Length , Sunk  ) VALUES (?, ?, ?, ?);"
                    End If
                    ecmd.CommandText = tStr
                    ecmd.ExecuteNonQuery()
                Next

            Finally
                ' Closed in Finally so the file is released even if a command fails. "Exported OK"
                ' appears only when no exception escaped.
                file_excel.Close()
            End Try
            MsgBox("Exported OK", MsgBoxStyle.Information, "Export poles")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Export poles")
        End Try
    End Sub

End Class
