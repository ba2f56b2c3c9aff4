' Edits one strain section of a line profile: the user picks start and finish poles from
' dt_profpoles, and the code keeps dt_seg_attpt holding one attachment row per pole between them.
' It also fills per-pole construction choices, recomputes a span-length figure through api.CalcMES
' and sets attachment heights by the chosen rule. Navigation through BindS1 sets txtStrSect and
' filters the pole and temperature views; LoadPoles then restores the combos and LoadInterm
' rebuilds the grid state. Binds1justmoving stops LoadInterm from deleting or adding rows while a
' record is only being shown, and MakingNew stops LoadCmbFinish from restoring the finish pole
' from the section's rows. The start must be set before the finish, since changing the start
' repopulates the finish list.
Option Compare Text

Imports System.ComponentModel
Imports System.Math
Imports PnWAPI

Partial Public Class frmSegment
    Inherits System.Windows.Forms.Form
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below attach to them; both pole combos hold text
    ''' built by CmbString, which the parsing in this form relies on.
    ''' </summary>
    Public WithEvents cmbFinishPole As ComboBox
    Public WithEvents cmbStartPole As ComboBox
    Public WithEvents txtStrSect As TextBox
    Public WithEvents txtCondCode As TextBox
    Public WithEvents txtNumConds As TextBox

#Region "Loading"


    ''' <summary>
    ''' Enables every top-level control and clears Locked where a control has it; the calls are late
    ''' bound, so a control lacking either member throws and the empty Catch moves on.
    ''' </summary>
    Private Sub UnlockEverything()
        For Each control In Me.Controls
            Try 'just want to bypass all the labels etc
                control.locked = False
            Catch ex As Exception
            End Try
            Try
                control.enabled = True
            Catch ex As Exception
            End Try
        Next
        SaveToolStripButton.Enabled = True
        ' Runs after the blanket enable so that, with UseStress set, both tension controls end up
        ' disabled; in a single-line If the statement after the colon is conditional too.
        If UseStress Then cmbTens.Enabled = False : txtTens.Enabled = False

    End Sub
    Private Sub NewSegment()

        Try
            radMES.Checked = True
            radMES_Click(Nothing, Nothing)
            txtTens.Text = api.GetPnWOpt("sagten", "deftension", "10")
            txtCondCode.Text = api.GetPnWOpt("misc", "defcond", "MO")
            ' Called directly because assigning Text raises TextChanged only when the text
            ' differs; the explicit call refreshes the conductor name either way.
            txtCondCode_TextChanged(Nothing, Nothing)
            txtNumConds.Text = api.GetPnWOpt("tiploads", "numconds", "3")
            cmbTens.Text = api.GetPnWOpt("sagten", "tensiontype", "%CBL")
            ' Setting the start raises SelectedIndexChanged, which rebuilds the finish list with
            ' the poles beyond it, so the finish index below counts that new list.
            cmbStartPole.SelectedIndex = 0
            cmbFinishPole.SelectedIndex = cmbFinishPole.Items.Count - 1
            ' Runs LoadInterm and HtsSetup for the chosen range and marks the change as the
            ' user's.
            cmbFinishPole_DropDownClosed(Nothing, Nothing)
        Catch ex As Exception
            ErrMess("NewSeg", ex)
        End Try
    End Sub


#End Region

#Region "StartF"


#End Region

#Region "Headings"


