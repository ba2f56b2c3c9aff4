' Manages the tip-load form: it brings conductors from a v6 project file into the conductor
' collections, builds the circuit and load grids and their combo boxes, and handles closing.
' SetupForm has to run before the grids can be used. It calls CreateDB and LoadConds, then fills
' CondSource, the grids and the combo boxes, and adds a header checkbox to dgCcts. That checkbox's
' handler finds the control again by its Name. Option Compare Text makes the string comparisons
' below, such as the working-set name checks, ignore case.
Option Compare Text
Imports PnWAPI.clsPnWAPI
Imports PNWCommon
Imports PNWCommon.Util
Imports CustomControls

Partial Public Class frmTipLoad
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads condcnt conductors from the "cond" section, where each conductor uses a block of 18
    ''' numbered keys, so field k of conductor x is at key (x-1)*18+k; for x = 2 the code is key 19,
    ''' the name key 20, mass 26, diameter 27, modulus 28, CSA 29, expansion 30, CBL 31 and stay
    ''' flag 36.
    ''' </summary>
    Private Sub GetCondFromv6(ByVal openini As PNWCommon.IniReader, ByVal condcnt As Short)
        Try
            ' A count of zero or less returns before any key is read.
            If condcnt <= 0 Then Exit Sub
            For x As Short = 1 To condcnt
                Dim Condcode As String = openini.ReadString("cond", ((x - 1) * 18 + 1).ToString, "")
                ' Only codes not already in CondDB_orig are added, and the user is told about each
                ' one before it is built.
                If Not CondDB_orig.Contains(Condcode) Then
                    Dim Msg = "Adding conductor " & Condcode & " for use in" & vbCrLf & _
                                                "this instance of Poles 'n' Wires"
                    MsgBox(Msg, MsgBoxStyle.Information, "Open tipload project")
                    ' This first copy has each value passed through the api Conv* routines and
                    ' goes into CondDB.
                    Dim x_Cond As New CondParameters
                    x_Cond.CSA = api.Convin22mm2(openini.ReadString("cond", ((x - 1) * 18 + 11).ToString, ""))
                    x_Cond.ExpCoeff = api.ConvperF2perC(openini.ReadString("cond", ((x - 1) * 18 + 12).ToString, ""))
                    x_Cond.ModElast = api.Convpsi2pa(openini.ReadString("cond", ((x - 1) * 18 + 10).ToString, ""))
                    x_Cond.Mass = api.Convlbsp10002kgpm(openini.ReadString("cond", ((x - 1) * 18 + 8).ToString, ""))
                    ' The initial mass and diameter start equal to the converted values just read.
                    x_Cond.InitMass = x_Cond.Mass
                    x_Cond.Diam = api.Convin2mm(openini.ReadString("cond", ((x - 1) * 18 + 9).ToString, ""))
                    x_Cond.InitDiam = x_Cond.Diam
                    x_Cond.CBL = api.Convlbs2kN(openini.ReadString("cond", ((x - 1) * 18 + 13).ToString, ""))
                    x_Cond.Code = Condcode
                    x_Cond.Name1 = openini.ReadString("cond", ((x - 1) * 18 + 2).ToString, "")
                    ' Drag is always set to 1; the file holds no drag value here.
                    x_Cond.Drag = 1
                    ' Key 18 sets the stay flag only when its text is non-empty; a missing key
                    ' reads as "" and gives False.
                    If Not IsDBNull(openini.ReadString("cond", ((x - 1) * 18 + 18).ToString, "")) AndAlso _
                       openini.ReadString("cond", ((x - 1) * 18 + 18).ToString, "").ToString.Length > 0 Then
                        x_Cond.Staywire = openini.ReadString("cond", ((x - 1) * 18 + 18).ToString, "")
                    Else
                        x_Cond.Staywire = False
                    End If
                    CondDB.Add(x_Cond, Condcode)
                    'same for the orig db
                    x_Cond = New CondParameters
                    x_Cond.CSA = openini.ReadString("cond", ((x - 1) * 18 + 11).ToString, "")
                    x_Cond.ExpCoeff = openini.ReadString("cond", ((x - 1) * 18 + 12).ToString, "")
                    x_Cond.ModElast = openini.ReadString("cond", ((x - 1) * 18 + 10).ToString, "")
                    x_Cond.Mass = openini.ReadString("cond", ((x - 1) * 18 + 8).ToString, "")
                    x_Cond.InitMass = x_Cond.Mass
                    x_Cond.Diam = openini.ReadString("cond", ((x - 1) * 18 + 9).ToString, "")
                    x_Cond.InitDiam = x_Cond.Diam
                    x_Cond.CBL = openini.ReadString("cond", ((x - 1) * 18 + 13).ToString, "")
                    x_Cond.Code = openini.ReadString("cond", ((x - 1) * 18 + 1).ToString, "")
                    x_Cond.Name1 = openini.ReadString("cond", ((x - 1) * 18 + 2).ToString, "")
                    x_Cond.Drag = 1
                    If Not IsDBNull(openini.ReadString("cond", ((x - 1) * 18 + 18).ToString, "")) AndAlso _
                       openini.ReadString("cond", ((x - 1) * 18 + 18).ToString, "").ToString.Length > 0 Then
                        x_Cond.Staywire = openini.ReadString("cond", ((x - 1) * 18 + 18).ToString, "")
                    Else
                        x_Cond.Staywire = False
                    End If
                    CondDB_orig.Add(x_Cond, Condcode)
                    CondsDB.Add(x_Cond, Condcode)
                End If
            Next
        Catch ex As Exception
            ' Any exception stops the loop; conductors added before the failure stay in the
            ' collections.
            MsgBox(ex.Message, 0 + 64, "Load Cond")
        End Try
    End Sub

    ''' <summary>
    ''' The save prompt appears only when dt_Tip has uncommitted changes, because GetChanges returns
    ''' Nothing when there are none.
    ''' </summary>
    Private Sub frmTipLoad_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If dt_Tip.GetChanges IsNot Nothing Then
            Select Case MsgBox("Do you want to save the data?", vbYesNoCancel, "Tiploads")
                Case MsgBoxResult.Yes
                    SavetoXML("")
                Case MsgBoxResult.No
                Case MsgBoxResult.Cancel
                    ' Cancel keeps the form open by setting e.Cancel.
                    e.Cancel = True
            End Select
        End If
        ' The selected loads are saved on every close attempt, whatever the answer and even when
        ' the close is cancelled.
        SaveSelectedLoads()
    End Sub

    Private Sub frmTipLoad_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Builds the whole form state: conductor list, circuit grid columns, units text, loads grid,
    ''' pole, plant and stay combos, and the header checkbox; any error is shown in a single message
    ''' and setup stops there.
    ''' </summary>
    Sub SetupForm()
        Try
            Dim dgvc As DataGridViewComboBoxColumn = New DataGridViewComboBoxColumn
            Dim colHeaders As New Collection

            PNWCommon.Util.SetFonts(Me)

            ' When the stress-strain option is on, the tension spec column is hidden further down.
            If api.GetPnWOpt("misc", "stressstrain", False) Then bStressStrain = True

            ' Maps each shown column name to the header at the same position in cols_headers,
            ' keyed by name, so both arrays must line up.
            For Each colname As String In cols_Showing
                colHeaders.Add(cols_headers(Array.IndexOf(cols_Showing, colname)), colname)
            Next

            optINI = New PNWCommon.IniReader(PnWAPI.clsPnWAPI.Options.Item("optionsinipath"))

            ' CreateDB and LoadConds must run first, because the conductor list below is read from
            ' CondDB_orig.
            CreateDB()
            LoadConds()
            Dim wset As String = api.GetPnWOpt("misc", "defworkingset", "")
            ' With no working set every conductor code is listed. Otherwise only codes in that set
            ' are listed, but if no entry in CondsDB carries the set name, the code falls back to
            ' listing all codes. Codes are stored in upper case.
            If wset = "" Then
                For Each cond As CondParameters In CondDB_orig
                    CondSource.Add(cond.Code.ToUpper)
                Next
            Else
                Dim x As Short
                For Each thingy In CondsDB
                    If thingy.setname = wset Then
                        x += 1 : Exit For
                    End If
                Next
                If x > 0 Then
                    For Each cond As CondParameters In CondDB_orig
                        If cond.SetName = wset Then CondSource.Add(cond.Code.ToUpper)
                    Next
                Else
                    For Each cond As CondParameters In CondDB_orig
                        CondSource.Add(cond.Code.ToUpper)
                    Next
                End If
            End If

            BS1.DataSource = dt_Tip
            '-------------------------------------------------------------------
            dgCcts.DataSource = BS1
            dgCcts.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            '-------------------------------------------------------------------
            'loads combobox
            dt_type.Columns.Add(New DataColumn("tensiontype", GetType(String)))
            Dim dr_wrk As DataRow
            ' One row per tension type; this table feeds the combo column's values and display
            ' text.
            For Each s As String In Tensiontypes
                dr_wrk = dt_type.Rows.Add()
                dr_wrk("tensiontype") = s
            Next

            'tensions combobox
            With dgvc
                .DataSource = dt_type
                .DataPropertyName = "tenstype"
                .HeaderText = "Tension type"
                .ValueMember = "tensiontype"
                .DisplayMember = "tensiontype"
                .Width = 100
                .Name = "tension spec"
                ' Places the combo right after the MES column; if MES is missing, Item throws and
                ' the catch reports the error.
                .DisplayIndex = dgCcts.Columns.Item("MES").DisplayIndex + 1
            End With
            dgCcts.Columns.Add(dgvc)
            ' The column index is kept in TensionTypecol for use elsewhere.
            TensionTypecol = dgCcts.Columns.Item("tension spec").Index
            '-------------------------------------------------------------------
            For Each col As DataGridViewColumn In dgCcts.Columns
                ' Headers are renamed only for columns that colHeaders lists.
                If colHeaders.Contains(col.Name) Then col.HeaderText = colHeaders(col.Name)
                With col
                    Select Case col.Name
                        ' Select Case applies the first matching branch; any column not matched is
                        ' hidden by Case Else.
                        Case "Circuit ID", "Conductor", "Num Conductors", _
                             "Attach Ht", "Span Length", _
                             "MES", "vertical", "sectlen"
                            .Visible = True
                            .Width = 70
                        Case "include"
                            .Visible = True
                            .Width = 85
                            col.HeaderText = "            Include"
                            col.Resizable = DataGridViewTriState.False
                        Case "Circuit ID", "Conductor"
                            .Visible = True
                            .Width = 100
                        Case "tension spec"
                            .Visible = True
                        Case "tensvalue"
                            .Visible = True
                            .Width = 80
                            ' The tension value is shown directly after the tension spec column.
                            .DisplayIndex = dgCcts.Columns.Item("tension spec").DisplayIndex + 1
                        Case "angle"
                            .Visible = True
                            .Width = 70
                        Case "iceperc"
                            .Visible = True
                            .Width = 100
                        Case Else
                            .Visible = False
                    End Select
                End With
                '------------------------------------------------
            Next
            If bStressStrain Then dgCcts.Columns.Item("tension spec").Visible = False
            '------------------------------------------------
            Clear()
            lblStdTemp.Text = StandardTemperature
            Dim st As String

            ' The units text follows the Metric flag, and pressure units come from WU() in metric
            ' mode.
            If Metric Then
                st = "Units:" & vbCrLf & _
                    "Distances: metres/mm" & vbCrLf & _
                    "Pressures: " & WU() & vbCrLf & _
                    "Temperatures: °C" & vbCrLf & _
                    "Tensions: kN"
            Else
                st = "Units:" & vbCrLf & _
                    "Distances: feet/in" & vbCrLf & _
                    "Pressures: lb/ft" & ChrW(178) & vbCrLf & _
                    "Temperatures: °F" & vbCrLf & _
                    "Tensions: lb"
            End If
            ' The tiploads pointflex option is expected to be 1 to 3 and indexes this array after
            ' subtracting 1; for example "2" selects "% of pole length, from butt", while anything
            ' outside that range throws.
            Dim pointflex() As String = _
                {"Fraction of sinking depth, below ground", _
                 "% of pole length, from butt", _
                 "Distance below ground"}

            st &= vbCrLf & vbCrLf & "Point of contraflexure method:" & vbCrLf & _
                pointflex(CShort(api.GetPnWOpt("tiploads", "pointflex")) - 1)
            lblUnits.Text = st
            '-------------------------------------------------------------------
            With dgLoads
                ' dgLoads gets three columns in a fixed order: index 0 is the select checkbox, 1
                ' is the load name and 2 is the strength reduction factor, which fills the
                ' remaining width.
                Dim dgvCheckBoxColumn As New DataGridViewCheckBoxColumn
                dgvCheckBoxColumn.HeaderText = "Select"
                dgvCheckBoxColumn.Name = "selected"
                dgvCheckBoxColumn.Width = 50

                .Columns.Add(dgvCheckBoxColumn)
                .Columns.Add("loadname", "Load")
                .Columns.Add("strf", "Strength reduction factor")

                .Columns.Item("strf").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                .Columns.Item(1).Width = 100
                .Columns.Item(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .AllowUserToOrderColumns = False
                For Each col As DataGridViewColumn In .Columns
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                Next

            End With
            '-------------------------------------------------------------------
            For Each sect As String In loadsect
                ' Each load section adds exactly one row, so row i matches loadsect(i). A named
                ' section uses its selected flag (default "-1", which CBool turns into True) and
                ' srf (default "1"). An unnamed section adds a hidden "blank" row.
                st = api.GetPnWOpt(sect, "name", "")
                If st.Length > 0 Then
                    dgLoads.Rows.Add(CBool(api.GetPnWOpt(sect, "selected", "-1")), st, api.GetPnWOpt(sect, "srf", "1"))
                Else
                    dgLoads.Rows.Add(False, "blank")
                    dgLoads.Rows(dgLoads.RowCount - 1).Visible = False
                End If
            Next
            '-------------------------------------------------------------------
            If StructuresDB.Count > 0 Then
                ' "User defined" is the first pole entry, followed by structure codes in the
                ' working set, or all codes when there is none.
                cmbPoles.Items.Add("User defined")
                For Each struct As StructParameters In StructuresDB
                    If wset = "" Or struct.setName = wset Then cmbPoles.Items.Add(struct.code)
                Next
            End If
            '-------------------------------------------------------------------
            If PlantDB.Count > 0 Then
                ' cmbPlant starts with three fixed entries and cmbPlant2 with two, so the first
                ' plant code is at index 3 in one and index 2 in the other.
                cmbPlant.Items.Add("Select one")
                cmbPlant.Items.Add("")
                cmbPlant.Items.Add("Fixed Load")
                cmbPlant2.Items.Add("Select one")
                cmbPlant2.Items.Add("")
                For Each plnt As aPlant In PlantDB
                    If wset = "" Or plnt.setName = wset Then
                        cmbPlant.Items.Add(plnt.code)
                        cmbPlant2.Items.Add(plnt.code)
                    End If
                Next
            End If
            'to have the Include checkbox placed in the colum header
            '------------------------------------------
            Dim rect As Rectangle = dgCcts.GetCellDisplayRectangle(0, -1, True)
            'raise the y location
            rect.Y = 8

            Dim i As Integer
            For i = 1 To dgCcts.Columns.Count - 2
            Next
            i = (dgCcts.Columns(0).Width / 2) + 35
            i = 50
            ' The checkbox sits at X = 50 and Y = 8 inside dgCcts, over the Include header.
            rect.X = i
            checkboxHeader231 = New CheckBox
            With checkboxHeader231
                .BackColor = Color.Transparent
            End With
            ' The handler looks the checkbox up again by this Name, so renaming it breaks the
            ' select-all toggle.
            checkboxHeader231.Name = "checkboxHeader1"
            checkboxHeader231.Size = New System.Drawing.Size(18, 18)
            checkboxHeader231.Location = rect.Location

            AddHandler checkboxHeader231.CheckedChanged, AddressOf checkboxHeader231_CheckedChanged
            dgCcts.Controls.Add(checkboxHeader231)
            '------------------------------------------
            Icon = api.FormIcon()
            ' The background image is kept only in trial mode.
            If Not TrialMode Then BackgroundImage = Nothing

            ' The api's stay count and both stay attachment heights are reset on every setup.
            api.NumStays = 0
            api.Stay1_attht = 0
            api.Stay2_attht = 0

            ' Both stay combos list only conductors from CondDB whose Staywire flag is set.
            For Each cond As CondParameters In CondDB
                If cond.Staywire Then
                    cmbStay1.Items.Add(cond.Code.ToUpper)
                    cmbStay2.Items.Add(cond.Code.ToUpper)
                End If
            Next

            ' The fixed-load input starts hidden, with a value of "0".
            lblFixed.Visible = False
            txtFixedLoad.Visible = False
            txtFixedLoad.Text = "0"
        Catch ex As Exception
            MsgBox("Error in Load" & vbCrLf & ex.Message, 0 + 64, "Tipload")
        End Try
    End Sub
    ''' <summary>
    ''' Copies the header checkbox state into cell 0 of every row except the new-row placeholder, so
    ''' column 0 must be the include column.
    ''' </summary>
    Private Sub checkboxHeader231_CheckedChanged(sender As Object, e As System.EventArgs)
        Dim MyCheckBox As CheckBox = DirectCast(Me.dgCcts.Controls.Find("checkboxHeader1", True)(0), CheckBox)
        For Each MyRow As DataGridViewRow In dgCcts.Rows
            If Not MyRow.IsNewRow Then MyRow.Cells(0).Value = MyCheckBox.Checked
        Next
    End Sub
    Private Sub TextBox_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs)

    End Sub

End Class
