Imports ExcelDataReader
Imports PnWAPI
Imports PnWAPI.clsPnWAPI
Imports stringing_tables

''' <summary>
''' Each test opens frmStrTables on the metric shipped data, presses one generate button and checks
''' the .xls against sags recomputed through clsPnWAPI.
''' </summary>
Public Class StringingTablesTests
    ''' <summary>Starts the API as 007 does (metric, shipped pnw.ini and database) and opens the form.</summary>
    Private Shared Function Open() As frmStrTables
        Dim api = StartApi()
        ' The standard temperature is read from the sagten section before the form is created.
        StandardTemperature = api.GetPnWOpt("sagten", "stdtemp")
        Dim frm As New frmStrTables
        frm.Show()
        Return frm
    End Function

    ''' <summary>Presses a generate button with TrialMode as given; returns the message boxes shown as "title|text".</summary>
    Private Shared Function Generate(btn As Button, trial As Boolean) As List(Of String)
        ' The previous mode is restored in Finally, even if Told throws.
        Dim was = PNWCommon.modVarious.TrialMode
        Try
            PNWCommon.modVarious.TrialMode = trial
            Return Told(Sub() btn.PerformClick())
        Finally
            PNWCommon.modVarious.TrialMode = was
        End Try
    End Function

    Private Shared Function ReadXls(xls As String) As List(Of String())
        Dim rows As New List(Of String())
        ' ExcelDataReader yields every sheet row, the header row included, so rows(1) is the
        ' second row of the sheet.
        Using fs = File.OpenRead(xls), rd = ExcelReaderFactory.CreateReader(fs)
            While rd.Read()
                ' Each cell becomes text so that it compares with the strings ApiSag returns.
                rows.Add(Enumerable.Range(0, rd.FieldCount).Select(Function(i) CStr(rd.GetValue(i))).ToArray())
            End While
        End Using
        Return rows
    End Function

    ''' <summary>The no-wind sag the API gives for a %CBL tension, ruling span and span.</summary>
    Private Shared Function ApiSag(code As String, pcCBL As Single, mes As Single, span As Single, temp As Single) As String
        Dim api As New clsPnWAPI
        Dim c = api.GetCondParams(code)
        ' A %CBL of 10 becomes 0.1 × CBL, which ActTensCalc turns into the tension at temp for the
        ' given ruling span and span.
        Dim t = api.ActTensCalc(c.CBL * pcCBL / 100, mes, temp, code, 0, span, 0)
        ' Mass times standard gravity gives the weight per length. The sag is rounded to two
        ' places and passed through Single so that its text matches the sheet's.
        Return CSng(Math.Round(api.SagCalc(t, c.Mass * 9.80665F, span, 0), 2)).ToString
    End Function

    <Fact>
    Public Sub Format1WritesTheSagOfEachSpanAndTemperature()
        Dim frm = Open()
        Dim xls = Path.Combine(NewTempDir(), "f1.xls")
        Assert.Equal("BANANA", frm.txtCode.Text)
        ' radSpanMES makes each span its own ruling span, which is why ApiSag gets the span twice
        ' below.
        frm.txtTens.Text = "10" : frm.cmbTens.Text = "%CBL" : frm.radSpanMES.Checked = True : frm.radSag.Checked = True
        ' Spans 50 and 100, and below them temperatures 0, 25 and 50.
        frm.txtMin.Text = "50" : frm.txtMax.Text = "100" : frm.txtInc.Text = "50"
        frm.txtminTemp.Text = "0" : frm.txtMAxTemp.Text = "50" : frm.txtIncTemp.Text = "25"
        frm.txtSave.Text = xls

        ' Trial mode must refuse the export and write no file.
        Dim seen = Generate(frm.btnCalc1, True)
        Assert.Equal({"Trial|This function is not available in Trial mode"}, seen)
        Assert.False(File.Exists(xls))

        seen = Generate(frm.btnCalc1, False)
        Assert.Equal({"Stringing tables|File saved"}, seen)
        Dim rows = ReadXls(xls)
        Assert.StartsWith("Stringing table for BANANA", rows(1)(0))   ' the title line, below the sheet's header row
        ' The header row lists the temperatures after SPANS.
        Assert.Equal({"SPANS", "0", "25", "50"}, rows.First(Function(r) r(0) = "SPANS").Take(4))
        For Each span In {50, 100}
            Dim r = rows.First(Function(x) x(0) = span.ToString)
            Assert.Equal({0, 25, 50}.Select(Function(t) ApiSag("BANANA", 10, span, span, t)), r.Skip(1).Take(3))
        Next
        frm.Close()
    End Sub

    <Fact>
    Public Sub Format2WritesTensionSagAndTimeOfTheRulingSpan()
        Dim frm = Open()
        Dim xls = Path.Combine(NewTempDir(), "f2.xls")
        frm.TabControl1.SelectedIndex = 1
        frm.txtCode2.Text = "BANANA" : frm.txtTens2.Text = "10" : frm.cmbTens2.Text = "%CBL"
        ' Format 2 works on one ruling span of 80 with temperatures 0, 20 and 40.
        frm.txtMES2.Text = "80"
        frm.txtTempMin2.Text = "0" : frm.txtTempMax2.Text = "40" : frm.txtTempInc2.Text = "20"
        frm.txtSave2.Text = xls

        Dim seen = Generate(frm.cmdCalc2, False)
        Assert.Equal({"Stringing tables|File saved"}, seen)
        Dim rows = ReadXls(xls)
        Dim sags = {0, 20, 40}.Select(Function(t) ApiSag("BANANA", 10, 80, 80, t)).ToArray()
        Assert.Equal(sags, rows.First(Function(r) r(0) = "Sag").Skip(1).Take(3))
        Dim api As New clsPnWAPI
        ' Each time cell must equal Sag2Time of the sag as written.
        Assert.Equal(sags.Select(Function(s) api.Sag2Time(CSng(s), 3).ToString), rows.First(Function(r) r(0) = "Time (sec)").Skip(1).Take(3))

        ' a tension given in table units is converted to kN before the run
        frm.txtTens2.Text = "66" : frm.cmbTens2.Text = "table"
        ' The old file is deleted, so the second run must write a new one.
        File.Delete(xls)
        Assert.Equal({"Stringing tables|File saved"}, Generate(frm.cmdCalc2, False))
        ' 66 table units converted to kN, times 100 and divided by CBL, is the %CBL the sags must
        ' match.
        Dim pc = api.TabletokN("66", "BANANA") * 100 / api.GetCondParams("BANANA").CBL
        Assert.Equal({0, 20, 40}.Select(Function(t) ApiSag("BANANA", pc, 80, 80, t)), ReadXls(xls).First(Function(r) r(0) = "Sag").Skip(1).Take(3))
        frm.Close()
    End Sub

    <Fact>
    Public Sub AnEmptySpanRangeIsAnErrorInEntriesAndWritesNothing()
        Dim frm = Open()
        Dim xls = Path.Combine(NewTempDir(), "e.xls")
        frm.txtSave.Text = xls
        ' With no maximum span there is no span range.
        frm.txtMax.Text = ""
        Dim seen = Generate(frm.btnCalc1, False)
        Assert.Equal({"Stringing tables|Error in entries. Correct and try again."}, seen)
        Assert.False(File.Exists(xls))
        frm.Close()
    End Sub
End Class