#Region "Start/Finish"
    Private Sub cmbStartPole_DropDownClosed(sender As Object, e As EventArgs) Handles cmbStartPole.DropDownClosed
        bUserChanged = True
        Cmb1Clicked()
    End Sub
    ''' <summary>
    ''' Handles SelectedIndexChanged despite its name, so programmatic selections also reload the
    ''' finish list and heights, but without setting bUserChanged.
    ''' </summary>
    Private Sub cmbStartPole_TextChanged(sender As Object, e As EventArgs) Handles cmbStartPole.SelectedIndexChanged
        Cmb1Clicked()
    End Sub
    Private Sub Cmb1Clicked()
        LoadCmbFinish()
        HtsSetup()
    End Sub
    ''' <summary>
    ''' Recovers the start pole id from the combo text and offers as finish candidates every pole
    ''' with a strictly greater distance, in distance order; for an existing segment it selects the
    ''' section's highest-chain attachment point as the finish.
    ''' </summary>
    Private Sub LoadCmbFinish()
        Dim pho() As DataRow
        Dim dtr() As DataRow
        Dim x0 As Integer

        If cmbStartPole.Text <> "" Then
            ' The id is the text before the brace minus the separator, trimmed: "P7  {120.5}" has
            ' the brace at index 4, so Substring(0, 3) gives "P7 " and Trim gives "P7".
            pho = dt_profpoles.Select("id='" & cmbStartPole.Text.Substring(0, cmbStartPole.Text.IndexOf("{") - 1).Trim() & "'")
            ' Invariant culture keeps a decimal point in the filter expression whatever the user's
            ' locale.
            dtr = dt_profpoles.Select("distance>" & Convert.ToString(pho(0)("distance"), System.Globalization.CultureInfo.InvariantCulture), "distance")
            cmbFinishPole.Items.Clear()
            For x0 = 0 To dtr.Count - 1
                cmbFinishPole.Items.Add(CmbString(dtr(x0)("id"), dtr(x0)("distance")))
            Next
            ' Skipped while a segment is being created, so the new one keeps the last pole chosen
            ' by NewSegment.
            If MakingNew = False Then
                pho = dt_seg_attpt.Select("strsection='" & txtStrSect.Text & "'", "chain")
                If pho.Count > 0 Then cmbFinishPole.Text = CmbString(pho(pho.Count - 1)("id"), pho(pho.Count - 1)("chain"))
            End If
        End If
        LoadInterm()

    End Sub
    ''' <summary>
    ''' Synchronises the section's attachment rows with the chosen pole range, then refreshes the
    ''' grid: the end rows are locked, construction lists filled, the height mode set and the
    ''' span-length caption updated.
    ''' </summary>
    Private Sub LoadInterm()
        Dim dtr(), dtr3() As DataRow
        Dim dtr2 As DataRow
        Dim dataview2 As DataView
        Dim sid() As String
        Dim i As Short
        Dim dist1 As Single
        Dim fid() As String
        Dim i1 As Short
        Dim dist2 As Single
        Dim porc, id1, id2 As String


        Dim constrcol As DataGridViewComboBoxCell
        Dim dtr4() As DataRow
        Dim selconstr As String
        Dim aRow As DataGridViewRow
        Dim j, k As Short
        Dim aConstr As clsPnWAPI.aConstr
        Try
            ReDim sid(1000)
            ReDim fid(1000)


            dataview2 = New DataView
            If cmbStartPole.Text.Length > 0 And cmbFinishPole.Text.Length > 0 Then
                id1 = cmbStartPole.Text.Substring(0, cmbStartPole.Text.IndexOf("{") - 1).Trim()
                id2 = cmbFinishPole.Text.Substring(0, cmbFinishPole.Text.IndexOf("{") - 1).Trim()

                dist1 = GetPoleCh(id1)
                dist2 = GetPoleCh(id2)

                ' Inclusive at both ends, so the start and finish poles themselves belong to the
                ' section.
                dtr = dt_profpoles.Select("distance>=" & dist1.ToString(System.Globalization.CultureInfo.InvariantCulture) & " and distance <=" & dist2.ToString(System.Globalization.CultureInfo.InvariantCulture), "distance")
                If Binds1justmoving = False Then 'remove all poles in attpts that are not within the section defined between the selected start/finish
                    dataview2.Table = dt_seg_attpt
                    dataview2.RowFilter = "strsection='" & txtStrSect.Text & "' AND (chain<" & dist1.ToString(System.Globalization.CultureInfo.InvariantCulture) & " OR chain >" & dist2.ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"
                    ' Walks backwards because each Delete removes the row from the filtered view
                    ' and shifts the later indexes down.
                    For i = dataview2.Count - 1 To 0 Step -1
                        Debug.Print("deleting {0} seg {1}", dataview2(i)("id"), txtStrSect.Text)
                        dataview2.Delete(i)
                    Next

                    ' Adds a row for each pole in range that the section lacks, using the pole's
                    ' distance as chain and including it by default; existing rows keep their
                    ' values.
                    For i1 = 0 To dtr.Count - 1
                        dtr3 = dt_seg_attpt.Select("id='" & dtr(i1)("id") & "' AND strsection='" & txtStrSect.Text & "'")
                        If dtr3.Count = 0 Then 'Must add the pole in.
                            dtr2 = dt_seg_attpt.NewRow
                            dtr2("id") = dtr(i1)("id")
                            dtr2("chain") = dtr(i1)("distance")
                            dtr2("strsection") = txtStrSect.Text
                            dtr2("include") = True
                            dt_seg_attpt.Rows.Add(dtr2)
                        End If
                    Next
                End If


                ' The first and last rows are the section's end poles, so their include box is
                ' locked.
                If dgPoles.Rows.Count > 0 Then
                    dgPoles.Rows(0).Cells("include").ReadOnly = True
                    dgPoles.Rows(dgPoles.Rows.Count - 1).Cells("include").ReadOnly = True
                End If

                If dt_constr.Rows.Count > 0 Then
                    selconstr = ""
                    For Each aRow In dgPoles.Rows
                        porc = aRow.Cells("id").Value
                        ' Under Option Compare Text the "All" test ignores case; a specific
                        ' voltage adds a numeric filter, while blank or All lists every
                        ' construction on the pole.
                        If cmbVoltage.Text <> "" And cmbVoltage.Text <> "All" Then
                            selconstr = " AND voltage=" & cmbVoltage.Text
                        Else : selconstr = ""
                        End If
                        selconstr = "pole='" & porc & "'" & selconstr
                        ' Sorted by attachment height descending, so dtr4(0) is the highest
                        ' construction on the pole; the dropdown starts with a DBNull entry so
                        ' that a row can hold no construction.
                        dtr4 = dt_constr.Select(selconstr, "attht DESC")
                        If dtr4.Count > 0 Then
                            constrcol = aRow.Cells("construct")
                            constrcol.Items.Clear()
                            constrcol.Items.Add(DBNull.Value)
                            For k = 0 To dtr4.Count - 1
                                constrcol.Items.Add(dtr4(k)("descr"))
                            Next
                        End If
                        ' The stored construction text is cut before its last "(" to get the
                        ' ConstrDB key; if that construction's nominal voltage differs from the
                        ' selected voltage, the row switches to the highest construction matching
                        ' pole and voltage.
                        If Not (IsDBNull(aRow.Cells("constr").Value)) And (cmbVoltage.Text <> "All") And (cmbVoltage.Text <> "") Then
                            selconstr = aRow.Cells("constr").Value
                            selconstr = selconstr.Substring(0, selconstr.LastIndexOf("(") - 1).Trim() 'get the newly selected construction
                            aConstr = clsPnWAPI.ConstrDB.Item(selconstr)
                            If CSng(cmbVoltage.Text) <> aConstr.nomVoltLL AndAlso dtr4.Count > 0 Then aRow.Cells("construct").Value = dtr4(0)("descr")
                        End If
                    Next


                    If dgPoles.Rows.Count > 0 Then
                        ' The first row's useconstr flag decides for the whole grid: when set,
                        ' heights come from constructions, so btnConstr is enabled and attht is
                        ' read-only; otherwise attht is typed by hand.
                        If IsDBNull(dgPoles("useconstr", 0).Value) OrElse Not (dgPoles("useconstr", 0).Value) Then
                            btnConstr.Enabled = False
                            dgPoles.Columns("attht").ReadOnly = False

                        Else
                            btnConstr.Enabled = True
                            dgPoles.Columns("attht").ReadOnly = True
                        End If
                    End If
                Else
                    btnConstr.Enabled = False
                    dgPoles.Columns("attht").readOnly = False
                End If
                ' sMES is refreshed only in span-length mode and shown in the radio caption.
                If radMES.Checked Then
                    sMES = GetnewMES()
                    radMES.Text = "Span lengths (" & sMES.ToString & ")"
                End If
            End If

        Catch ex As Exception
            MsgBox("Error in LoadInterm" + ControlChars.NewLine + ex.Message, MsgBoxStyle.Information, "Segments")
        End Try
    End Sub
    ''' <summary>
    ''' Collects the span lengths between consecutive included poles in grid order and passes them
    ''' to api.CalcMES; returns 0 after a message when there are more than 200 rows or any error
    ''' occurs.
    ''' </summary>
    Private Function GetnewMES() As Single
        Dim mydrow As DataGridViewRow, dtr() As DataRow
        Dim x1, x2, i As Short
        Dim MESch() As Single
        Dim id0, id1 As String
        Dim XY1, XY2 As XY
        Dim j As Short
        Try
            x2 = 200
            ReDim MESch(x2)
            j = 0
            If dgPoles.Rows.Count > x2 Then
                MsgBox("There are too many spans in the one segment.", MsgBoxStyle.Information, "Segment")
                Return 0
            End If
            For i = 1 To dgPoles.Rows.Count - 1
                mydrow = dgPoles.Rows(i)
                ' An excluded pole is skipped, so the span runs from the nearest earlier included
                ' pole: with rows 0 and 2 included and row 1 excluded, one span from pole 0 to
                ' pole 2 is recorded.
                If mydrow.Cells("include").Value Then ' look for the previous pole
                    id0 = mydrow.Cells("id").Value
                    x1 = 0
                    Do
                        x1 += 1
                    Loop Until (i - x1) < 0 OrElse dgPoles.Rows(i - x1).Cells("include").Value
                    ' No earlier included pole exists, so this row starts no span.
                    If (i - x1) < 0 Then Continue For
                    id1 = dgPoles.Rows(i - x1).Cells("id").Value
                    dtr = dt_profpoles.Select("id='" & id0 & "'")
                    XY1.X = dtr(0)("easting") : XY1.Y = dtr(0)("northing")
                    dtr = dt_profpoles.Select("id='" & id1 & "'")
                    XY2.X = dtr(0)("easting") : XY2.Y = dtr(0)("northing")
                    ' Plan distance from easting and northing only, ignoring height: poles at
                    ' (0,0) and (30,40) give 50.
                    MESch(j) = Math.Sqrt((XY1.X - XY2.X) ^ 2 + (XY1.Y - XY2.Y) ^ 2)
                    j += 1
                End If
            Next
            ' Trims the array to the spans found; with none, j is 0 and the array becomes empty.
            ReDim Preserve MESch(j - 1)

            Return api.CalcMES(MESch)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "getnewMES")
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' HtsSetup runs after LoadInterm so that rows just added for the new range get heights too.
    ''' </summary>
    Sub cmbFinishPole_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles cmbFinishPole.DropDownClosed
        bUserChanged = True
        LoadInterm()
        HtsSetup()
    End Sub
