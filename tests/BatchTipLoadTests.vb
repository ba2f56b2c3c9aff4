Imports System.Reflection
Imports batchtipload
Imports TipLoadModele

''' <summary>015 batch tip load over a sheet of poles (the layout of the notes: a pole row, then its attachment rows).</summary>
Public Class BatchTipLoadTests

    <Fact>
    Public Sub ASheetOfTwoPolesGivesTwoReportRowsAndTwoProjectsTheTipLoadWindowOpens()
        TipLoadTests.Start()
        ' Two poles: P1 is followed by its two attachment rows, A and B, and P2 by its one row, C,
        ' as the last field of each pole row says.
        Dim dir = NewTempDir()
        ' pole: ID, length, sunk, height, diameter, rows that follow
        ' conductor: ID, angle, "N", conductor, number, attachment, span, MES, cols 14-17 heights at the poles, in span, distance
        Dim xlsx = Workbook(Path.Combine(dir, "poles.xlsx"), "Sheet1", {
            "P1|12.5|1.85|10.65|265|2",
            "A|0|N|MARS|3|10.5|80|80|||||||10.5|10.5|9.2|40",
            "B|180|N|MARS|3|10.5|80|80|||||||10.5|10.5|9.2|40",
            "P2|11|1.7|9.3|245|1",
            "C|90|N|MOON|1|9|60|60|||||5||9|9|8.4|30"})

        Dim frm As New frmBatchTip()
        frm.Show()
        frm.txtFile.Text = xlsx
        frm.txtSave.Text = Path.Combine(dir, "batch.pdf")
        ' With this box checked, each pole is also written as a project into txtFolder, which has
        ' to exist before the run.
        frm.chkSaveTip.Checked = True
        frm.txtFolder.Text = Path.Combine(dir, "projects")
        Directory.CreateDirectory(frm.txtFolder.Text)
        ' Every dialog raised during the run is answered with OK, and the button press itself
        ' happens inside TipLoadTests.WithLicenceValues.
        Dim seen = Answering(Sub(d) Press(d, "OK"), Sub() TipLoadTests.WithLicenceValues(Sub() frm.btnGo.PerformClick()))
        ' the viewer cannot be started here (Process.Start refuses), then the closing count
        Assert.True(seen.Count <= 2, String.Join(vbLf, seen))
        Assert.StartsWith("Batch tiploads|", seen.Last())

        Dim pdf = PdfSharp.Pdf.IO.PdfReader.Open(frm.txtSave.Text, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
        Assert.Equal(1, pdf.PageCount)
        ' The report table is a private field, read by reflection; it holds one row per pole, so
        ' two rows here.
        Dim tbl = CType(GetType(frmBatchTip).GetField("tbl", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), MigraDoc.DocumentObjectModel.Tables.Table)
        Assert.Equal(2, tbl.Rows.Count)
        ' A cell's text is the concatenation of the Text elements in its first paragraph.
        Dim text = Function(r As Integer, c As Integer) CType(tbl.Rows(r).Cells(c).Elements(0), MigraDoc.DocumentObjectModel.Paragraph).Elements.OfType(Of MigraDoc.DocumentObjectModel.Text)().Aggregate("", Function(s, t) s & t.Content)
        Assert.Equal("P1", text(0, 0))
        Assert.Contains("Maximum wind", text(0, 1))
        Assert.Contains("Sustained load", text(0, 1))
        Assert.Equal("P2", text(1, 0))
        frm.Dispose()

        ' One project is written per pole, named from its ID plus _tipload.pnwx; the names are
        ' sorted because GetFiles gives no fixed order.
        Assert.Equal({"P1_tipload.pnwx", "P2_tipload.pnwx"}, Directory.GetFiles(Path.Combine(dir, "projects")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        Dim tip As frmTipLoad = Nothing
        seen = Answering(Sub(d) Press(d, "OK"), Sub()
                                                    tip = New frmTipLoad()
                                                    tip.OpenTiploadFile(Path.Combine(dir, "projects", "P1_tipload.pnwx"))
                                                End Sub)
        Assert.Empty(seen)
        Assert.Equal("P1", tip.txtID.Text)
        ' The shared table dt_Tip now holds P1's two attachment rows, A and B.
        Assert.Equal(2, modMiscTipLd.dt_Tip.Rows.Count)
        seen = Answering(Sub(d) Press(d, "OK"), Sub() tip.OpenTiploadFile(Path.Combine(dir, "projects", "P2_tipload.pnwx")))
        Assert.Empty(seen)
        ' P2's pole row comes back field by field: height 9.3, length 11, sunk 1.7, diameter 245.
        Assert.Equal({"P2", "9.3", "11", "1.7", "245"}, {tip.txtID.Text, tip.txtHt.Text, tip.txtLength.Text, tip.txtSunk.Text, tip.txtAveDiam.Text})
        ' Opening the second project replaces the first project's rows, so Single finds only C.
        Dim cct = modMiscTipLd.dt_Tip.Rows.Cast(Of DataRow).Single()
        Assert.Equal({"C", "90", "MOON", "Tension"}, {cct("Circuit ID"), cct("Angle"), cct("Conductor"), cct("tenstype")}.Select(Function(v) CStr(v)))
        Assert.True(CSng(cct("tensvalue")) > 0)
        tip.Dispose()
    End Sub
End Class
