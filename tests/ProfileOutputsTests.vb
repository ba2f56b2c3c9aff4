Imports System.Text.RegularExpressions
Imports ExcelDataReader
Imports Profile
Imports Profile.modProfile

''' <summary>
''' 020's outputs (Step 15) on a profile the test builds in the window's own tables: three poles 100 m
''' apart, ground level but for a 6 m hump under the second span, one strain section of BANANA at two
''' temperatures. PDF report, DXF, the three schedules, plan view DXF, clearance checks, trial refusals.
''' </summary>
Public Class ProfileOutputsTests

    Private Shared ReadOnly Poles As String() = {"PA1", "PB2", "PC3"}

    Private Shared Function NewProfile() As frmProfile
        TipLoadTests.Start()
        PNWCommon.ProfOpen = True
        Dim frm As frmProfile = Nothing
        Assert.Empty(Answering(Sub(d) Press(d, "OK"), Sub()
                                                         frm = New frmProfile()
                                                         frm.Show()
                                                     End Sub))
        For Each g In {({0, 100.0}), ({100, 100.0}), ({150, 106.0}), ({200, 100.0})}
            Dim r = dt_gnd.NewRow
            r("chainage") = g(0) : r("level") = g(1) : r("easting") = 1000 + g(0) : r("northing") = 5000
            dt_gnd.Rows.Add(r)
        Next
        For i = 0 To 2
            Dim r = dt_profpoles.NewRow
            r("id") = Poles(i) : r("distance") = i * 100 : r("heightag") = 12 : r("length") = 14 : r("sunk") = 2
            r("easting") = 1000 + i * 100 : r("northing") = 5000 : r("structure") = "" : r("strorient") = 0
            dt_profpoles.Rows.Add(r)
            dt_seg_attpt.Rows.Add("S1", True, Poles(i), i * 100, 11, "", False)
        Next
        Dim s = dt_segments.NewRow
        s("strainsect") = "S1" : s("conductor") = "BANANA" : s("numconds") = 3 : s("useconstr") = False
        s("tension") = "20" : s("tensionunits") = "%CBL" : s("mes") = -2 : s("mestype") = -2
        dt_segments.Rows.Add(s)
        dt_seg_temps.Rows.Add("S1", True, "Max operating", 75, 255, 0)
        dt_seg_temps.Rows.Add("S1", True, "Everyday", 15, 65280, 0)
        Assert.Empty(Answering(Sub(d) Press(d, "OK"), Sub() frm.DrawPic()))
        Return frm
    End Function

    ''' <summary>Answers the dialogs of an output job: report details closed as they stand, a file
    ''' dialog or the DXF dialog given <paramref name="file"/>, an input box given <paramref name="input"/>,
    ''' anything else OK.</summary>
    Private Shared Function Answer(file As String, Optional input As String = "") As Action(Of Form)
        Return Sub(d)
                   If TypeOf d Is frmSpanDetails Then
                       d.Close()
                   ElseIf TypeOf d Is DXFout Then
                       CType(d, DXFout).txtFile.Text = file
                       Press(d, "OK")
                   ElseIf d.GetType().Name.Contains("FileDialog") Then
                       AllControls(d).OfType(Of ComboBox)().First().Text = file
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
        Answering(Sub(d) Press(d, "No"), Sub() frm.Close())
        PNWCommon.ProfOpen = False
    End Sub

    ''' <summary>Runs a job with the trial gate open and the licence values 007 fills in, answering its dialogs.</summary>
    Private Shared Function Gated(answer As Action(Of Form), run As Action) As List(Of String)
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
        Dim lines = IO.File.ReadAllLines(file), pairs As New List(Of KeyValuePair(Of Integer, String))
        For i = 0 To lines.Length - 2 Step 2
            pairs.Add(New KeyValuePair(Of Integer, String)(CInt(lines(i).Trim), lines(i + 1).Trim))
        Next
        Return pairs
    End Function

    ''' <summary>Entities of a DXF (after ENTITIES), each as its group values with the type under 0.</summary>
    Private Shared Function DxfEntities(file As String) As List(Of Dictionary(Of Integer, String))
        Dim ents As New List(Of Dictionary(Of Integer, String)), inEnt = False
        For Each p In DxfPairs(file)
            If p.Key = 2 AndAlso p.Value = "ENTITIES" Then
                inEnt = True
            ElseIf inEnt AndAlso p.Key = 0 Then
                ents.Add(New Dictionary(Of Integer, String) From {{0, p.Value}})
            ElseIf inEnt Then
                ents.Last()(p.Key) = p.Value
            End If
        Next
        Return ents
    End Function

    ''' <summary>The rows of an .xls's only sheet, as text.</summary>
    Private Shared Function XlsRows(xls As String, sheet As String) As List(Of String())
        Dim rows As New List(Of String())
        Using fs = IO.File.OpenRead(xls), rd = ExcelReaderFactory.CreateReader(fs)
            Assert.Equal(sheet, rd.Name)
            While rd.Read()
                rows.Add(Enumerable.Range(0, rd.FieldCount).Select(Function(i) If(rd.GetValue(i), "").ToString).ToArray())
            End While
        End Using
        Return rows
    End Function

    ''' <summary>The text PDFsharp wrote: the glyph ids of each hex string shown on a page, mapped back
    ''' through the ToUnicode map of the font in use.</summary>
    Private Shared Function PdfText(file As String) As String
        Dim sb As New Text.StringBuilder
        Using doc = PdfSharp.Pdf.IO.PdfReader.Open(file, PdfSharp.Pdf.IO.PdfDocumentOpenMode.ReadOnly)
            For Each page As PdfSharp.Pdf.PdfPage In doc.Pages
                Dim maps As New Dictionary(Of String, Dictionary(Of String, String))
                Dim fonts = page.Resources.Elements.GetDictionary("/Font")
                For Each name In fonts.Elements.Keys
                    Dim map As New Dictionary(Of String, String)
                    Dim tu = fonts.Elements.GetDictionary(name).Elements.GetDictionary("/ToUnicode")
                    If tu IsNot Nothing Then
                        For Each m As Match In Regex.Matches(Text.Encoding.ASCII.GetString(tu.Stream.UnfilteredValue), "<([0-9A-F]+)>\s*<([0-9A-F]+)>\s*<([0-9A-F]+)>", RegexOptions.IgnoreCase)
                            Dim first = Convert.ToInt32(m.Groups(1).Value, 16)
                            For g = first To Convert.ToInt32(m.Groups(2).Value, 16)
                                map(g.ToString("X4")) = ChrW(Convert.ToInt32(m.Groups(3).Value, 16) + g - first)
                            Next
                        Next
                    End If
                    maps(name.TrimStart("/"c)) = map
                Next
                Dim content = Text.Encoding.ASCII.GetString(page.Contents.CreateSingleContent().Stream.UnfilteredValue)
                Dim font As Dictionary(Of String, String) = Nothing
                For Each m As Match In Regex.Matches(content, "/(\S+)\s+[\d.]+\s+Tf|<([0-9A-F]+)>", RegexOptions.IgnoreCase)
                    If m.Groups(1).Success Then
                        maps.TryGetValue(m.Groups(1).Value, font)
                    ElseIf font IsNot Nothing Then
                        For k = 0 To m.Groups(2).Value.Length - 4 Step 4
                            Dim c As String = Nothing
                            If font.TryGetValue(m.Groups(2).Value.Substring(k, 4).ToUpperInvariant, c) Then sb.Append(c)
                        Next
                    End If
                Next
                sb.AppendLine()
            Next
        End Using
        Return sb.ToString
    End Function

    <Fact>
    Public Sub PdfReportIsWrittenAndHoldsThePoleIDs()
        Dim frm = NewProfile()
        Dim since = Now.AddSeconds(-1)
        Dim pdf As String = Nothing
        Gated(Answer(""), Sub()
                              frm.PDFReportToolStripMenuItem.PerformClick()
                              Dim until = Now.AddSeconds(90)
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
        Assert.Contains("Profile Report", txt)
        For Each id In Poles
            Assert.Contains("ID: " & id, txt)
        Next
    End Sub

    <Fact>
    Public Sub DxfHasGroundAndPolesLayersWithThePoleLinesAtTheirChainages()
        Dim frm = NewProfile()
        Dim dxf = IO.Path.Combine(NewTempDir(), "profile.dxf")
        Dim seen = Gated(Answer(dxf), Sub() frm.ExportToDXFToolStripMenuItem1.PerformClick())
        Shut(frm)
        Assert.Contains(seen, Function(s) s.StartsWith("DXF Export"))
        Dim pairs = DxfPairs(dxf)
        For Each l In {"GROUND", "POLES", "S1_CCTS"}
            Assert.Contains(pairs, Function(p) p.Key = 2 AndAlso p.Value = l)
        Next
        Assert.Equal("EOF", pairs.Last().Value)
        Dim ents = DxfEntities(dxf)
        Assert.Contains(ents, Function(e) e(0) = "POLYLINE" AndAlso e(8) = "GROUND")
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
        Assert.Equal({"ID", "Pole Type", "Chainage", "Height"}, rows(0).Take(4))
        Assert.Equal(Poles, rows.Skip(1).Take(3).Select(Function(r) r(0)))
        Assert.Equal({"0", "100", "200"}, rows.Skip(1).Take(3).Select(Function(r) r(2)))
        Assert.StartsWith("Pole schedule for project", rows(5)(0))
    End Sub

    <Fact>
    Public Sub ConductorScheduleReadsBackWithTheSegmentAndSpanRows()
        Dim frm = NewProfile()
        Dim xls = IO.Path.Combine(NewTempDir(), "conds.xls")
        Dim seen = Answering(Answer(xls), Sub() frm.ConductorScheduleToolStripMenuItem.PerformClick())
        Shut(frm)
        Assert.Contains(seen, Function(s) s.StartsWith("Export poles"))
        Dim rows = XlsRows(xls, "Segments")
        Assert.Equal({"PA1", "PC3", "S1", "3", "BANANA", "2", "200"}, rows(1).Take(7))
        ' each span at its two temperatures, lowest first
        Assert.Equal({"PA1 - PB2", "", "PB2 - PC3", ""}, rows.Skip(1).Take(4).Select(Function(r) r(10)))
        Assert.Equal({"15", "75", "15", "75"}, rows.Skip(1).Take(4).Select(Function(r) r(12)))
        Assert.True(CDbl(rows(2)(13)) > CDbl(rows(1)(13)))
    End Sub

    <Fact>
    Public Sub PolePositionsReadBackWithThePoleCoordinates()
        Dim frm = NewProfile()
        Dim xls = IO.Path.Combine(NewTempDir(), "positions.xls")
        Dim seen = Answering(Answer(xls), Sub() frm.PolePositionsToolStripMenuItem.PerformClick())
        Shut(frm)
        Assert.Contains(seen, Function(s) s.StartsWith("Export pole positions"))
        Dim rows = XlsRows(xls, "Poles")
        Assert.Equal({"ID", "Easting", "Northing", "Elevation"}, rows(0))
        Assert.Equal(Poles, rows.Skip(1).Take(3).Select(Function(r) r(0)))
        Assert.Equal({"PB2", "1100", "5000", "100"}, rows(2))
    End Sub

    <Fact>
    Public Sub PlanViewWritesItsDxf()
        Dim frm = NewProfile()
        Dim dxf = IO.Path.Combine(NewTempDir(), "plan.dxf")
        Answering(Sub(d)
                      If TypeOf d Is frmPlanView Then
                          CType(d, frmPlanView).btnDXF.PerformClick()
                          d.Close()
                      Else
                          Answer(dxf)(d)
                      End If
                  End Sub, Sub() frm.PlanViewToolStripMenuItem.PerformClick())
        Shut(frm)
        Dim ents = DxfEntities(dxf)
        Assert.Equal({"1000", "1100", "1200"}, ents.Where(Function(e) e(0) = "CIRCLE").Select(Function(e) e(10)))
        Assert.Equal(Poles, ents.Where(Function(e) e(0) = "TEXT").Select(Function(e) e(1)))
        Assert.Contains(ents, Function(e) e(0) = "VERTEX" AndAlso e(8) = "CCTS")
    End Sub

    <Fact>
    Public Sub ClearanceCheckListsTheLowSpanOnly()
        Dim frm = NewProfile()
        Answering(Answer("", "6.5"), Sub() frm.CheckAllClearancesToolStripMenuItem.PerformClick())
        Dim grid = Application.OpenForms.OfType(Of PNWReports.frmGrid0)().Single()
        Dim rows = grid.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(0).Value & "-" & r.Cells(1).Value & "@" & r.Cells(3).Value).ToList()
        grid.Close()
        Shut(frm)
        Assert.Equal({"PB2-PC3@75"}, rows)
    End Sub

    <Fact>
    Public Sub GatedOutputsAreRefusedInTrial()
        Dim frm = NewProfile()
        PNWCommon.modVarious.TrialMode = True
        For Each item In {frm.PDFReportToolStripMenuItem, frm.ExportToDXFToolStripMenuItem1, frm.PoleScheduleToolStripMenuItem}
            Dim seen = Answering(Sub(d) Press(d, "OK"), Sub() item.PerformClick())
            Assert.Equal({"Trial|OK"}, seen)
        Next
        Shut(frm)
    End Sub
End Class
