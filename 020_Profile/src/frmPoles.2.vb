' Handles editing in the poles grid so that each pole's height above ground, length and sunk depth
' stay consistent (length = height above ground + sunk). Choosing a standard pole type fills these
' values from the structures table and locks them, and distance changes are passed on as chainage.
' CellEnter records the column the user is in, and CellValidating saves the old height and id.
' When a value is committed, CellValueChanged recalculates the related columns only for that
' column, while CellEndEdit recalculates by header text and calls AdjustAttHts. Option Compare
' Text makes every string comparison here, such as header texts and "User Defined",
' case-insensitive.
Option Compare Text

Imports CustomControls
Imports PnWAPI
Imports Profile.clsProfile

Imports PNWReports
Imports MigraDoc.DocumentObjectModel

Partial Public Class frmPoles
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column the user last entered, set by CellEnter. CellValueChanged only recalculates when the
    ''' changed cell is in this column, so values the code writes into other columns do not start
    ''' further recalculation.
    ''' </summary>
    Private CurrCol As Short
    ''' <summary>
    ''' Height above ground saved before an edit or a pole type change. CellValidating stores -1
    ''' when the cell is null, and DoStru stores 0.
    ''' </summary>
    Private HtOldValue As Single
    ''' <summary>
    ''' Pole id as it was before editing, saved by CellValidating and RowEnter, with an empty string
    ''' for null.
    ''' </summary>
    Private IDOldValue As String

    ''' <summary>
    ''' Applies a pole type choice to its row. For a standard type it copies the type into
    ''' "structure", loads that type's default height, length, sunk depth and, when it has geometry,
    ''' average diameter, then locks height, length and diameter. An empty or "User Defined" type
    ''' only unlocks those columns. Attachment heights are adjusted in both cases.
    ''' </summary>
    Private Sub DoStru(ByVal rw As Integer, ByVal col As Integer)
        'sort out column
        Try

            ' This local hides the CurrCol field, so the field keeps the pole type column index
            ' set by CellEnter.
            Dim CurrCol As Integer = col
            Select Case CurrCol
                Case PoleTypeCol
                    ' set a default height
                    Dim PoleType As String = dgPoles(PoleTypeCol, rw).Value & ""
                    If PoleType.Length > 0 And Not (PoleType = "User Defined") Then
                        dgPoles("structure", rw).Value = PoleType
                        ' determine whether there is a default height for this pole
                        Dim p As clsPnWAPI.StructParameters = StructuresDB(PoleType)
                        If Not IsDBNull(dgPoles("heightag", rw).Value) Then
                            ' use this to trace back if necessary?
                            HtOldValue = dgPoles("heightag", rw).Value
                        Else : HtOldValue = 0
                        End If
                        ' These writes raise CellValueChanged for height, length and sunk. Because
                        ' CurrCol is still the pole type column, none of them triggers a
                        ' recalculation, so the defaults are kept exactly as the structure defines
                        ' them.
                        dgPoles("heightag", rw).Value = p.defHeight
                        dgPoles("length", rw).Value = p.defLength
                        dgPoles("sunk", rw).Value = p.defSunk1
                        dgPoles("heightag", rw).ReadOnly = True
                        dgPoles("length", rw).ReadOnly = True
                        dgPoles("diam", rw).ReadOnly = True
                        If p.geometry Then
                            dgPoles("diam", rw).Value = p.diamAvLong
                        Else
                            ' Types without geometry leave the diameter empty rather than keeping
                            ' a value from the previous type.
                            dgPoles("diam", rw).Value = DBNull.Value
                        End If

                    Else
                        dgPoles("heightag", rw).ReadOnly = False
                        dgPoles("length", rw).ReadOnly = False
                        dgPoles("diam", rw).ReadOnly = False
                    End If
                    AdjustAttHts(dgPoles("id", rw).Value, dgPoles("heightag", rw).Value)
            End Select
        Catch ex As Exception
            ErrMess("Load pole data", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Double-clicking a "chainage" cell opens a dialog that works out a distance relative to this
    ''' pole. Header and column indexes below 0 are ignored.
    ''' </summary>
    Private Sub dgPoles_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgPoles.CellDoubleClick
        'setup dialog for double-click edit of dist column
        Try
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
            Dim CurrentRow As Short = e.RowIndex
            Dim col As String = dgPoles.Columns(e.ColumnIndex).HeaderText
            Select Case col
                Case "chainage"
                    Dim frm As frmRelativeDistance = New frmRelativeDistance
                    frm.ThisPole = dgPoles("id", CurrentRow).Value
                    frm.ShowDialog()
                    ' A return value of -9999 or less means the dialog produced no distance, and
                    ' the cell is left unchanged.
                    If frm.ReturnValue > -9999 Then
                        ' Writing the distance raises CellValueChanged, which passes the value to
                        ' UpdateSegmentPoleChainage for the "distance" column.
                        dgPoles("distance", CurrentRow).Value = frm.ReturnValue
                        dgpoles_CellEndEdit(sender, e)
                    End If
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Recalculates the partner value after an edit finishes, matching on header text, and rounds
    ''' to 2 places (CellValueChanged rounds to 3). It reads CurrentCell rather than the cell given
    ''' in e. For example, length 12 and a new height of 10.5 give sunk 1.5.
    ''' </summary>
    Private Sub dgpoles_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgPoles.CellEndEdit
        Try
            Dim CurrentRow As Short = e.RowIndex
            Dim CurrentPoleID As String = dgPoles("id", CurrentRow).Value & ""
            Dim col As String = dgPoles.Columns(e.ColumnIndex).HeaderText
            Select Case col
                Case "ht above ground"
                    ' A null or non-numeric cell makes this conversion fail, and the message box
                    ' below reports the error.
                    Dim ht As Single = dgPoles.CurrentCell.Value
                    dgPoles("sunk", CurrentRow).Value = Math.Round(dgPoles("length", CurrentRow).Value - ht, 2)
                    AdjustAttHts(CurrentPoleID, dgPoles("heightag", CurrentRow).Value)
                Case "length"
                    Dim len As Single = dgPoles.CurrentCell.Value
                    dgPoles("heightag", CurrentRow).Value = Math.Round(len - dgPoles("sunk", CurrentRow).Value, 2)
                    AdjustAttHts(CurrentPoleID, dgPoles("heightag", CurrentRow).Value)
                Case "sunk"
                    Dim sunk As Single = dgPoles.CurrentCell.Value
                    dgPoles("heightag", CurrentRow).Value = Math.Round(dgPoles("length", CurrentRow).Value - sunk, 2)
                    AdjustAttHts(CurrentPoleID, dgPoles("heightag", CurrentRow).Value)
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Cell edit")
        End Try
    End Sub

    Private Sub dgPoles_ColumnAdded(sender As Object, e As DataGridViewColumnEventArgs) Handles dgPoles.ColumnAdded, dgvConstr.ColumnAdded
        ' The code names the columns in lower case; Mono finds grid columns by exact name.
        e.Column.Name = e.Column.Name.ToLower
    End Sub

    Private Sub dgpoles_CellEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgPoles.CellEnter
        Try
            CurrCol = e.ColumnIndex
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Cell enter")
        End Try
    End Sub

    ''' <summary>
    ''' Runs before the new value is committed, so the cells still hold their old values and can be
    ''' saved here.
    ''' </summary>
    Private Sub dgPoles_CellValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgPoles.CellValidating
        Try
            Dim col As String = dgPoles.Columns(e.ColumnIndex).HeaderText
            If col = "ht above ground" OrElse col = "length" OrElse col = "sunk" Then
                If Not IsDBNull(dgPoles("heightag", e.RowIndex).Value) Then ' retrieve the old value
                    HtOldValue = dgPoles("heightag", e.RowIndex).Value
                Else : HtOldValue = -1
                End If

            ElseIf col = "pole id" Then

                If Not IsDBNull(dgPoles("id", e.RowIndex).Value) Then ' retrieve the old value
                    IDOldValue = dgPoles("id", e.RowIndex).Value
                Else : IDOldValue = ""
                End If

            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Sub

    ''' <summary>
    ''' Matches on column Name, which ColumnAdded has lowercased. Height, length and sunk are
    ''' recalculated only when the user changed that column directly. When the value needed for a
    ''' recalculation is null, the code fills it instead. For example, a length of 12 with sunk and
    ''' height both null sets height 12 and sunk 0.
    ''' </summary>
    Private Sub dgpoles_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgPoles.CellValueChanged
        'calculate heights, lengths, sunk
        'current cell is in row = e.rowindex in column = e.ColumnIndex
        Try
            Dim CurrentRow As Short = e.RowIndex
            ' Changes to header cells arrive with row index -1 and are ignored.
            If CurrentRow < 0 Then Exit Sub
            Dim Basecol As String = dgPoles.Columns(e.ColumnIndex).Name
            Select Case Basecol
                Case "sunk" ' sunk value has been changed
                    If e.ColumnIndex = CurrCol Then
                        If IsDBNull(dgPoles("length", CurrentRow).Value) Then
                            If Not IsDBNull(dgPoles("heightag", CurrentRow).Value) Then
                                ' Length is missing, so it is rebuilt from height plus sunk, e.g.
                                ' 10.2 + 1.8 = 12.
                                dgPoles("length", CurrentRow).Value = Math.Round(dgPoles("heightag", CurrentRow).Value + dgPoles("sunk", CurrentRow).Value, 3)  ' recalculate length
                            End If
                        Else ' recalculate height
                            dgPoles("heightag", CurrentRow).Value = Math.Round(dgPoles("length", CurrentRow).Value - dgPoles("sunk", CurrentRow).Value, 3)
                        End If
                    End If

                Case "length" ' length value has been changed
                    If e.ColumnIndex = CurrCol Then
                        If IsDBNull(dgPoles("sunk", CurrentRow).Value) Then
                            If Not IsDBNull(dgPoles("heightag", CurrentRow).Value) Then
                                dgPoles("sunk", CurrentRow).Value = Math.Round(dgPoles("length", CurrentRow).Value - dgPoles("heightag", CurrentRow).Value, 3)  ' recalculate sunk
                            Else
                                dgPoles("heightag", CurrentRow).Value = dgPoles("length", CurrentRow).Value
                                dgPoles("sunk", CurrentRow).Value = 0
                            End If
                        Else ' recalculate height
                            dgPoles("heightag", CurrentRow).Value = Math.Round(dgPoles("length", CurrentRow).Value - dgPoles("sunk", CurrentRow).Value, 3)
                        End If
                    End If
                Case "heightag" ' ht above ground has been changed
                    If e.ColumnIndex = CurrCol Then
                        If IsDBNull(dgPoles("length", CurrentRow).Value) Then
                            If Not IsDBNull(dgPoles("sunk", CurrentRow).Value) Then
                                dgPoles("length", CurrentRow).Value = Math.Round(dgPoles("heightag", CurrentRow).Value + dgPoles("sunk", CurrentRow).Value, 3)  ' recalculate length
                            Else
                                dgPoles("length", CurrentRow).Value = dgPoles("heightag", CurrentRow).Value
                                dgPoles("sunk", CurrentRow).Value = 0
                            End If
                        Else ' recalculate sunk
                            dgPoles("sunk", CurrentRow).Value = Math.Round(dgPoles("length", CurrentRow).Value - dgPoles("heightag", CurrentRow).Value, 3)
                        End If
                    End If
                ' Distance is passed on for every change, including values written by code such as
                ' the chainage dialog, because no CurrCol check applies here.
                Case "distance"
                    UpdateSegmentPoleChainage(dgPoles("id", CurrentRow).Value, dgPoles("distance", CurrentRow).Value)
                Case "pole type"
                    DoStru(CurrentRow, e.ColumnIndex)
            End Select

        Catch ex As Exception
            MsgBox("Error in Cell" & vbCrLf & ex.Message)
        End Try
    End Sub

    Private Sub dgpoles_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgPoles.CurrentCellDirtyStateChanged
        ' If the current cell is a combo box cell, then commit the change 

        ' as soon as the user selects a new value.
        If dgPoles.IsCurrentCellDirty Then
            ' Only the pole type column is committed at once, so choosing from its list runs
            ' DoStru straight away instead of when the cell is left.
            If dgPoles.CurrentCell.ColumnIndex = PoleTypeCol Then
                dgPoles.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End If
    End Sub

    Private Sub dgpoles_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles dgPoles.DataError
        ' Shows the conversion or validation failure. Cancel is set so the grid does not go on to
        ' raise its own error for this cell.
        MsgBox("Data error" & vbCrLf & e.Exception.Message, MsgBoxStyle.Information, "Poles")
        e.Cancel = True
    End Sub


    Private Sub dgpoles_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgPoles.RowEnter
        'set default pole type to new user defined
        Try
            If dgPoles.Rows(e.RowIndex).IsNewRow Then
                ' New rows start as User Defined so their height, length and diameter columns are
                ' not locked to a standard type. Mono raises RowEnter for the new row before it holds
                ' its data row, and again once it does.
                If dgPoles.Rows(e.RowIndex).DataBoundItem IsNot Nothing Then dgPoles("pole type", e.RowIndex).Value = "User Defined"
            Else
                ' Joining with "" stores an empty string when an existing row has no id.
                IDOldValue = dgPoles("id", e.RowIndex).Value & ""
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)

        End Try

    End Sub

    Private Sub frmPoles_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Commits any edit still pending in the grid to the bound table before the handlers are
        ' detached.
        BindS1.EndEdit()
        ' The table and BindS1 outlive this window, so its handlers go with it and a closed window no
        ' longer follows later imports. GoToPole takes the event's arguments so that RemoveHandler finds it.
        RemoveHandler BindS1.PositionChanged, AddressOf GoToPole
        RemoveHandler dt_profpoles.RowChanged, AddressOf PoleRowChanged
    End Sub
End Class
