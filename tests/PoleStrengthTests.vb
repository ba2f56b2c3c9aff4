Imports System.Reflection
Imports PnWAPI
Imports PnWAPI.clsPnWAPI
Imports clsPoleStrength

''' <summary>010 pole strength (frmMain) on the shipped species: Spotted gum SPG, MOR = fb = 100 MPa,
''' fc 60 MPa, MSF 0.25 / 0.5, density 1150, mid taper 8 mm/m, rhoc 0.86.</summary>
Public Class PoleStrengthTests

    Private Const G As Double = 9.80665

    ''' <summary>Starts the API as 007 does on a copy of the shipped data (trial licence values) and
    ''' opens the window on an 11 m pole sunk 1.8 m (9.2 m above ground), solid round 300 mm, SPG.</summary>
    Private Shared Function Open(ByRef api As clsPnWAPI) As frmMain
        clsPnWAPI.Options("version") = "8.0"
        api = StartApi()
        ' as 007 fills it when it runs in trial mode
        If Not PNWCommon.Util.LicColl.Contains("serial") Then PNWCommon.Util.LicColl.Add("TRIAL MODE", "serial")
        Dim frm As New frmMain()
        frm.Show()
        Application.DoEvents()
        frm.cmbSpec.Text = "SPG"
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm.cmbSpec, {EventArgs.Empty})
        frm.RadioButton1.Checked = True
        frm.Sec1.Text = "300"
        frm.txtLen.Text = "11" : frm.txtSunk.Text = "1.8"
        Return frm
    End Function

    Private Shared Function Num(l As Label) As Double
        Return Double.Parse(l.Text, Globalization.CultureInfo.CurrentCulture)
    End Function

    ''' <summary>The label shows expected rounded to the given decimals.</summary>
    Private Shared Sub Shows(expected As Double, l As Label, decimals As Integer)
        Assert.InRange(Num(l), expected - 0.6 * 10 ^ -decimals, expected + 0.6 * 10 ^ -decimals)
    End Sub

    ''' <summary>The PDFs a job left in the temporary folder (its own dialogs answered OK).</summary>
    <Fact>
    Public Sub WorkingStressAndLimitStateOnASolidRoundPole()
        Dim api As clsPnWAPI = Nothing
        Dim frm = Open(api)
        Assert.Equal("9.2", frm.txtHt.Text)
        frm.btnCalc1.PerformClick()
        ' Z = pi D^3 / 32 = 2.6507e-3 m3; M = Z x MSF x MOR: wind 0.5 -> 132.54 kNm, no wind 0.25 -> 66.27 kNm
        Dim z = Math.PI * 0.3 ^ 3 / 32
        Shows(z * 0.5 * 100000.0, frm.BendingMoment1Label, 2)
        Shows(z * 0.25 * 100000.0, frm.BendingMoment2Label, 2)
        Shows(z * 0.5 * 100000.0 / 9.2, frm.lblResult1, 2)   ' 14.41 kN
        Shows(z * 0.25 * 100000.0 / 9.2, frm.lblResult2, 2)  ' 7.2 kN

        api.SetPnWOpt("misc", "debugmode", "yes") : api.LoadOpts()
        frm.TabControl1.SelectedIndex = 1
        frm.btnCalc2.PerformClick()
        ' mid diameter 300 - 8 x 9.2 / 2 = 263.2 mm; k20 = kd = k21 = k22 = 1; phi 0.9; k1 = 1 and 0.57
        Dim dm = 0.2632
        Dim k12 = 200 / (0.86 * 1.15 * 9.2 / dm) ^ 2                  ' slenderness 34.6 > 20
        Dim nc = 1.2 * (Math.PI / 4 * dm ^ 2 * 9.2 * 1150 * G / 1000 + 2000 * G / 1000)  ' 30.3 kN
        Dim area = Math.PI * 300 ^ 2 / 4                               ' mm2
        For Each c In {New With {.k1 = 1.0, .lbl = frm.lblResult1, .bm = frm.BendingMoment1Label},
                       New With {.k1 = 0.57, .lbl = frm.lblResult2, .bm = frm.BendingMoment2Label}}
            Dim phiNc = 0.9 * c.k1 * k12 * 60 * area / 1000
            Dim phiM = 0.9 * c.k1 * 100 * z * 1000000000.0 / 1000000.0
            Dim m = phiM * (1 - nc / phiNc)                            ' 227.2 and 124.7 kNm
            Shows(m / 9.2, c.lbl, 1)
            Shows(m, c.bm, 0)   ' tip capacity (rounded) x 9.2
        Next
        Shows(k12 * 60 * area / 1000, frm.lblVertResult, 1)  ' 709.8 kN
        Dim calcs = Application.OpenForms.OfType(Of frmCalcs)().Single()
        Assert.Contains("k12", calcs.TextBox1.Text)
        calcs.Close()
        frm.Close()
    End Sub

    <Fact>
    Public Sub DecayLargerThanTheRadiusIsRefused()
        Dim api As clsPnWAPI = Nothing
        Dim frm = Open(api)
        frm.RadioButton3.Checked = True
        frm.Sec2.Text = "100" : frm.Sec3.Text = "100"   ' solid 100 + decay 100 > radius 150
        Assert.Equal({"Pole Strength|Error calculating section modulus." & vbCrLf & "Check section dimensions"}, Told(Sub() frm.btnCalc1.PerformClick()))
        Assert.Equal("0", frm.lblResult1.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub ReportWritesAPdfAndSavePoleAddsAStructure()
        Dim api As clsPnWAPI = Nothing
        Dim frm = Open(api)
        frm.TabControl1.SelectedIndex = 1
        frm.btnCalc2.PerformClick()
        frm.txtID.Text = "PS-TEST"
        Try
            PNWCommon.modVarious.TrialMode = False
            Dim pdfs = NewPdfs(Sub() frm.PrintReportToolStripMenuItem.PerformClick())
            Using doc = PdfSharp.Pdf.IO.PdfReader.Open(pdfs.Single(), PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
                Assert.True(doc.PageCount >= 1)
            End Using

            Dim seen = Answering(Sub(d) Press(d, If(d.Text = "Save pole", If(AllControls(d).Any(Function(c) c.Text = "Permanent"), "Permanent", "OK"), "OK")),
                                 Sub() frm.SavePoleToDatabaseToolStripMenuItem.PerformClick())
            Assert.Equal(2, seen.Count)
        Finally
            PNWCommon.modVarious.TrialMode = False
        End Try
        Dim ds As New DataSet
        ds.ReadXml(PnWDB)
        Dim row = ds.Tables("Structures1").Select("code = 'PS-TEST'").Single()
        Assert.Equal(frm.lblResult1.Text, row("limitultimate"))
        Assert.Equal("9.2", row("defHeight"))

        ' saved for this time only: the pole is there to choose, and the database file is as it was
        frm.txtID.Text = "PS-ONCE"
        Dim dbText = File.ReadAllText(PnWDB)
        Answering(Sub(d) Press(d, If(AllControls(d).Any(Function(c) c.Text = "This time"), "This time", "OK")),
                  Sub() frm.SavePoleToDatabaseToolStripMenuItem.PerformClick())
        Assert.True(StructuresDB.Contains("PS-ONCE"))
        Assert.True(StructuresDB.Contains("PS-TEST"))
        Assert.Equal(dbText, File.ReadAllText(PnWDB))
        frm.Close()
    End Sub

    <Fact>
    Public Sub BatchInsertsEveryPoleOfTheSheetIntoTheV6DatabaseAndMergesTheReports()
        Dim api As clsPnWAPI = Nothing
        Open(api).Close()
        Dim dir = NewTempDir()
        ' the sheet: heading row, then ID, length, height, sunk, species, HARD/SOFT, GL diameter, solid 1, solid 2, decay 1, remarks
        Dim sheet = Workbook(Path.Combine(dir, "poles.xlsx"), "Sheet1", {
            "ID|Length|Height|Sunk|Species|Type|GL diam|Solid1|Solid2|Decay1|Remarks",
            "B1|11|9.2|1.8|SPG|HARD|300|100|200||first",
            "B2|12.5|10.6|1.9|BBT|SOFT|280|100||30|second",
            "B3|12.5|10.6|1.9|BBT|SOFT|280|140|||third"})
        ' the v6 database (Jet .mdb; its stand-in keeps the tables as DataSet XML)
        Dim mdb = Path.Combine(dir, "v6.mdb")
        Dim v6 As New DataSet("v6")
        Dim t = v6.Tables.Add("Structures1")
        For Each c In {"code", "description", "defLength", "defSunk1", "defHeight", "material", "weightTotal", "limitLong", "limitDownload", "Favourite", "diamAvLong", "geometry", "setName", "remarks"}
            t.Columns.Add(c, GetType(String))
        Next
        v6.WriteXml(mdb, XmlWriteMode.WriteSchema)

        Dim frm As New frmMain With {.BatchExcelFile = sheet, .v6DBfile = mdb, .SaveToColl = True}
        frm.Show()
        Application.DoEvents()
        Dim pdfs As List(Of String), seen As List(Of String) = Nothing
        Try
            PNWCommon.modVarious.bRunSilent = True   ' as the command line /ps runs it: no one to answer a box
            pdfs = NewPdfs(Sub() frm.BatchRun(), seen)
        Finally
            PNWCommon.modVarious.bRunSilent = False
        End Try
        Assert.Empty(seen)
        Assert.True(frm.BatchFinished)

        Dim back As New DataSet
        back.ReadXml(mdb, XmlReadMode.ReadSchema)
        Dim saved = back.Tables("Structures1").Rows.Cast(Of DataRow)().ToList()
        Assert.Equal({"B1", "B2", "B3"}, saved.Select(Function(r) CStr(r("code"))).ToArray())
        Assert.Equal({"first", "second", "third"}, saved.Select(Function(r) CStr(r("remarks"))).ToArray())
        Assert.All(saved, Sub(r) Assert.Equal(3, CStr(r("limitLong")).Split(","c).Length))
        ' B2's decay (one side) leaves it weaker than B3, the same pole solid, whatever B1 read before it
        Dim ultimate = Function(r As DataRow) Double.Parse(CStr(r("limitLong")).Split(","c)(2), Globalization.CultureInfo.CurrentCulture)
        Assert.True(ultimate(saved(1)) < ultimate(saved(2)))
        Using doc = PdfSharp.Pdf.IO.PdfReader.Open(pdfs.Single(), PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
            Assert.True(doc.PageCount >= 2)
        End Using
    End Sub

End Class
