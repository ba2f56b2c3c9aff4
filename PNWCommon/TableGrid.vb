Imports System.Reflection
Imports System.Data

Namespace CustomControls

    ''' <summary>
    ''' The grid of a table whose rows the user types in: the tip load's circuits, the profile's ground, poles,
    ''' constructions and other objects, the databases window's tables and the sag-tension temperatures.
    ''' Mono 6.8's DataGridView, bound to a table, cannot take a typed row: entering its new row adds a data row, and the move onto that row, coming from the new row, cancels it and adds
    ''' another, so the DataView commits the first one empty and the grid falls a row out of step; ending
    ''' the edit of the new row's first cell moves into a fresh new row, which commits the row half typed;
    ''' any move within the untouched new row cancels it; a committed new row is reported added twice and
    ''' shown twice; and RowValidating and RowValidated are never raised. Under Mono this grid gives the new
    ''' row one data row, keeps it while it is typed in, commits it when the row or the grid is left (with
    ''' RowValidating and RowValidated, as .NET's grid does), and drops it when nothing was typed in it.
    ''' Mono raises no RowHeaderMouseClick either: here a click on a row header raises it; nor
    ''' UserDeletingRow on the Delete key: here it is raised before each row goes. Under .NET it is the
    ''' plain grid.
    ''' </summary>
    Public Class TableGrid
        Inherits DataGridView

        ''' <summary>Mono's own flag for a new row that holds its added data row; Nothing under .NET.</summary>
        Private Shared ReadOnly NewRowEditing As FieldInfo = GetType(DataGridView).GetField("new_row_editing", BindingFlags.NonPublic Or BindingFlags.Instance)
        ''' <summary>Set when a cell of the new row ends its edit, after which Mono moves into a fresh new row.</summary>
        Private skipMove As Boolean
        ''' <summary>Set when the user begins an edit in the new row: a value the code set there is not typing.</summary>
        Private typedInNewRow As Boolean
        ''' <summary>typedInNewRow as it was before the edit that runs now.</summary>
        Private typedBeforeEdit As Boolean
        ''' <summary>Set while the grid's own row handling runs: the moves it makes are not the user's.</summary>
        Private busy As Boolean

        Private ReadOnly Property Manager As CurrencyManager
            Get
                Return CType(BindingContext(DataSource, DataMember), CurrencyManager)
            End Get
        End Property

        ''' <summary>Drops the second showing of a committed new row (each grid row shows the data row of its index).</summary>
        Private Sub DropRepeats()
            Dim was = busy
            busy = True
            Try
                Do While DataSource IsNot Nothing AndAlso Rows.Count > Manager.Count + 1
                    Rows.RemoveAt(Rows.Count - 2)
                Loop
            Finally
                busy = was
            End Try
        End Sub

        ''' <summary>Leaves the current row: a new row with nothing typed in is dropped, any other row is
        ''' validated and committed. False when RowValidating cancels.</summary>
        Private Function LeaveRow() As Boolean
            Dim item = TryCast(CurrentRow.DataBoundItem, DataRowView)
            Dim added = item IsNot Nothing AndAlso item.IsNew
            Dim was = busy
            busy = True
            Try
                If added AndAlso Not typedInNewRow Then
                    Manager.CancelCurrentEdit()
                Else
                    Dim e As New DataGridViewCellCancelEventArgs(CurrentCell.ColumnIndex, CurrentCell.RowIndex)
                    OnRowValidating(e)
                    If e.Cancel Then Return False
                    Manager.EndCurrentEdit()
                End If
                If added Then
                    typedInNewRow = False
                    ' A new row goes back below the rows.
                    AllowUserToAddRows = False
                    AllowUserToAddRows = True
                End If
                DropRepeats()
            Finally
                busy = was
            End Try
            Return True
        End Function

        Protected Overrides Sub OnUserAddedRow(e As DataGridViewRowEventArgs)
            If NewRowEditing Is Nothing OrElse busy Then
                MyBase.OnUserAddedRow(e)
            ElseIf e.Row.DataBoundItem IsNot Nothing Then
                ' A move within the new row, which already holds its data row.
            ElseIf Rows.Count <= Manager.Count Then
                ' Moved here by the data manager for the first row of an empty table, which the grid
                ' has not shown yet: no data row is added, and the new row is let go.
                CurrentCell = Nothing
            Else
                ' The row typed before is committed while the new row still stands below it, and the
                ' current cell is let go, so that Mono's move onto the added row leaves no new row.
                Dim col = CurrentCell.ColumnIndex
                busy = True
                Try
                    Manager.EndCurrentEdit()
                    DropRepeats()
                    CurrentCell = Nothing
                    MyBase.OnUserAddedRow(e)
                    NewRowEditing.SetValue(Me, False)
                Finally
                    busy = False
                End Try
                CurrentCell = Rows(NewRowIndex).Cells(col)
            End If
        End Sub

        ''' <summary>The data manager moves onto a row the code added, which the grid shows at its new row
        ''' until it takes the row in: that is no entering of the new row.</summary>
        Protected Overrides Sub OnRowEnter(e As DataGridViewCellEventArgs)
            Dim item = If(NewRowEditing Is Nothing OrElse e.RowIndex <> NewRowIndex, Nothing, TryCast(Rows(e.RowIndex).DataBoundItem, DataRowView))
            If item Is Nothing OrElse item.IsNew Then MyBase.OnRowEnter(e)
        End Sub

        Protected Overrides Sub OnCellEndEdit(e As DataGridViewCellEventArgs)
            skipMove = NewRowEditing IsNot Nothing AndAlso e.RowIndex = NewRowIndex
            Dim item = TryCast(Rows(e.RowIndex).DataBoundItem, DataRowView)
            Dim prop = Columns(e.ColumnIndex).DataPropertyName
            If NewRowEditing IsNot Nothing AndAlso Not typedBeforeEdit AndAlso item IsNot Nothing AndAlso item.IsNew AndAlso prop <> "" AndAlso item(prop).ToString = "" Then
                ' An edit that left the new row as empty as it found it is no typing, and Mono gives the
                ' new row's cells no value to tell of.
                typedInNewRow = False
                Return
            End If
            MyBase.OnCellEndEdit(e)
        End Sub

        Protected Overrides Sub OnCellBeginEdit(e As DataGridViewCellCancelEventArgs)
            MyBase.OnCellBeginEdit(e)
            typedBeforeEdit = typedInNewRow
            typedInNewRow = typedInNewRow OrElse (Not e.Cancel AndAlso e.RowIndex = NewRowIndex)
        End Sub

        Protected Overrides Function SetCurrentCellAddressCore(columnIndex As Integer, rowIndex As Integer, setAnchorCellAddress As Boolean, validateCurrentCell As Boolean, throughMouseClick As Boolean) As Boolean
            If NewRowEditing IsNot Nothing AndAlso Not busy Then
                If skipMove Then
                    skipMove = False
                    Return True
                End If
                Dim row = If(CurrentCell Is Nothing, -1, CurrentCell.RowIndex)
                If row >= 0 AndAlso rowIndex >= 0 AndAlso rowIndex <> row Then
                    Dim col = CurrentCell.ColumnIndex
                    If Not LeaveRow() Then Return False
                    Dim moved = MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
                    OnRowValidated(New DataGridViewCellEventArgs(col, row))
                    DropRepeats()
                    Return moved
                End If
            End If
            Return MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
        End Function

        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            Dim hit = HitTest(e.X, e.Y)
            If NewRowEditing IsNot Nothing AndAlso hit.Type = DataGridViewHitTestType.RowHeader Then
                OnRowHeaderMouseClick(New DataGridViewCellMouseEventArgs(-1, hit.RowIndex, e.X, e.Y, e))
            End If
        End Sub

        Protected Overrides Sub OnDataError(displayErrorDialogIfNoHandler As Boolean, e As DataGridViewDataErrorEventArgs)
            MyBase.OnDataError(displayErrorDialogIfNoHandler, e)
            ' Mono keeps the refused text with no keyboard in it: it is dropped, to be typed again.
            If NewRowEditing IsNot Nothing Then
                CancelEdit()
                Focus()
            End If
        End Sub

        ''' <summary>Mono's Delete key removes the selected rows without raising UserDeletingRow: here each
        ''' selected row is offered to UserDeletingRow first, and only the rows not cancelled are removed.</summary>
        Protected Overrides Function ProcessDataGridViewKey(e As KeyEventArgs) As Boolean
            If NewRowEditing Is Nothing OrElse e.KeyCode <> Keys.Delete OrElse Not AllowUserToDeleteRows OrElse IsCurrentCellInEditMode Then Return MyBase.ProcessDataGridViewKey(e)
            ' A typed row the grid still holds open is committed first, as leaving it would.
            Dim item = If(CurrentRow Is Nothing, Nothing, TryCast(CurrentRow.DataBoundItem, DataRowView))
            If item IsNot Nothing AndAlso item.IsNew AndAlso Not LeaveRow() Then Return True
            Dim doomed As New List(Of DataGridViewRow)
            For Each row As DataGridViewRow In SelectedRows
                If Not row.IsNewRow Then doomed.Add(row)
            Next
            If doomed.Count = 0 Then Return MyBase.ProcessDataGridViewKey(e)
            For Each row In doomed
                Dim deleting As New DataGridViewRowCancelEventArgs(row)
                OnUserDeletingRow(deleting)
                If Not deleting.Cancel AndAlso row.Index >= 0 Then
                    busy = True
                    Try
                        Manager.RemoveAt(row.Index)
                    Finally
                        busy = False
                    End Try
                    OnUserDeletedRow(New DataGridViewRowEventArgs(row))
                End If
            Next
            Return True
        End Function

        Protected Overrides Sub OnLeave(e As EventArgs)
            Dim item = If(CurrentRow Is Nothing, Nothing, TryCast(CurrentRow.DataBoundItem, DataRowView))
            If NewRowEditing IsNot Nothing AndAlso item IsNot Nothing AndAlso item.IsNew AndAlso EndEdit() Then LeaveRow()
            MyBase.OnLeave(e)
        End Sub
    End Class

End Namespace
