Imports System.Text.RegularExpressions
Imports ExcelDataReader
Imports Profile
Imports Profile.modProfile

''' <summary>
''' 020's outputs on a profile the test builds in the window's own tables: three poles 100 m
''' apart, ground level but for a 6 m hump under the second span, one strain section of BANANA at two
''' temperatures. PDF report, DXF, the three schedules, plan view DXF, clearance checks, trial refusals.
''' </summary>
Public Class ProfileOutputsTests

    ''' <summary>
    ''' The pole IDs in chainage order. Index i stands at chainage i*100 and easting 1000 + i*100,
    ''' so PB2 sits at 100 m with easting 1100, and the asserts below check both values.
    ''' </summary>
    Private Shared ReadOnly Poles As String() = {"PA1", "PB2", "PC3"}

    ''' <summary>
    ''' Builds the profile every output runs on. The ground is typed through the ground window's
    ''' grid. The poles, attachment points, segment and temperature rows are written straight into
    ''' the module-level tables. A last DrawPic computes the circuit spans that the reports, DXF
    ''' files and checks read.
    ''' </summary>
    Private Shared Function NewProfile() As frmProfile
        TipLoadTests.Start()
        ' Set before the window is made. Shut clears it again after the window closes.
        PNWCommon.ProfOpen = True
        Dim frm As frmProfile = Nothing
        ' The Assert.Empty calls fail the build at once if Answering returns any entry for the
        ' window's opening or for the ground entry.
        Assert.Empty(Answering(Sub(d) Press(d, "OK"), Sub()
                                                         frm = New frmProfile()
                                                         frm.Show()
                                                     End Sub))
        Assert.Empty(Answering(Sub(d) Press(d, "OK"), Sub()
                                                         frm.ManualEntryToolStripMenuItem.PerformClick()
                                                         Dim gnd = Application.OpenForms.OfType(Of frmGround)().Single()
                                                         ' The ground is level at 100 from 0 to 200 m, except
                                                         ' for a 6 m rise at chainage 150, midway under the
                                                         ' PB2–PC3 span. That rise is the only ground feature
                                                         ' that differs between the two spans.
                                                         For Each g In {"0:100", "100:100", "150:106", "200:100"}
                                                             TypeRow(gnd.dg1, "chainage", g.Split(":"c)(0), "level", g.Split(":"c)(1))
                                                         Next
                                                         gnd.Close()
                                                     End Sub))
        For i = 0 To 2
            Dim r = dt_profpoles.NewRow
            ' Every pole stands 12 m above ground, is 14 m long and is sunk 2 m, so height and
            ' depth add up to the length.
            r("id") = Poles(i) : r("distance") = i * 100 : r("heightag") = 12 : r("length") = 14 : r("sunk") = 2
            r("easting") = 1000 + i * 100 : r("northing") = 5000 : r("structure") = "" : r("strorient") = 0
            dt_profpoles.Rows.Add(r)
            ' S1's attachment on this pole, at the pole's chainage and 11 m up. The values are
            ' positional, in the table's column order.
            dt_seg_attpt.Rows.Add("S1", True, Poles(i), i * 100, 11, "", False)
        Next
        Dim s = dt_segments.NewRow
        s("strainsect") = "S1" : s("conductor") = "BANANA" : s("numconds") = 3 : s("useconstr") = False
        s("tension") = "20" : s("tensionunits") = "%CBL" : s("mes") = -2 : s("mestype") = -2
        dt_segments.Rows.Add(s)
        ' Two temperatures for S1, 75 and 15. The conductor schedule lists each span at both, and
        ' the clearance check reports one span at 75.
        dt_seg_temps.Rows.Add("S1", True, "Max operating", 75, 255, 0)
        dt_seg_temps.Rows.Add("S1", True, "Everyday", 15, 65280, 0)
        ' DrawPic turns the rows above into the drawn profile and its circuits. Any dialog it
        ' raises is answered OK.
        Assert.Empty(Answering(Sub(d) Press(d, "OK"), Sub() frm.DrawPic()))
        Return frm
    End Function

    ''' <summary>Answers the dialogs of an output job: report details closed as they stand, a file
    ''' dialog or the DXF dialog given <paramref name="file"/>, an input box given <paramref name="input"/>,
    ''' anything else OK.</summary>
    Private Shared Function Answer(file As String, Optional input As String = "") As Action(Of Form)
        ' One handler answers every dialog of a job. It tells them apart by form type, then by the
        ' "Save As" caption. In a file dialog, the first editable (DropDown) combo box takes the
        ' file name.
        Return Sub(d)
                   If TypeOf d Is frmSpanDetails Then
                       d.Close()
                   ElseIf TypeOf d Is DXFout Then
                       CType(d, DXFout).txtFile.Text = file
                       Press(d, "OK")
                   ElseIf d.Text = "Save As" Then
                       AllControls(d).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                       Press(d, "Save")
                   ElseIf input.Length > 0 AndAlso AllControls(d).OfType(Of TextBox)().Any() Then
                       AllControls(d).OfType(Of TextBox)().First().Text = input
                       Press(d, "OK")
                   Else
                       Press(d, "OK")
                   End If
               End Sub
    End Function

    ''' <summary>Closes the window without saving.</summary>
    Private Shared Sub Shut(frm As frmProfile)
        ' Closing asks whether to save, and "No" discards the profile so nothing is written.
        ' ProfOpen is reset only after the close.
        Answering(Sub(d) Press(d, "No"), Sub() frm.Close())
        PNWCommon.ProfOpen = False
    End Sub

    ''' <summary>Runs a job with the trial gate open and the licence values 007 fills in, answering its dialogs.</summary>
    Private Shared Function Gated(answer As Action(Of Form), run As Action) As List(Of String)
        ' Clearing TrialMode opens the gate for this run. The Finally sets it back to True even if
        ' the job or an assert inside it throws, so later tests still start in trial mode.
        PNWCommon.modVarious.TrialMode = False
        Try
            Dim seen As List(Of String) = Nothing
            TipLoadTests.WithLicenceValues(Sub() seen = Answering(answer, run))
            Return seen
        Finally
            PNWCommon.modVarious.TrialMode = True
        End Try
    End Function

    ''' <summary>Group code/value pairs of a DXF file.</summary>
    Private Shared Function DxfPairs(file As String) As List(Of KeyValuePair(Of Integer, String))
        ' DXF stores each group as two lines, the code and then its value. Stepping by two up to
        ' Length - 2 reads whole pairs and ignores a trailing odd line. CInt throws if a code line
        ' is not numeric.
        Dim lines = IO.File.ReadAllLines(file), pairs As New List(Of KeyValuePair(Of Integer, String))
        For i = 0 To lines.Length - 2 Step 2
            pairs.Add(New KeyValuePair(Of Integer, String)(CInt(lines(i).Trim), lines(i + 1).Trim))
        Next
        Return pairs
    End Function

    ''' <summary>Entities of a DXF (after ENTITIES), each as its group values with the type under 0.</summary>
    Private Shared Function DxfEntities(file As String) As List(Of Dictionary(Of Integer, String))
        ' Pairs before the ENTITIES name are skipped. After it, each code 0 starts a new
        ' dictionary. Section markers that follow, such as ENDSEC and EOF, also become entries,
        ' which the type filters in the tests pass over.
        Dim ents As New List(Of Dictionary(Of Integer, String)), inEnt = False
        For Each p In DxfPairs(file)
            If p.Key = 2 AndAlso p.Value = "ENTITIES" Then
                inEnt = True
            ElseIf inEnt AndAlso p.Key = 0 Then
                ents.Add(New Dictionary(Of Integer, String) From {{0, p.Value}})
            ElseIf inEnt Then
                ' A code repeated within one entity overwrites the earlier one, so only its last
                ' value is kept.
                ents.Last()(p.Key) = p.Value
            End If
        Next
        Return ents
    End Function

    ''' <summary>The rows of an .xls's only sheet, as text.</summary>
    Private Shared Function XlsRows(xls As String, sheet As String) As List(Of String())
        ' The reader starts on the first sheet, whose name must equal the sheet argument. Null
        ' cells become "", so each row is an array of FieldCount strings.
        Dim rows As New List(Of String())
        Using fs = IO.File.OpenRead(xls), rd = ExcelReaderFactory.CreateReader(fs)
            Assert.Equal(sheet, rd.Name)
            While rd.Read()
                rows.Add(Enumerable.Range(0, rd.FieldCount).Select(Function(i) If(rd.GetValue(i), "").ToString).ToArray())
            End While
        End Using
        Return rows
    End Function

    ''' <summary>The text PDFsharp wrote in its WinAnsi fonts: the literal strings each page shows.</summary>
    Private Shared Function PdfText(file As String) As String
        ' Each page's content stream is searched for literal strings followed by Tj. Backslash
        ' escapes are then stripped, so "\(" becomes "(". Strings are joined with no separator,
        ' and a newline ends each page.
        Dim sb As New Text.StringBuilder
        Using doc = PdfSharp.Pdf.IO.PdfReader.Open(file, PdfSharp.Pdf.IO.PdfDocumentOpenMode.ReadOnly)
            For Each page As PdfSharp.Pdf.PdfPage In doc.Pages
                ' The unfiltered content is decoded as code page 1252, matching the WinAnsi fonts.
                Dim content = Text.Encoding.GetEncoding(1252).GetString(page.Contents.CreateSingleContent().Stream.UnfilteredValue)
                For Each m As Match In Regex.Matches(content, "\(((?:\\.|[^\\)])*)\)\s*Tj")
                    sb.Append(Regex.Replace(m.Groups(1).Value, "\\(.)", "$1"))
                Next
                sb.AppendLine()
            Next
        End Using
        Return sb.ToString
    End Function

    <Fact>
    Public Sub PdfReportIsWrittenAndHoldsThePoleIDs()
        Dim frm = NewProfile()
        ' One second back, so a PDF written within the same second as the click still passes the
        ' LastWriteTime filter.
        Dim since = Now.AddSeconds(-1)
        Dim pdf As String = Nothing
        ' No path is given for the report. The loop instead looks in the temp folder for a PDF
        ' written since the click.
        Gated(Answer(""), Sub()
                              frm.PDFReportToolStripMenuItem.PerformClick()
                              Dim until = Now.AddSeconds(90)
                              ' Polls for up to 90 s, pumping messages so the job can progress. A
                              ' file counts only once PdfReader opens it without throwing; until
                              ' then the exception is swallowed and polling goes on.
                              While pdf Is Nothing AndAlso Now < until
                                  Application.DoEvents()
                                  Threading.Thread.Sleep(100)
                                  For Each f In New IO.DirectoryInfo(IO.Path.GetTempPath()).GetFiles("*.pdf").Where(Function(x) x.LastWriteTime >= since)
                                      Try
                                          PdfSharp.Pdf.IO.PdfReader.Open(f.FullName, PdfSharp.Pdf.IO.PdfDocumentOpenMode.ReadOnly).Dispose()
                                          pdf = f.FullName
                                      Catch ex As Exception
                                      End Try
                                  Next
                              End While
                          End Sub)
        Shut(frm)
        Assert.NotNull(pdf)
        Dim txt = PdfText(pdf)
        Assert.Contains("ProfileReport", txt)
        For Each id In Poles
            ' Because the text runs are joined without spaces, each label and value read together,
            ' as in "ID:PA1Chainage:".
            Assert.Contains("ID:" & id & "Chainage:", txt)
        Next
    End Sub

    <Fact>
    Public Sub DxfHasGroundAndPolesLayersWithThePoleLinesAtTheirChainages()
        Dim frm = NewProfile()
        ProfileTests.Settle()
        ' the second ground row has no clearances of its own (the options' 5.5 and 7.5 stand)
        dt_gnd.Select(Nothing, "chainage")(1)("clearance1") = DBNull.Value
        dt_gnd.Select(Nothing, "chainage")(1)("clearance2") = DBNull.Value
        Dim dxf = IO.Path.Combine(NewTempDir(), "profile.dxf")
        Dim seen = Gated(Answer(dxf), Sub() frm.ExportToDXFToolStripMenuItem1.PerformClick())
        Shut(frm)
        Assert.Contains(seen, Function(s) s.StartsWith("DXF Export"))
        Assert.DoesNotContain(seen, Function(s) s.Contains("Error in drawgnd"))
        Dim pairs = DxfPairs(dxf)
        ' Each layer name must appear as a code 2 value somewhere in the file. The last pair's
        ' value must be EOF.
        For Each l In {"GROUND", "POLES", "S1_CCTS"}
            Assert.Contains(pairs, Function(p) p.Key = 2 AndAlso p.Value = l)
        Next
        Assert.Equal("EOF", pairs.Last().Value)
        Dim ents = DxfEntities(dxf)
        ' the ground and its two clearance lines
        Assert.Equal(3, ents.Where(Function(e) e(0) = "POLYLINE" AndAlso e(8) = "GROUND").Count())
        ' A pole line is a LINE on POLES with equal x (codes 10 and 11) and different y (codes 20
        ' and 21); the coordinates are compared as text. Its distinct x values must be the
        ' chainages 0, 100 and 200.
        Dim poleLines = ents.Where(Function(e) e(0) = "LINE" AndAlso e(8) = "POLES" AndAlso e(10) = e(11) AndAlso e(20) <> e(21))
        Assert.Equal({0.0, 100.0, 200.0}, poleLines.Select(Function(e) CDbl(e(10))).Distinct().OrderBy(Function(x) x))
    End Sub

    <Fact>
    Public Sub PoleScheduleReadsBackWithThePoleRows()
        Dim frm = NewProfile()
        Dim xls = IO.Path.Combine(NewTempDir(), "poles.xls")
        Dim seen = Gated(Answer(xls), Sub() frm.PoleScheduleToolStripMenuItem.PerformClick())
        Shut(frm)
        Assert.Contains(seen, Function(s) s.StartsWith("Export poles"))
        Dim rows = XlsRows(xls, "Poles")
        ' Row 0 holds the headings and rows 1 to 3 hold the poles in order. Row 5 holds the footer
        ' text; row 4 is not checked.
        Assert.Equal({"ID", "Pole Type", "Chainage", "Height"}, rows(0).Take(4))
        Assert.Equal(Poles, rows.Skip(1).Take(3).Select(Function(r) r(0)))
        Assert.Equal({"0", "100", "200"}, rows.Skip(1).Take(3).Select(Function(r) r(2)))
        Assert.StartsWith("Pole schedule for project", rows(5)(0))
    End Sub

    <Fact>
    Public Sub ConductorScheduleReadsBackWithTheSegmentAndSpanRows()
        Dim frm = NewProfile()
        Dim xls = IO.Path.Combine(NewTempDir(), "conds.xls")
        Dim seen As List(Of String) = Nothing
        ' This job is not run through Gated, so TrialMode is left as NewProfile's setup has it.
        TipLoadTests.WithLicenceValues(Sub() seen = Answering(Answer(xls), Sub() frm.ConductorScheduleToolStripMenuItem.PerformClick()))
        Shut(frm)
        Assert.Contains(seen, Function(s) s.StartsWith("Export poles"))
        Dim rows = XlsRows(xls, "Segments")
        Assert.Equal({"PA1", "PC3", "S1", "3", "BANANA", "2", "200"}, rows(1).Take(7))
        ' each span at its two temperatures, lowest first
        Assert.Equal({"PA1 - PB2", "", "PB2 - PC3", ""}, rows.Skip(1).Take(4).Select(Function(r) r(10)))
        Assert.Equal({"15", "75", "15", "75"}, rows.Skip(1).Take(4).Select(Function(r) r(12)))
        ' Rows 1 and 2 are the first span at 15 and 75 (see the line above). Column 13 must be
        ' larger at 75.
        Assert.True(CDbl(rows(2)(13)) > CDbl(rows(1)(13)))
    End Sub

    <Fact>
    Public Sub PolePositionsReadBackWithThePoleCoordinates()
        Dim frm = NewProfile()
        Dim xls = IO.Path.Combine(NewTempDir(), "positions.xls")
        Dim seen As List(Of String) = Nothing
        TipLoadTests.WithLicenceValues(Sub() seen = Answering(Answer(xls), Sub() frm.PolePositionsToolStripMenuItem.PerformClick()))
        Shut(frm)
        Assert.Contains(seen, Function(s) s.StartsWith("Export pole positions"))
        Dim rows = XlsRows(xls, "Poles")
        Assert.Equal({"ID", "Easting", "Northing", "Elevation"}, rows(0))
        Assert.Equal(Poles, rows.Skip(1).Take(3).Select(Function(r) r(0)))
        ' PB2's row: easting 1000 + 100, northing 5000, and elevation 100, the ground level at
        ' chainage 100.
        Assert.Equal({"PB2", "1100", "5000", "100"}, rows(2))
    End Sub

    <Fact>
    Public Sub PlanViewWritesItsDxf()
        Dim frm = NewProfile()
        Dim dxf = IO.Path.Combine(NewTempDir(), "plan.dxf")
        ' BeginInvoke posts the DXF click and the close to run after this handler returns. The
        ' file dialog that the click raises then reaches the Else branch and is given the path.
        Answering(Sub(d)
                      If TypeOf d Is frmPlanView Then
                          d.BeginInvoke(Sub()
                                            CType(d, frmPlanView).btnDXF.PerformClick()
                                            d.Close()
                                        End Sub)
                      Else
                          Answer(dxf)(d)
                      End If
                  End Sub, Sub() frm.PlanViewToolStripMenuItem.PerformClick())
        Shut(frm)
        Dim ents = DxfEntities(dxf)
        ' The CIRCLE entities sit at the three pole eastings, in pole order. The TEXT entities
        ' carry the pole IDs under code 1.
        Assert.Equal({"1000", "1100", "1200"}, ents.Where(Function(e) e(0) = "CIRCLE").Select(Function(e) e(10)))
        Assert.Equal(Poles, ents.Where(Function(e) e(0) = "TEXT").Select(Function(e) e(1)))
        Assert.Contains(ents, Function(e) e(0) = "VERTEX" AndAlso e(8) = "CCTS")
    End Sub

    <Fact>
    Public Sub ClearanceCheckListsTheLowSpanOnly()
        Dim frm = NewProfile()
        ' The input box is given 6.5. Only the span over the 6 m rise, PB2–PC3, and only at 75
        ' degrees, may appear in the result grid.
        Answering(Answer("", "6.5"), Sub() frm.CheckAllClearancesToolStripMenuItem.PerformClick())
        Dim grid = Application.OpenForms.OfType(Of PNWReports.frmGrid0)().Single()
        ' Each grid row is keyed as from-to@temperature, taken from cells 0, 1 and 3.
        Dim rows = grid.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(0).Value & "-" & r.Cells(1).Value & "@" & r.Cells(3).Value).ToList()
        grid.Close()
        Shut(frm)
        Assert.Equal({"PB2-PC3@75"}, rows)
    End Sub

    <Fact>
    Public Sub GatedOutputsAreRefusedInTrial()
        Dim frm = NewProfile()
        ' With trial mode on, each gated item must raise just one dialog, captioned Trial, and
        ' answered OK.
        PNWCommon.modVarious.TrialMode = True
        For Each item In {frm.PDFReportToolStripMenuItem, frm.ExportToDXFToolStripMenuItem1, frm.PoleScheduleToolStripMenuItem}
            Dim seen = Answering(Sub(d) Press(d, "OK"), Sub() item.PerformClick())
            Assert.Equal({"Trial|OK"}, seen)
        Next
        Shut(frm)
    End Sub

    <Fact>
    Public Sub ReportDetailsAreKeptInOptionsIni()
        Dim frm = NewProfile()
        Answering(Sub(d)
                      ' Unchecks list item 2. The asserts below show it is the Sag detail, both in
                      ' DetailstoPrint and in the options ini.
                      CType(d, frmSpanDetails).CLB1.SetItemChecked(2, False)
                      d.Close()
                  End Sub, Sub() frm.ReportDetailsToolStripMenuItem.PerformClick())
        Shut(frm)
        Assert.DoesNotContain("Sag", DetailstoPrint)
        Assert.Contains("Cond", DetailstoPrint)
        Dim ini = New PNWCommon.IniReader(CStr(PnWAPI.clsPnWAPI.Options("optionsinipath")))
        Assert.Equal("Unchecked", ini.ReadString("printdetails", "Sag"))
        Assert.Equal("Checked", ini.ReadString("printdetails", "Conductor"))
    End Sub

    <Fact>
    Public Sub CopyScreenTakesTheClientAreaWithTheDrawing()
        Dim frm = NewProfile()
        Application.DoEvents()
        Dim size = frm.ClientSize
        ' GetFormImage is private and is reached by reflection. It runs before Shut closes the
        ' window.
        Dim bmp = CType(GetType(frmProfile).GetMethod("GetFormImage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, Nothing), Bitmap)
        Shut(frm)
        Assert.Equal(size, bmp.Size)
        Dim colours As New HashSet(Of Integer)
        ' Samples every third pixel in both directions. More than four distinct colours shows the
        ' image holds the drawing rather than a plain background.
        For x = 0 To bmp.Width - 1 Step 3
            For y = 0 To bmp.Height - 1 Step 3
                colours.Add(bmp.GetPixel(x, y).ToArgb())
            Next
        Next
        Assert.True(colours.Count > 4, colours.Count.ToString)
    End Sub

    ''' <summary>A second strain section S2 of BANANA, 9.5 m up on the same poles (the middle one at
    ''' <paramref name="midHt"/>), at 75 and 15 degrees.</summary>
    Private Shared Sub AddS2(Optional midHt As Single = 9.5)
        Dim s = dt_segments.NewRow
        s("strainsect") = "S2" : s("conductor") = "BANANA" : s("numconds") = 3 : s("useconstr") = False
        s("tension") = "20" : s("tensionunits") = "%CBL" : s("mes") = -2 : s("mestype") = -2
        dt_segments.Rows.Add(s)
        For i = 0 To 2
            ' The end attachments are at 9.5 m and the middle one at midHt. With the default, S2
            ' runs level, 1.5 m under S1's 11 m.
            dt_seg_attpt.Rows.Add("S2", True, Poles(i), i * 100, If(i = 1, midHt, 9.5), "", False)
        Next
        dt_seg_temps.Rows.Add("S2", True, "Max operating", 75, 255, 0)
        dt_seg_temps.Rows.Add("S2", True, "Everyday", 15, 65280, 0)
    End Sub

    <Fact>
    Public Sub EachSectionWithoutTheUpliftTemperatureIsCheckedForUpliftAtIt()
        Dim frm = NewProfile()
        ' S1 takes the uplift temperature (0, pnw.ini) among its own; S2 does not, and pulls its
        ' middle pole up (hung 1 m up between ends at 9.5 m)
        dt_seg_temps.Rows.Add("S1", True, "Cold", 0, 16711680, 0)
        AddS2(1)
        Answering(Sub(d) Press(d, "OK"), Sub() frm.DrawPic())
        ProfileTests.Settle()
        ' PolesDet is keyed by pole ID. The Uplift flags are read only after Settle has let the
        ' drawing's workers post their results.
        Dim uplift = Poles.Where(Function(p) CType(Common_Variables.PolesDet(p), PoleDetails).Uplift).ToArray()
        Shut(frm)
        Assert.Equal({"PB2"}, uplift)
    End Sub

    <Fact>
    Public Sub IntercircuitCheckListsASecondCircuitHungTooClose()
        Dim frm = NewProfile()
        ' S2 1.5 m under S1 on the same poles: S1 hot (sag 1.79) over S2 cold (0.72) leaves 0.43 m mid-span
        AddS2()
        Answering(Sub(d) Press(d, "OK"), Sub() frm.DrawPic())
        ' The input box is given 2 as the required intercircuit clearance.
        Answering(Answer("", "2"), Sub() frm.CheckIntercircuitClearancesToolStripMenuItem.PerformClick())
        Dim grid = Application.OpenForms.OfType(Of PNWReports.frmGrid0)().Single()
        Dim rows = grid.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join(";", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value))).ToList()
        grid.Close()
        Shut(frm)
        Assert.Equal(2, rows.Count)
        ' Every row must pair S1 at 75 over S2 at 15. Column 4 holds the mid-span chainages 50 and
        ' 150. Column 5 holds the gap: 1.5 - 1.79 + 0.72 = 0.43, inside the allowed range of 0.4
        ' to 0.46.
        Assert.All(rows, Sub(r) Assert.StartsWith("S1;75;S2;15;", r))
        Assert.Equal({"50", "150"}, rows.Select(Function(r) r.Split(";"c)(4)))
        Assert.All(rows, Sub(r) Assert.InRange(CDbl(r.Split(";"c)(5)), 0.4, 0.46))
    End Sub
End Class
