' Edits the ground profile rows held in dt_gnd through the grid dg1, adjusting visible columns and
' derived values to gndType. On load the form lower-cases the grid column names, hides the columns
' that are not entered for the current ground type, and subscribes to row changes on dt_gnd. A row
' change asks TheProfForm to redraw, but only when every row has both chainage and level filled.
' Row validation fills chainage, level, easting and northing from the fields the user typed, and
' supplies default clearances. For the slope-based types, each row builds on the values of the row
' before it.
Option Compare Text
Public Class frmGround
    Dim bClosing As Boolean

    Private Sub frmGround_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            PNWCommon.Util.SetFonts(Me)
            Me.Icon = api.FormIcon
            ' The code names the columns in lower case; Mono finds grid columns by exact name.
            For Each col As DataGridViewColumn In dg1.Columns
                col.Name = col.Name.ToLower
            Next

            ' Starting empty means Case2, or any unmatched type, hides no columns.
            Dim fields() As String = {}
            Select Case gndType
                Case Profile.GroundTypes.Case1
                    ' Case1 is entered as chainage and level directly, and easting and northing
                    ' are filled in later during row validation.
                    fields = {"distance", "slope", "easting", "northing"}
                    Me.Text = "Groundline - chainage/level"
                Case Profile.GroundTypes.Case2
                    Me.Text = "Easting/northing/elevation"
                Case Profile.GroundTypes.Case3
                    ' For the slope-based types the hidden columns are the computed ones, and the
                    ' user types only distance and slope.
                    fields = {"chainage", "level", "easting", "northing"}
                    Me.Text = "Groundline - distance along slope/angle"
                Case Profile.GroundTypes.Case4
                    fields = {"chainage", "level", "easting", "northing"}
                    Me.Text = "Groundline - chainage/angle"
            End Select
            For Each Fld In fields
                ' The lookup by lower-case name depends on the renaming loop above.
                dg1.Columns(Fld).Visible = False
            Next
            ' The handler takes no parameters, which VB's relaxed delegate conversion allows for
            ' an event handler.
            AddHandler dt_gnd.RowChanged, AddressOf GndRowChanged
            dg1.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Catch ex As Exception
            ErrMess("Ground form load", ex)
        End Try
    End Sub
    Private Sub GndRowChanged()
        Try
            ' A single row with a blank chainage or level stops the redraw. DBNull converts to an
            ' empty string, so null values count as blank.
            For Each r As DataRow In dt_gnd.Rows
                If r.Item("chainage").ToString.Length = 0 OrElse r.Item("level").ToString.Length = 0 Then
                    Exit Sub
                End If
            Next
            TheProfForm.DrawPic(Nothing, "")
            ' Focus comes back to this form after the profile form redraws.
            Me.Focus()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub dg1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dg1.DataError
        MsgBox(e.Exception.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub dg1_MouseClick(sender As Object, e As MouseEventArgs) Handles dg1.MouseClick
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' Only ground types at or above Case3 get the insert menu, which includes Case4.
                If gndType >= GroundTypes.Case3 Then
                    ContextMenuStrip1.Show(Me.PointToScreen(e.Location))
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub dg1_RowValidating(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dg1.RowValidating
        Try
            Dim r As Int16 = e.RowIndex
            If Not dg1.Rows(r).IsNewRow Then
                Select Case gndType
                    Case GroundTypes.Case1
                        ' Easting mirrors chainage and northing is zero, so the points lie along a
                        ' straight east axis.
                        dg1.Item("easting", r).Value = dg1.Item("chainage", r).Value
                        dg1.Item("northing", r).Value = 0
                        If IsDBNull(dg1.Item("level", r).Value) Then
                            dg1.Item("level", r).Value = 0
                        End If
                    Case GroundTypes.Case2
                    Case GroundTypes.Case3
                        If IsDBNull(dg1.Item("distance", r).Value) Then
                            dg1.Item("distance", r).Value = 0
                        End If
                        If IsDBNull(dg1.Item("slope", r).Value) Then
                            dg1.Item("slope", r).Value = 0
                        End If
                        ' Example: a distance of 10 at 30 degrees gives level 10*sin(30°)=5.000
                        ' and chain 10*cos(30°)=8.660. After a previous row at chainage 20 and
                        ' level 2, this row becomes chainage 28.66 and level 7.
                        Dim level As Single = Math.Round(dg1.Item("distance", r).Value * Math.Sin(dg1.Item("slope", r).Value * Math.PI / 180), 3)
                        Dim chain As Single = Math.Round(dg1.Item("distance", r).Value * Math.Cos(dg1.Item("slope", r).Value * Math.PI / 180), 3)
                        If r = 0 Then
                            dg1.Item("chainage", r).Value = chain
                            dg1.Item("level", r).Value = level
                        Else
                            ' Only row r is recomputed here. Editing an earlier row leaves the
                            ' cumulative values of the rows after it as they were.
                            dg1.Item("chainage", r).Value = dg1.Item("chainage", r - 1).Value + chain
                            dg1.Item("level", r).Value = dg1.Item("level", r - 1).Value + level
                        End If
                        dg1.Item("easting", r).Value = dg1.Item("chainage", r).Value
                        dg1.Item("northing", r).Value = 0
                    Case GroundTypes.Case4
                        If IsDBNull(dg1.Item("distance", r).Value) Then
                            dg1.Item("distance", r).Value = 0
                        End If
                        If IsDBNull(dg1.Item("slope", r).Value) Then
                            dg1.Item("slope", r).Value = 0
                        End If
                        ' Here the distance is horizontal, so the rise is distance*tan(angle). For
                        ' example, 10 at 45 degrees adds a level of 10.000 and a chainage of 10.
                        Dim level As Single = Math.Round(dg1.Item("distance", r).Value * Math.Tan(dg1.Item("slope", r).Value * Math.PI / 180), 3)
                        If r = 0 Then
                            dg1.Item("chainage", r).Value = dg1.Item("distance", r).Value
                            dg1.Item("level", r).Value = level
                        Else
                            dg1.Item("chainage", r).Value = dg1.Item("chainage", r - 1).Value + dg1.Item("distance", r).Value
                            dg1.Item("level", r).Value = dg1.Item("level", r - 1).Value + level
                        End If
                        dg1.Item("easting", r).Value = dg1.Item("chainage", r).Value
                        dg1.Item("northing", r).Value = 0
                End Select
                ' Blank clearances take the profiler defaults clear1 and clear2. DBNull counts as
                ' blank here too.
                If dg1.Item("clearance1", r).Value.ToString = "" Then dg1.Item("clearance1", r).Value = api.GetPnWOpt("profiler", "clear1")
                If dg1.Item("clearance2", r).Value.ToString = "" Then dg1.Item("clearance2", r).Value = api.GetPnWOpt("profiler", "clear2")
            End If
        Catch ex As Exception
            ' The error is only shown, e.Cancel is not set, and the row is not held back.
            MsgBox(ex.Message, MsgBoxStyle.Information, "Enter details")
        End Try
    End Sub

    Private Sub dg1_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles dg1.UserDeletingRow
        If gndType = GroundTypes.Case4 Or gndType = GroundTypes.Case3 Then
            ' The first row anchors the cumulative chain, so deletion of row 0 is refused.
            If e.Row.Index = 0 Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub InsertBeforeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InsertBeforeToolStripMenuItem.Click
        Try
            Dim NewRow = dt_gnd.NewRow
            Dim refRow As DataRow
            Dim mycurrencyManager As CurrencyManager
            ' The CurrencyManager for the grid's source and member gives the row that is current
            ' in the grid.
            mycurrencyManager = CType(Me.BindingContext(dg1.DataSource, dg1.DataMember), _
               CurrencyManager)
            refRow = (CType(mycurrencyManager.Current, DataRowView)).Row
            ' The new row starts as a full copy of the current row's values.
            NewRow.ItemArray = refRow.ItemArray
            ' Inserting at the reference row's index puts the copy before it and pushes the
            ' reference row down. The insert raises RowChanged, which sends it through the redraw
            ' check.
            dt_gnd.Rows.InsertAt(NewRow, dt_gnd.Rows.IndexOf(refRow))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub InsertAfterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InsertAfterToolStripMenuItem.Click
        Try
            Dim NewRow = dt_gnd.NewRow
            Dim refRow As DataRow
            Dim mycurrencyManager As CurrencyManager
            mycurrencyManager = CType(Me.BindingContext(dg1.DataSource, dg1.DataMember), _
               CurrencyManager)
            refRow = (CType(mycurrencyManager.Current, DataRowView)).Row
            NewRow.ItemArray = refRow.ItemArray
            ' Adding one to the index places the copy directly after the reference row.
            dt_gnd.Rows.InsertAt(NewRow, dt_gnd.Rows.IndexOf(refRow) + 1)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub
End Class