#End Region

#Region "Clearance setup"
    ''' <summary>
    ''' Recomputes attht for every attachment row of the section from the pole's height above ground
    ''' in dt_profpoles, by the rule of the checked option button.
    ''' </summary>
    Private Sub HtsSetup()
        Dim dtr2() As DataRow
        Dim id, strsect As String
        Dim dtr() As DataRow
        Dim attht, hisID As Single
        Dim STcol As New Collection
        Dim i As Short

        Dim attc As Single = 100

        ' A non-numeric offset makes CSng throw, which ends the loop at that row and is reported
        ' through ErrMess.
        Try
            dtr2 = dt_seg_attpt.Select("strsection='" & txtStrSect.Text & "'")
            For Each aRow In dtr2

                id = aRow("id") : strsect = txtStrSect.Text : hisID = 1000
                dtr = dt_profpoles.Select("id='" & id & "'")
                attht = dtr(0)("heightag")
                aRow.BeginEdit()
                If _optBelow_0.Checked = True Then
                    ' A fixed clearance below the pole top: a heightag of 12.5 and an offset of
                    ' 1.2 give 11.3.
                    aRow("attht") = Math.Round(attht - CSng(_txtOptBelow_0.Text), 2)
                ElseIf _optBelow_1.Checked = True Then ' the below is now way below 
                    ' Sorted ascending, so dtr(0) is this pole's lowest attachment in any other
                    ' section; the new height sits the given offset below it, and a pole used
                    ' nowhere else falls back to pole height minus the third offset.
                    dtr = dt_seg_attpt.Select("id='" & id & "' and strsection <> '" & strsect & "'", "attht")
                    If dtr.Count > 0 Then
                        hisID = dtr(0)("attht")
                        aRow("attht") = Math.Round(hisID - CSng(_txtOptBelow_1.Text), 2)
                    Else
                        aRow("attht") = Math.Round(attht - CSng(_txtOptBelow_3.Text), 2)
                    End If
                ElseIf _optBelow_2.Checked = True Then
                    ' The same absolute height on every pole.
                    aRow("attht") = Math.Round(CSng(_txtOptBelow_2.Text), 2)
                ElseIf _optBelow_4.Checked = True Then 'This should always be used and stamped in the database
                    ' Keeps stored heights and fills only blank ones by the first rule;
                    ' PositionChanged selects this option for existing segments, so showing them
                    ' does not overwrite their heights.
                    If IsDBNull(aRow("attht")) OrElse aRow("attht").ToString.Length = 0 Then
                        aRow("attht") = Math.Round(attht - CSng(_txtOptBelow_0.Text), 2)
                    End If
                End If
                aRow.EndEdit()
            Next
        Catch ex As Exception
            ErrMess("HtsSetup", ex)
        End Try

    End Sub
