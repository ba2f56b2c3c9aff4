Imports System.Reflection
Imports NPOI.HSSF.UserModel
Imports PnWAPI
Imports PnWAPI.clsPnWAPI
Imports clsCTConn

''' <summary>002 stress-strain sag-tension window (frmSagTenUS) on the shipped 26/7 ACSR wire files
''' (Drake: 1.094 lb/ft, 1.108 in, RBS 31 500 lb; Hawk) and load case "NESC heavy": 0 °F, 0.5 in ice,
''' 4 lb/ft², k 0.31 at 60 % RBS; 35 % initial and 25 % final at 60 °F; creep at 60 °F.</summary>
Public Class StressStrainTests
    Implements IDisposable

    Private Shared ReadOnly Data As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SylaVia", "polesnwires")
    ''' <summary>
    ''' Both names must match ConcantenatedConductorName entries in the shipped wire file exactly,
    ''' since they are compared as text.
    ''' </summary>
    Private Const Drake As String = "Drake 795 kcmil 26/7"
    Private Const Hawk As String = "Hawk 477 kcmil 26/7"
    ''' <summary>The folder of pnw.ini (with its loadings\) of the last Open.</summary>
    Private Shared IniDir As String

    ''' <summary>The API's shared units and wire files as they were before the test.</summary>
    Private ReadOnly WasMetric As Boolean = Metric, WasWireFiles As DataTable = WireFiles

    Public Sub Dispose() Implements IDisposable.Dispose
        Metric = WasMetric
        WireFiles = WasWireFiles
    End Sub

    ''' <summary>Starts the API as 007 does on a copy of the shipped data set up for US units with
    ''' stress-strain on (007 offers this window only then).</summary>
    Private Shared Sub Start()
        Options("version") = "8.0"
        ' The callback gets the copied data folder. It copies the wire file in and rewrites
        ' pnw.ini with two regular expressions, which replace whatever word follows "stressstrain"
        ' and "metric" with true and false.
        Dim api = StartApi(Sub(dir)
                               IniDir = dir
                               File.Copy(Path.Combine(Data, "wirefilesdata.xml"), Path.Combine(dir, "wirefilesdata.xml"))
                               Dim ini = Text.RegularExpressions.Regex.Replace(File.ReadAllText(Path.Combine(dir, "pnw.ini")), """stressstrain"":\s*\w+", """stressstrain"": true")
                               File.WriteAllText(Path.Combine(dir, "pnw.ini"), Text.RegularExpressions.Regex.Replace(ini, """metric"":\s*\w+", """metric"": false"))
                               ' Loadings saved from the window land in this folder, which the
                               ' loadings test finds again through IniDir.
                               Directory.CreateDirectory(Path.Combine(dir, "loadings"))
                           End Sub)
        ' Metric is read back from the API so the shared unit flag agrees with the rewritten
        ' pnw.ini.
        Metric = CBool(api.GetPnWOpt("misc", "metric"))
        Assert.True(CondDB.Contains(Drake))   ' 019 read the wire files too
        ' Each test starts outside trial mode, whatever ran before it.
        PNWCommon.modVarious.TrialMode = False
    End Sub

    ''' <summary>Opens the window as 007's front does (MES 1000, DoCalcs(False)).</summary>
    Private Shared Function Open() As frmSagTenUS
        Start()
        ' MES 1000 gives the 1000 ft span the parabola check relies on. With UseForSegment False
        ' the window stays open after DoCalcs(False), and the newest frmSagTenUS is taken.
        Dim ct As New clsCT1 With {.MES = 1000, .InclinedFt = 0, .UseForSegment = False}
        ct.DoCalcs(False)
        Return Application.OpenForms.OfType(Of frmSagTenUS)().Last()
    End Function

    ''' <summary>Answers a file dialog with <paramref name="file"/>.</summary>
    Private Shared Function Choose(file As String) As Action(Of Form)
        Return Sub(d)
                   ' The exact-type check skips controls derived from ComboBox, so the plain
                   ' DropDown-style file name box is the one filled.
                   AllControls(d).OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                   ' Mnemonic ampersands are stripped before matching. A dialog with a Save button
                   ' gets Save and any other gets Open, so one helper answers both kinds.
                   Press(d, If(AllControls(d).Any(Function(c) TypeOf c Is Button AndAlso c.Text.Replace("&", "") = "Save"), "Save", "Open"))
               End Sub
    End Function

    Private Shared Function Num(v As Object) As Double
        ' Cells may hold numbers or text formatted in the current culture, and converting with
        ' that culture reads both.
        Return Convert.ToDouble(v, Globalization.CultureInfo.CurrentCulture)
    End Function

    ''' <summary>The grid's rows with no wind, ice or k, by temperature.</summary>
    Private Shared Function Unloaded(g As DataGridView) As List(Of DataGridViewRow)
        ' Rows with any wind, ice or k are the loaded cases and are left out. Ordering by TC puts
        ' the remaining rows from coldest to hottest for the monotonic checks.
        Return g.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Num(r.Cells("Wind").Value) = 0 AndAlso Num(r.Cells("ice").Value) = 0 AndAlso Num(r.Cells("k").Value) = 0).OrderBy(Function(r) Num(r.Cells("TC").Value)).ToList()
    End Function

    <Fact>
    Public Sub CalculateGivesSagsAndTensionsThatMoveWithTemperatureAndAMessengerRunsTwice()
        Dim frm = Open()
        Assert.Equal(Drake, frm.concantenated_Conductor_NameComboBox.Text)
        Assert.Empty(Told(Sub() frm.btnCalc.PerformClick()))
        Dim rows = Unloaded(frm.dgvResults)
        ' The seven temperatures are in °F, from 0 up to 212.
        Assert.Equal({0.0, 30, 60, 90, 120, 167, 212}, rows.Select(Function(r) Num(r.Cells("TC").Value)))
        ' Each row is compared with the next colder one, for the initial columns (H, SagFt) and
        ' the final columns (H final, sagft final) alike.
        For i = 1 To rows.Count - 1
            For Each pair In {New String() {"H", "SagFt"}, New String() {"H final", "sagft final"}}
                Assert.True(Num(rows(i).Cells(pair(0)).Value) < Num(rows(i - 1).Cells(pair(0)).Value), pair(0) & " falls")
                Assert.True(Num(rows(i).Cells(pair(1)).Value) > Num(rows(i - 1).Cells(pair(1)).Value), pair(1) & " rises")
            Next
        Next
        ' The parabola check uses precision 1, so both sides are rounded to one decimal. For
        ' example, H = 7000 lb gives 1 094 000 / 56 000 = 19.54 ft.
        For Each r In rows
            Assert.True(Num(r.Cells("sagft final").Value) > Num(r.Cells("SagFt").Value), "final sag over initial")
            ' a 1000 ft level span: sag close to the parabola w S² / 8H
            Assert.Equal(1.094 * 1000 ^ 2 / (8 * Num(r.Cells("H").Value)), Num(r.Cells("SagFt").Value), 1)
        Next
        ' the 25 % final limit at 60 °F governs: 0.25 × 31 500 = 7875 lb (the search stops within 0.5 %)
        Assert.Equal("Governing load limit: final limit", frm.lblGoverning.Text)
        ' 0.5 % of 7875 is 39.4 lb, so the bounds 7836 to 7914 cover 7835.6 to 7914.4. rows(2) is
        ' the 60 °F row.
        Assert.InRange(Num(rows(2).Cells("H final").Value), 7836, 7914)
        ' the loaded row: sqrt((1.094 + 56.6563 π (1.108·0.5 + 0.5²)/144)² + (4 · 2.108/12)²) + 0.31 = 2.513 lb/ft
        Dim loaded = frm.dgvResults.Rows.Cast(Of DataGridViewRow)().Single(Function(r) Num(r.Cells("ice").Value) = 0.5)
        ' Precision 3 compares after rounding both values to thousandths.
        Assert.Equal(2.513, Num(loaded.Cells("effectiveWeight").Value), 3)
        ' 0.6 × 31 500 = 18 900 lb is the 60 % RBS limit of the loaded case.
        Assert.InRange(Num(loaded.Cells("H").Value), 0, 0.6 * 31500)

        ' The bare final sags are kept so that each messenger row can be compared with the same
        ' temperature.
        Dim bareFinal = rows.Select(Function(r) Num(r.Cells("sagft final").Value)).ToList()

        ' as a messenger carrying one 0.5 in cable of 0.3 lb/ft: a second run into the lower grid
        Dim wires = Path.Combine(Data, "wirefilesdata.xml")
        ' The file's bytes are kept because the messenger runs touch it, and Finally writes them
        ' back whatever happens.
        Dim saved = File.ReadAllBytes(wires)
        Try
            frm.chkMessenger.Checked = True
            frm.txtNumExtras.Text = "1" : frm.txtDiamExtra.Text = "0.5" : frm.txtWtExtras.Text = "0.3"
            Assert.Empty(Told(Sub() frm.btnCalc.PerformClick()))
            ' The messenger result goes to the second grid, which becomes visible.
            Assert.True(frm.dgvResults2.Visible)
            Dim rows2 = Unloaded(frm.dgvResults2)
            ' Both grids hold the same unloaded temperatures in the same order, so rows pair by
            ' index.
            Assert.Equal(bareFinal.Count, rows2.Count)
            For i = 0 To bareFinal.Count - 1
                Assert.Equal(1.394, Num(rows2(i).Cells("effectiveWeight").Value), 3)   ' 1.094 + 1 × 0.3
                Assert.True(Num(rows2(i).Cells("sagft final").Value) > bareFinal(i), "the cable adds sag")
            Next
            ' the loaded messenger: sqrt((2.0878 + 0.3 + 0.6180 ice on the cable)² + (4 · (2.108 + 1.5)/12)²) + 2 × 0.31
            Assert.Equal(3.857, Num(frm.dgvResults2.Rows(0).Cells("effectiveWeight").Value), 3)
            ' a second messenger calculation in the window: the wire files keep their own conductors only
            Assert.Empty(Told(Sub() frm.btnCalc.PerformClick()))
            Dim dt As New DataTable
            dt.ReadXml(wires)
            ' The names are sorted, so Drake comes before Hawk; any added row would break the
            ' equality.
            Assert.Equal({Drake, Hawk}, dt.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("ConcantenatedConductorName"))).OrderBy(Function(n) n))
        Finally
            File.WriteAllBytes(wires, saved)
            frm.Close()
        End Try
    End Sub

    ''' <summary>019's sag (through the window's own API, started when the window first opens).</summary>
    Private Shared Function SagCalc(h As Single, w As Single, span As Single) As Single
        Return modClsCT.api.SagCalc(h, w, span, 0)
    End Function

    <Fact>
    Public Sub StringingTableExportWritesTheSagsOfTheApiAndIsRefusedInTrial()
        Dim frm = Open()
        Try
            ' Messages from this calculation are ignored; it only fills dgvStrTemps for the
            ' export.
            Told(Sub() frm.btnCalc.PerformClick())
            Dim xls = Path.Combine(NewTempDir(), "str.xls")
            frm.TabControl1.SelectedTab = frm.TabPage3
            frm.txtSave.Text = xls
            ' Spans of 100, 200 and 300 ft, one sheet row each.
            frm.txtMin.Text = "100" : frm.txtMax.Text = "300" : frm.txtInc.Text = "100"
            Assert.Equal({"Stringing tables|File saved"}, Told(Sub() frm.btnCalc1.PerformClick()))
            ' Each row of dgvStrTemps is one temperature and maps to sheet column c + 1, while
            ' column 0 holds the span.
            Dim report = frm.dgvStrTemps.Rows.Cast(Of DataGridViewRow)().ToList()
            Using fs As New FileStream(xls, FileMode.Open, FileAccess.Read)
                Dim sh = New HSSFWorkbook(fs).GetSheet("Stringing")
                ' Title and header rows are skipped by keeping only rows with a number in column
                ' 1.
                Dim spans = Enumerable.Range(0, sh.LastRowNum + 1).Select(Function(i) sh.GetRow(i)).Where(Function(r) r IsNot Nothing AndAlso r.GetCell(1) IsNot Nothing AndAlso r.GetCell(1).CellType = NPOI.SS.UserModel.CellType.Numeric).ToList()
                Assert.Equal({"100", "200", "300"}, spans.Select(Function(r) r.GetCell(0).ToString()))
                For Each r In spans
                    For c = 0 To report.Count - 1
                        ' initial tension and weight of each temperature row, through 019's SagCalc
                        Dim sag = Math.Round(SagCalc(Num(report(c).Cells("H").Value), Num(report(c).Cells("effectiveWeight").Value), CSng(r.GetCell(0).ToString())), 2)
                        Assert.Equal(sag, r.GetCell(c + 1).NumericCellValue, 2)
                    Next
                Next
                ' Column 4 holds the fourth temperature row, and its sag must grow from the 100 ft
                ' span to the 300 ft span.
                Assert.True(spans(2).GetCell(4).NumericCellValue > spans(0).GetCell(4).NumericCellValue)
            End Using

            Dim refused = Path.Combine(NewTempDir(), "trial.xls")
            frm.txtSave.Text = refused
            PNWCommon.modVarious.TrialMode = True
            Assert.Equal({"Trial|This function is not available in Trial mode"}, Told(Sub() frm.btnCalc1.PerformClick()))
            ' A refused export must leave no file behind.
            Assert.False(File.Exists(refused))
        Finally
            PNWCommon.modVarious.TrialMode = False
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SavedLoadingsGoUnderLoadingsAndBrowsingToThemShowsTheirLimits()
        Dim frm = Open()
        Try
            frm.TabControl1.SelectedTab = frm.TabPage2
            ' the temperatures scrolled down by the wheel, a double click into the new row's temperature, nothing
            ' typed, then a click on 212: the click lands there, and no row is added
            Dim g = frm.dgTemps
            ' OnMouseWheel is protected, so it is called through reflection. A delta of −120 is
            ' one notch downwards at point (5, 50).
            GetType(DataGridView).GetMethod("OnMouseWheel", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {New MouseEventArgs(MouseButtons.None, 0, 5, 50, -120)})
            DoubleClickCell(g, g.NewRowIndex, "temp")
            ' Row 6 is the seventh row, which holds 212.
            ClickCell(g, 6, "temp")
            Assert.Equal("212", $"{g.CurrentCell.Value}")
            ' Seven temperatures plus the grid's empty new row, so the abandoned edit added
            ' nothing.
            Assert.Equal({"0", "30", "60", "90", "120", "167", "212", ""}, g.Rows.Cast(Of DataGridViewRow).Select(Function(r) $"{r.Cells("temp").Value}"))
            Dim limits = DirectCast(frm.dgLoadings.DataSource, DataTable)
            ' The limit is changed before saving, so the file holds 55.
            limits.Rows(0)("limit") = 55
            Assert.Empty(Told(Sub() frm.btnSaveLoadings.PerformClick(), Choose("light55.xml")))
            ' Given only a bare name, the save lands in the loadings folder made in Start.
            Dim saved = Path.Combine(IniDir, "loadings", "light55.xml")
            Assert.True(File.Exists(saved))
            Assert.Contains("light55", frm.cmbLoadNames.Items.Cast(Of String)())

            ' Setting 70 before loading proves that the load replaces the table with the saved 55.
            limits.Rows(0)("limit") = 70
            Assert.Empty(Told(Sub() frm.btnLoadLoadings.PerformClick(), Choose(saved)))
            Assert.Equal("Load case in use: light55", frm.lblLoad.Text)
            Assert.Equal(55.0, Num(DirectCast(frm.dgLoadings.DataSource, DataTable).Rows(0)("limit")))
            ' The value is checked both in the bound table and in the grid cell.
            Assert.Equal(55.0, Num(frm.dgLoadings.Rows(0).Cells("limit").Value))
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SettingsSavedToAFileOpenAgain()
        Dim frm = Open()
        Try
            Dim file = Path.Combine(NewTempDir(), "line a.xml")
            frm.concantenated_Conductor_NameComboBox.Text = Hawk
            ' Every value differs from what is set before reopening, so each one must come back
            ' from the file.
            frm.SPanFtTxtBox.Text = "850" : frm.txtDesc.Text = "Line A" : frm.chkCreep.Checked = False
            frm.chkMessenger.Checked = True : frm.txtNumExtras.Text = "2" : frm.radkMess.Checked = True
            Assert.Empty(Told(Sub() frm.SaveToolStripMenuItem.PerformClick(), Choose(file)))
            Assert.Contains("<saveddata>", IO.File.ReadAllText(file))

            ' Opposite values are set before Open, so the checks below pass only if the file
            ' restores them.
            frm.concantenated_Conductor_NameComboBox.Text = Drake
            frm.SPanFtTxtBox.Text = "500" : frm.txtDesc.Text = "" : frm.chkCreep.Checked = True
            frm.chkMessenger.Checked = False : frm.txtNumExtras.Text = "" : frm.radkAll.Checked = True
            Assert.Empty(Told(Sub() frm.OpenToolStripMenuItem.PerformClick(), Choose(file)))
            Assert.Equal(Hawk, frm.concantenated_Conductor_NameComboBox.Text)
            Assert.Equal({"850", "Line A", "2"}, {frm.SPanFtTxtBox.Text, frm.txtDesc.Text, frm.txtNumExtras.Text})
            Assert.Equal({False, True, True}, {frm.chkCreep.Checked, frm.chkMessenger.Checked, frm.radkMess.Checked})
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ReturnToSegmentHandsBackTheTickedTensionsAndTheSettings()
        ' Only Start runs here; the window comes from DoCalcs(True) inside Told, which hands it to
        ' the handler.
        Start()
        ' UseForSegment True makes btntoSeg visible, MES 600 reappears as rs in the saved
        ' settings, and DefCond puts Hawk in the window.
        Dim ct As New clsCT1 With {.MES = 600, .InclinedFt = 0, .UseForSegment = True, .DefCond = Hawk}
        Dim tension60 As Object = Nothing, weight60 As Object = Nothing, shown As Boolean, failed As Exception = Nothing
        Dim seen = Told(Sub() ct.DoCalcs(True),
             Sub(d)
                 Dim frm = DirectCast(d, frmSagTenUS)
                 ' An exception in the handler is kept and the window closed, so that Told can
                 ' return; the exception is then rethrown from the test body.
                 Try
                     shown = frm.btntoSeg.Visible
                     frm.btnCalc.PerformClick()
                     Dim row = Unloaded(frm.dgvResults).Single(Function(r) Num(r.Cells("TC").Value) = 60)
                     ' Only ticked rows are handed back, and the 60 °F row gives the key 60d.
                     row.Cells("include").Value = True
                     tension60 = row.Cells("H final").Value : weight60 = row.Cells("effectiveWeight").Value
                     frm.btntoSeg.PerformClick()
                 Catch ex As Exception
                     failed = ex
                     frm.Close()
                 End Try
             End Sub)
        If failed IsNot Nothing Then Throw failed
        Assert.Empty(seen)
        Assert.True(shown)
        Dim tt = ct.Temp_Tens
        ' The order of the keys is part of this check.
        Assert.Equal({"60d", "condcode", "descript"}, tt.Keys)
        Assert.Equal(Hawk, tt("condcode"))
        Dim line = tt("60d")
        ' The entry's tension and weight are read through reflection on its fields.
        Assert.Equal(Num(tension60), Num(line.GetType().GetField("tension").GetValue(line)))
        Assert.Equal(Num(weight60), Num(line.GetType().GetField("weight").GetValue(line)), 3)
        Dim ds As New DataSet
        ' XMLcontents parses as a DataSet whose saveddata table holds item/value pairs.
        ds.ReadXml(New StringReader(ct.XMLcontents))
        Dim saved = ds.Tables("saveddata").Rows.Cast(Of DataRow)().ToDictionary(Function(r) CStr(r("item")), Function(r) CStr(r("value")))
        Assert.Equal(Hawk, saved("condname"))
        Assert.Equal("600", saved("rs"))
    End Sub

    <Fact>
    Public Sub ConductorSearchByMaterialAndByNameChoosesTheConductor()
        Dim frm = Open()
        Try
            Dim counts As New List(Of Integer), chosen As String = Nothing
            Dim seen = Told(Sub() frm.btnCondsearch.PerformClick(),
                 Sub(d)
                     Dim s = DirectCast(d, frmCondSearch)
                     ' Filtering on Material ACSR leaves both conductors.
                     s.cmbFields.Text = "Material" : s.TextBox1.Text = "ACSR" : s.btnFilter.PerformClick()
                     counts.Add(s.dgv1.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
                     ' The lower-case "hawk" still finds Hawk, so the name filter ignores case.
                     s.cmbFields.Text = "Conductor Name" : s.TextBox1.Text = "hawk" : s.btnFilter.PerformClick()
                     counts.Add(s.dgv1.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
                     s.dgv1.Rows(0).Selected = True
                     s.btnUse.PerformClick()
                     chosen = s.SelectedCond
                     ' The window is closed here only if Use left it open.
                     If s.Visible Then s.Close()
                 End Sub)
            Assert.Empty(seen)
            Assert.Equal({2, 1}, counts)
            Assert.Equal(Hawk, chosen)
            Assert.Equal(Hawk, frm.concantenated_Conductor_NameComboBox.Text)
            Assert.Equal(Hawk, frm.lblCond.Text)
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CalculateWithNoConductorChosenReportsIt()
        Dim frm = Open()
        Try
            Dim seen = Told(Sub()
                                ' Clearing both the index and the text leaves no conductor chosen.
                                frm.concantenated_Conductor_NameComboBox.SelectedIndex = -1
                                frm.concantenated_Conductor_NameComboBox.Text = ""
                                frm.btnCalc.PerformClick()
                            End Sub)
            ' every step that looks the conductor up reports it, the calculation among them
            Assert.Contains("ChooseCond|Index was outside the bounds of the array.", seen)
            Assert.Contains("CalcAll_Click|Index was outside the bounds of the array.", seen)
        Finally
            frm.Close()
        End Try
    End Sub
End Class
