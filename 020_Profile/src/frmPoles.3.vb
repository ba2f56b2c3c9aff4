' Sets up an editor form for the poles of a profile and draws a plan-view sketch of the lines
' leaving the current pole. On load, the pole grid, the pole-type and construction combo columns
' and the detail controls are bound to shared data tables, and the detail controls and the
' navigator all follow the BindS1 binding source. DrawPolar works from the current BindS1 row: it
' finds that pole's neighbours on each string section and calls DrawPolarCCT once per neighbour,
' then DrawStay if the pole is stayed. Option Compare Text makes the string comparisons below
' case-insensitive, including Select Case and the set-name matches.
Option Compare Text

Imports PnWAPI, PNWCommon.Util

Partial Public Class frmPoles
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to True only when the form loads with constructions and dtConstrRules has rows. It
    ''' mirrors whether the spacing rules button is enabled.
    ''' </summary>
    Private RulesFile As Boolean

    Private Sub frmPoles_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' FormLoading stays raised for the whole setup and is cleared as the last step of the
            ' Try block.
            FormLoading = True
            Me.Icon = api.FormIcon
            SetFonts(Me)
            Dim cb As New DataGridViewComboBoxColumn
            Dim Col As DataGridViewColumn
            With dgSummary
                .Columns.Add("Property", "Property")
                .Columns.Add("Value", "Value")
                .RowHeadersVisible = False
                .Columns(0).ReadOnly = True
                .Columns(1).ReadOnly = True
            End With
            ' Maps data column names (the keys) to friendly header text. The pole grid loop uses
            ' this to relabel matching columns, so the "id" column is shown as "Pole ID".
            With SummRows
                .Add("Pole ID", "id")
                .Add("Chainage", "distance")
                .Add("Ht above ground", "heightag")
                .Add("Pole type", "structure")
                .Add("Average diameter", "diam")
                .Add("Orientation", "strorient")
            End With
            ' The empty first entry lets a pole have no pole-mount plant selected.
            cmbPlant.Items.Add("")
            For Each aPlant As clsPnWAPI.aPlant In PlantDB
                cmbPlant.Items.Add(aPlant.code)
            Next
            ' Bind the binding source to the datatable
            BindS1.DataSource = dt_profpoles
            dgPoles.DataSource = dt_profpoles
            dgPoles.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            '------------ pole structure column
            dt_stru.Columns.Add(New DataColumn("code", GetType(String)))
            ' "User defined" is always the first pole-type choice, whatever structure set is used.
            Dim rr As DataRow = dt_stru.Rows.Add
            rr("code") = "User defined"
            ' An empty working-set option means every structure in StructuresDB is offered.
            Dim SetToUse As String = api.GetPnWOpt("misc", "defworkingset", "")
            If SetToUse = "" Then
                For Each s As Object In StructuresDB
                    rr = dt_stru.Rows.Add
                    rr("code") = s.code
                Next
            Else
                ' The loop exits on the first match, so sCount ends as 0 or 1 and acts only as a
                ' "set exists" flag. If no structure has this set name, the Else branch falls back
                ' to listing all structures.
                Dim sCount As Short = 0
                ' check to see how many matching structure sets
                For Each s As Object In StructuresDB
                    If s.setname = SetToUse Then
                        sCount += 1
                        Exit For
                    End If
                Next
                If sCount > 0 Then
                    For Each s As Object In StructuresDB
                        If s.setname = SetToUse Then
                            rr = dt_stru.Rows.Add
                            rr("code") = s.code
                        End If
                    Next
                Else
                    For Each s As Object In StructuresDB
                        rr = dt_stru.Rows.Add
                        rr("code") = s.code
                    Next
                End If

            End If
            ' pole type column
            With cb
                ' The combo column edits the table's "structure" field, and both value and display
                ' are the structure code.
                .DataSource = dt_stru
                .DataPropertyName = "structure"
                .HeaderText = "Pole type"
                .ValueMember = "code"
                .DisplayMember = .ValueMember
                .Width = 180
                .Name = "pole type"
            End With
            dgPoles.Columns.Add(cb)
            ' Kept so other code can find the combo column by index instead of by name.
            PoleTypeCol = dgPoles.Columns("pole type").Index
            For Each Col In dgPoles.Columns
                If SummRows.Contains(Col.Name) Then Col.HeaderText = SummRows(Col.Name)
                Select Case Col.Name
                    ' Because of Option Compare Text, the case "Structure" also matches the raw
                    ' "structure" column, hiding it in favour of the combo column. Photo, stay,
                    ' plant and tip-load fields are hidden here because they are edited through
                    ' the bound detail controls below.
                    Case "Easting", "Northing", "foundationCode", "soilCode", "glDiameter", "poleMountPlant", "numConstructions", "constrCode", "attachHt", "constrOrient", "constrVoltage",
                        "remarks", "plantAttachHt", "plantOrient", "colour", "dwghdl", "photo", "stayed", "stayht", "stayangle", "staydir", "Structure", "externaltiploadcalc"
                        Col.Visible = False

                    Case "pole type" ' already set
                    Case "id"
                        Col.Width = 180
                    Case Else
                        Col.Width = 80
                End Select
            Next
            TabControl1.SelectedIndex = 0
            ' These detail bindings go through BindS1, so they show whichever pole BindS1 is
            ' currently positioned on.
            txtPhoto.DataBindings.Add(New Binding("Text", BindS1, "photo"))
            txtStayDir.DataBindings.Add(New Binding("Text", BindS1, "staydir"))
            txtStayHt.DataBindings.Add(New Binding("Text", BindS1, "stayht"))
            txtStayAngle.DataBindings.Add(New Binding("Text", BindS1, "stayangle"))
            chkStayed.DataBindings.Add(New Binding("Checked", BindS1, "stayed"))
            chkExternalTipload.DataBindings.Add(New Binding("Checked", BindS1, "externaltiploadcalc"))
            cmbPlant.DataBindings.Add(New Binding("Text", BindS1, "poleMountPlant"))
            txtPlantDir.DataBindings.Add(New Binding("Text", BindS1, "plantOrient"))
            txtPlantHt.DataBindings.Add(New Binding("Text", BindS1, "plantAttachHt"))
            PolesNav.BindingSource = BindS1
            Dim ToolTip1 As New ToolTip()
            '' Set up the ToolTip text for the Object.
            ToolTip1.AutoPopDelay = 5000
            ToolTip1.InitialDelay = 1000
            ToolTip1.ReshowDelay = 500
            ToolTip1.ShowAlways = True
            ToolTip1.SetToolTip(picPhoto, "Click to enlarge image")
            ' Each navigator or binding move fires GoToPole.
            AddHandler BindS1.PositionChanged, AddressOf GoToPole
            AddHandler dt_profpoles.RowChanged, AddressOf PoleRowChanged

            ' With no constructions, the construction grid is disabled and the spacing rules
            ' button is hidden.
            If ConstrDB.Count <= 0 Then
                dgvConstr.Enabled = False
                Label1.Text = "There are no constructions in the database"
                btnSpacRules.Visible = False
            Else

                dgvConstr.DataSource = dt_constr
                Dim dView As New DataView
                dView.Table = Constructions_table
                If SetToUse <> "" Then
                    ' Limits the construction choices to the same working set used for pole types.
                    dView.RowFilter = "setname='" & SetToUse & "'"
                End If
                Dim cbc As New DataGridViewComboBoxColumn
                With cbc
                    .DataSource = dView
                    .DataPropertyName = "code"
                    .HeaderText = "Construction"
                    .ValueMember = "code"
                    .DisplayMember = .ValueMember
                    .Width = 100
                    .Name = "construct"
                    ' Places the construction picker immediately after the attachment height
                    ' column.
                    .DisplayIndex = dgvConstr.Columns("attht").DisplayIndex + 1
                End With
                dgvConstr.Columns.Add(cbc)
                With dgvConstr
                    .Columns("voltage").ReadOnly = True
                    .Columns("descr").ReadOnly = True
                    .Columns("segment").ReadOnly = True
                    .Columns("unique").Visible = False
                    .Columns("pole").Visible = False
                    .Columns("code").Visible = False
                    .Columns("attachht").Visible = False
                    .Columns("attachoutreach").Visible = False
                    .Columns("attachorder").Visible = False
                    ' These are parallel arrays indexed by s. For example, s = 0 gives column
                    ' "attht" the header "Attach Ht" and width 65, and s = 4 gives "descr" the
                    ' header "Description" and width 80.
                    Dim vs = {"attht", "segment", "label", "voltage", "descr"}
                    Dim vsh = {"Attach Ht", "Segment", "Label", "Voltage", "Description"}
                    Dim vsw() As Short = {65, 80, 80, 80, 80}
                    For s As Short = 0 To vs.Length - 1
                        .Columns(vs(s)).HeaderText = vsh(s)
                        .Columns(vs(s)).Width = vsw(s)
                    Next
                    .AllowUserToDeleteRows = True
                    .AllowUserToOrderColumns = False
                    .AllowUserToResizeRows = False

                End With

                If dtConstrRules.Rows.Count > 0 Then
                    RulesFile = True
                    btnSpacRules.Enabled = True
                Else
                    RulesFile = False
                    btnSpacRules.Enabled = False
                End If
            End If
            ' Fills in a missing average diameter from the pole length for round poles only. Rows
            ' with no length, or with a diameter already set, are left alone.
            For Each ro As DataGridViewRow In dgPoles.Rows
                If IsDBNull(ro.Cells("diam").Value) And Not IsDBNull(ro.Cells("length").Value) Then
                    If IsPoleRound(ro.Cells("structure").Value) Then
                        ro.Cells("diam").Value = api.CalcAveDiam(CSng(ro.Cells("length").Value), "")
                    Else
                        ' item is not a pole

                    End If
                End If
            Next
            ' The goto list holds pole ids in the table's row order.
            For Each r As DataRow In dt_profpoles.Rows
                cmbGotoPole.Items.Add(r("id"))
            Next
            FormLoading = False
        Catch ex As Exception
            ErrMess("poles load", ex)
        End Try
    End Sub

    Private Sub PoleRowChanged(sender As Object, e As System.Data.DataRowChangeEventArgs)

        ' Row changes are ignored while JustDrawing is set.
        If JustDrawing Then Return

        If TabControl1.SelectedIndex = 0 Then
        End If

    End Sub

    ''' <summary>
    ''' Returns a copy of tTipTable, so callers can change the copy without touching the source. If
    ''' an exception occurs, a message is shown and the function returns Nothing.
    ''' </summary>
    Private Function PutCCTsinTipload() As DataTable
        Try
            Dim CCTTable As New DataTable
            CCTTable = api.TipTable
            CCTTable = tTipTable.Copy
            Return CCTTable
        Catch ex As Exception
            MsgBox(ex.Message, , "PutinStrings")
        End Try
    End Function