#End Region
    ''' <summary>
    ''' Lets the user pick a conductor through api.SelCond and refreshes the name explicitly, since
    ''' an unchanged code raises no TextChanged.
    ''' </summary>
    Private Sub txtCondCode_DoubleClick(sender As Object, e As EventArgs) Handles txtCondCode.DoubleClick
        Dim condid As String

        condid = api.SelCond()
        txtCondCode.Text = condid
        txtCondCode_TextChanged(Nothing, e)

    End Sub
    Private Sub txtCondCode_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtCondCode.TextChanged

        Dim aCond As clsPnWAPI.CondParameters

        ErrorProvider1.Clear()

        If txtCondCode.Text <> "" Then
            ' Assigning Text here raises TextChanged again, but the second pass finds the text
            ' already upper case and stops; the caret is moved back to the end because the
            ' assignment resets it.
            txtCondCode.Text = txtCondCode.Text.ToUpper
            txtCondCode.SelectionStart = txtCondCode.Text.Length
            ' An unknown code blanks the name rather than raising an error.
            If CondsDB.Contains(txtCondCode.Text) Then
                aCond = CondsDB(txtCondCode.Text)
                lblName2.Text = aCond.Name1
            Else
                lblName2.Text = ""
            End If
        Else : lblName2.Text = ""
        End If


    End Sub
    Private Sub _txtOptBelow_1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _txtOptBelow_1.TextChanged

        ' Text that is only a sign or separator is a number still being typed and would fail CSng,
        ' so recomputing waits; any other text recomputes heights under whichever option is
        ' checked.
        Select Case _txtOptBelow_1.Text

            Case "-", ".", ","
            Case Else
                HtsSetup()
        End Select
    End Sub

