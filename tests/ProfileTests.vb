Imports System.Reflection
Imports PnWAPI
Imports PnWAPI.clsPnWAPI
Imports Profile

''' <summary>020 Profile: the profile window as 007 opens it, on a copy of the shipped data.</summary>
Public Class ProfileTests
    Implements IDisposable

    Private frm As frmProfile
    ''' <summary>Dialogs the test answered: disposed at the end (Mono's finalizer of a live form throws).</summary>
    Private Shared ReadOnly answered As New List(Of Form)
    Private ReadOnly api As clsPnWAPI

    ''' <summary>Starts the API as 007 does and opens the profile window as its Profile button does.</summary>
    Public Sub New()
        clsPnWAPI.Options("version_full") = "7.test"
        api = StartApi()
        api.LoadOpts()
        ' the wind directions a tip load steps through, as 007's start sets them
        api.iStep = api.GetPnWOpt("tiploads", "step")
        PNWCommon.TrialMode = True
        PNWCommon.ProfOpen = True
        frm = New frmProfile
        frm.Show()
        ' the first drawing's worker reads the ground rows that the test goes on to replace
        Settle()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Settle()
        PNWCommon.TrialMode = True
        ' the windows close without saving what the test changed
        Answering(Sub(d)
                      answered.Add(d)
                      Press(d, "No")
                  End Sub, Sub()
                               For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Assembly Is GetType(frmProfile).Assembly).ToList()
                                   If f IsNot frm Then f.Close()
                               Next
                               ' an empty profile closes without asking to save it (once the redraw's worker,
                               ' which reads the ground rows, is done)
                               Settle()
                               modProfile.dt_gnd.Rows.Clear()
                               modProfile.dt_profpoles.Rows.Clear()
                               frm.Close()
                           End Sub)
        For Each d In answered
            d.Dispose()
        Next
        answered.Clear()
    End Sub

    ''' <summary>Answers each dialog: fills the pole array, accepts the rest (Yes or OK).</summary>
    Private Shared Sub Accept(d As Form)
        answered.Add(d)
        If TypeOf d Is frmPoleArray Then
            Dim pa = CType(d, frmPoleArray)
            pa.radType.Checked = True
            pa.cmbType.SelectedItem = "W12.5-8"
            pa.txtNum.Text = "3" : pa.txtCh.Text = "50" : pa.txtSpac.Text = "100"
            ' clicked after the timer tick returns, so the array's own message box is answered too
            pa.BeginInvoke(Sub()
                               pa.cmdGo.PerformClick()
                               pa.Close()
                           End Sub)
        Else
            Press(d, If(AllControls(d).Any(Function(c) c.Text = "Yes"), "Yes", "OK"))
        End If
    End Sub

    ''' <summary>Accepts each dialog, the New profile window with the ground entry given (it offers the last one chosen).</summary>
    Private Shared Function Entering(choice As String) As Action(Of Form)
        Return Sub(d)
                   Dim entry = AllControls(d).OfType(Of RadioButton)().FirstOrDefault(Function(r) r.Text = choice)
                   If entry IsNot Nothing Then entry.Checked = True
                   Accept(d)
               End Sub
    End Function

    ''' <summary>New profile whose ground is entered as given; the ground window of its manual entry.</summary>
    Private Function NewGround(entry As String) As frmGround
        Answering(Entering(entry), Sub() frm.NewToolStripMenuItem.PerformClick())
        frm.ManualEntryToolStripMenuItem.PerformClick()
        Return Application.OpenForms.OfType(Of frmGround)().Single()
    End Function

    ''' <summary>New profile, ground by manual entry, three poles by the pole array, one segment of BANANA.</summary>
    Private Function Build() As frmSegment
        Dim g = NewGround("Chainage/level")
        ' chainage/level typed in; the grid's row check puts easting along the chainage and the clearances
        Assert.Empty(Answering(AddressOf Accept, Sub()
                                                     For Each pt In {"0:10", "100:12", "200:8", "300:9"}
                                                         TypeRow(g.dg1, "chainage", pt.Split(":"c)(0), "level", pt.Split(":"c)(1))
                                                     Next
                                                 End Sub))
        Assert.Equal({"0:10:0:5.5:7.5", "100:12:100:5.5:7.5", "200:8:200:5.5:7.5", "300:9:300:5.5:7.5"},
                     modProfile.dt_gnd.Rows.Cast(Of DataRow).Select(Function(r) $"{r("chainage")}:{r("level")}:{r("easting")}:{r("clearance1")}:{r("clearance2")}"))
        g.Close()
        Answering(AddressOf Accept, Sub() frm.InsertPoleArrayToolStripMenuItem.PerformClick())
        Dim sg As frmSegment = Nothing
        Answering(AddressOf Accept, Sub()
                                        frm.DetailsToolStripMenuItem.PerformClick()
                                        sg = Application.OpenForms.OfType(Of frmSegment)().Single()
                                        sg.BindingNavigatorAddNewItem.PerformClick()
                                        sg.cmbStartPole.SelectedIndex = 0
                                        sg.cmbFinishPole.SelectedIndex = sg.cmbFinishPole.Items.Count - 1
                                        sg.cmbFinishPole_DropDownClosed(Nothing, Nothing)
                                        sg.txtCondCode.Text = "BANANA"
                                        sg.txtTens.Text = "10"
                                        sg.cmbTens.Text = "%CBL"
                                        ' the grid's include box for the everyday temperature
                                        modProfile.dt_seg_temps.Select("label='Everyday'")(0)("include") = True
                                        sg.SaveToolStripButton.PerformClick()
                                    End Sub)
        Settle()
        Return sg
    End Function

    ''' <summary>Pumps messages until the drawing's background workers have posted their results
    ''' (xunit waits for them after the test; with no dialog shown nothing else pumps).</summary>
    Friend Shared Sub Settle()
        For i = 1 To 30
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
    End Sub

    ''' <summary>Records a pick as a canvas click does (frmProfile.SaveSel).</summary>
    Private Sub Pick(type As String, x As Single, Optional cct As CCTDetails = Nothing)
        GetType(frmProfile).GetMethod("SaveSel", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {type, x, cct})
    End Sub

    Private Shared Function Span15() As CCTDetails
        Return Common_Variables.CCTsegs.Cast(Of CCTDetails).First(Function(c) c.Temp = 15 AndAlso c.Lch = 50)
    End Function

    Private Shared Function PoleRows() As String()
        Return modProfile.dt_profpoles.Rows.Cast(Of DataRow).Select(Function(r) $"{r("ID")}@{r("Distance")}:{r("HeightAG")}").ToArray()
    End Function

    <Fact>
    Public Sub VerticalScalingTypedAsTextIsRefusedWithAMessage()
        Dim said = Told(Sub() frm.SetVerticalScalingToolStripMenuItem.PerformClick(),
                        Sub(d)
                            answered.Add(d)
                            Dim box = AllControls(d).OfType(Of TextBox)().FirstOrDefault()
                            If box IsNot Nothing Then box.Text = "abc"
                            Press(d, "OK")
                        End Sub)
        Assert.Single(said)
        Assert.StartsWith("Scaling|", said(0))
    End Sub

    <Fact>
    Public Sub NewProfileWithGroundPolesAndSegmentDrawsCircuitSagsFromSagCalc()
        Build()
        Assert.Equal({"P1@50:10.65", "P2@150:10.65", "P3@250:10.65"}, PoleRows())
        Dim seg = modProfile.dt_segments.Rows(0)
        Assert.Equal({"SS1", "BANANA", "10", "%CBL"}, {seg("strainsect"), seg("conductor"), seg("tension").ToString, seg("tensionunits")})
        Dim ccts = Common_Variables.CCTsegs.Cast(Of CCTDetails).ToList()
        ' two spans at each included temperature (75 and 15 degrees)
        Assert.Equal(4, ccts.Count)
        Assert.Equal({15.0F, 75.0F}, ccts.Select(Function(c) c.Temp).Distinct().OrderBy(Function(t) t).ToArray())
        Dim stdten = CType(CondDB("BANANA"), CondParameters).CBL * 0.1F
        For Each c In ccts
            Dim span = c.Rch - c.Lch
            Assert.Equal(100.0F, span)
            Dim act = api.ActTensCalc(stdten, 100, c.Temp, "BANANA", 0, span, 0)
            Assert.Equal(act, c.ActTens, 3)
            Dim vd = Math.Abs(c.Ratt - c.Latt)
            Assert.Contains(c.Sag, {CSng(Math.Round(api.SagCalc(act, api.CondLoad("BANANA", 0, span, 0), span, vd), 2)),
                                    CSng(Math.Round(api.SagCalc(act, api.CondLoad("BANANA", 0, span, 0), span, -vd), 2))})
        Next
        ' hotter wire sags more
        Assert.True(ccts.First(Function(c) c.Temp = 75).Sag > ccts.First(Function(c) c.Temp = 15).Sag)
    End Sub

    <Fact>
    Public Sub SavedProjectOpensBackAndOpenAndSaveAreRefusedInTrial()
        Build()
        Dim file = Path.Combine(NewTempDir(), "line.pnwx")
        Dim seen = Answering(Sub(d) Press(d, "OK"), Sub()
                                                        frm.OpenToolStripMenuItem.PerformClick()
                                                        frm.SaveToolStripMenuItem.PerformClick()
                                                    End Sub)
        Assert.Equal(2, seen.Count)
        Assert.All(seen, Sub(s) Assert.StartsWith("Trial|", s))

        PNWCommon.TrialMode = False
        frm.SaveFile(file)
        Dim xml = XDocument.Load(file).Root
        Assert.Equal("profile_project", xml.Name.LocalName)
        Assert.Equal("1", xml.@ground_type)
        Dim poles = PoleRows()
        frm.ClearTheLot()
        Assert.Empty(PoleRows())
        frm.OpenFile(file)
        Assert.Equal(poles, PoleRows())
        Assert.Equal(4, modProfile.dt_gnd.Rows.Count)
        Assert.Equal("BANANA", modProfile.dt_segments.Rows(0)("conductor"))
        ' the open segment window adds its default temperature rows again: count spans per temperature
        Assert.Equal(4, Common_Variables.CCTsegs.Cast(Of CCTDetails).Select(Function(c) $"{c.LPole}{c.Temp}").Distinct().Count())
    End Sub

    <Fact>
    Public Sub ClickAndDropAddsAPoleWhereTheCanvasIsClicked()
        Build()
        Common_Variables.DropPole = True
        Dim canvas = frm.Controls.Cast(Of Control)().First(Function(c) c.GetType().Name = "CadWindow")
        Dim chain As String = Nothing
        Answering(Sub(d)
                      answered.Add(d)
                      Dim dp = CType(d, frmDropPole)
                      chain = dp.txtChain.Text
                      dp.txtID.Text = "D1"
                      dp.cmbType.SelectedItem = "W12.5-8"
                      dp.BeginInvoke(Sub() dp.btnOK.PerformClick())
                  End Sub,
                  Sub() canvas.GetType().GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(
                      canvas, {New MouseEventArgs(MouseButtons.Left, 1, canvas.Width * 2 \ 3, 5, 0)}))
        Assert.NotNull(chain)
        Dim row = modProfile.dt_profpoles.Select("ID='D1'").Single()
        Assert.Equal(CSng(chain), CSng(row("Distance")))
        Assert.Equal(10.65F, CSng(row("HeightAG")))
        Assert.False(Common_Variables.DropPole)
    End Sub

    <Fact>
    Public Sub OtherObjectsTypedInTheGridAreDrawn()
        Dim seen = Answering(AddressOf Accept, Sub()
                                                   frm.OtherObjectToolStripMenuItem.PerformClick()
                                                   Dim o = Application.OpenForms.OfType(Of frmObject)().Single()
                                                   TypeRow(o.DataGridView1, "ID", "O1", "Distance", "50", "HeightAG", "5")
                                                   TypeRow(o.DataGridView1, "ID", "O2", "Distance", "250", "HeightAG", "7")
                                                   ' a double click into the new row's ID, nothing typed, then a click on O1: no row, and O1 current
                                                   Dim g = o.DataGridView1
                                                   DoubleClickCell(g, g.NewRowIndex, "ID")
                                                   ClickCell(g, 0, "ID")
                                                   Assert.Equal({"O1", "O2", ""}, g.Rows.Cast(Of DataGridViewRow).Select(Function(r) $"{r.Cells("ID").Value}"))
                                                   Assert.Equal(0, g.CurrentCell.RowIndex)
                                                   o.btnClose.PerformClick()
                                               End Sub)
        Assert.Empty(seen)
        Assert.Equal({"O1@50:5", "O2@250:7"}, modProfile.collEnt.Values.Where(Function(v) v.StartsWith("Object: ")).Select(Function(v) v.Replace("Object: ", "").Replace(vbCrLf & "Chainage: ", "@").Replace(vbCrLf & "Height: ", ":")))
    End Sub

    <Fact>
    Public Sub ConductorsNeedPolesFirst()
        Dim seen = Answering(Sub(d) Press(d, "OK"), Sub() frm.DetailsToolStripMenuItem.PerformClick())
        Assert.Equal({"Profile|OK"}, seen)
        Assert.Empty(Application.OpenForms.OfType(Of frmSegment)())
    End Sub
    <Fact>
    Public Sub UndoRestoresThePoleTableBeforeTheLastChange()
        modProfile.UndoCollection.Clear()
        Build()
        Dim before = PoleRows()
        modProfile.dt_profpoles.Rows(1)("HeightAG") = 14
        frm.RefreshProfile()
        Assert.Contains("P2@150:14", PoleRows())
        Settle()
        frm.UndoToolStripMenuItem.PerformClick()
        Settle()
        Assert.Equal(before, PoleRows())
    End Sub


    <Fact>
    Public Sub OpensAVersion6ProfileFile()
        Dim file = Path.Combine(NewTempDir(), "old.pnw")
        Dim lines As New List(Of String) From {"[general]", "type=profile", "ground=2", "proftype=2", "poles=2", "ccts=0", "ss=0", "cond=0",
                                               "[ground]", "1=0,0,0,20,5.5,7.5,0,0,start", "2=0,0,120,24,5.5,7.5,120,0,end", "[poles]"}
        ' 22 keys a pole: id, distance, height, length, sunk, easting, northing, ..., 13 constructions
        For Each p In {(1, "A", 10), (23, "B", 110)}
            Dim vals = {p.Item2, CStr(p.Item3), "9", "11", "1.7", CStr(p.Item3), "0", "", "", "", "", "", "", "0"}
            lines.AddRange(vals.Select(Function(v, k) $"{p.Item1 + k}={v}"))
        Next
        IO.File.WriteAllLines(file, lines)
        Dim seen = Answering(Sub(d)
                                 Press(d, "OK")
                             End Sub, Sub() frm.OpenFile(file))
        Settle()
        Assert.Empty(seen)
        Assert.Equal({"A@10:9", "B@110:9"}, PoleRows())
        Assert.Equal({"0:20", "120:24"}, modProfile.dt_gnd.Rows.Cast(Of DataRow).Select(Function(r) $"{r("chainage")}:{r("level")}").ToArray())
        Assert.Equal("Profile module :: old", frm.Text)
    End Sub


    ''' <summary>Entities ▸ Groundline ▸ Import ground data file: picks the plug-in whose description ends
    ''' with <paramref name="desc"/> and gives its file dialog <paramref name="file"/>; returns the plug-ins listed.</summary>
    Private Function ImportThrough(desc As String, file As String) As String()
        Dim plugins As String() = Nothing
        ' the import replaces the ground rows that the last redraw's worker may still read
        Settle()
        Answering(Sub(d)
                      answered.Add(d)
                      Dim name = AllControls(d).OfType(Of ComboBox)().FirstOrDefault(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                      If TypeOf d Is frmGndList Then
                          Dim gl = CType(d, frmGndList)
                          plugins = gl.ListBox1.Items.Cast(Of String).ToArray()
                          gl.ListBox1.SelectedItem = plugins.First(Function(x) x.EndsWith(desc))
                          gl.btnOK.PerformClick()
                      ElseIf name IsNot Nothing AndAlso AllControls(d).Any(Function(c) c.Text.Replace("&", "") = "Open") Then
                          answered.Remove(d)
                          name.Text = file
                          Press(d, "Open")
                      Else
                          Press(d, If(AllControls(d).Any(Function(c) c.Text = "Yes"), "Yes", "OK"))
                      End If
                  End Sub, Sub() frm.ImportGndDataMenuItem.PerformClick())
        Settle()
        Return plugins
    End Function

    ''' <summary>Ground and poles P1 (9 m of 11) and P2 (10 m, not sunk) from a tab-separated file through 016.</summary>
    Private Function ImportPoints() As String()
        Dim file = Path.Combine(NewTempDir(), "points.txt")
        IO.File.WriteAllText(file, String.Join(vbCrLf, "X" & vbTab & "Y" & vbTab & "Z" & vbTab & "ID" & vbTab & "Ht" & vbTab & "Len",
                                               "0" & vbTab & "0" & vbTab & "10" & vbTab & "P1" & vbTab & "9" & vbTab & "11",
                                               "30" & vbTab & "40" & vbTab & "12" & vbTab & "P2" & vbTab & "10" & vbTab & "",
                                               "30" & vbTab & "100" & vbTab & "11") & vbCrLf)
        Return ImportThrough("pole/segments data", file)
    End Function

    <Fact>
    Public Sub GroundIsImportedThroughTheChosenPlugIn()
        Dim plugins = ImportPoints()
        ' one entry per import_*.dll beside the program
        Assert.Equal(4, plugins.Length)
        Assert.Equal({"0:10", "50:12", "110:11"}, modProfile.dt_gnd.Rows.Cast(Of DataRow).Select(Function(r) $"{r("chainage")}:{r("level")}").ToArray())
        Assert.Equal({"P1@0:9", "P2@50:10"}, PoleRows())
    End Sub

    <Fact>
    Public Sub PolesTypedIntoThePoleTableLandOneRowEachAsUserDefined()
        Answering(AddressOf Accept, Sub() frm.NewToolStripMenuItem.PerformClick())
        Dim seen = Answering(AddressOf Accept, Sub()
                                                   frm.PoleSummaryToolStripMenuItem.PerformClick()
                                                   Dim dg = Application.OpenForms.OfType(Of frmPoles)().Single().dgPoles
                                                   TypeRow(dg, "id", "P1", "distance", "50", "heightag", "9")
                                                   TypeRow(dg, "id", "P2", "distance", "150", "heightag", "10")
                                               End Sub)
        Assert.Empty(seen)
        Assert.Equal({"P1@50:9:User Defined", "P2@150:10:User Defined"}, modProfile.dt_profpoles.Rows.Cast(Of DataRow).Select(Function(r) $"{r("ID")}@{r("Distance")}:{r("HeightAG")}:{r("structure")}"))
        ' the table closed on its new row, and Show tables' poles opened and closed on its new row: in the next
        ' table, onto the new row, nothing typed, and back onto P1
        Application.OpenForms.OfType(Of frmPoles)().Single().Close()
        frm.ShowTablesToolStripMenuItem.PerformClick()
        Dim shown = Application.OpenForms.OfType(Of frmTables)().Single()
        Dim sg = shown.DataGridView1
        shown.GroundlineToolStripMenuItem.PerformClick()
        shown.PolesToolStripMenuItem.PerformClick()
        Assert.Equal(modProfile.dt_profpoles.Columns.Count, sg.Columns.Count)
        ' onto its new row and back onto P1 while it stays open: no row is made
        Assert.Empty(Told(Sub()
                              sg.CurrentCell = sg.Rows(sg.NewRowIndex).Cells("ID")
                              sg.CurrentCell = sg.Rows(0).Cells("ID")
                          End Sub))
        Assert.Equal(2, modProfile.dt_profpoles.Rows.Count)
        ' scrolled to the poles' last column, then seg Attpts, of fewer columns: the grid draws them
        Dim thrown As Exception = Nothing
        Dim onThrown As Threading.ThreadExceptionEventHandler = Sub(s, e) thrown = e.Exception
        AddHandler Application.ThreadException, onThrown
        sg.CurrentCell = sg.Rows(0).Cells(sg.Columns.Count - 1)
        shown.SegAttptsToolStripMenuItem.PerformClick()
        RemoveHandler Application.ThreadException, onThrown
        Assert.Null(thrown)
        shown.PolesToolStripMenuItem.PerformClick()
        sg.CurrentCell = sg.Rows(sg.NewRowIndex).Cells("ID")
        shown.Close()
        frm.PoleSummaryToolStripMenuItem.PerformClick()
        Dim again = Application.OpenForms.OfType(Of frmPoles)().Single().dgPoles
        Assert.Empty(Told(Sub()
                              again.CurrentCell = again.Rows(again.NewRowIndex).Cells("id")
                              again.CurrentCell = again.Rows(0).Cells("id")
                          End Sub))
        Assert.Equal({"P1", "P2", ""}, again.Rows.Cast(Of DataGridViewRow).Select(Function(r) $"{r.Cells("id").Value}"))
        Assert.Equal(2, modProfile.dt_profpoles.Rows.Count)
        ' a double click into the new row's Chainage, its window closed with nothing chosen, then a click on P1: no box, and no row
        Assert.Empty(Told(Sub()
                              DoubleClickCell(again, again.NewRowIndex, "distance")
                              ClickCell(again, 0, "id")
                          End Sub, Sub(d) d.Close()))
        Assert.Equal({"P1", "P2", ""}, again.Rows.Cast(Of DataGridViewRow).Select(Function(r) $"{r.Cells("id").Value}"))
        Assert.Equal(2, modProfile.dt_profpoles.Rows.Count)
    End Sub

    <Fact>
    Public Sub PoleTableOpensAndAHeightTypedInItsGridSetsTheSunkDepth()
        ImportPoints()
        Dim seen = Answering(Sub(d)
                                 answered.Add(d)
                                 Press(d, "OK")
                             End Sub, Sub()
                                          frm.PoleSummaryToolStripMenuItem.PerformClick()
                                          Dim dg = Application.OpenForms.OfType(Of frmPoles)().Single().dgPoles
                                          ' the height cell of P1, typed as a user does: enter, edit, leave
                                          dg.CurrentCell = dg.Rows(0).Cells(dg.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.DataPropertyName = "HeightAG").Index)
                                          dg.BeginEdit(True)
                                          dg.EditingControl.Text = "9.5"
                                          dg.CurrentCell = dg.Rows(1).Cells(dg.CurrentCell.ColumnIndex)
                                      End Sub)
        Assert.Empty(seen)
        ' the pole keeps its length; the depth sunk follows the height
        Assert.Equal({"P1@0:9.5", "P2@50:10"}, PoleRows())
        Assert.Equal({11.0F, 1.5F}, {CSng(modProfile.dt_profpoles.Rows(0)("Length")), CSng(modProfile.dt_profpoles.Rows(0)("Sunk"))})
    End Sub

    ''' <summary>A workbook for import_miviVia: poles P1 to P4 of W12.5-8 with constructions, one segment of BANANA over P1 to P3.</summary>
    Private Shared Function Route() As String
        Return Workbook(Path.Combine(NewTempDir(), "route.xlsx"),
            "groundline", {"E|N|Z|ID|Struct|Rem|Ht|Sunk|Constr|AttHt", "0|0|50|P1|W12.5-8||||11-INT|10.5", "0|100|51|P2|W12.5-8||||11-INT|10.5",
                           "0|200|52|P3|W12.5-8||||11-INT|10.5", "0|300|50|P4|W12.5-8||||11-INT|10.5"},
            "segments", {"Cond|N|CBL|kN|Table|Temps|Pole|Constr|AttHt", "BANANA|3|20|||15,75|P1|11-INT|10.5", "||||||P2|11-INT|10.5", "||||||P3|11-INT|10.5"})
    End Function

    <Fact>
    Public Sub APoleTableLeftOpenDuringAnImportKeepsThePoleTypesAndItsDetailsTabStepsThroughThePoles()
        frm.PoleSummaryToolStripMenuItem.PerformClick()
        Dim pf = Application.OpenForms.OfType(Of frmPoles)().Single()
        ImportThrough("poles with constructions", Route())
        Assert.Equal({"P1:W12.5-8", "P2:W12.5-8", "P3:W12.5-8", "P4:W12.5-8"}, modProfile.dt_profpoles.Rows.Cast(Of DataRow).Select(Function(r) $"{r("ID")}:{r("structure")}"))
        ' each pole's type list opens on its own type and, left without a pick, changes nothing in the pole
        Dim poles = Function() modProfile.dt_profpoles.Rows.Cast(Of DataRow).Select(Function(r) $"{r("structure")}:{r("HeightAG")}:{r("Length")}:{r("Sunk")}:{r("diam")}").ToArray()
        Dim opened As New List(Of String)
        Dim visit = Sub(openList As Boolean)
                        For row = 0 To 3
                            pf.dgPoles.CurrentCell = pf.dgPoles.Rows(row).Cells("pole type")
                            If openList Then pf.dgPoles.BeginEdit(True) : opened.Add(pf.dgPoles.EditingControl.Text)
                            pf.dgPoles.CurrentCell = pf.dgPoles.Rows(row).Cells("id")
                        Next
                        pf.dgPoles.CurrentCell = pf.dgPoles.Rows(0).Cells("id")
                    End Sub
        Assert.Empty(Told(Sub() visit(False)))
        Dim visited = poles()
        Assert.Empty(Told(Sub() visit(True)))
        Assert.Equal({"W12.5-8", "W12.5-8", "W12.5-8", "W12.5-8"}, opened)
        Assert.Equal(visited, poles())
        ' the new row's list opens on the User Defined that the new row is given, and left without a pick makes no row
        Assert.Empty(Told(Sub()
                              DoubleClickCell(pf.dgPoles, pf.dgPoles.NewRowIndex, "pole type")
                              opened.Add(pf.dgPoles.EditingControl.Text)
                              ClickCell(pf.dgPoles, 0, "id")
                          End Sub))
        Assert.Equal("User defined", opened.Last())
        Assert.Equal(visited, poles())
        pf.TabControl1.SelectedIndex = 1
        Dim seen = Told(Sub() pf.BindingNavigatorMoveNextItem.PerformClick())
        Assert.Empty(seen)
        Assert.Equal("P2", pf.dgSummary(1, 0).Value)
    End Sub

    <Fact>
    Public Sub APoleTableClosedOnItsDetailsTabNoLongerFollowsTheNextImport()
        ImportThrough("poles with constructions", Route())
        frm.PoleSummaryToolStripMenuItem.PerformClick()
        Dim pf = Application.OpenForms.OfType(Of frmPoles)().Single()
        pf.TabControl1.SelectedIndex = 1
        pf.Close()
        ImportThrough("poles with constructions", Route())
        ' the closed window's summary would say "Load Summary|DataGridView has no columns."
        Assert.DoesNotContain(answered, Function(d) d.Text = "Load Summary")
    End Sub

    <Fact>
    Public Sub APhotoBrowsedForAPoleStaysWithItAndIsSaved()
        ImportThrough("poles with constructions", Route())
        frm.PoleSummaryToolStripMenuItem.PerformClick()
        Dim pf = Application.OpenForms.OfType(Of frmPoles)().Single()
        pf.TabControl1.SelectedIndex = 1
        Dim png = Path.Combine(NewTempDir(), "p1.png")
        Using b As New Bitmap(4, 4)
            b.Save(png, Imaging.ImageFormat.Png)
        End Using
        Answering(Sub(d)
                      AllControls(d).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = png
                      Press(d, "Open")
                  End Sub, Sub() pf.btnBrowse1.PerformClick())
        pf.BindingNavigatorMoveNextItem.PerformClick()
        pf.BindingNavigatorMovePreviousItem.PerformClick()
        Assert.Equal(png, pf.txtPhoto.Text)
        Dim file = Path.Combine(NewTempDir(), "photo.pnwx")
        frm.SaveFile(file)
        Assert.Equal(png, XDocument.Load(file).Root.<Table2>.<Table2>.First().<photo>.Value)
        ' Clear picture goes with the pole too
        pf.btnRemPic.PerformClick()
        pf.BindingNavigatorMoveNextItem.PerformClick()
        pf.BindingNavigatorMovePreviousItem.PerformClick()
        Assert.Equal("", pf.txtPhoto.Text)
        frm.SaveFile(file)
        Assert.Equal("", XDocument.Load(file).Root.<Table2>.<Table2>.First().<photo>.Value)
    End Sub

    <Fact>
    Public Sub AConstructionPickedInAPolesNewRowIsFilledInAndStaysWithThePole()
        Answering(Entering("Chainage/level"), Sub() frm.NewToolStripMenuItem.PerformClick())
        ImportThrough("poles with constructions", Workbook(Path.Combine(NewTempDir(), "poles.xlsx"),
            "groundline", {"E|N|Z|ID|Struct|Rem|Ht|Sunk|Constr|AttHt", "0|0|50|P1|W12.5-8", "0|100|51|P2|W12.5-8"}))
        Dim pf As frmPoles = Nothing
        Dim g As DataGridView = Nothing
        ' 11-INT chosen in the new row's Construction cell, then Tab and a click below; back onto the
        ' row, then on to P2 and back.
        Dim seen = Told(Sub()
                            frm.PoleSummaryToolStripMenuItem.PerformClick()
                            pf = Application.OpenForms.OfType(Of frmPoles)().Single()
                            pf.TabControl1.SelectedIndex = 1
                            pf.TabControl2.SelectedTab = pf.Constructions
                            g = pf.dgvConstr
                            g.CurrentCell = g.Rows(g.NewRowIndex).Cells("construct")
                            g.BeginEdit(True)
                            g.EditingControl.Text = "11-INT"
                            g.NotifyCurrentCellDirty(True)
                            g.CurrentCell = g.Rows(0).Cells("attht")
                            g.CurrentCell = g.Rows(g.NewRowIndex).Cells("attht")
                            g.CurrentCell = g.Rows(0).Cells("attht")
                            Settle()
                            pf.BindingNavigatorMoveNextItem.PerformClick()
                            pf.BindingNavigatorMovePreviousItem.PerformClick()
                        End Sub)
        Assert.DoesNotContain(seen, Function(s) s.StartsWith("cellvaluechanged|") OrElse s.StartsWith("Constructions|"))
        Assert.Equal({"P1:11-INT:11:10.5:11-INT (0)"}, modProfile.dt_constr.Rows.Cast(Of DataRow).Select(Function(r) $"{r("pole")}:{r("code")}:{r("voltage")}:{r("attht")}:{r("descr")}"))
        ' the grid, bound again to P1's constructions, keeps its columns
        Assert.Equal(1, g.Rows.Count - 1)
        Assert.False(g.Columns("unique").Visible)
        ' 11-TERM picked in the new row; an Attach Ht then typed into the first row with Enter goes into
        ' that row alone, which the grid's sort moves below the other
        Dim constructions = Function() modProfile.dt_constr.Rows.Cast(Of DataRow).Select(Function(r) $"{r("pole")}:{r("code")}:{r("attht")}").ToArray()
        seen = Told(Sub()
                        g.CurrentCell = g.Rows(g.NewRowIndex).Cells("construct")
                        g.BeginEdit(True)
                        g.EditingControl.Text = "11-TERM"
                        g.NotifyCurrentCellDirty(True)
                        TypeThenPress(g, 0, "attht", "5", Keys.Enter)
                    End Sub)
        Assert.Empty(seen)
        Assert.Equal({"P1:11-INT:5", "P1:11-TERM:10.5"}, constructions())
        ' from the first row's Attach Ht, one click into the new row's Construction cell (the pointer
        ' over it makes the cell edit on entry) makes the new row current and changes no row
        Dim pointAt = Sub(col As String, row As Integer) GetType(DataGridView).GetMethod("OnCellMouseMove", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {New DataGridViewCellMouseEventArgs(g.Columns(col).Index, row, 0, 0, New MouseEventArgs(MouseButtons.None, 0, 0, 0, 0))})
        seen = Told(Sub()
                        g.CurrentCell = g.Rows(0).Cells("attht")
                        pointAt("construct", g.NewRowIndex)
                        g.CurrentCell = g.Rows(g.NewRowIndex).Cells("construct")
                    End Sub)
        Assert.Empty(seen)
        Assert.Equal({"P1:11-INT:5", "P1:11-TERM:10.5"}, constructions())
        Assert.True(g.CurrentRow.IsNewRow)
        ' then one click on the first row's Construction cell: the grid's own moves as the untyped new row
        ' goes begin no edit in another row
        seen = Told(Sub() g.CurrentCell = g.Rows(0).Cells("construct"))
        Assert.Empty(seen)
        Assert.Equal({"P1:11-INT:5", "P1:11-TERM:10.5"}, constructions())
        ' an Attach Ht typed with Tab: the current cell stays with its row, which the sort moves
        seen = Told(Sub()
                        pointAt("attht", 0)
                        TypeThenPress(g, 0, "attht", "4", Keys.Tab)
                    End Sub)
        Assert.Empty(seen)
        Assert.Equal({"P1:11-INT:5", "P1:11-TERM:4"}, constructions())
        Assert.Equal("11-TERM", g.CurrentRow.Cells("code").Value)
    End Sub

    <Fact>
    Public Sub ChainageAngleRowsTakeTheirLevelsWhenLeftAndTheFirstRowStaysWhicheverHeaderIsClicked()
        Dim gf = NewGround("Chainage/angle")
        Dim dg = gf.dg1
        ' distance Tab angle Enter: the angle's edit is still open when the row is left
        Dim seen = Told(Sub()
                            For Each pt In {"100:5", "100:-3", "100:2"}
                                TypeRow(dg, "distance", pt.Split(":"c)(0))
                                dg.CurrentCell = dg.Rows(dg.NewRowIndex - 1).Cells("slope")
                                dg.BeginEdit(True)
                                dg.EditingControl.Text = pt.Split(":"c)(1)
                                dg.NotifyCurrentCellDirty(True)
                                dg.CurrentCell = dg.Rows(dg.NewRowIndex).Cells("slope")
                            Next
                        End Sub)
        Assert.Empty(seen)
        Assert.Equal({8.75, 3.51, 7.0}, modProfile.dt_gnd.Rows.Cast(Of DataRow).Select(Function(r) Math.Round(CDbl(r("level")), 2)))
        ' from row 2, a click on row 0's header and Delete
        dg.CurrentCell = dg.Rows(2).Cells("distance")
        Dim header = dg.GetCellDisplayRectangle(-1, 0, False)
        GetType(Control).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dg, {New MouseEventArgs(MouseButtons.Left, 1, header.X + 5, header.Y + 5, 0)})
        dg.Rows(0).Selected = True
        KeyDown(dg, Keys.Delete)
        Assert.Equal(3, modProfile.dt_gnd.Rows.Count)
        gf.Dispose()
    End Sub

    <Fact>
    Public Sub DeletingAPoleThatASegmentUsesAsksThenTakesItOutOfTheSegment()
        ' a pole table opened and closed untouched before the import that the next one shows
        ImportThrough("poles with constructions", Route())
        frm.PoleSummaryToolStripMenuItem.PerformClick()
        Application.OpenForms.OfType(Of frmPoles)().Single().Close()
        ImportThrough("poles with constructions", Route())
        frm.PoleSummaryToolStripMenuItem.PerformClick()
        Dim dg = Application.OpenForms.OfType(Of frmPoles)().Single().dgPoles
        ' P2's row header clicked, then the Delete key: No keeps the pole, Yes deletes it
        Dim pick = Sub()
                       dg.CurrentCell = dg.Rows(1).Cells("id")
                       dg.ClearSelection()
                       dg.Rows(1).Selected = True
                   End Sub
        pick()
        Assert.Equal({"Poles|Are you sure you want to delete this pole?"}, Told(Sub() KeyDown(dg, Keys.Delete), Sub(d) Press(d, "No")))
        Assert.Equal(4, modProfile.dt_profpoles.Rows.Count)
        pick()
        Told(Sub() KeyDown(dg, Keys.Delete), Sub(d) Press(d, "Yes"))
        Settle()
        Assert.Equal({"P1", "P3", "P4"}, modProfile.dt_profpoles.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ID"))))
        ' the grid shows each pole once and its new row, and goes on to P1
        Assert.Equal({"P1", "P3", "P4", ""}, dg.Rows.Cast(Of DataGridViewRow).Select(Function(r) $"{r.Cells("id").Value}"))
        dg.CurrentCell = dg.Rows(0).Cells("id")
        Assert.Equal({"SS1:P1-P3"}, Common_Variables.CCTsegs.Cast(Of CCTDetails).Select(Function(c) $"{c.Segment}:{c.LPole}-{c.rPole}").Distinct())
    End Sub

    <Fact>
    Public Sub ASegmentIsAddedBesideOneImportedWithConstructions()
        ImportThrough("poles with constructions", Route())
        Dim seen = Answering(Sub(d)
                                 answered.Add(d)
                                 Press(d, "OK")
                             End Sub, Sub()
                                          frm.DetailsToolStripMenuItem.PerformClick()
                                          Dim sg = Application.OpenForms.OfType(Of frmSegment)().Single()
                                          sg.BindingNavigatorAddNewItem.PerformClick()
                                          sg.cmbStartPole.SelectedIndex = 2
                                          sg.txtCondCode.Text = "CHERRY"
                                          sg.SaveToolStripButton.PerformClick()
                                      End Sub)
        Settle()
        Assert.Empty(seen)
        Assert.Equal({"SS1:BANANA", "SS2:CHERRY"}, modProfile.dt_segments.Rows.Cast(Of DataRow).Select(Function(r) $"{r("strainsect")}:{r("conductor")}"))
        Assert.Equal({"SS1:P1-P2", "SS1:P2-P3", "SS2:P3-P4"}, Common_Variables.CCTsegs.Cast(Of CCTDetails).Select(Function(c) $"{c.Segment}:{c.LPole}-{c.rPole}").Distinct().OrderBy(Function(x) x))
    End Sub

    <Fact>
    Public Sub RetensionSpanSetsTheTensionThatGivesTheTargetClearance()
        Build()
        Settle()
        Dim cct = Span15()
        Dim clear = Function(c As CCTDetails) modProfile.ProfilePoint(c.Lch, c.Latt, c.Rch, c.Ratt, 100 - c.Lch, c.Sag) - modProfile.GLHeight(100)
        Dim target = CSng(Math.Round(clear(cct) + 1, 2))
        Pick("cct", 100, cct)
        Dim seen = Answering(Sub(d)
                                 answered.Add(d)
                                 If TypeOf d Is frmRetension Then
                                     Dim r = CType(d, frmRetension)
                                     r.txtNew.Text = CStr(target)
                                     r.Button1.PerformClick()
                                 Else
                                     Press(d, "OK")
                                 End If
                             End Sub, Sub() frm.RetensionSpanToolStripMenuItem.PerformClick())
        Settle()
        Assert.Equal(2, seen.Count)
        Assert.StartsWith("Retension|", seen(1))
        ' less sag for more clearance: a higher tension
        Assert.True(CSng(modProfile.dt_segments.Rows(0)("tension")) > 10)
        Assert.Equal(target, clear(Span15()), 1)
    End Sub

    <Fact>
    Public Sub MoveProfileRightShiftsPolesAndGroundAndRedraws()
        Build()
        Dim seen = Answering(Sub(d)
                                 answered.Add(d)
                                 For Each t In AllControls(d).OfType(Of TextBox)()
                                     t.Text = "20"
                                 Next
                                 Press(d, "OK")
                             End Sub, Sub() frm.MoveProfileRightToolStripMenuItem.PerformClick())
        Settle()
        Assert.Single(seen)
        Assert.Equal({"P1@70:10.65", "P2@170:10.65", "P3@270:10.65"}, PoleRows())
        ' a flat start at the first point's level and clearances
        Assert.Equal({"0:10:5.5:7.5", "20:10:5.5:7.5", "120:12:5.5:7.5", "220:8:5.5:7.5", "320:9:5.5:7.5"},
                     modProfile.dt_gnd.Select(Nothing, "chainage").Select(Function(r) $"{r("chainage")}:{r("level")}:{r("clearance1")}:{r("clearance2")}"))
        ' the circuits are drawn again between the moved poles
        Assert.Equal({70.0F, 170.0F}, Common_Variables.CCTsegs.Cast(Of CCTDetails).Select(Function(c) c.Lch).Distinct().OrderBy(Function(x) x))

        ' a ground that bends (imported), the ground grid opened before, and a move that takes P2 past the ground's end
        ImportPoints()
        Answering(Sub(d)
                      answered.Add(d)
                      AllControls(d).OfType(Of TextBox)().First().Text = "70"
                      Press(d, "OK")
                  End Sub, Sub() frm.MoveProfileRightToolStripMenuItem.PerformClick())
        Settle()
        Assert.Equal({"P1@70:9", "P2@120:10"}, PoleRows())
        Assert.Equal({"0:10", "70:10", "120:12", "180:11"}, modProfile.dt_gnd.Select(Nothing, "chainage").Select(Function(r) $"{r("chainage")}:{r("level")}"))
        Assert.Equal(50.0F, modProfile.GetSpanLen("P1", "P2"))
    End Sub

    <Fact>
    Public Sub MeasureGivesTheClearanceBetweenAGroundPickAndACircuitPick()
        Build()
        Settle()
        Dim cct = Span15()
        ' the ground clicked on the canvas, where the window finds an entity of the ground layer
        Dim canvas = frm.Controls.Cast(Of Control)().First(Function(c) c.GetType().Name = "CadWindow")
        Dim field = Function(m As String, f As String) CInt(GetType(frmProfile).Assembly.GetType(m).GetField(f, BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing))
        Dim wnd = field("Profile.modProfile", "hLcWnd"), gnd = field("Profile.Common_Variables", "lgnd")
        Dim at = (From x In Enumerable.Range(1, 20).Select(Function(k) canvas.Width * k \ 21) From y In Enumerable.Range(0, canvas.Height)
                  Where Lcad.PropGetHandle(Lcad.WndGetEntByPoint(wnd, x, y), 3013) = gnd Select New Point(x, y)).First()
        canvas.GetType().GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(canvas, {New MouseEventArgs(MouseButtons.Left, 1, at.X, at.Y, 0)})
        Pick("cct", 100, cct)
        frm.MeasureToolStripMenuItem.PerformClick()
        Dim sagH = modProfile.ProfilePoint(cct.Lch, cct.Latt, cct.Rch, cct.Ratt, 100 - cct.Lch, cct.Sag)
        Assert.StartsWith($"Vertical spacing of {Math.Round(Math.Abs(sagH - modProfile.GLHeight(100)), 2)} @ chainage 100", frm.lblInfo2.Text)
        ' two circuits that do not overlap
        Pick("cct", 200, Common_Variables.CCTsegs.Cast(Of CCTDetails).First(Function(c) c.Lch = 150))
        Dim seen = Answering(Sub(d) Press(d, "OK"), Sub() frm.MeasureToolStripMenuItem.PerformClick())
        Assert.Equal({"Measure|OK"}, seen)
    End Sub
    <Fact>
    Public Sub DeleteRemovesAGroundRowOnceAndTheGridKeepsInStep()
        Dim g = NewGround("Chainage/level")
        Dim dg = g.dg1
        Dim seen = Told(Sub()
                            For Each pt In {"0:10", "50:12", "100:11"}
                                TypeRow(dg, "chainage", pt.Split(":"c)(0), "level", pt.Split(":"c)(1))
                            Next
                            ' at a person's pace: the last row's redraw worker, which reads the rows, is done
                            Settle()
                            dg.CurrentCell = dg.Rows(1).Cells("chainage")
                            dg.ClearSelection()
                            dg.Rows(1).Selected = True
                            KeyDown(dg, Keys.Delete)
                        End Sub)
        Assert.Empty(seen)
        Assert.Equal({"0", "100"}, modProfile.dt_gnd.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("chainage"))))
        ' the grid shows each row once, and its new row
        Assert.Equal(3, dg.Rows.Count)
        g.Dispose()
    End Sub
End Class