#Region "drawing in polar coord"

    ''' <summary>
    ''' The panel width is used for both dimensions, so the centre point is at (width / 2, width /
    ''' 2).
    ''' </summary>
    Private Sub DrawPolar()
        Try
            Dim vertHt As Short ' height of panel and width
            vertHt = Panel1.Width
            Dim BPen As New Pen(Brushes.Aqua, 1)
            With Panel1
                Using g As Graphics = .CreateGraphics
                    g.Clear(Panel1.BackColor)
                    g.FillEllipse(Brushes.Red, CSng(vertHt / 2 - 5), CSng(vertHt / 2 - 5), 10, 10)
                End Using
            End With

            BPen.Width = 2 : BPen.Color = Color.Black
            BPen.Dispose()
            ' Clears tTipTable before each redraw.
            tTipTable.Clear()
            Dim PolesSoFar As New Collection
            Dim view As New DataView
            Dim uniquePoles As New DataTable
            If Me.BindS1.Count > 0 Then
                Dim r As DataRowView, ro As DataRow
                r = BindS1.Current
                ro = r.Row
                If ro("id").ToString.Length > 0 Then
                    Dim poleID As String = ro("id")
                    view.Table = dt_seg_attpt
                    ' Single quotes in the id are doubled so the filter expression stays valid.
                    ' Only rows flagged as included are used, and each resulting row represents
                    ' one string section passing through this pole.
                    view.RowFilter = "id='" & poleID.Replace("'", "''") & "' AND include"
                    view.Sort = "chain"
                    uniquePoles = view.ToTable
                    Dim strrows() As DataRow = uniquePoles.Select
                    If strrows.Count > 0 Then
                        For Each roStr As DataRow In strrows
                            ' Takes every included attachment on the same string section, ordered
                            ' by chainage, and locates this pole's position i in that list. Lines
                            ' are then drawn toward the previous and next poles. For example, with
                            ' ids A, B, C and the current pole B at i = 1, lines go toward A and
                            ' C. With the current pole A at i = 0, the only line goes toward B.
                            Dim ccts() As DataRow = dt_seg_attpt.Select("strsection='" & roStr("strsection") & "' AND include=TRUE", "chain")
                            For i As Short = 0 To ccts.Count - 1
                                Dim roCCT As DataRow = ccts(i)
                                If roCCT("id") = roStr("id") Then
                                    If i > 0 Then
                                        DrawPolarCCT(roCCT("id"), ccts(i - 1)("id"))
                                    End If
                                    If i < ccts.Count - 1 Then
                                        DrawPolarCCT(roCCT("id"), ccts(i + 1)("id"))
                                    End If
                                    Exit For
                                End If
                            Next
                        Next
                    End If

                    ' The stay is drawn only when the "stayed" field is true, using the stored
                    ' stay direction.
                    If CBool(ro("stayed")) Then DrawStay(ro("staydir"))
                End If
            End If

        Catch ex As Exception
            MsgBox("drawpolar" & vbNewLine & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Draws a black line from the panel centre to the edge in the bearing from pole1 to pole2, and
    ''' returns that bearing. If either id is missing from dt_profpoles, indexing r1(0) or r2(0)
    ''' throws; the Catch block then shows a message and returns 0.
    ''' </summary>
    Private Function DrawPolarCCT(pole1 As String, pole2 As String) As Single
        Try
            Dim BPen As New Pen(Brushes.Aqua, 1)
            Dim vert, x, y As Short
            vert = Panel1.Width
            BPen.Width = 2 : BPen.Color = Color.Black
            Dim r1() As DataRow = dt_profpoles.Select("id='" & pole1.Replace("'", "''") & "'")
            Dim r2() As DataRow = dt_profpoles.Select("id='" & pole2.Replace("'", "''") & "'")
            Dim az As Single = GetAngleEN(CSng(r1(0)("easting")), CSng(r1(0)("northing")), CSng(r2(0)("easting")), CSng(r2(0)("northing")))
            ' The line length is half the panel width, so it reaches the panel edge. Storing the
            ' coordinates in Short rounds them to whole pixels.
            x = vert / 2 + Sin(180 - az) * vert / 2
            y = vert / 2 + Cos(180 - az) * vert / 2
            Using g As Graphics = Panel1.CreateGraphics
                g.DrawLine(BPen, CSng(vert / 2), CSng(vert / 2), x, y)
            End Using
            BPen.Dispose()
            Return az
        Catch ex As Exception
            MsgBox(ex.Message, , "Drawcct")
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Draws the stay in red using the same angle convention as the circuit lines. The stay line is
    ''' only a third of the panel width long, shorter than the circuit lines, and ends in a 4-pixel
    ''' circle.
    ''' </summary>
    Private Sub DrawStay(StDir As Single)
        Try
            Dim RedPen As New Pen(Color.Red, 2)
            Dim vert, x, y As Short
            vert = Panel1.Width
            x = vert / 2 + Sin(180 - StDir) * vert / 3
            y = vert / 2 + Cos(180 - StDir) * vert / 3
            Using g As Graphics = Panel1.CreateGraphics
                g.DrawLine(RedPen, CSng(vert / 2), CSng(vert / 2), x, y)
                g.DrawEllipse(RedPen, x - 2, y - 2, 4, 4)
            End Using
            RedPen.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, , "Draw stay")
        End Try
    End Sub
#End Region


End Class
