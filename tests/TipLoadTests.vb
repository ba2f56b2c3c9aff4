Imports System.Reflection
Imports PnWAPI
Imports PnWAPI.clsPnWAPI
Imports TipLoadModele

''' <summary>022 tip-load window on the shipped data, with the API started as 007 starts it.</summary>
Public Class TipLoadTests

    ''' <summary>
    ''' Starts the API as 007 does on a copy of the shipped pnw.ini (side wind on conductors reduced by
    ''' sin², no span reduction factor) and database.
    ''' </summary>
    Friend Shared Function Start() As clsPnWAPI
        ' The version keys go into the shared Options dictionary before StartApi builds the API,
        ' so they are already in place when it is constructed.
        Options("version") = "7.0"
        Options("version_full") = "7.0.0"
        Dim api = StartApi()
        ' Both settings are made on the API that StartApi pointed at the test's own copy of
        ' pnw.ini. They are made before LoadOpts and before the reads in the With block, so
        ' everything read after them carries them.
        api.SetPnWOpt("sagten", "redside", "2")
        api.SetPnWOpt("tiploads", "srf", False)
        api.LoadOpts()
        With api
            ' Each value is read from the options into the API's properties and the shared
            ' StandardTemperature. iStep is the direction step: the full-report test expects 36
            ' rows from it on the shipped data, i.e. one row every 10°.
            .ReductionTension = .GetPnWOpt("sagten", "redtens")
            .ReductionSide = .GetPnWOpt("sagten", "redside")
            .iStep = .GetPnWOpt("tiploads", "step")
            .PoleTopFactor = .GetPnWOpt("tiploads", "poletopfactor", "1")
            .TerrainFactor = .GetPnWOpt("tiploads", "TerrainFactor", "1")
            StandardTemperature = .GetPnWOpt("sagten", "stdtemp")
        End With
        ' NewForm discards this instance. What the tests depend on is left in shared state:
        ' Options, StandardTemperature and the database collections that StartApi emptied.
        Return api
    End Function

    ''' <summary>Runs a report with the licence values 007's start fills in trial mode (the report footer prints the serial).</summary>
    Friend Shared Sub WithLicenceValues(run As Action)
        ' LicColl is shared by all tests. added records whether this call inserted the "serial"
        ' key, so the Finally removes only what was added here and leaves in place a serial that
        ' was already present.
        Dim lic = PNWCommon.Util.LicColl
        Dim added = Not lic.Contains("serial")
        If added Then lic.Add("TRIAL MODE", "serial")
        ' The Finally removes the key even when an assertion inside run fails, so a failing report
        ' test does not leave the serial behind for the next test.
        Try
            run()
        Finally
            If added Then lic.Remove("serial")
        End Try
    End Sub

    ''' <summary>The window on pole W12.5-8 (round, 10.65 m above ground, 265 mm, 8 kN) with only the given loads ticked.</summary>
    Private Shared Function NewForm(ParamArray loads As String()) As frmTipLoad
        ' Start runs before each form, so every test begins with fresh option copies and emptied
        ' databases. The form is created, shown and given its pole inside Answering. Any box
        ' raised while loading or selecting W12.5-8 is pressed OK and recorded, and Assert.Empty
        ' then turns it into a failure.
        Start()
        Dim frm As frmTipLoad = Nothing
        Dim seen = Answering(Sub(d) Press(d, "OK"), Sub()
                                                        frm = New frmTipLoad()
                                                        frm.Show()
                                                        frm.cmbPoles.SelectedItem = "W12.5-8"
                                                    End Sub)
        Assert.Empty(seen)
        ' Every load row is set explicitly, to True or False, so only the named load cases are
        ' computed. A load that is not named is unticked even if the form ticked it by default.
        For Each r As DataGridViewRow In frm.dgLoads.Rows
            r.Cells("selected").Value = loads.Contains(CStr(r.Cells("loadname").Value))
        Next
        Return frm
    End Function

    ''' <summary>
    ''' Adds a circuit straight to the shared dt_Tip table rather than typing it into the grid.
    ''' Rows.Add is positional, so the values must follow the table's column order. The span is
    ''' passed three times: as Span Length and also in the places the tests later read as MES and
    ''' sectlen. A box raised by the table's change handlers is answered but fails the test.
    ''' </summary>
    Private Shared Sub AddCct(id As String, angle As Single, cond As String, n As Single, attHt As Single, span As Single, pctCBL As Single)
        Dim seen = Answering(Sub(d) Press(d, "OK"), Sub() modMiscTipLd.dt_Tip.Rows.Add(True, id, angle, cond, n, attHt, span, span, 0, "", span, 1, "%CBL", pctCBL))
        Assert.Empty(seen)
    End Sub

    ''' <summary>
    ''' Reads one value from the latest calculation. The outer entry is the load name, the inner one
    ''' a key such as load, direction, worst dir, %hor, vert or worst-face, so it only makes sense
    ''' after Calc.
    ''' </summary>
    Private Shared Function Result(load As String, key As String) As Object
        Return CType(modMiscTipLd.dictResults(load), Dictionary(Of String, Object))(key)
    End Function

    ''' <summary>
    ''' PerformClick runs the calculation. Any box it raises fails the test. The panel's HTML is
    ''' returned so callers can search it for the printed load, PASS and FAIL.
    ''' </summary>
    Private Shared Function Calc(frm As frmTipLoad) As String
        Dim seen = Answering(Sub(d) Press(d, "OK"), Sub() frm.btnCalc.PerformClick())
        Assert.Empty(seen)
        Return frm.HtmlPanel1.Text
    End Function

    ''' <summary>Wind from 90° on two MARS circuits (11.3 mm, 0.213 kg/m) at 0° and 180°, 3 wires each,
    ''' 10.5 m up, 80 m spans, 10 % CBL: the tensions cancel, the wind on pole and wires adds up at 270°.</summary>
    Private Shared Function MaxWindByHand() As Double
        ' Sag is w·g·L²/(8T), with T being 10 % of a 12800 N breaking load, i.e. 1280 N. 0.213 ×
        ' 9.80665 × 6400 / 10240 gives about 1.306 m. The wire length is then 80 + 8·sag²/(3·80),
        ' about 80.057 m.
        Dim h = 10.65, sag = 0.213 * 9.80665 * 80 ^ 2 / (8 * 0.1 * 12800)
        Dim wireLen = 80 + 8 * sag ^ 2 / (3 * 80)
        Dim pole = h * 0.265 * 1300 * 0.5 / 1000                  ' wind 1300 Pa on half the pole's face
        Dim wires = 2 * 3 * 900 * 0.0113 * wireLen / 2 / 1000 * 10.5 / h ' 900 Pa on half the wire length, moved to the tip
        ' Pole: 10.65 × 0.265 × 650 / 1000 ≈ 1.835 kN. Wires: 6 × 900 × 0.0113 × 80.057 / 2 / 1000
        ' ≈ 2.443 kN, times 10.5/10.65 ≈ 2.408 kN. The total expected is about 4.243 kN.
        Return pole + wires
    End Function

    <Fact>
    Public Sub TwoCircuitsGiveTheLoadWorkedByHandItsDirectionAndPassOrFail()
        ' The two equal circuits face each other, so their tensions cancel and only wind is left.
        ' That is why the sustained load, which has no wind, is checked to be nearly zero.
        Dim frm = NewForm("Maximum wind", "Sustained load")
        AddCct("A", 0, "MARS", 3, 10.5, 80, 10)
        AddCct("B", 180, "MARS", 3, 10.5, 80, 10)
        Dim html = Calc(frm)
        ' The ±0.5 % band allows for the program's own rounding of the load against the hand
        ' figure.
        Assert.InRange(CDbl(Result("Maximum wind", "load")), MaxWindByHand() * 0.995, MaxWindByHand() * 1.005)
        ' The wind comes from 90°, so the resultant points the opposite way, at 270°. "worst dir"
        ' records the wind direction that produced it.
        Assert.Equal(270.0F, CSng(Result("Maximum wind", "direction")))
        Assert.Equal(90.0F, CSng(Result("Maximum wind", "worst dir")))
        ' %hor is the load as a rounded percentage of the pole's 8 kN rating. With about 4.243 kN:
        ' 4.243 / 8 × 100 ≈ 53.
        Assert.Equal(Math.Round(CDbl(Result("Maximum wind", "load")) / 8 * 100), CDbl(Result("Maximum wind", "%hor")))
        ' The stored load is formatted with ToString here, so the report must print the very same
        ' value that is held in the results.
        Assert.Contains("Maximum wind Load: </b>" & Result("Maximum wind", "load").ToString & " kN @ 270°", html)
        Assert.Contains("<font style='color:green'>PASS</font> (combined)", html)
        Assert.DoesNotContain("FAIL", html)
        Assert.True(CDbl(Result("Sustained load", "load")) < 0.01)

        ' circuit B left out and A pulled to 25 % CBL: its tension alone breaks the 8 kN pole
        modMiscTipLd.dt_Tip.Rows(1)("Include") = False
        ' With B excluded, A's three wires at 25 % CBL pull 3 × 0.25 × 12800 N = 9.6 kN at 10.5 m,
        ' about 9.5 kN once moved to the tip by the same 10.5/10.65 scaling, which is above 8 kN.
        modMiscTipLd.dt_Tip.Rows(0)("tensvalue") = 25
        html = Calc(frm)
        Assert.True(CDbl(Result("Sustained load", "load")) > 8)
        Assert.Contains("<font style='color:red'>FAIL</font> (combined)", html)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub ARectangularPoleIsCheckedOnItsFaceAgainstTheLimitOfTheLoadsStrengthClass()
        ' Only the sustained load is ticked, so the face check is made against the 5 kN limit for
        ' loads without wind. Neither the 20 kN ultimate nor the transverse limit applies here.
        Dim frm = NewForm("Sustained load")
        ' a square 250 mm pole: ultimate 20 kN, no wind (the sustained load's class 2) 5 kN, transverse 20 kN
        Dim sq As New StructParameters With {.code = "SQ250", .geometry = False, .diamAvLong = 250, .diamAvTrans = 250, .defLength = 12.5,
                                             .defHeight = 10.65, .defSunk1 = 1.85, .limitultimate = 20, .limitnowind = 5, .limitTrans = 20}
        ' The pole is registered in the form's collection, in the shared original structures
        ' collection and in the combo's items before it is selected. The selection therefore comes
        ' last, once the pole exists in every place the test fills.
        frm.PolesDB.Add(sq, "SQ250")
        StructuresDB_orig.Add(sq, "SQ250")
        frm.cmbPoles.Items.Add("SQ250")
        frm.cmbPoles.SelectedItem = "SQ250"
        AddCct("A", 0, "MARS", 3, 10.5, 80, 10)
        Calc(frm)
        Dim face = CDbl(Result("Sustained load", "worst-face"))
        ' A single circuit has no opposing tension, so its pull lands on the face. The percentage
        ' is checked against 5 kN, which shows that the sustained load's class limit is used and
        ' not 20 kN.
        Assert.True(face > 0.5)
        Assert.Equal(Math.Abs(Math.Round(face / 5 * 100)), CDbl(Result("Sustained load", "%face")))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub SecondPlantAddsItsWeightToTheVerticalLoad()
        ' The first calculation gives the vertical load without the second plant, as the baseline
        ' for the comparison after it is ticked.
        Dim frm = NewForm("Sustained load")
        AddCct("A", 0, "MARS", 3, 10.5, 80, 10)
        Calc(frm)
        Dim vert = CDbl(Result("Sustained load", "vert"))
        frm.chkPlant2.Checked = True
        frm.cmbPlant2.SelectedItem = "TX100"                      ' 520 kg
        Calc(frm)
        ' 520 kg × 9.80665 / 1000 × 1.1 ≈ 5.61 kN must be added to the baseline. The last argument
        ' compares the two values rounded to one decimal place.
        Assert.Equal(vert + 520 * 9.80665 / 1000 * 1.1, CDbl(Result("Sustained load", "vert")), 1)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub InTrialModeOnlyTwoCircuitsAreCalculated()
        ' C is added third and pulls at 90° with a different conductor, so leaving it out is
        ' visible in the wind load.
        Dim frm = NewForm("Maximum wind")
        AddCct("A", 0, "MARS", 3, 10.5, 80, 10)
        AddCct("B", 180, "MARS", 3, 10.5, 80, 10)
        AddCct("C", 90, "MOON", 3, 9.5, 60, 20)
        ' TrialMode is shared, and the Finally turns it off even on failure so later tests do not
        ' run in trial.
        PNWCommon.modVarious.TrialMode = True
        Try
            Dim html = Calc(frm)
            Assert.Contains("Trial mode: only 2 circuits", html)
            ' In trial the load matches the A+B hand figure, so C was the circuit left out.
            Assert.InRange(CDbl(Result("Maximum wind", "load")), MaxWindByHand() * 0.995, MaxWindByHand() * 1.005)
        Finally
            PNWCommon.modVarious.TrialMode = False
        End Try
        Dim full = Calc(frm)
        Assert.DoesNotContain("Trial mode", full)
        ' Out of trial C is included, and its wind and tension add more than 1 kN to the A+B
        ' figure.
        Assert.True(CDbl(Result("Maximum wind", "load")) > MaxWindByHand() + 1)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub CalculateClickedFromACircuitWithABlankValueIsRefusedAndTheGridKeepsTheFocus()
        Dim frm = NewForm("Maximum wind")
        AddCct("A", 0, "MARS", 3, 10.5, 80, 10)
        Dim g = frm.dgCcts
        ' The output of a good calculation is kept to show later that a refused click leaves the
        ' panel unchanged.
        Dim full = Calc(frm)
        ' A's direction cleared in the grid, then Calculate: the grid, left for the button, refuses the row,
        ' keeps the focus, and nothing is computed
        g.Focus()
        ' The Angle edit is left with Tab, then the button gets real mouse-down and mouse-up
        ' messages, so the button takes the focus and the grid must validate its row before
        ' anything is calculated.
        Dim seen = Told(Sub()
                            TypeThenPress(g, 0, "Angle", "", Keys.Tab)
                            ClickButton(frm.btnCalc)
                        End Sub)
        ' Exactly one box may appear. Its title and text are the message the row validation gives
        ' for a blank cell.
        Assert.Equal({"Tipload|Blank value in this row. Correct before proceeding."}, seen)
        Assert.Same(g, frm.ActiveControl)
        Assert.Equal(full, frm.HtmlPanel1.Text)
        ' 0 typed back: the first click computes A again
        Assert.Empty(Told(Sub()
                              TypeThenPress(g, 0, "Angle", "0", Keys.Tab)
                              ' The panel is emptied before the click, so matching the earlier
                              ' output afterwards proves the calculation ran again and the text is
                              ' not just left over.
                              frm.HtmlPanel1.Text = ""
                              ClickButton(frm.btnCalc)
                          End Sub))
        Assert.Equal(full, frm.HtmlPanel1.Text)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub ACircuitTypedIntoTheNewRowLandsAsOneRow()
        Dim frm = NewForm("Maximum wind")
        Dim g = frm.dgCcts
        ' a refused first entry leaves the new row empty, and it takes the next one
        Assert.Equal({"Tip Load|Data error in column 2"}, Told(Sub() TypeThenPress(g, g.NewRowIndex, "Angle", "abc", Keys.Enter)).Select(Function(s) s.Split(vbCr(0))(0)))
        ' DoEvents runs the messages the refused edit left queued before the next row is typed.
        ' Without it they could land in the middle of that row's input.
        Application.DoEvents()
        ' The whole circuit is typed through the grid's editing path. No box may appear, including
        ' none about the earlier refused value.
        Assert.Empty(Answering(Sub(d) Press(d, "OK"),
                               Sub() TypeRow(g, "Circuit ID", "C1", "Angle", "30", "Conductor", "MOON", "Num Conductors", "3",
                                             "Attach Ht", "10.5", "Span Length", "80", "vertical", "0", "tensvalue", "10")))
        ' One row proves the refused "abc" left nothing behind. MES and sectlen read 80 although
        ' only Span Length was typed, so both are filled from the span.
        Assert.Equal({"C1:30:MOON:3:10.5:80:80:80:%CBL:10"}, modMiscTipLd.dt_Tip.Rows.Cast(Of DataRow).Select(
                     Function(r) String.Join(":", {"Circuit ID", "Angle", "Conductor", "Num Conductors", "Attach Ht", "Span Length", "MES", "sectlen", "tenstype", "tensvalue"}.Select(Function(c) CStr(r(c))))))
        ' Escape drops what was typed in the new row, and leaving it leaves no row
        Assert.Empty(Told(Sub()
                              ' Escape during the edit cancels the typed "x". Moving the current
                              ' cell to row 0 then leaves the new row, and that must raise no box
                              ' and add no table row.
                              TypeThenPress(g, g.NewRowIndex, "Circuit ID", "x", Keys.Escape)
                              Application.DoEvents()
                              g.CurrentCell = g.Rows(0).Cells("Circuit ID")
                          End Sub))
        ' a second Escape, out of the edit, drops the typed new row, and the new row is current again
        TypeThenPress(g, g.NewRowIndex, "Circuit ID", "C", Keys.Tab)
        ' The first Escape only cancels the Angle edit. The row with "C" in it still exists until
        ' the second Escape, sent outside the edit, cancels the new row itself.
        TypeThenPress(g, g.CurrentCell.RowIndex, "Angle", "30", Keys.Escape)
        KeyDown(g, Keys.Escape)
        Application.DoEvents()
        ' The interpolated string turns a missing value into "", so the empty new row shows as "".
        Assert.Equal({"C1", ""}, g.Rows.Cast(Of DataGridViewRow).Select(Function(r) $"{r.Cells("Circuit ID").Value}"))
        Assert.Equal(1, modMiscTipLd.dt_Tip.Rows.Count)
        Assert.True(g.CurrentRow.IsNewRow)
        ' a refused direction after a typed circuit ID: the row stays, shown once, to be corrected
        Dim seen = Told(Sub()
                            TypeThenPress(g, g.NewRowIndex, "Circuit ID", "C", Keys.Tab)
                            TypeThenPress(g, g.CurrentCell.RowIndex, "Angle", "abc", Keys.Tab)
                        End Sub)
        Assert.StartsWith("Tip Load|Data error in column 2", seen(0))
        Assert.Equal({"C1", "C", ""}, g.Rows.Cast(Of DataGridViewRow).Select(Function(r) $"{r.Cells("Circuit ID").Value}"))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub AConductorChosenFromTheCircuitCellStays()
        Dim frm = NewForm("Maximum wind")
        ' The circuit starts with a conductor other than MOON, so the pick from the list is
        ' visible in the table.
        AddCct("A", 0, "BANANA", 3, 10.5, 80, 10)
        Dim g = frm.dgCcts
        ' This raises only the grid's CellDoubleClick for the current cell, without a mouse click
        ' first. Each caller therefore sets the current cell and begins the edit itself.
        Dim doubleClick = Sub() GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {New DataGridViewCellEventArgs(g.CurrentCell.ColumnIndex, g.CurrentCell.RowIndex)})
        ' the double click leaves the cell in edit mode; MOON is picked and Use pressed
        g.CurrentCell = g.Rows(0).Cells("Conductor")
        ' The edit is begun before the double click, as a real double click leaves the cell in
        ' edit mode. The chosen conductor must survive that open edit.
        g.BeginEdit(True)
        ' The answer finds the first grid in the chooser, selects its MOON row and presses Use.
        Answering(Sub(d)
                      Dim list = AllControls(d).OfType(Of DataGridView)().First()
                      list.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("code").Value) = "MOON").Selected = True
                      Press(d, "Use")
                  End Sub,
                  doubleClick)
        ' Moving the current cell ends the open edit. The table still holding MOON shows that
        ' ending the edit did not write the cell's old text over the pick.
        g.CurrentCell = g.Rows(0).Cells("Angle")              ' one click elsewhere
        Assert.Equal("MOON", modMiscTipLd.dt_Tip.Rows(0)("Conductor"))
        ' a double click on a blank direction leaves it to be typed in, with no data-error box
        g.CurrentCell = g.Rows(0).Cells("Circuit ID")
        ' The current cell is moved off Angle first, so the blank is written to the table while
        ' that cell is not being edited.
        modMiscTipLd.dt_Tip.Rows(0)("Angle") = DBNull.Value
        g.CurrentCell = g.Rows(0).Cells("Angle")
        g.BeginEdit(True)
        ' The double click on the blank direction must raise no box, neither a chooser nor a data
        ' error.
        Assert.Empty(Told(doubleClick))
        ' Typing 30 into the same edit must then store a number in the table.
        g.EditingControl.Text = "30"
        g.NotifyCurrentCellDirty(True)
        g.EndEdit()
        Assert.Equal(30, CInt(modMiscTipLd.dt_Tip.Rows(0)("Angle")))
        ' a double click on the new row's Span, nothing typed, then a click on A: no data-error box, and no row
        Assert.Empty(Told(Sub()
                              ' A double click on an untouched new row, then a click on row 0,
                              ' must neither raise a data-error box nor create a row from the
                              ' empty new row.
                              DoubleClickCell(g, g.NewRowIndex, "Span Length")
                              ClickCell(g, 0, "Circuit ID")
                          End Sub))
        Assert.Equal(1, modMiscTipLd.dt_Tip.Rows.Count)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub ADoubleClickOnTheConductorOfTheUntouchedNewRowAsksForACircuitFirst()
        Dim frm = NewForm("Maximum wind")
        Dim g = frm.dgCcts
        ' the double click leaves the new row's cell in edit mode; then a click elsewhere
        g.CurrentCell = g.Rows(g.NewRowIndex).Cells("Conductor")
        g.BeginEdit(True)
        Dim seen = Told(Sub()
                            ' After the double click, OnValidating is called directly, as leaving
                            ' the grid would do, so both steps fall inside the one Told.
                            GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {New DataGridViewCellEventArgs(g.CurrentCell.ColumnIndex, g.NewRowIndex)})
                            GetType(DataGridView).GetMethod("OnValidating", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {New ComponentModel.CancelEventArgs()})
                        End Sub)
        ' A single message shows that the later validation of the untouched new row stays quiet.
        Assert.Equal({"Conductor|Enter a Circuit ID or Direction first"}, seen)
        ' No row is added: the message leaves the table empty.
        Assert.Equal(0, modMiscTipLd.dt_Tip.Rows.Count)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub ACircuitTypedAfterTheCircuitFirstMessageLandsAsOneRow()
        Dim frm = NewForm("Maximum wind")
        Dim g = frm.dgCcts
        g.CurrentCell = g.Rows(g.NewRowIndex).Cells("Conductor")
        g.BeginEdit(True)
        Dim seen = Told(Sub()
                            GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {New DataGridViewCellEventArgs(g.CurrentCell.ColumnIndex, g.NewRowIndex)})
                            ' After the message, a full circuit is typed into the same new row. It
                            ' must end up as exactly one row, with the conductor that was typed.
                            TypeRow(g, "Circuit ID", "A", "Angle", "0", "Conductor", "MOON", "Num Conductors", "3",
                                    "Attach Ht", "10.5", "Span Length", "80", "vertical", "0", "tensvalue", "10")
                        End Sub)
        Assert.Equal({"Conductor|Enter a Circuit ID or Direction first"}, seen)
        Assert.Equal({"A:MOON"}, modMiscTipLd.dt_Tip.Rows.Cast(Of DataRow).Select(Function(r) $"{r("Circuit ID")}:{r("Conductor")}"))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub DeletingACircuitAsksOnceRemovesTheOneShownAndTheGridGoesOn()
        Dim frm = NewForm("Sustained load")
        AddCct("A", 0, "MARS", 3, 10.5, 80, 10)
        AddCct("B", 90, "MOON", 3, 9.5, 60, 20)
        Dim g = frm.dgCcts
        ' the Direction header clicked twice: B above A
        ClickCell(g, -1, "Angle")
        ClickCell(g, -1, "Angle")
        ' The confirmation is answered Yes. A box with no Yes button is pressed OK.
        Dim yes = Sub(d As Form) Press(d, If(AllControls(d).Any(Function(c) c.Text = "Yes"), "Yes", "OK"))
        ' A, shown last, selected and deleted
        g.CurrentCell = g.Rows(1).Cells("Circuit ID")
        g.ClearSelection()
        g.Rows(1).Selected = True
        ' One confirmation is expected for one selected row, and only A is removed from the table.
        Dim seen = Told(Sub() KeyDown(g, Keys.Delete), yes)
        Assert.Equal({"Tipload|Are you sure you want to delete this circuit?"}, seen)
        Assert.Equal({"B"}, modMiscTipLd.dt_Tip.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Circuit ID"))))
        ' a click on B, which is deleted too; then a click into the new row (which gives it its defaults) and a circuit typed
        g.CurrentCell = g.Rows(0).Cells("Angle")
        g.Rows(0).Selected = True
        ' B is deleted the same way, leaving the table empty while the grid must keep working.
        Told(Sub() KeyDown(g, Keys.Delete), yes)
        Assert.Equal(0, modMiscTipLd.dt_Tip.Rows.Count)
        g.CurrentCell = g.Rows(g.NewRowIndex).Cells("Circuit ID")
        ' The click on the new row is raised as a CellMouseClick, which gives the row its
        ' defaults. That is why only ID, Angle and Conductor are typed after it.
        Dim inNewRow = New DataGridViewCellMouseEventArgs(g.CurrentCell.ColumnIndex, g.NewRowIndex, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Assert.Empty(Told(Sub()
                              GetType(DataGridView).GetMethod("OnCellMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {inNewRow})
                              TypeRow(g, "Circuit ID", "C", "Angle", "45", "Conductor", "MARS")
                          End Sub))
        Calc(frm)
        ' With the single circuit C at 45°, the sustained load points at 45°. This shows the typed
        ' row, with its defaults, reached the calculation.
        Assert.Equal(45.0F, CSng(Result("Sustained load", "direction")))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub MirrorRowOpensFromARightClickOnTheRowHeader()
        Dim frm = NewForm("Maximum wind")
        AddCct("A", 30, "MARS", 3, 10.5, 80, 10)
        Dim g = frm.dgCcts
        ' the menu is chosen from once it is up, then closed (its loop runs only posted calls)
        AddHandler g.ContextMenuChanged, Sub() AddHandler g.ContextMenu.Popup, Sub(m, e) g.BeginInvoke(
            Sub()
                ' MenuItems(1) is the menu's second entry. The test expects it to add the mirrored
                ' row. The call is posted with BeginInvoke so that it runs inside the menu's loop
                ' once the menu is up.
                CType(m, ContextMenu).MenuItems(1).PerformClick()
                ' Hide is not public and is reached by reflection. It closes the menu after the
                ' item is clicked.
                GetType(ContextMenu).GetMethod("Hide", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(m, Nothing)
            End Sub)
        ' Mono reports a right click on a row header as a MouseClick on the grid only
        Dim header = g.GetCellDisplayRectangle(-1, 0, False)
        ' The click is placed 5 pixels inside row 0's header rectangle, which
        ' GetCellDisplayRectangle gives for column -1.
        GetType(Control).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {New MouseEventArgs(MouseButtons.Right, 1, header.X + 5, header.Y + 5, 0)})
        ' The mirror of the 30° circuit is 30 + 180 = 210°. The original row stays in the table.
        Assert.Equal({"30", "210"}, modMiscTipLd.dt_Tip.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Angle"))))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub AClickOnALoadsColumnHeaderChangesNoResult()
        Dim frm = NewForm("Maximum wind", "Heavy ice")
        AddCct("A", 0, "MARS", 3, 10.5, 80, 10)
        AddCct("B", 90, "MOON", 3, 9.5, 60, 20)
        Dim html = Calc(frm)
        ' one click on the "Load" header
        ClickCell(frm.dgLoads, -1, "loadname")
        ' A header click may reorder or toggle the loads grid. The recalculated HTML must match
        ' the earlier one exactly.
        Assert.Equal(html, Calc(frm))
        frm.Dispose()
    End Sub

    ''' <summary>Picks a file in a file dialog as a user would: types its path and presses Open or Save.</summary>
    Friend Shared Sub ChooseFile(d As Form, file As String)
        ' The file name box is the first combo that can be typed into. First throws if the dialog
        ' has none.
        Dim name = AllControls(d).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
        name.Text = file
        ' Mnemonic ampersands are stripped so that "&Open" and "&Save" match. The same routine
        ' serves both open and save dialogs.
        Dim btn = AllControls(d).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Open" OrElse b.Text.Replace("&", "") = "Save")
        btn.PerformClick()
    End Sub

    <Fact>
    Public Sub OpenAndSaveAreRefusedInTrialAndASavedProjectOpensAgain()
        Dim frm = NewForm("Maximum wind")
        frm.txtID.Text = "Pole 7"
        frm.chkStay.Checked = True
        frm.txtStDir.Text = "200"
        frm.txtStGnd.Text = "45"
        frm.txtStHt.Text = "9.8"
        AddCct("A", 0, "MARS", 3, 10.5, 80, 10)
        AddCct("B", 95, "MOON", 1, 8.2, 60, 12)
        Dim file = Path.Combine(NewTempDir(), "p7.pnwx")

        ' Save and Open are each clicked once in trial. Each must give one "Trial" box and no file
        ' dialog, so two boxes in all.
        PNWCommon.modVarious.TrialMode = True
        Try
            Dim refused = Answering(Sub(d) Press(d, "OK"), Sub()
                                                               frm.SaveToolStripMenuItem.PerformClick()
                                                               frm.OpenToolStripMenuItem.PerformClick()
                                                           End Sub)
            Assert.Equal(2, refused.Count)
            Assert.All(refused, Sub(s) Assert.StartsWith("Trial|", s))
        Finally
            PNWCommon.modVarious.TrialMode = False
        End Try

        ' Out of trial the only window is the save dialog, which is answered with the file path.
        Dim seen = Answering(Sub(d) ChooseFile(d, file), Sub() frm.SaveToolStripMenuItem.PerformClick())
        Assert.Single(seen)
        Dim x As New Xml.XmlDocument()
        x.Load(file)
        Assert.Equal("tipload_project", x.DocumentElement.Name)
        frm.Dispose()

        ' A fresh form, started again through NewForm, opens the saved file. Every value checked
        ' after this therefore comes from the file.
        Dim frm2 = NewForm("Maximum wind")
        seen = Answering(Sub(d) ChooseFile(d, file), Sub() frm2.OpenToolStripMenuItem.PerformClick())
        Assert.Single(seen)
        Assert.Equal("Pole 7", frm2.txtID.Text)
        Assert.Equal("W12.5-8", frm2.cmbPoles.Text)
        Assert.True(frm2.chkStay.Checked)
        Assert.Equal({"200", "45", "9.8"}, {frm2.txtStDir.Text, frm2.txtStGnd.Text, frm2.txtStHt.Text})
        Dim rows = modMiscTipLd.dt_Tip.Rows
        Assert.Equal(2, rows.Count)
        ' the grid shows both circuits, neither taken for its new row
        Assert.Equal({"A", "B"}, frm2.dgCcts.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("Circuit ID").Value)))
        Assert.Equal({"MOON", "95", "8.2", "60", "12", "%CBL"},
                     {rows(1)("Conductor"), rows(1)("Angle"), rows(1)("Attach Ht"), rows(1)("Span Length"), rows(1)("tensvalue"), rows(1)("tenstype")}.Select(Function(v) CStr(v)))
        frm2.Dispose()
    End Sub

    <Fact>
    Public Sub OpensAVersion6ProjectFile()
        Dim frm = NewForm("Maximum wind")
        ' limitstate=no layout: 33 numbered keys per record (1 include, 4 ID, 5 angle, 6 stay, 7 conductor,
        ' 8 number, 9 attachment, 11 span, 14 MES, 18 %CBL, 29 vertical)
        Dim tip As New List(Of String)
        ' Each field is written under the key record × 33 + field number. For example, record 1's
        ' angle, field 5, becomes key 38.
        Dim rec = Sub(i As Integer, fields As Dictionary(Of Integer, String))
                      For Each kv In fields
                          tip.Add((i * 33 + kv.Key).ToString & "=" & kv.Value)
                      Next
                  End Sub
        rec(0, New Dictionary(Of Integer, String) From {{1, "Y"}, {4, "L1"}, {5, "30"}, {6, "N"}, {7, "BANANA"}, {8, "3"}, {9, "10.2"}, {11, "75"}, {14, "70"}, {18, "15"}, {29, "1.5"}})
        ' The second record is marked as a stay (field 6 = Y). Its angle, number and attachment
        ' are expected back as the stay's direction, ground and height, not as a circuit.
        rec(1, New Dictionary(Of Integer, String) From {{1, "Y"}, {5, "210"}, {6, "Y"}, {8, "50"}, {9, "9"}})
        Dim pnw = Path.Combine(NewTempDir(), "old.pnw")
        File.WriteAllText(pnw, String.Join(vbLf, {"[general]", "version=6.13", "limitstate=no", "cond=0",
                                                  "[misc]", "1=Old pole", "2=12", "3=10.2", "4=1.8", "5=250", "7=2", "struct=User defined",
                                                  "[tip]"}.Concat(tip)) & vbLf)
        ' OpenTiploadFile is called with the path directly, so no file dialog is involved. No box
        ' may appear.
        Dim seen = Answering(Sub(d) Press(d, "OK"), Sub() frm.OpenTiploadFile(pnw))
        Assert.Empty(seen)
        Assert.Equal({"Old pole", "12", "10.2", "1.8", "250"}, {frm.txtID.Text, frm.txtLength.Text, frm.txtHt.Text, frm.txtSunk.Text, frm.txtAveDiam.Text})
        Assert.True(frm.chkStay.Checked)
        Assert.Equal({"210", "50", "9"}, {frm.txtStDir.Text, frm.txtStGnd.Text, frm.txtStHt.Text})
        Dim rows = modMiscTipLd.dt_Tip.Rows
        Assert.Equal(1, rows.Count)
        ' sectlen reads 75 although only the span (field 11) was given, so it is filled from the
        ' span. MES keeps its own 70.
        Assert.Equal({"True", "L1", "30", "BANANA", "3", "10.2", "75", "70", "1.5", "75", "%CBL", "15"},
                     {"Include", "Circuit ID", "Angle", "Conductor", "Num Conductors", "Attach Ht", "Span Length", "MES", "vertical", "sectlen", "tenstype", "tensvalue"}.Select(Function(c) CStr(rows(0)(c))))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub ImportsCircuitsAndAStayFromASpreadsheet()
        Dim frm = NewForm("Maximum wind")
        ' Empty cells are left out of the sheet but keep their column index, so the blank column
        ' and blank %CBL cells stay blank in place.
        Dim xlsx = Workbook(Path.Combine(NewTempDir(), "ccts.xlsx"), "Sheet1", {
            "ID|Angle|Type|Conductor|Number|Attach|Span|MES||%CBL|Tension",
            "L1|0|N|mars|3|10.5|80|80||12",
            "L2|180|N|MOON|1|9|60|60|||2.5",
            "L3|90|N|NOSUCH|1|9|60|60||10",
            "S|225|Y||45|9.5"})

        ' The file dialog is recognised by having a combo box. Any other window, such as the
        ' import warning, is pressed OK.
        Dim seen = Answering(Sub(d) If AllControls(d).OfType(Of ComboBox).Any() Then ChooseFile(d, xlsx) Else Press(d, "OK"),
                             Sub() frm.ImportFromExcelToolStripMenuItem.PerformClick())
        ' Two windows are expected: the file dialog, then one import box for the skipped row.
        Assert.Equal(2, seen.Count)
        Assert.StartsWith("Import|", seen(1))                   ' the unknown conductor NOSUCH, row skipped
        Dim dt = modMiscTipLd.dt_Tip
        Assert.Equal(2, dt.Rows.Count)
        ' The lowercase "mars" is stored as MARS. L1's Span fills both Span Length and sectlen.
        Assert.Equal({"L1", "0", "MARS", "3", "10.5", "80", "80", "%CBL", "12"},
                     {"Circuit ID", "Angle", "Conductor", "Num Conductors", "Attach Ht", "Span Length", "sectlen", "tenstype", "tensvalue"}.Select(Function(c) CStr(dt.Rows(0)(c))))
        ' L2 has no %CBL, so its tension column makes it a Tension row with 2.5.
        Assert.Equal({"Tension", "2.5"}, {CStr(dt.Rows(1)("tenstype")), CStr(dt.Rows(1)("tensvalue"))})
        ' The row marked Y is read into the stay fields, not the circuit table, which is why only
        ' two rows remain.
        Assert.True(frm.chkStay.Checked)
        Assert.Equal({"225", "45", "9.5"}, {frm.txtStDir.Text, frm.txtStGnd.Text, frm.txtStHt.Text})
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub PrintWritesThePdfReportOnlyOutOfTrial()
        Dim frm = NewForm("Maximum wind", "Sustained load")
        frm.txtID.Text = "Report pole"
        ' Seven circuits at 40° steps, C1 to C7, fill more than one circuit table in the report.
        For i = 1 To 7
            AddCct("C" & i, i * 40, "MARS", 3, 10.5, 80, 10)
        Next
        Calc(frm)
        PNWCommon.modVarious.TrialMode = True
        Try
            Dim refused = Answering(Sub(d) Press(d, "OK"), Sub() frm.PrintToolStripMenuItem.PerformClick())
            ' In trial, Print must show exactly one box, titled "Trial".
            Assert.StartsWith("Trial|", Assert.Single(refused))
        Finally
            PNWCommon.modVarious.TrialMode = False
        End Try

        WithLicenceValues(Sub()
                              ' The PDF is found by write time. t0 is set a second early to leave
                              ' slack for file timestamps.
                              Dim t0 = DateTime.Now.AddSeconds(-1)
                              ' the viewer cannot be started here: Process.Start's refusal is the only message
                              Dim seen = Answering(Sub(d) Press(d, "OK"), Sub() frm.PrintToolStripMenuItem.PerformClick())
                              ' Allowing at most one box lets the test pass whether or not the
                              ' viewer could be started.
                              Assert.True(seen.Count <= 1, String.Join(vbLf, seen))
                              If seen.Count = 1 Then Assert.StartsWith("Print report|", seen(0))
                              ' Last throws if no PDF was written after t0. Ordering by write time
                              ' picks the newest when there are several.
                              Dim pdf = New DirectoryInfo(Path.GetTempPath()).GetFiles("*.pdf").Where(Function(f) f.LastWriteTime >= t0).OrderBy(Function(f) f.LastWriteTime).Last()
                              Dim doc = PdfSharp.Pdf.IO.PdfReader.Open(pdf.FullName, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
                              ' summary page, then the circuit tables (six circuits a table, a page break before every second one)
                              Assert.Equal(2, doc.PageCount)
                          End Sub)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub FullReportListsEachWindDirectionAndWindAnglesPlotAPointPerAngle()
        Dim frm = NewForm("Maximum wind", "Sustained load")
        AddCct("A", 0, "MARS", 3, 10.5, 80, 10)
        AddCct("B", 180, "MARS", 3, 10.5, 80, 10)
        Calc(frm)
        ' The load is kept to compare with the full report's total for the worst direction.
        Dim load = CDbl(Result("Maximum wind", "load"))

        Dim grids As New List(Of Object())
        ' The full report is a modal window. For each load its totals column is copied, then the
        ' window is closed so that PerformClick can return.
        Dim seen = Answering(Sub(d)
                                 Dim fr = CType(d, frmFullReport)
                                 For Each name In {"Maximum wind", "Sustained load"}
                                     fr.Combo1.SelectedItem = name
                                     grids.Add(fr.Grid1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("total").Value).ToArray())
                                 Next
                                 fr.Close()
                             End Sub, Sub() frm.FullReportToolStripMenuItem1.PerformClick())
        Assert.Single(seen)
        Assert.Equal(36, grids(0).Length)                     ' every 10° (tiploads/step)
        ' Row 9 at 10° steps is 9 × 10 = 90°, the wind direction that gave the worst load. The
        ' 0.011 slack allows for rounding in the grid.
        Assert.InRange(CDbl(grids(0)(9)), load - 0.011, load + 0.011) ' wind from 90°: the worst
        Assert.Equal(1, grids(1).Length)                      ' no wind: one line

        Dim ends As New List(Of Double)
        seen = Answering(Sub(d)
                             ' The plot's block handle and the Lcad object table are private, so
                             ' both are read by reflection. Only the blue lines are kept, and each
                             ' one's distance from the origin is measured at its second point.
                             Dim blk = CInt(d.GetType().GetField("hBlock3", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(d))
                             Dim objs = CType(GetType(Lcad.LcadApi).GetField("Objs", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), IDictionary)
                             Dim lines = CType(objs(blk), Lcad.Block).Ents.Where(Function(en) en.Kind = Lcad.EntKind.Line AndAlso Lcad.PropGetStr(en.Id, 3003) = "blue")
                             ends.AddRange(lines.Select(Function(en) Math.Sqrt(en.Pts(1).X ^ 2 + en.Pts(1).Y ^ 2)))
                             d.Close()
                         End Sub, Sub() frm.WindAnglesToolStripMenuItem.PerformClick())
        Assert.Single(seen)
        ' One blue line per 10° direction gives 36 lines.
        Assert.Equal(36, ends.Count)
        Assert.Equal(100, ends.Max(), 3)                       ' the worst angle reaches the outer ring

        ' every 1°: the last direction, 359°, has its load too
        Dim api As New clsPnWAPI("blahblah")
        ' The step is set to 1 both in the options and on iStep before recalculating, so the full
        ' report must then list 360 directions.
        api.SetPnWOpt("tiploads", "step", "1")
        api.iStep = 1
        Calc(frm)
        Dim last As DataGridViewRow = Nothing
        Answering(Sub(d)
                      Dim fr = CType(d, frmFullReport)
                      fr.Combo1.SelectedItem = "Maximum wind"
                      ' Rows(359) only exists if the grid has 360 rows, 0° to 359°.
                      last = fr.Grid1.Rows(359)
                      fr.Close()
                  End Sub, Sub() frm.FullReportToolStripMenuItem1.PerformClick())
        Assert.Equal("359", CStr(last.Cells("dirn").Value))
        ' The last direction, 359°, must have a total above zero, not be left empty.
        Assert.True(CDbl(last.Cells("total").Value) > 0)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub SaveDataToProfileWritesTheProjectAndCloses()
        Dim frm = NewForm("Maximum wind")
        frm.txtID.Text = "P9"
        AddCct("A", 0, "MARS", 3, 10.5, 80, 10)
        Dim html = Calc(frm)
        ' An empty SavedFileName makes the menu command choose a .pnwx path itself, with no file
        ' dialog. That is why no box may appear.
        frm.SavedFileName = ""                                 ' as 020's profiler does, which shows the menu item
        Dim seen = Answering(Sub(d) Press(d, "OK"), Sub() frm.SaveDataToProfileToolStripMenuItem.PerformClick())
        Assert.Empty(seen)
        ' The form reports the profiler save through its flag and keeps the HTML it had shown, so
        ' its caller can read both.
        Assert.True(frm.UserClickedSaveDataToProfiler)
        Assert.Equal(html, frm.HTMLpanelText)
        Assert.EndsWith(".pnwx", frm.SavedFileName)
        Dim x As New Xml.XmlDocument()
        x.Load(frm.SavedFileName)
        ' The saved project carries the pole ID as the title attribute of its root element.
        Assert.Equal("P9", x.DocumentElement.GetAttribute("title"))
        ' After the command the form must be gone from view, either disposed or hidden.
        Assert.True(frm.IsDisposed OrElse Not frm.Visible)
    End Sub
End Class
