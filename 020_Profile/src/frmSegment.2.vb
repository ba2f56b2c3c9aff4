' Configures the segment editing form and keeps it in step with the segment table. On load, the
' poles and temperatures grids are filtered to the strain section shown in txtStrSect. The start
' pole, conductor, tension unit and voltage lists are filled, and the segment fields are bound
' through BindS1 to dt_segments. When there are no segments, everything is locked except adding.
' Closing saves pending user changes before detaching the position handler, and MESChoice packs
' the three MES radio buttons and the typed value into one Single.
Option Compare Text

Imports System.ComponentModel
Imports PnWAPI
Imports PnWAPI.clsPnWAPI
Imports PNWCommon


Partial Public Class frmSegment
    Inherits System.Windows.Forms.Form
    Implements INotifyPropertyChanged

    Public WithEvents txtTens As System.Windows.Forms.TextBox
    Public WithEvents lblConstrVoltage As System.Windows.Forms.Label

    ''' <summary>
    ''' Encodes the choice as -1 for radInd and -2 for radMES; otherwise it returns the typed value,
    ''' or 0 when txtSpecMES does not hold a valid Single. Setting any value other than -1 or -2
    ''' selects radSpec and writes that value as text. For example, setting 12.5 then reading it
    ''' back gives 12.5.
    ''' </summary>
    Public Property MESChoice As Single
        Get
            If radInd.Checked Then
                Return -1
            ElseIf radMES.Checked Then
                Return -2
            Else
                If txtSpecMES.ValidSingle Then
                    Return txtSpecMES.ToSingle
                Else
                    Return 0
                End If
            End If

        End Get
        Set(value As Single)
            Select Case value
                ' Unlike the other two cases, this branch leaves radMES's caption as it is.
                Case -2 ' known MES = radMES
                    radMES.Checked = True
                    txtSpecMES.Text = ""
                Case -1 'want MES calculated = use radInd
                    radInd.Checked = True
                    txtSpecMES.Text = ""
                    radMES.Text = "Span lengths"
                Case Else
                    radSpec.Checked = True
                    txtSpecMES.Text = value.ToString
                    radMES.Text = "Span lengths"
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Raises PropertyChanged with the name the caller passes, so the name must match a bound
    ''' property for listeners to react.
    ''' </summary>
    Protected Sub OnPropertychanged(name As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))

    End Sub

    Private Sub frmSegment_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Saving comes first, while the binding is still attached to the table.
        If bUserChanged Then SaveChanges()
        ' Mono leaves a closed form's BindingSource on the table, so the closed window stops following it here.
        RemoveHandler BindS1.PositionChanged, AddressOf BindS1_PositionChanged
    End Sub

    ''' <summary>
    ''' Builds dvPoles over dt_seg_attpt, keeping only rows whose strsection equals the strain
    ''' section text, sorted by chain ascending. Single quotes are doubled so that a name such as
    ''' A'B becomes 'A''B' in the filter expression. Any exception is shown in a message box titled
    ''' with this method's name, and the rest of the column setup is then skipped.
    ''' </summary>
    Private Sub SetUpPolesGrid()
        Dim strFields(), strHdrs() As String
        Try
            With dgPoles
                dvPoles = New DataView(dt_seg_attpt)
                dvPoles.RowFilter = "strsection='" & txtStrSect.Text.Replace("'", "''") & "'"
                dvPoles.Sort = "chain ASC"
                .DataSource = dvPoles
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = True
                .AllowUserToResizeRows = False
                ' Only this lookup is guarded by the column count; the later lookups by name throw
                ' if the column is absent, and that is caught below.
                If .Columns.Count > 0 Then .Columns("strsection").Visible = False
                .Columns("constr").Visible = False
                strFields = {"include", "id", "chain", "attht", "useconstr"}
                strHdrs = {"Include", "Pole ID", "Chainage", "Attach Ht", "Use Constr"}
                ' strFields and strHdrs are parallel arrays, so entry n of each describes the same
                ' column.
                For n As Int16 = 0 To strFields.Length - 1
                    .Columns(strFields(n)).HeaderText = strHdrs(n)
                    .Columns(strFields(n)).Width = 70
                Next
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' The order of steps matters. The poles grid must exist before the construction combo column
    ''' is added and before the useconstr check at the end. BindS1 must get its data source before
    ''' CreateBindings. LockEverything must run after the bindings are made.
    ''' </summary>
    Public Sub frmSegment_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim colConstr As DataGridViewComboBoxColumn
        Dim nrows() As DataRow
        Dim constDT As DataTable
        Dim constDV As DataView
        Try
            Icon = api.FormIcon
            SetFonts(Me)
            bUserChanged = False

            SetUpPolesGrid()

            colConstr = New DataGridViewComboBoxColumn
            With colConstr
                .DataPropertyName = "constr"
                .HeaderText = "Constructions"
                .Width = 100
                .Name = "construct"
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
            dgPoles.Columns.Add(colConstr)
            ' With no constructions, the construction columns and the voltage filter are hidden.
            ' Otherwise the form, the grid and btnConstr widen by 170 and the listed controls move
            ' right by the same amount, making room for the extra column.
            If dt_constr.Rows.Count <= 0 Then
                dgPoles.Columns("construct").Visible = False
                dgPoles.Columns("useconstr").Visible = False
                dgPoles.Columns("attht").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                lblConstrVoltage.Visible = False
                cmbVoltage.Visible = False
            Else
                Dim shiftRight As Int16 = 170
                Dim shiftControls As Control() = {GroupBox1, frmAttachDetail, dgTemps, lblTemps}

                For Each ctl In shiftControls
                    ctl.Left += shiftRight
                Next
                Me.Width += shiftRight
                dgPoles.Width += shiftRight
                btnConstr.Width += shiftRight
                constDV = New DataView
                constDV.Table = Constructions_table.Copy
                constDT = New DataTable
                ' ToTable with True keeps only distinct nomvoltLL values, so each voltage is
                ' listed once after "All", which sits at index 0 and is selected.
                constDT = constDV.ToTable(True, "nomvoltLL")
                cmbVoltage.Items.Add("All")
                For Each drow As DataRow In constDT.Rows
                    cmbVoltage.Items.Add(drow("nomvoltLL"))
                Next
                cmbVoltage.SelectedIndex = 0

            End If

            InitialiseTempsGrid()
            ' In stress mode the temperature column is relabelled Tens and the tension entry
            ' controls are hidden, because load conditions are entered in the grid instead.
            If UseStress Then
                With dgTemps
                    .Columns("temp").HeaderText = "Tens"
                End With
                lblTemps.Text = "Enter load conditions to display in profile"
                cmbTens.Enabled = False
                txtTens.Enabled = False
                cmbTens.Visible = False
                txtTens.Visible = False
                lblName2.Visible = False
                Label5.Visible = False
                btnSetLimits.Visible = True
                txtCondCode.Width = 200
                txtCondCode.TextAlign = HorizontalAlignment.Left
                lblDesc.Text = ""
                lblDesc.Visible = True
            Else
                lblDesc.Visible = False
            End If

            ' populate the cmbstratpole
            nrows = dt_profpoles.Select(Nothing, "distance")
            ' Profile poles are added as CmbString entries built from id and distance, ordered by
            ' distance ascending. The first row is added before the loop, which then starts at 1.
            cmbStartPole.Items.Add(CmbString(CStr(nrows(0).Item("id")), CSng(nrows(0).Item("distance"))))
            For n As Int16 = 1 To nrows.Count - 1
                cmbStartPole.Items.Add(CmbString(CStr(nrows(n).Item("id")), CSng(nrows(n).Item("distance"))))
            Next

            'populate the Condutor CB
            GetCondsintoList()

            ' Records how many segments existed when the form loaded.
            isegCnt = dt_segments.Rows.Count
            If dt_segments.Rows.Count > 0 Then
                _optBelow_4.Checked = True
            End If

            If Metric Then
                frmAttachDetail.Text = "Attachment Details - DEFAULT (m)"
                knlb = "kN"
            Else
                frmAttachDetail.Text = "Attachment Details - DEFAULT (ft)"
                knlb = "lbs"
            End If

            ' set default tensionunits from Options settings
            With cmbTens
                For Each s In PNWCommon.Util.Tensiontypes
                    .Items.Add(s)
                Next
                ' The text defaults to the sagten tensiontype option, or "%CBL" when the option is
                ' not set.
                .Text = CStr(api.GetPnWOpt("sagten", "tensiontype", "%CBL"))
            End With


            BindS1.DataSource = dt_segments
            BindingNavigator1.BindingSource = BindS1

            CreateBindings()

            PopulateSegDropdown()

            ' With no segments, LockEverything leaves only the navigator and its add button
            ' usable.
            If dt_segments.Rows.Count <= 0 Then LockEverything()

            'set up defaults for radio Above/below tip
            _txtOptBelow_0.Text = CStr(api.GetPnWOpt("profiler", "defbelowtip", ".15"))
            ' Both below-tip boxes start from the same option default.
            _txtOptBelow_3.Text = _txtOptBelow_0.Text
            'default minimum clearance
            _txtOptBelow_1.Text = CStr(api.GetPnWOpt("profiler", "defcctspacing", "2"))

            cmbFns.Items.Add("Select Function:")
            cmbFns.Items.Add("Copy segment")
            cmbFns.Items.Add("Split segment")
            cmbFns.Items.Add("Combine segments")
            cmbFns.Text = "Select Function:"
            If dt_segments.Rows.Count > 0 AndAlso dgPoles.Rows.Count > 0 Then
                ' Only the first pole row's useconstr value is checked. When it is true,
                ' attachment heights become read-only and the attachment detail frame and its
                ' child controls are disabled.
                If Not IsDBNull(dgPoles("useconstr", 0).Value) AndAlso dgPoles("useconstr", 0).Value Then
                    dgPoles.Columns("attht").ReadOnly = True
                    frmAttachDetail.Enabled = False
                    For Each ctrl As Control In frmAttachDetail.Controls
                        ctrl.Enabled = False
                    Next
                End If

            End If

            ' The background image is cleared unless TrialMode is set.
            If Not TrialMode Then Me.BackgroundImage = Nothing
        Catch ex As Exception
            ErrMess("Segment load", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the default working set name from the options. The first loop only tests whether any
    ''' conductor belongs to that set: ind becomes 1 at the first match and the loop exits. If the
    ''' option is empty or no conductor matches, every conductor is loaded instead. In all cases
    ''' txtCondCode's autocomplete then draws on CondSource.
    ''' </summary>
    Private Sub GetCondsintoList()
        Dim selectedSet As String
        Dim ind As Int16
        Try
            selectedSet = api.GetPnWOpt("misc", "defworkingset", "")
            If selectedSet = "" Then
                LoadAllConds() 'added in case system options for defworking set never set
            Else
                ind = 0
                For Each item In CondsDB
                    If item.setname = selectedSet Then
                        ind += 1
                        Exit For
                    End If
                Next
                If ind > 0 Then
                    For Each rw In CondsDB
                        If rw.setname = selectedSet Then
                            CondSource.Add(rw.Code)
                            CondNames.Add(rw.name1, rw.Code)
                        End If
                    Next
                Else
                    LoadAllConds()
                End If
            End If

            With txtCondCode
                .AutoCompleteCustomSource = CondSource
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .AutoCompleteSource = AutoCompleteSource.CustomSource
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Adds every conductor code to CondSource and CondNames. In stress mode the USConds entries
    ''' are also added, but only to CondSource, so they appear in autocomplete without a name entry.
    ''' </summary>
    Private Sub LoadAllConds()
        Dim sval As String
        Try
            'fill autocomplete dropdowns with the conductor names
            For Each rw In CondsDB
                CondSource.Add(rw.Code)
                CondNames.Add(rw.name1, rw.Code)
            Next
            If UseStress Then
                For Each sval In USConds  'can't put string array into db as row is an object so loop needed
                    CondSource.Add(sval)
                Next

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same strain section filter as the poles grid. Columns are addressed by position: 0
    ''' and 5 are hidden and 1 to 4 are labelled, so dt_seg_temps must keep that column order.
    ''' </summary>
    Private Sub InitialiseTempsGrid()
        Try
            With dgTemps
                dvTemps = New DataView(dt_seg_temps)
                dvTemps.RowFilter = "strsection='" & txtStrSect.Text.Replace("'", "''") & "'"
                .DataSource = dvTemps
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = True
                .AllowUserToResizeRows = False
                If .Columns.Count > 0 Then .Columns(0).Visible = False
                .Columns(1).HeaderText = "Include"
                .Columns(1).Width = 50
                .Columns(2).HeaderText = "Label"
                .Columns(2).Width = 80
                .Columns(3).HeaderText = "Temp"
                .Columns(3).Width = 50
                .Columns(4).HeaderText = "Colour"
                .Columns(4).Width = 80
                .Columns(5).Visible = False
                If UseStress Then
                Else
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Each BindsS entry binds a control property to a dt_segments field through BindS1, with
    ''' formatting enabled by the True argument. tensionunits is bound only outside stress mode,
    ''' where cmbTens is visible.
    ''' </summary>
    Private Sub CreateBindings()
        Dim Binds As New Collection
        Binds.Add(New BindsS With {.ctl = txtCondCode, .Prop = "Text", .Fld = "conductor"})
        Binds.Add(New BindsS With {.ctl = txtNumConds, .Prop = "Text", .Fld = "numconds"})
        Binds.Add(New BindsS With {.ctl = txtTens, .Prop = "Text", .Fld = "tension"})
        Binds.Add(New BindsS With {.ctl = chkUseConstr, .Prop = "Checked", .Fld = "useconstr"})
        If Not UseStress Then
            Binds.Add(New BindsS With {.ctl = cmbTens, .Prop = "Text", .Fld = "tensionunits"})
        End If
        Binds.Add(New BindsS With {.ctl = txtMEStype, .Prop = "Text", .Fld = "mestype"})

        For Each bindrow As BindsS In Binds
            bindrow.ctl.DataBindings.Add(New Binding(bindrow.Prop, BindS1, bindrow.Fld, True))
        Next

    End Sub

    ''' <summary>
    ''' Writes the bound controls' values to the current row, as .NET's EndEdit does and Mono's does not.
    ''' </summary>
    Private Sub PullBindings()
        ' Only controls placed directly on the form are visited; bindings on controls nested
        ' inside containers are not written by this loop.
        For Each ctl As Control In Me.Controls
            For Each b As Binding In ctl.DataBindings
                b.WriteValue()
            Next
        Next
    End Sub

    ''' <summary>
    ''' Controls are late-bound, so any control without a locked or enabled property throws, and
    ''' that error is ignored for that control alone. Afterwards the navigator and its add button
    ''' are re-enabled and saving stays off.
    ''' </summary>
    Private Sub LockEverything()
        For Each ctl In Me.Controls
            Try
                ctl.locked = True
            Catch ex As Exception

            End Try
            Try
                ctl.enabled = False
            Catch ex As Exception

            End Try
        Next
        BindingNavigator1.Enabled = True
        BindingNavigatorAddNewItem.Enabled = True
        SaveToolStripButton.Enabled = False
    End Sub

    ''' <summary>
    ''' The list is cleared first, so calling this again rebuilds it from the strainsect of every
    ''' segment row, in table order, without duplicates.
    ''' </summary>
    Private Sub PopulateSegDropdown()
        cmbSegs.Items.Clear()
        For Each drow As DataRow In dt_segments.Rows
            cmbSegs.Items.Add(drow("strainsect"))
        Next
    End Sub


End Class