#End Region


#Region "Movement"
    ''' <summary>
    ''' Picks the first label "SS" plus a number that no segment uses, advancing isegCnt: with
    ''' isegCnt at 3 and SS4 taken, the loop settles on SS5 and leaves isegCnt at 5.
    ''' </summary>
    Private Sub BindingNavigatorAddNewItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorAddNewItem.Click
        Dim dtr() As DataRow
        Try
            ' Held True during setup so that LoadCmbFinish does not take a finish pole from
            ' existing attachment rows.
            MakingNew = True
            Do
                isegCnt += 1
                dtr = dt_segments.Select("strainsect='SS" & isegCnt & "'")
            Loop While dtr.Count > 0
            NewSegLabel = "SS" & isegCnt
            UnlockEverything()
            _optBelow_0.Checked = True
            ' The new record has an empty strainsect, so PositionChanged labels it with
            ' NewSegLabel and picks the first height rule.
            BindS1.AddNew()
            ' .NET moves to the added record; Mono's AddNew leaves the position where it was.
            BindS1.MoveLast()
            NewSegment()
            PullBindings()
            ' Commits the bound edits before SaveChangesA writes the changes.
            BindS1.EndEdit()
            SaveChangesA()
            bUserChanged = True
            MakingNew = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Add new")
        End Try
    End Sub

    Private Sub BindS1_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BindS1.PositionChanged

        Dim oneRow As DataRow
        Try
            ' Mono raises this while the position is still -1, where Current throws rather than giving Nothing.
            If BindS1.Position >= 0 Then
                ' Keeps LoadInterm from deleting or adding attachment rows while the combos are
                ' restored; LoadPoles clears it when the section has rows, so the LoadInterm after
                ' it does resynchronise.
                Binds1justmoving = True

                oneRow = BindS1.Current.row
                If oneRow("strainsect").ToString.Length = 0 Then 'fictitious one for the next segment
                    txtStrSect.Text = NewSegLabel
                    _optBelow_0.Checked = True
                Else
                    txtStrSect.Text = oneRow("strainsect")
                    _optBelow_4.Checked = True
                End If
                ' The views may not exist yet on an early position change; the filters escape
                ' quotes by doubling them.
                If IsNothing(dvPoles) = False Then
                    dvPoles.RowFilter = "strsection='" & txtStrSect.Text.Replace("'", "''") & "'"
                    dvTemps.RowFilter = "strsection='" & txtStrSect.Text.Replace("'", "''") & "'"
                End If
                CurrentSeg = txtStrSect.Text
                LoadPoles()
                LoadInterm()
                SetTempGrid()
                Binds1justmoving = False
            End If
            ' With no records left, the controls are locked.
            If BindS1.Count <= 0 Then
                LockEverything()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Binds1 position")
        End Try

    End Sub
    ''' <summary>
    ''' Restores the combos from the section's attachment rows in chain order, first as start and
    ''' last as finish; a section with no rows gets the first and last entries of the lists.
    ''' </summary>
    Private Sub LoadPoles()
        Dim dgvar() As DataGridView
        Dim dgv As DataGridView
        Dim dgrow As DataGridViewRow
        Dim dtr2() As DataRow

        Try
            ReDim dgvar(-1)
            For Each dgv In dgvar
                For Each dgrow In dgv.Rows
                    If IsDBNull(dgrow.Cells("strsection").Value) OrElse dgrow.Cells("strsection").Value <> txtStrSect.Text Then
                        dgrow.Visible = False
                    Else
                        dgrow.Visible = True
                    End If
                Next
            Next
            dtr2 = dt_seg_attpt.Select("strsection='" & txtStrSect.Text & "'", "chain")
            If dtr2.Count > 0 Then
                ' When it matches a listed item, setting the start text changes the selection and
                ' so reloads the finish list before the finish is set.
                cmbStartPole.Text = CmbString(dtr2(0)("id"), dtr2(0)("chain"))
                Binds1justmoving = False 'this will cause changes to the poles values
                cmbFinishPole.Text = CmbString(dtr2(dtr2.Count - 1)("id"), dtr2(dtr2.Count - 1)("chain"))
            Else
                cmbStartPole.SelectedIndex = 0
                cmbFinishPole.SelectedIndex = cmbFinishPole.Items.Count - 1
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "ReloadPoles")
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Combo text for a pole is the id, two spaces and the chain in braces, written in the current
    ''' culture; LoadCmbFinish and LoadInterm parse the id back out of this format.
    ''' </summary>
    Private Function CmbString(id As String, ch As Single) As String
        Return id & "  {" & ch & "}"
    End Function

End Class
