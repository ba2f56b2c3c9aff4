' Lets the user pick a conductor by code and set a tension in one of three linked forms: percent
' of the conductor's CBL, a force value, or a table entry. It then works out sags, tensions,
' blowout and transverse, total and vertical loads for a span in a no-wind case and two wind
' cases, and lists them in a two-column grid. Load fills the autocomplete list and default inputs
' from stored options, then wires the three tension boxes by hand so each can detach the other two
' while it rewrites them. Every calculation sets Api.Loading just before its Api call, so call
' order decides which ice loading each result uses. A separate path turns a measured sag back into
' a stringing tension.
Option Compare Text
Option Explicit On
Imports PnwAPI.clsPnWAPI 'for cond params
Imports PNWCommon
Imports System.Reflection

Public Class frmSagTen

    ''' <summary>
    ''' Conductor codes offered as autocomplete suggestions in txtCode; filled once in Load.
    ''' </summary>
    Dim CondSource As New AutoCompleteStringCollection
    ''' <summary>
    ''' Conductor name1 values keyed by code; txtCode_TextChanged uses the key test to recognise a
    ''' valid code. Collection.Add throws on a duplicate key, which ends Load early with a message.
    ''' </summary>
    Dim CondNames As New Collection
    ''' <summary>
    ''' Parameters of the currently chosen conductor; Nothing until a known code is entered, which
    ''' is why txtPerCBL_TextChanged returns early. GetSagRes replaces it with GetCondParams
    ''' results.
    ''' </summary>
    Dim thisCond As CondParameters
    Const OrigWidth As Integer = 1065
    ''' <summary>
    ''' Set sag result message
    ''' </summary>
    ''' <value>Calculated sag value</value>
    ''' <remarks></remarks>
    Public Property CalcdSag() As Single
        Get
        End Get
        Set(ByVal value As Single)
            ' Only the sag box is written; GetStrTens reads that box back as the sag to convert to
            ' a tension.
            txtSag.Text = value.ToString
        End Set
    End Property

    Private Sub frmSagTen_DoubleClick(sender As Object, e As System.EventArgs) Handles Me.DoubleClick
        ' Shows the version of the executing assembly.
        MsgBox("Module version " & Assembly.GetExecutingAssembly.GetName.Version.ToString, MsgBoxStyle.Information, "Module version")
    End Sub

    Private Sub frmSagTen_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Clears the shared form reference set at the end of Load, so other code no longer sees
        ' this form as open.
        aSagFrm = Nothing
    End Sub

    Private Sub frmSagTen_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        ' Any key press on the form clears the result rows so stale results are not shown after an
        ' input edit.
        dgv1.Rows.Clear() 'to hide dgv - user can reopen with a calc
    End Sub

    Private Sub frmSagTen_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim IceNames As New List(Of String)
        Try
            Icon = Api.FormIcon
            ' An empty working-set option means every conductor in CondsDB is offered.
            Dim wSet As String = Api.GetPnWOpt("misc", "defworkingset", "")
            If wSet = "" Then
                'for default conductors
                For Each Cond In CondsDB
                    CondSource.Add(Cond.Code)
                    CondNames.Add(Cond.name1, Cond.Code)
                Next
            Else
                'if working set name
                Dim orig As Int16 = 0
                ' Counting first lets a working-set name that matches no conductors fall back to
                ' the full list instead of leaving autocomplete empty.
                For Each Cond In CondsDB
                    If Cond.setname = wSet Then orig += 1
                Next
                If orig > 0 Then
                    For Each Cond In CondsDB
                        If Cond.setname = wSet Then
                            CondSource.Add(Cond.Code)
                            CondNames.Add(Cond.name1, Cond.Code)
                        End If
                    Next
                Else 'default conductors
                    For Each Cond In CondsDB
                        CondSource.Add(Cond.Code)
                        CondNames.Add(Cond.name1, Cond.Code)
                    Next
                End If
            End If
            With txtCode
                .AutoCompleteCustomSource = CondSource
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .AutoCompleteSource = AutoCompleteSource.CustomSource
            End With
            lblName1.Text = ""

            ' Attached here instead of through Handles so the three tension handlers can detach
            ' and reattach each other; attaching before the defaults are set lets the default
            ' tension spread to the other boxes.
            AddHandler txtPerCBL.TextChanged, AddressOf txtPerCBL_TextChanged
            AddHandler txtkN.TextChanged, AddressOf txtkN_TextChanged
            AddHandler txtTable.TextChanged, AddressOf txtTable_TextChanged

            txtCode.Text = CStr(Api.GetPnWOpt("misc", "defcond")) 'txtCode txtCode_textChanged event handles all text changed stuff
            ' The explicit call runs the code lookup even when the assignment left Text unchanged
            ' and so raised no event.
            txtCode_TextChanged(Nothing, Nothing)

            lblStdTemp.Text = CStr(StandardTemperature)

            Dim defTens As String = CStr(Api.GetPnWOpt("sagten", "deftension"))
            Dim t_type As Object = Api.GetPnWOpt("sagten", "tensiontype")
            ' The tensiontype option chooses which box receives the default tension; that box's
            ' handler then fills the other two. Any other value leaves all three empty.
            If t_type = "%CBL" Then
                txtPerCBL.Text = CStr(Api.GetPnWOpt("sagten", "deftension"))
                txtPerCBL_TextChanged(Nothing, Nothing)
            ElseIf t_type = "tension" Then
                txtkN.Text = CStr(Api.GetPnWOpt("sagten", "deftension"))
                txtkN_TextChanged(Nothing, Nothing)
            ElseIf t_type = "table" Then
                txtTable.Text = CStr(Api.GetPnWOpt("sagten", "deftension"))
                txtTable_TextChanged(Nothing, Nothing)
            End If

            ' Setting the span also fires txtSpan_TextChanged, which copies it into txtMES.
            txtSpan.Text = CStr(Api.GetPnWOpt("sagten", "defspan"))
            txtActTemp.Text = lblStdTemp.Text
            txtVert.Text = CStr(0)
            txtMES.Text = txtSpan.Text
            txtWind1.Text = CStr(Api.GetPnWOpt("windloads", "cond_wind1", "500"))
            txtWind2.Text = CStr(Api.GetPnWOpt("windloads", "cond_wind2", "900"))
            txtBlow.Text = CStr(Api.GetPnWOpt("windloads", "cond_blow"))
            ' Each wind and blowout temperature falls back to the standard temperature when no
            ' option is stored.
            txtTempWind1.Text = CStr(Api.GetPnWOpt("sagten", "wind1temp", lblStdTemp.Text))
            txtTempWind2.Text = CStr(Api.GetPnWOpt("sagten", "wind2temp", lblStdTemp.Text))
            txtTempBlow.Text = CStr(Api.GetPnWOpt("sagten", "blowtemp", lblStdTemp.Text))

            Dim sMsg As String
            ' The same Metric flag chooses the unit suffixes and the ice temperature threshold in
            ' GetSagRes.
            If Metric Then
                sMsg = Join({"Units:", "Distances: metres", "Temperatures: °C", "Wind Pressures: " & WU(), "Tensions: kN"}, CR)
            Else
                sMsg = Join({"Units:", "Distances: feet", "Temperatures: °F", "Wind Pressures: lbs/ft²", "Tensions: Lbs"}, CR)
            End If
            lblUnits.Text = sMsg
            ' Places the units note 15 pixels below the field-sag button.
            lblUnits.Top = btnSagField.Top + btnSagField.Height + 15

            'comboW
            comboNoW.Items.Add("None") : ComboW1.Items.Add("None") : ComboW2.Items.Add("None")
            ' All three combos get the same ice list after "None" at index 0; index 0 stays
            ' selected, meaning no loading.
            IceNames = Api.IceList
            For Each sName As String In IceNames
                comboNoW.Items.Add(sName) : ComboW1.Items.Add(sName) : ComboW2.Items.Add(sName)
            Next
            comboNoW.SelectedIndex = 0 : ComboW1.SelectedIndex = 0 : ComboW2.SelectedIndex = 0
            Dim ini As New IniReader(CStr(Options("optionsinipath")))
            ' Restores the height saved by frmSagTen_ResizeEnd; 603 when nothing is stored.
            Me.Height = ini.ReadInteger("sagten", "height", 603)

            With dgv1 '| HORIZONTAL ORIENTATION
                'headers (columns)
                .Columns.Add("Description", "Description")     '0
                .Columns.Add("Result", "Result")     '1

                .AllowUserToAddRows = False ' false will not display *
                .AllowUserToResizeRows = False
                .RowHeadersVisible = False

                ' The description column takes 70% of the grid width as measured at load; the
                ' result column fills the rest.
                .Columns(0).Width = CInt(.Width * 0.7)
                .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                .ReadOnly = True
                .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            End With
            Util.SetFonts(Me)

            If TrialMode = False Then Me.BackgroundImage = Nothing

            ' Prefills the sag box from a positive shared sag value.
            If modVarious.CalcdSag > 0 Then txtSag.Text = modVarious.CalcdSag.ToString

            ' Reached only when nothing above threw, so a failed load leaves the shared reference
            ' unset.
            aSagFrm = Me
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Sag Tension")
        End Try
    End Sub

    Private Sub txtCode_DoubleClick(sender As System.Object, e As System.EventArgs) Handles txtCode.DoubleClick
        ' Replaces the code with the one Api.SelCond returns; TextChanged then does the lookup.
        txtCode.Text = Api.SelCond
    End Sub
    Private Sub txtCode_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtCode.TextChanged
        Try
            ' Changing the case raises TextChanged once more; the nested run finds the text
            ' already upper case, so the assignment changes nothing and the recursion stops.
            ' Reassigning Text resets the caret, hence the move to the end.
            txtCode.Text = txtCode.Text.ToUpper
            txtCode.SelectionStart = txtCode.Text.Length

            ' An unknown or partial code leaves the name label and thisCond as they were.
            If CondNames.Contains(txtCode.Text) Then
                lblName1.Text = "Name 1: " & CondNames.Item(txtCode.Text)
                thisCond = CondsDB.Item(txtCode.Text)
                If Not String.IsNullOrWhiteSpace(txtPerCBL.Text) Then
                    ' Recomputes the force from the percent for the new conductor, e.g. 20% with
                    ' CBL 50 gives 10. Writing txtkN fires its handler, which refreshes the
                    ' percent and table boxes.
                    txtkN.Text = CStr(Math.Round(CDbl(txtPerCBL.Text) / 100 * thisCond.CBL, 2))
                End If
                ' Stores the conductor's drag factor on Api for the calculations that follow.
                Api.DragFactorCond = thisCond.Drag
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Code")
        End Try
    End Sub

    Private Sub btnCalc1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalc1.Click
        GetSagRes()
    End Sub

#Region "        'calc"
    Private Sub GetSagRes()
        Try
            ' "None" becomes an empty loading name. comboNoW feeds the no-wind case, ComboW1 wind
            ' 1 and ComboW2 wind 2, held in Wind1, Wind2 and Wind3 respectively.
            Dim Wind1 As String = CStr(IIf(comboNoW.Text = "None", "", comboNoW.Text))
            Dim Wind2 As String = CStr(IIf(ComboW1.Text = "None", "", ComboW1.Text))
            Dim Wind3 As String = CStr(IIf(ComboW2.Text = "None", "", ComboW2.Text))

            Dim sDistFt As String, sForce As String, NoIceT As Single
            ' Threshold for the loaded-temperature warning: 32 in °F or 0 in °C.
            If Not Metric Then
                sDistFt = " ft" : sForce = " lb" : NoIceT = 32
            Else
                sDistFt = " m" : sForce = " kN" : NoIceT = 0
            End If
            ' These are warnings only; the calculation goes on after each message.
            If comboNoW.Text <> "None" And txtActTemp.Text > NoIceT Then MsgBox("Warning - Temperature with loading is above " & NoIceT.ToString, MsgBoxStyle.Information, "Sag Tension")
            If ComboW1.Text <> "None" And txtTempWind1.Text > NoIceT Then MsgBox("Warning - Temperature with loading is above " & NoIceT.ToString, MsgBoxStyle.Information, "Sag Tension")
            If ComboW2.Text <> "None" And txtTempWind2.Text > NoIceT Then MsgBox("Warning - Temperature with loading is above " & NoIceT.ToString, MsgBoxStyle.Information, "Sag Tension")

            Api.PartialIce = 1
            Api.Loading = Wind2
            ' Wind 1 tension uses the wind 1 temperature and pressure under the wind 1 loading set
            ' just above. Api reads Loading at call time, so moving these lines changes which
            ' loading each result uses.
            Dim ActTens1 As Single = Api.ActTensCalc(txtkN.ToSingle, CSng(txtMES.Text), CSng(txtTempWind1.Text), txtCode.Text, CSng(txtWind1.Text), CSng(txtSpan.Text), 0)
            Api.Loading = Wind3
            Dim ActTens2 As Single = Api.ActTensCalc(CSng(txtkN.Text), CSng(txtMES.Text), CSng(txtTempWind2.Text), txtCode.Text, CSng(txtWind2.Text), CSng(txtSpan.Text), 0)
            Dim BlowTens As Single = Api.CalcBlowout(CSng(txtVert.Text), CSng(txtSpan.Text), CSng(txtTempBlow.Text), CSng(txtkN.Text), CSng(txtMES.Text), txtCode.Text, CSng(txtBlow.Text))
            Api.Loading = Wind2
            Dim HL1 As Single = Api.HorCondLoad(CSng(txtSpan.Text), txtCode.Text, CSng(txtWind1.Text))
            Api.Loading = Wind3
            Dim HL2 As Single = Api.HorCondLoad(CSng(txtSpan.Text), txtCode.Text, CSng(txtWind2.Text))
            ' Loading is cleared so Sag1 is the bare-conductor sag at the entered tension.
            Api.Loading = ""

            Dim Sag1 As Single = Api.SagCalc(txtkN.ToSingle, Api.CondLoad(txtCode.Text, 0, CSng(txtSpan.Text), 0), CSng(txtSpan.Text), CSng(txtVert.Text))
            ' The no-wind loading applies to aTens, taken at the actual temperature with zero wind
            ' pressure, and to the conductor load used for Sag2.
            Api.Loading = Wind1
            Dim aTens As Single = Api.ActTensCalc(CSng(txtkN.Text), CSng(txtMES.Text), CSng(txtActTemp.Text), txtCode.Text, 0, CSng(txtSpan.Text), 0)
            Dim Sag2 As Single = Api.SagCalc(aTens, Api.CondLoad(txtCode.Text, 0, CSng(txtSpan.Text), 0), CSng(txtSpan.Text), CSng(txtVert.Text))

            ' Resultant of horizontal tension and transverse load, e.g. 3 and 4 give 5.
            Dim TotalLoad1 As Single = CSng(Math.Sqrt(ActTens1 ^ 2 + HL1 ^ 2))
            Dim TotalLoad2 As Single = CSng(Math.Sqrt(ActTens2 ^ 2 + HL2 ^ 2))

            With dgv1 '| HORIZONTAL ORIENTATION
                .Rows.Clear()

                .Rows.Add("Sag @ standard temperature", CStr(Sag1) & sDistFt)
                .Rows.Add("Sag (no wind condition)", Sag2 & sDistFt)
                ' Sag over span times 100, e.g. a sag of 1.5 on a span of 100 gives 1.5.
                .Rows.Add("Sag as % of span length", Math.Round(Sag2 / CDbl(txtSpan.Text) * 100, 2))

                .Rows.Add("Actual tension (Hor) no wind", CStr(aTens) & sForce)
                ' Rows.Count - 1 targets the percent row just added, which turns red when
                ' TensionHigh reports it above the configured limit.
                .Rows.Add("Actual tension (Hor) no wind", CStr(Math.Round(CDbl(aTens / thisCond.CBL * 100), 1)) & " %CBL")
                If TensionHigh(aTens / thisCond.CBL * 100, thisCond.Bundled) Then
                    .Rows(.Rows.Count - 1).Cells(1).Style.BackColor = Color.Red
                End If
                .Rows.Add("Actual tension (Hor) Wind 1", CStr(ActTens1) & sForce)
                .Rows.Add("Actual tension (Hor) Wind 1", CStr(Math.Round(CDbl(ActTens1 / thisCond.CBL * 100), 1)) & " %CBL")
                If TensionHigh(ActTens1 / thisCond.CBL * 100, thisCond.Bundled) Then
                    .Rows(.Rows.Count - 1).Cells(1).Style.BackColor = Color.Red
                End If
                .Rows.Add("Actual tension (Hor) Wind 2", CStr(ActTens2) & sForce)
                .Rows.Add("Actual tension (Hor) Wind 2", CStr(Math.Round(CDbl(ActTens2 / thisCond.CBL * 100), 1)) & " %CBL")
                If TensionHigh(ActTens2 / thisCond.CBL * 100, thisCond.Bundled) Then
                    .Rows(.Rows.Count - 1).Cells(1).Style.BackColor = Color.Red
                End If

                ' Blowout is shown with the distance unit.
                .Rows.Add("Blowout", CStr(BlowTens) & sDistFt)

                .Rows.Add("Transverse load 1", CStr(HL1) & sForce)
                .Rows.Add("Transverse load 2", CStr(HL2) & sForce)
                .Rows.Add("Total load 1", Math.Round(CDbl(TotalLoad1), 2) & sForce)
                .Rows.Add("Total load 2", Math.Round(CDbl(TotalLoad2), 2) & sForce)

                Dim ListVert As New List(Of Single)
                'no wind
                Api.Loading = Wind1
                ' Conductor parameters are fetched again under each loading so the mass given to
                ' CalcUplift reflects that loading; all three cases use the no-wind sag Sag2. The
                ' last fetch leaves thisCond and Api.Loading holding the wind 2 loading.
                thisCond = Api.GetCondParams(txtCode.Text)
                ListVert = Api.CalcUplift(CSng(txtSpan.Text), CSng(txtVert.Text), Sag2, aTens, thisCond.Mass)
                ' CalcUplift values are negated so they read as download.
                .Rows.Add("Vertical download, no wind (left pole)", CStr(Math.Round(-1 * ListVert(0), 2)) & sForce)
                .Rows.Add("Vertical download, no wind (right pole)", CStr(Math.Round(-1 * ListVert(1), 2)) & sForce)
                'wind1
                Api.Loading = Wind2
                thisCond = Api.GetCondParams(txtCode.Text)
                ListVert = Api.CalcUplift(CSng(txtSpan.Text), CSng(txtVert.Text), Sag2, ActTens1, thisCond.Mass)
                .Rows.Add("Vertical download, wind 1 (left pole)", CStr(Math.Round(-1 * ListVert(0), 2)) & sForce)
                .Rows.Add("Vertical download, wind 1 (right pole)", CStr(Math.Round(-1 * ListVert(1), 2)) & sForce)
                'wind2
                Api.Loading = Wind3
                thisCond = Api.GetCondParams(txtCode.Text)
                ListVert = Api.CalcUplift(CSng(txtSpan.Text), CSng(txtVert.Text), Sag2, ActTens2, thisCond.Mass)
                .Rows.Add("Vertical download, wind 2 (left pole)", CStr(Math.Round(-1 * ListVert(0), 2)) & sForce)
                .Rows.Add("Vertical download, wind 2 (right pole)", CStr(Math.Round(-1 * ListVert(1), 2)) & sForce)
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Compares a percent of CBL with the configured limit: warn-bund for bundled conductors,
    ''' warning1 otherwise, 100 by default. For example, 105 against 100 gives True. After an
    ''' exception it shows the message and returns False.
    ''' </summary>
    Private Function TensionHigh(aPer As Single, bBundled As Boolean) As Boolean
        Try
            Dim Warning As Single
            If bBundled Then
                Warning = CSng(Api.GetPnWOpt("sagten", "warn-bund", 100))
            Else
                Warning = CSng(Api.GetPnWOpt("sagten", "warning1", 100))
            End If
            If aPer > Warning Then Return True Else Return False

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Function

    Private Sub txtPerCBL_TextChanged(sender As System.Object, e As System.EventArgs)
        ' A conductor's CBL and a numeric percent are both needed before anything is recomputed.
        If IsNothing(thisCond) Then Return
        If txtPerCBL.ValidSingle = False Then Return
        ' Detaching stops the writes below from firing the force and table handlers, which would
        ' write back into this box. Both handlers are reattached after the Try whether or not it
        ' failed.
        RemoveHandler txtkN.TextChanged, AddressOf txtkN_TextChanged
        RemoveHandler txtTable.TextChanged, AddressOf txtTable_TextChanged
        Try
            'calc tension
            txtkN.Text = Math.Round(txtPerCBL.ToSingle / 100 * thisCond.CBL, 2).ToString
            ' The table value comes from the rounded force just written.
            txtTable.Text = Api.kN2Table(txtkN.ToSingle, txtCode.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Sag calc")
        End Try
        AddHandler txtkN.TextChanged, AddressOf txtkN_TextChanged
        AddHandler txtTable.TextChanged, AddressOf txtTable_TextChanged
    End Sub

    Private Sub btnCalcStr_Click(sender As System.Object, e As System.EventArgs) Handles btnCalcStr.Click
        GetStrTens()
    End Sub

    Private Sub GetStrTens()
        Dim sForce As String
        Dim res As Single
        Try
            ' The sag is taken as the unloaded sag at the No Wind temperature, as the label in the
            ' sag group states, whatever loading the last Calculate left.
            Api.Loading = ""
            ' Inverts the entered sag at the actual temperature, span, MES and vertical offset
            ' into a stringing tension.
            res = Api.StrTensfromSag(CSng(txtSag.Text), CSng(txtActTemp.Text), CSng(txtSpan.Text), txtCode.Text, CSng(txtMES.Text), CSng(txtVert.Text))
            If Metric = False Then sForce = " lbs" Else sForce = " kN"
            With dgv1
                .Rows.Clear()
                .Rows.Add("Stringing Tension", CStr(Math.Round(res, 2)) & sForce)
                ' Percent of the CBL held by thisCond, rounded to a whole number.
                .Rows.Add("%CBL", Math.Round(CDbl(res / thisCond.CBL * 100), 0))
                ' The table row appears only when the tension type option is "table".
                If Api.GetPnWOpt("sagten", "tensiontype", "") = "table" Then
                    .Rows.Add("Table", Api.kN2Table(res, thisCond.Code))
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Calculate tension")
        End Try
    End Sub
    Private Sub txtSpan_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtSpan.TextChanged
        ' A value set through the MES dialog is overwritten by the next span edit.
        txtMES.Text = txtSpan.Text 'MES is always same as span text
    End Sub


    Private Sub comboNoW_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles comboNoW.MouseClick, ComboW1.MouseClick, ComboW2.MouseClick
        ' Clicking any of the three loading combos clears the results, the same as a key press.
        dgv1.Rows.Clear() 'to hide dgv - user can reopen with a calc
    End Sub

    Private Sub txtkN_TextChanged(sender As Object, e As System.EventArgs)
        Try
            If txtkN.ValidSingle = False Then Return
            RemoveHandler txtPerCBL.TextChanged, AddressOf txtPerCBL_TextChanged
            RemoveHandler txtTable.TextChanged, AddressOf txtTable_TextChanged
            ' Percent rounded to a whole number, e.g. 12.5 with CBL 50 gives 25.
            txtPerCBL.Text = Math.Round(txtkN.ToSingle / thisCond.CBL * 100, 0).ToString
            txtTable.Text = Api.kN2Table(txtkN.ToSingle, txtCode.Text)
            AddHandler txtPerCBL.TextChanged, AddressOf txtPerCBL_TextChanged
            AddHandler txtTable.TextChanged, AddressOf txtTable_TextChanged
        Catch ex As Exception
            ' Removing and then adding leaves each handler attached exactly once, whether the
            ' failure came before or after the detach, since RemoveHandler of an unattached
            ' delegate does nothing.
            RemoveHandler txtPerCBL.TextChanged, AddressOf txtPerCBL_TextChanged
            RemoveHandler txtTable.TextChanged, AddressOf txtTable_TextChanged
            AddHandler txtPerCBL.TextChanged, AddressOf txtPerCBL_TextChanged
            AddHandler txtTable.TextChanged, AddressOf txtTable_TextChanged
            MsgBox(ex.Message, MsgBoxStyle.Information, "Sag calc")
        End Try
    End Sub

    Private Sub frmSagTen_Resize(sender As Object, e As EventArgs) Handles Me.Resize

    End Sub

    Private Sub frmSagTen_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        Dim ini As New IniReader(CStr(Options("optionsinipath")))
        ' Saves the height on each resize end for frmSagTen_Load to restore.
        ini.Write("sagten", "height", Me.Height)
    End Sub

    Private Sub txtTable_TextChanged(sender As Object, e As System.EventArgs)
        Try
            ' Text that Api.TableValid rejects is ignored, so partial typing changes nothing.
            If Api.TableValid(txtTable.Text) = False Then Return
            RemoveHandler txtPerCBL.TextChanged, AddressOf txtPerCBL_TextChanged
            RemoveHandler txtkN.TextChanged, AddressOf txtkN_TextChanged
            ' The table entry is converted to a force, and the percent is derived from that force
            ' rounded to a whole number.
            Dim cTens As Single = Api.TabletokN(txtTable.Text, txtCode.Text)
            txtkN.Text = cTens.ToString
            txtPerCBL.Text = Math.Round(CDbl(cTens / thisCond.CBL * 100), 0).ToString
            AddHandler txtPerCBL.TextChanged, AddressOf txtPerCBL_TextChanged
            AddHandler txtkN.TextChanged, AddressOf txtkN_TextChanged
        Catch ex As Exception
            ' Same remove-then-add reattachment as in txtkN_TextChanged.
            RemoveHandler txtPerCBL.TextChanged, AddressOf txtPerCBL_TextChanged
            RemoveHandler txtkN.TextChanged, AddressOf txtkN_TextChanged
            AddHandler txtPerCBL.TextChanged, AddressOf txtPerCBL_TextChanged
            AddHandler txtkN.TextChanged, AddressOf txtkN_TextChanged
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub btnSagField_Click(sender As Object, e As EventArgs) Handles btnSagField.Click
        Try
            Dim fSagCalc As New frmSagCalc
            ' Modal dialog; only a positive result replaces the sag box.
            fSagCalc.ShowDialog()
            If fSagCalc.Res > 0 Then txtSag.Text = fSagCalc.Res.ToString
            fSagCalc.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub txtMES_DoubleClick(sender As Object, e As EventArgs) Handles txtMES.DoubleClick
        Try
            Dim fMESfromSag As New LoadMESform.frmMESfromSag
            fMESfromSag.ShowDialog()
            ' The dialog's MES value is copied without a check.
            txtMES.Text = fMESfromSag.MES.ToString
            fMESfromSag.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
End Class
