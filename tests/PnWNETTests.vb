Imports PnW.NET
Imports PNWCommon
Imports PnWAPI
Imports PnWAPI.clsPnWAPI
Imports System.Xml

''' <summary>007 pnw.net: its start (no licence file → trial), the front window and its own forms.</summary>
Public Class PnWNETTests
    Private Shared ReadOnly DataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\SylaVia\polesnwires"
    Private Shared started As List(Of String)
    Private Shared frontSeen As New List(Of String)

    ''' <summary>
    ''' Runs Start.Main once as pnw.net does in a fresh process with no licence file: the activation
    ''' dialog is answered with "Run in trial mode" and the front window, once open, is looked at
    ''' (Options ▸ Settings among it) and closed. Later calls put back the shared state (options,
    ''' database, trial) that other tests may have changed.
    ''' </summary>
    Private Shared Sub Program()
        If started Is Nothing Then
            Assert.False(File.Exists(Path.Combine(DataPath.Replace("\", "/"), "licence.dat")))
            For Each k In {"polesnwiresinipath", "optionsinipath", "dbpath", "version", "version_full", "constini"}
                Options.Remove(k)
            Next
            For Each c In {CondDB, CondDB_orig, StructuresDB, StructuresDB_orig, SpeciesDB, PlantDB, ConstrDB}
                c.Clear()
            Next
            LicColl.Clear()
            TrialMode = False
            started = Told(Sub() Start.Main(), Sub(dlg)
                                    If TypeOf dlg Is activation Then
                                        frontSeen.Add(dlg.Text)
                                        Press(dlg, "Run in trial mode")
                                    ElseIf TypeOf dlg Is frmFront Then
                                        Dim front = CType(dlg, frmFront)
                                        frontSeen.Add("trial=" & TrialMode.ToString)
                                        frontSeen.AddRange(front.GroupBox1.Controls.OfType(Of Button)().Where(Function(b) b.Enabled AndAlso b.Visible).Select(Function(b) b.Text))
                                        ' after this answer returns (a dialog opened inside it would not be answered)
                                        front.BeginInvoke(Sub()
                                                              front.OptionsToolStripMenuItem1.PerformClick()
                                                              front.Close()
                                                          End Sub)
                                    Else
                                        Press(dlg, "OK")
                                    End If
                                End Sub)
        End If
        Options("polesnwiresinipath") = DataPath & "\pnw.ini"
        Options("optionsinipath") = DataPath & "\options.ini"
        Options("dbpath") = DataPath & "\pnwdb.xml"
        Api.LoadOpts()
        Metric = True
        For Each c In {CondDB, CondDB_orig, StructuresDB, StructuresDB_orig, SpeciesDB, PlantDB, ConstrDB}
            c.Clear()
        Next
        Api.pPnWDB = Options("dbpath")
        LoadConds()
        TrialMode = True
    End Sub

    Private Shared Sub CloseAll()
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
    End Sub

    ''' <summary>Answers a file dialog with a path (file name box, then Save/Open), any other dialog with OK.</summary>
    Private Shared Function FileThenOK(pathToGive As String) As Action(Of Form)
        Return Sub(dlg)
                   Dim name = AllControls(dlg).OfType(Of ComboBox)().FirstOrDefault(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                   If name IsNot Nothing Then
                       name.Text = pathToGive
                       If AllControls(dlg).OfType(Of Button)().Any(Function(b) b.Text.Replace("&", "") = "Save") Then Press(dlg, "Save") Else Press(dlg, "Open")
                   Else
                       Press(dlg, "OK")
                   End If
               End Sub
    End Function

    ''' <summary>The one PDF report that run writes, opened (TrialMode off for this job only).</summary>
    Private Shared Function Report(run As Action) As PdfSharp.Pdf.PdfDocument
        Dim before As New HashSet(Of String)(Directory.GetFiles(Path.GetTempPath(), "*.pdf"))
        Dim said As List(Of String)
        TrialMode = False
        Try
            said = Told(run)
        Finally
            TrialMode = True
        End Try
        Dim pdfs = Directory.GetFiles(Path.GetTempPath(), "*.pdf").Where(Function(f) Not before.Contains(f)).ToList()
        Assert.True(pdfs.Count = 1, String.Join("; ", said))
        Return PdfSharp.Pdf.IO.PdfReader.Open(pdfs(0), PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
    End Function

    Private Shared Function Rows(dgv As DataGridView) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For Each r As DataGridViewRow In dgv.Rows
            If Not d.ContainsKey(CStr(r.Cells(0).Value)) Then d(CStr(r.Cells(0).Value)) = CStr(r.Cells(1).Value)
        Next
        Return d
    End Function

    Private Shared Function Num(s As String) As Double
        Return Double.Parse(s.Split(" "c)(0), Globalization.CultureInfo.CurrentCulture)
    End Function

    <Fact>
    Public Sub TheStartWithNoLicenceOffersTrialAndOpensTheFrontInTrialMode()
        Program()
        Assert.Equal({"Poles 'n' Wires Activation", "trial=True"}, frontSeen.Take(2))   ' the activation dialog, then the front window
        ' the trial licence values allow every module; the front opens in trial mode
        Assert.Equal({"Pole Strength", "Tipload Module", "Profile Module", "Stay calculator", "Stringing Tables"}.OrderBy(Function(s) s), frontSeen.Skip(2).OrderBy(Function(s) s))
        Assert.Equal("TRIAL MODE", LicColl("company"))
        ' WPF cannot load here: the start went on, and Options ▸ Settings says why it cannot open
        Assert.Contains(started, Function(s) s.StartsWith("Options|") AndAlso s.Contains("needs WPF"))
        Assert.Equal(7, CondsDB.Count)
    End Sub

    <Fact>
    Public Sub AnActivationRequestThatCannotBeMailedIsShownToCopyByHand()
        Program()
        Dim frm As New activation
        frm.Show()
        frm.txtEmail.Text = "not an address"
        Assert.Contains("Registration|Please enter a valid email address", Told(Sub() frm.OK_Button.PerformClick()))
        ' no mail server is reachable here: the request text is shown to copy into a mail
        frm.txtComp.Text = "Acme" : frm.txtID.Text = "PC1" : frm.txtEmail.Text = "me@acme.example"
        Dim request As String = Nothing
        Told(Sub() frm.OK_Button.PerformClick(), Sub(d)
                                                     If TypeOf d Is frmText Then request = CType(d, frmText).TextBox1.Text
                                                     d.Close()
                                                 End Sub)
        Assert.Contains("PnW 2013 rego", request)
        Assert.Contains("Company=Acme", request)
        Assert.Contains("ID=PC1", request)
        Assert.Contains("Email=me@acme.example", request)
        frm.Close()
    End Sub

    <Fact>
    Public Sub EachModuleButtonAndOtherModulesEntryOpensItsPartsForm()
        Program()
        Dim front As New frmFront
        front.Show()
        Dim opened As New List(Of String)
        Dim openedBy = Function(act As Action) As String
                           Dim before = Application.OpenForms.Cast(Of Form)().ToList()
                           opened.Clear()
                           Answering(Sub(d)
                                         opened.Add(d.GetType().FullName)
                                         d.Close()
                                     End Sub, act)
                           Dim f = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) Not before.Contains(x) AndAlso x.Visible)
                           If f Is Nothing Then Return opened.LastOrDefault()
                           Dim n = f.GetType().FullName
                           f.Close()
                           Return n
                       End Function
        Assert.Equal("Profile.frmProfile", openedBy(Sub() front.btnProfile.PerformClick()))
        PNWCommon.ProfOpen = False
        Assert.Equal("TipLoadModele.frmTipLoad", openedBy(Sub() front.btnTip.PerformClick()))
        Assert.Equal("stringing_tables.frmStrTables", openedBy(Sub() front.btnStr.PerformClick()))
        Assert.Equal("cls2Stays.Form1", openedBy(Sub() front.btnStays.PerformClick()))
        Assert.Equal("clsPoleStrength.frmMain", openedBy(Sub() front.btnPoleStr.PerformClick()))
        Assert.Equal("PnWAPI.frmCondLibrary", openedBy(Sub() front.OpenToolStripMenuItem1.PerformClick()))
        Assert.Equal("PnW.NET.frmExportWorkingSet", openedBy(Sub() front.ExportWorkingSetToolStripMenuItem.PerformClick()))
        Dim pick = GetType(frmFront).GetMethod("cmbOthers_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim expected = {"PnW.NET.frmSagTen", "LoadMESform.frmMESfromSag", "PnW.NET.frmPoleFoundations", "PnW.NET.frmSagCalc", "CondSepDLL.frmCondSep", "PnW.NET.frmCapacitance", "PnW.NET.frmRatings"}
        For i = 1 To 7
            front.cmbOthers.SelectedIndex = i
            Assert.Equal(expected(i - 1), openedBy(Sub() pick.Invoke(front, {front.cmbOthers, EventArgs.Empty})))
        Next
        ' "Other modules..." opens nothing
        front.cmbOthers.SelectedIndex = 0
        Assert.Null(openedBy(Sub() pick.Invoke(front, {front.cmbOthers, EventArgs.Empty})))
        CloseAll()
    End Sub

    <Fact>
    Public Sub SagTensionGivesTheCatenarySagsTensionsAndTheStringingTensionFromASag()
        Program()
        Dim frm As New frmSagTen
        frm.Show()
        ' the defaults of pnw.ini: BANANA (0.268 kg/m, CBL 22.7 kN) at 10 %CBL = 2.27 kN over 80 m at 15 °C
        Assert.Equal("BANANA", frm.txtCode.Text)
        Assert.Equal("2.27", frm.txtkN.Text)
        frm.btnCalc1.PerformClick()
        Dim r = Rows(frm.dgv1)
        ' w = 0.268 × 9.807 = 2.628 N/m; sag = wL²/8H = 2.628 × 6400 / (8 × 2270) = 0.926 m (catenary 0.3 mm more)
        Assert.InRange(Num(r("Sag @ standard temperature")), 0.92, 0.935)
        Assert.InRange(Num(r("Sag (no wind condition)")), 0.92, 0.935)
        Assert.InRange(Num(r("Sag as % of span length")), 1.15, 1.17)
        Assert.Equal(10.0, Num(frm.dgv1.Rows(4).Cells(1).Value))                     ' no-wind tension, %CBL
        Assert.NotEqual(Color.Red, frm.dgv1.Rows(4).Cells(1).Style.BackColor)        ' below sagten/warning1 (25 %)

        ' 30 %CBL is above the 25 % warning: the cell turns red
        frm.txtPerCBL.Text = "30"
        frm.btnCalc1.PerformClick()
        Assert.Equal(Color.Red, frm.dgv1.Rows(4).Cells(1).Style.BackColor)

        ' stringing tension for a 1.0 m sag at 15 °C: H = wL²/8s = 2.628 × 6400 / 8 = 2.10 kN, 9 %CBL
        frm.txtSag.Text = "1"
        frm.btnCalcStr.PerformClick()
        r = Rows(frm.dgv1)
        Assert.InRange(Num(r("Stringing Tension")), 2.09, 2.11)
        Assert.Equal("9", r("%CBL"))

        ' a span that is not a number: the calculation reports it and shows nothing
        frm.txtSpan.Text = "x"
        Dim seen = Told(Sub() frm.btnCalc1.PerformClick())
        Assert.Single(seen)
        frm.Close()
    End Sub

    <Fact>
    Public Sub TheStringingTensionFromASagIsForTheBareConductorAfterALoadedCalculate()
        Program()
        Dim frm As New frmSagTen
        frm.Show()
        frm.txtSag.Text = "1.2"
        frm.btnCalcStr.PerformClick()
        Dim bare = Rows(frm.dgv1)("Stringing Tension")
        frm.ComboW2.SelectedItem = "Heavy ice"
        Told(Sub() frm.btnCalc1.PerformClick())   ' its warning: a loading above 0 °C
        frm.btnCalcStr.PerformClick()
        Assert.Equal(bare, Rows(frm.dgv1)("Stringing Tension"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub SagCalculationFromHeightsAndFromReturnWaves()
        Program()
        Dim frm As New frmSagCalc
        frm.Show()
        ' chord from 10 m to 12 m over 100 m is 10.5 m high at 25 m; the conductor is at 8 m, 2.5 m
        ' below it. A parabola's sag at x is 4D·x(L−x)/L² = 0.75 D there, so D = 2.5 / 0.75 = 3.33 m.
        frm.txtAtt1.Text = "10" : frm.txtAtt2.Text = "12" : frm.txtSpan.Text = "100"
        frm.txtDist.Text = "25" : frm.txtinSpan.Text = "8" : frm.txtGndOffset.Text = "0"
        frm.Button1.PerformClick()
        Assert.Equal("Mid-span sag: 3.33", frm.lblRes1.Text)
        Assert.Equal(3.33F, frm.Res)
        ' 3 return waves in 6 s: T = 2 s per wave, sag = gT²/32 = 9.807 × 4 / 32 = 1.23 m
        frm.TabControl1.SelectedIndex = 1
        frm.txtNum.Text = "3" : frm.txtTime.Text = "6"
        frm.Button4.PerformClick()
        Assert.Equal("Mid-span sag: 1.23", frm.lblRes2.Text)
        ' no return waves counted gives no sag
        frm.txtNum.Text = "0"
        frm.Button4.PerformClick()
        Assert.DoesNotContain("Infinity", frm.lblRes2.Text)

        ' a conductor above the chord gives a negative sag: refused
        frm.TabControl1.SelectedIndex = 0
        Assert.Equal(1, Report(Sub() frm.Button2.PerformClick()).PageCount)   ' the report with the screen grab
        frm.txtinSpan.Text = "11"
        Dim seen = Told(Sub() frm.Button1.PerformClick())
        Assert.Contains(seen, Function(s) s.Contains("negative value for the Sag"))
        Assert.Equal("", frm.lblRes1.Text)
        ' printing is refused in trial mode
        seen = Told(Sub() frm.Button2.PerformClick())
        Assert.Contains(seen, Function(s) s.StartsWith("Trial|This function is not available in Trial mode"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub PoleFoundationCapacityAndItsReport()
        Program()
        Dim frm As New frmPoleFoundations
        frm.Show()
        ' defaults from pnw.ini: 12.5 m pole, sunk 12.5 × 0.1 + 0.6 = 1.85 m
        Assert.Equal("1.85", frm.txtSunk.Text)
        frm.txtLen.Text = "10" : frm.txtSunk.Text = "1.6" : frm.txtHt.Text = "8.4" : frm.txtDiam.Text = "300"
        frm.dgvSoil.ClearSelection()
        frm.dgvSoil.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells("code").Value) = "CLAY-S").Selected = True
        frm.Button1.PerformClick()
        ' k·b·d³ / (12 (h + 0.75 d)) = 2000 × 0.3 × 4.096 / (12 × 9.6) = 21.33 kN, × 1.8 = 38.4 kN
        Assert.Equal("Capacity: 38.4 kN", frm.lblCap.Text)
        Assert.Equal(1, Report(Sub() frm.btnPrint.PerformClick()).PageCount)

        ' an invalid box is flagged and nothing is calculated
        frm.txtDiam.Text = "x"
        frm.Button1.PerformClick()
        Assert.Equal("Invalid value", frm.ErrorProvider1.GetError(frm.txtDiam))
        Dim seen = Told(Sub() frm.btnPrint.PerformClick())
        Assert.Contains(seen, Function(s) s.StartsWith("Trial|"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub LineReactanceOfAFlatThreePhaseLine()
        Program()
        Dim frm As New frmCapacitance
        frm.Show()
        ' MARS: 7/3.75 AAC, 11.3 mm; phases 100 m up (the earth term is ~2.5e-5), flat at 1 m, 1 m, 2 m
        frm.txtCode.Text = "MARS"
        frm.txthtA.Text = "100" : frm.txthtB.Text = "100" : frm.txthtC.Text = "100"
        frm.txtlen12.Text = "1" : frm.txtlen23.Text = "1" : frm.txtlen13.Text = "2"
        frm.Button1.PerformClick()
        Dim r = Rows(frm.dgvResult)
        ' GMD = (1·1·2)^(1/3) = 1.2599 m; r = 5.65 mm; ln(GMD/r) = 5.4072
        ' C = 2π ε0 / ln(GMD/r) = 5.5631e-11 / 5.4072 F/m = 10.29 nF/km
        Assert.InRange(Num(r("Capacitance (nF/km)")), 10.28, 10.3)
        ' Xc = 1 / (2π·50·1.0289e-8) = 0.309 MΩ·km
        Assert.Equal(0.31, Num(r("Shunt capacitive reactance (M.Ω.km)")))
        ' 7 strands: GMR = 0.726 r = 4.102 mm; L = 0.2 ln(1259.9/4.102) = 0.2 × 5.7274 = 1.145 mH/km
        Assert.InRange(Num(r("Inductance (mH/km)")), 1.14, 1.15)
        ' XL = 2π·50·1.1455e-3 = 0.360 Ω/km; Z = √(L/C) = √(1.1455e-3 / 1.0289e-8) = 333.7 Ω
        Assert.Equal(0.36, Num(r("Inductive reactance (Ω/km)")))
        Assert.InRange(Num(r("Characteristic impedance (Ω)")), 333.4, 334)
        Assert.Equal(1, Report(Sub() frm.PrintToolStripMenuItem.PerformClick()).PageCount)

        ' spacings that cannot form a triangle are refused
        frm.txtlen13.Text = "3"
        Dim seen = Told(Sub() frm.Button1.PerformClick())
        Assert.Contains(seen, Function(s) s.Contains("Invalid Inter-phase distances"))
        Assert.Equal(0, frm.dgvResult.Rows.Count)
        seen = Told(Sub() frm.SaveToolStripMenuItem.PerformClick())
        Assert.Contains(seen, Function(s) s.StartsWith("Trial|"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub ConductorRatingHeatBalanceClosesAndTheTemperatureForThatCurrentIsTheDesignTemperature()
        Program()
        Dim frm As New frmRatings
        frm.Show()
        ' BANANA: 6/1/3.75 ACSR, 11.3 mm, 0.411 Ω/km at 20 °C, α 0.00403
        frm.txtCode.Text = "BANANA"
        frm.txtAmbTemp.Text = "35" : frm.txtcondTemp.Text = "75" : frm.txtVel.Text = "1" : frm.txtAngle.Text = "90"
        frm.txtSolarRad.Text = "1000" : frm.txtAbs.Text = "0.5" : frm.txtEmm.Text = "0.5" : frm.chkUseAlbedo.Checked = False
        Assert.Empty(Told(Sub() frm.Button1.PerformClick()))
        Dim html = frm.HtmlPanel1.Text
        ' radiation π d σ ε (348⁴ − 308⁴) = π × 0.0113 × 5.67e-8 × 0.5 × 5.667e9 = 5.703 W/m
        Assert.Contains("Heat loss due to radiation</td><td style='font-size:small'>5.70", html)
        ' solar α d S = 0.5 × 0.0113 × 1000 = 5.65 W/m
        Assert.Contains("Heat absorbed due to solar radiation</td><td style='font-size:small'>5.65 W/m", html)
        ' the heat balance closes: I² R(75 °C) = convection + radiation − solar, R = 0.411e-3 × (1 + 0.00403 × 55) Ω/m
        ' (the AC/DC ratio of this small conductor at 50 Hz is 1.000–1.001)
        Dim i = frm.CurrentRating
        Assert.True(i > 100, html)
        Dim net = Num(System.Text.RegularExpressions.Regex.Match(html, "conductor losses</td><td style='font-size:small'>([-0-9.]+)").Groups(1).Value)
        Assert.InRange(i * i * 0.000411 * (1 + 0.00403 * 55) / net, 0.995, 1.003)
        Assert.Contains("Conductor current rating</b></td><td><b>" & i & " A", html)
        Assert.True(Report(Sub() frm.PrintToolStripMenuItem.PerformClick()).PageCount >= 1)

        ' the conductor temperature for that current is the design temperature
        frm.txtCurrent.Text = i.ToString
        Assert.Empty(Told(Sub() frm.Button2.PerformClick()))
        Assert.InRange(Num(frm.HtmlPanel1.Text.Replace("Conductor temperature: ", "")), 74, 76)
        ' a small current is met below the design temperature, with no message on the way
        frm.txtCurrent.Text = "5"
        Assert.Empty(Told(Sub() frm.Button2.PerformClick()))
        Assert.InRange(Num(frm.HtmlPanel1.Text.Replace("Conductor temperature: ", "")), 35, 74)

        ' a design temperature not above ambient is refused
        frm.txtcondTemp.Text = "30"
        Dim seen = Told(Sub() frm.Button1.PerformClick())
        Assert.Contains(seen, Function(s) s.Contains("Check parameters are valid"))
        seen = Told(Sub() frm.PrintToolStripMenuItem.PerformClick())
        Assert.Contains(seen, Function(s) s.StartsWith("Trial|"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub AnExportedWorkingSetIsImportedBackWithTheSamePoles()
        Program()
        Dim dir = NewTempDir()
        Dim pnw = Path.Combine(dir, "set.pnw")
        Dim frm As New frmExportWorkingSet
        frm.Show()
        frm.cmbWS.SelectedItem = "Distribution"
        Assert.Equal("Distribution", frm.cmbWS.Text)
        Dim seen = Told(Sub() frm.btnGo.PerformClick(), FileThenOK(pnw))
        Assert.Contains(seen, Function(s) s.Contains("3 records exported"))
        frm.Close()
        Dim header = File.ReadAllText(pnw)
        Assert.Contains("type=settingsFile", header)
        Assert.Contains("structures=3", header)

        ' import into a copy of the database without poles
        Dim ds As New DataSet
        ds.ReadXml(Path.Combine(DataPath.Replace("\", "/"), "pnwdb.xml"))
        Dim original = ds.Tables("structures1").Copy()
        ds.Tables("structures1").Rows.Clear()
        Dim db = Path.Combine(dir, "pnwdb.xml")
        ds.WriteXml(db, XmlWriteMode.WriteSchema)
        PnWDB = db
        seen = Told(Sub() Api.ImporttoDatabase(pnw))
        Assert.Contains(seen, Function(s) s.Contains("3 records added"))
        Dim back As New DataSet
        back.ReadXml(db)
        Dim imported = back.Tables("structures1")
        Assert.Equal(3, imported.Rows.Count)
        For Each o As DataRow In original.Rows
            Dim n = imported.Select("code='" & CStr(o("code")) & "'").Single()
            For Each col In {"description", "defLength", "defSunk1", "defHeight", "material", "weightTotal", "diamTipLong", "diamAvLong", "diamButtTrans", "limitnowind", "limitwind1", "limitultimate", "limitdownult"}
                Assert.Equal(o(col).ToString, n(col).ToString)
            Next
        Next
    End Sub

    <Fact>
    Public Sub SurveyToDxfWritesAPointAndALabelForEachStation()
        Program()
        Dim dir = NewTempDir()
        Dim dxf = Path.Combine(dir, "survey.dxf")
        Dim xls = Workbook(Path.Combine(dir, "survey.xlsx"), "Sheet1", {"x|y|z|station", "100|200|5|S1", "110|205|6.5|S2", "120|210|7|S3"})
        Dim front As New frmFront
        front.Show()
        Dim answers As New Queue(Of String)({xls, dxf})
        Dim seen = Told(Sub() front.SuveyToDXFToolStripMenuItem.PerformClick(),
                        Sub(d)
                            If answers.Count > 0 AndAlso AllControls(d).OfType(Of ComboBox)().Any() Then FileThenOK(answers.Dequeue())(d) Else Press(d, "OK")
                        End Sub)
        Assert.Contains(seen, Function(s) s.StartsWith("Survey to DXF|Finished"))
        Dim drawing = File.ReadAllText(dxf)
        Assert.Equal(3, System.Text.RegularExpressions.Regex.Matches(drawing, "\bPOINT\b").Count)
        For Each station In {"S1", "S2", "S3"}
            Assert.Contains(station, drawing)
        Next
        Assert.Contains("110.5", drawing)   ' the label of S2 stands 0.5 along x from its point
        front.Close()
    End Sub

    <Fact>
    Public Sub OptionFilesAreSavedAndLoadedKeepingTheLicenceType()
        Program()
        Dim dir = NewTempDir()
        File.Copy(Path.Combine(DataPath.Replace("\", "/"), "pnw.ini"), Path.Combine(dir, "pnw.ini"))
        File.Copy(Path.Combine(DataPath.Replace("\", "/"), "options.ini"), Path.Combine(dir, "options.ini"))
        Options("polesnwiresinipath") = Path.Combine(dir, "pnw.ini")
        Options("optionsinipath") = Path.Combine(dir, "options.ini")
        Dim front As New frmFront
        front.Show()
        ' Save Option file: a copy of pnw.ini, named in options.ini as the current option file
        Dim saved = Path.Combine(dir, "heavy.ini")
        Told(Sub() front.SaveOptionsToolStripMenuItem.PerformClick(), FileThenOK(saved))
        Assert.Equal(File.ReadAllText(Path.Combine(dir, "pnw.ini")), File.ReadAllText(saved))
        Dim ini As New IniReader(Path.Combine(dir, "options.ini"))
        Assert.Equal("heavy", ini.ReadString("misc", "currentoptionsfile"))

        ' Load Option file: a saved set ([saved options]) is imported key by key; the licence type stays
        Dim set2 = Path.Combine(dir, "light.ini")
        File.WriteAllText(set2, "[saved options]" & vbCrLf & "name=light" & vbCrLf & "[sagten]" & vbCrLf & "defspan=95" & vbCrLf & "[misc]" & vbCrLf & "licencetype=1" & vbCrLf)
        Told(Sub() front.LoadOptionSetToolStripMenuItem.PerformClick(), FileThenOK(set2))
        Api.LoadOpts()
        Assert.Equal("95", Api.GetPnWOpt("sagten", "defspan"))
        Assert.Equal("0", Api.GetPnWOpt("misc", "licencetype"))
        Assert.Equal("light", ini.ReadString("misc", "currentoptionsfile"))
        ' a plain option file replaces pnw.ini, the licence type again kept
        Told(Sub() front.LoadOptionSetToolStripMenuItem.PerformClick(), FileThenOK(saved))
        Api.LoadOpts()
        Assert.Equal("80", Api.GetPnWOpt("sagten", "defspan"))
        Assert.Equal("0", Api.GetPnWOpt("misc", "licencetype"))
        front.Close()
    End Sub

    <Fact>
    Public Sub AProjectFileOpensInItsModuleAndAgainFromTheRecentList()
        Program()
        TrialMode = False   ' File ▸ Open is refused in trial mode
        Try
            Dim file = Path.Combine(NewTempDir(), "p9.pnwx")
            Dim tip As TipLoadModele.frmTipLoad = Nothing
            Told(Sub()
                     tip = New TipLoadModele.frmTipLoad
                     tip.Show()
                     tip.cmbPoles.SelectedItem = "W12.5-8"
                 End Sub)
            tip.txtID.Text = "Pole 9"
            Told(Sub() tip.SaveToolStripMenuItem.PerformClick(), FileThenOK(file))
            tip.Close()

            Dim front As New frmFront
            front.Show()
            Told(Sub() front.OpenToolStripMenuItem.PerformClick(), FileThenOK(file))
            Dim opened = Application.OpenForms.OfType(Of TipLoadModele.frmTipLoad)().Last()
            Assert.Equal("Pole 9", opened.txtID.Text)
            opened.Close()
            ' the file heads the recent list of the File menu; picking it there opens it again
            Dim recent = front.FunctionToolStripMenuItem.DropDownItems.OfType(Of ToolStripMenuItem)().First(Function(m) CStr(m.Tag) = file)
            Told(Sub() recent.PerformClick())
            Assert.Equal("Pole 9", Application.OpenForms.OfType(Of TipLoadModele.frmTipLoad)().Last().txtID.Text)
        Finally
            TrialMode = True
            CloseAll()
        End Try
    End Sub

    <Fact>
    Public Sub AProjectNamedOnTheCommandLineByItsAbsolutePathOpens()
        Program()
        TrialMode = False   ' saving a tip-load project is refused in trial mode
        Try
            Dim file = Path.Combine(NewTempDir(), "job.pnwx")
            Dim tip As TipLoadModele.frmTipLoad = Nothing
            Told(Sub()
                     tip = New TipLoadModele.frmTipLoad
                     tip.Show()
                 End Sub)
            tip.txtID.Text = "Pole 7"
            Told(Sub() tip.SaveToolStripMenuItem.PerformClick(), FileThenOK(file))
            tip.Close()
            Dim front As New frmFront With {.aFiletoOpen = file}   ' as Start sets it from the command line
            Dim opened As TipLoadModele.frmTipLoad = Nothing, takesInput As Boolean
            ' shown modally, as Start shows it: Mono disables the forms open when that loop starts
            Told(Sub() front.ShowDialog(), Sub(d)
                                                 opened = Application.OpenForms.OfType(Of TipLoadModele.frmTipLoad)().Last()
                                                 takesInput = CBool(GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethod("IsEnabled", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {opened.Handle}))
                                                 d.Close()
                                             End Sub)
            Assert.Equal("Pole 7", opened.txtID.Text)
            Assert.True(takesInput)
        Finally
            TrialMode = True
            CloseAll()
        End Try
    End Sub

    <Fact>
    Public Sub FileExitWithAProfileOpenAsksOnceAndCancelKeepsTheProgramOpen()
        Program()
        Dim front As New frmFront
        front.Show()
        front.btnProfile.PerformClick()
        Dim seen = Told(Sub() front.CloseToolStripMenuItem.PerformClick(), Sub(d) Press(d, "Cancel"))
        Assert.Equal({"Profile|Do you want to save the profile?"}, seen)
        Assert.True(front.Visible)
        seen = Told(Sub() front.CloseToolStripMenuItem.PerformClick(), Sub(d) Press(d, "No"))
        Assert.Equal({"Profile|Do you want to save the profile?"}, seen)
        Assert.True(front.IsDisposed)
        CloseAll()
    End Sub

    <Fact>
    Public Sub AboutEmailSupportAndOpenFromTheHelpAndFileMenus()
        Program()
        Dim front As New frmFront
        front.Show()
        Dim seen = Told(Sub() front.AboutToolStripMenuItem.PerformClick())
        Assert.Contains(seen, Function(s) s.StartsWith("Poles 'n' Wires|Poles 'n' Wires 7") AndAlso s.Contains("Version " & Reflection.Assembly.GetEntryAssembly().GetName().Version.ToString()))  ' the running program's version

        ' Email Support: a zip of pnw.ini, the database and the version log goes to the mail stand-in
        Dim before = Directory.GetFiles(Path.GetTempPath(), "mail_*.eml").ToList()
        seen = Told(Sub() front.EmailSupportToolStripMenuItem.PerformClick())
        Assert.Empty(seen)
        Dim mail = File.ReadAllText(Directory.GetFiles(Path.GetTempPath(), "mail_*.eml").Except(before).Single())
        Assert.Contains("To: support@supportdesk.example", mail)
        Dim zipPart = System.Text.RegularExpressions.Regex.Match(mail, "filename=""[^""]*\.zip""\r\n[^\r\n]*\r\n\r\n([A-Za-z0-9+/=\r\n]+)").Groups(1).Value
        Using zip As New IO.Compression.ZipArchive(New MemoryStream(Convert.FromBase64String(zipPart)))
            Dim names = zip.Entries.Select(Function(e) e.Name).ToList()
            Assert.Contains("pnw.ini", names)
            Assert.Contains("pnwdb.xml", names)
            Assert.Contains(names, Function(n) n.EndsWith(".txt"))
        End Using

        ' File ▸ Open is refused in trial mode
        seen = Told(Sub() front.OpenToolStripMenuItem.PerformClick())
        Assert.Contains(seen, Function(s) s.StartsWith("Trial|"))
        front.Close()
    End Sub
End Class
