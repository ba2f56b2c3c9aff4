Imports CondSepDLL
Imports PnWAPI

Public Class CondSepTests
    ''' <summary>Opens the form as 007 does after a metric start (imperial shows a notice first).</summary>
    Private Shared Function Open() As frmCondSep
        clsPnWAPI.Metric = True
        Dim frm As New frmCondSep
        frm.Show()
        frm.txtVolt.Text = "11" : frm.txtK.Text = "0.4" : frm.txtLInsulator.Text = "0"
        Return frm
    End Function

    <Fact>
    Public Sub MaximumSagTakesTheMeanSpacingOfBothPoles()
        Dim frm = Open()
        frm.txtX.Text = "1.2" : frm.txtY.Text = "0.6" : frm.txtX1.Text = "0.8" : frm.txtY1.Text = "0.4"
        frm.cmdSag.PerformClick()
        ' mean X 1.0, Y 0.5: ((sqrt(1 + 0.6^2) - 11/150) / 0.4)^2 - 0 = 7.46 m
        Assert.Equal("7.46", frm.txtSag.Text)
        frm.txtX.Text = "2"   ' an input change blanks the result
        Assert.Equal("", frm.txtSag.Text)
        ' spacing 0.1, 0.05 below 33/150 = 0.22: ((0.1166 - 0.22) / 0.4)^2 = 0.07 short, a negative sag
        frm.txtVolt.Text = "33" : frm.txtX.Text = "0.1" : frm.txtY.Text = "0.05" : frm.txtX1.Text = "0.1" : frm.txtY1.Text = "0.05"
        frm.cmdSag.PerformClick()
        Assert.Equal("-0.07", frm.txtSag.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub SendSagGivesTheSagOfPole1CopiedToPole2ToSagTension()
        Dim frm = Open()
        frm.txtX.Text = "1.5" : frm.txtY.Text = "0.5"
        frm.chkSame.Checked = True
        Assert.Equal("1.5", frm.txtX1.Text)
        frm.cmdSag.PerformClick()
        ' ((sqrt(2.25 + 0.36) - 11/150) / 0.4)^2 = 14.87 m
        Assert.Equal("14.87", frm.txtSag.Text)
        PNWCommon.modVarious.CalcdSag = 0
        frm.cmdSend.PerformClick()
        Assert.Equal(14.87F, PNWCommon.modVarious.CalcdSag)
        frm.Close()
    End Sub

    <Fact>
    Public Sub CrossArmSpacingIsZeroWhenTheVerticalSpacingAloneIsEnough()
        Dim frm = Open()
        frm.TabControl1.SelectedIndex = 1
        Assert.False(frm.mnuPrint.Enabled)   ' no report on the cross-arm tab
        frm.txtSagV.Text = "1" : frm.txtSepV.Text = "0.3"
        frm.cmdSag.PerformClick()
        ' (11/150 + 0.4 * sqrt(1))^2 - (1.2 * 0.3)^2 = 0.0944 -> 0.31 m
        Assert.Equal("0.31", frm.txtXArm.Text)
        frm.txtSepV.Text = "1"
        frm.cmdSag.PerformClick()
        Assert.Equal("0", frm.txtXArm.Text)
        frm.TabControl1.SelectedIndex = 0
        Assert.True(frm.mnuPrint.Enabled)
        frm.Close()
    End Sub

    <Fact>
    Public Sub PrintIsRefusedInTrialAndOtherwiseWritesAPdf()
        ' what 007's start puts in place (taken out again at the end): the version, and in trial the serial "TRIAL MODE"
        Dim addVersion = Not clsPnWAPI.Options.ContainsKey("version"), addSerial = Not PNWCommon.Util.LicColl.Contains("serial")
        If addVersion Then clsPnWAPI.Options("version") = "7.3"
        If addSerial Then PNWCommon.Util.LicColl.Add("TRIAL MODE", "serial")
        Dim frm = Open()
        frm.txtX.Text = "1" : frm.txtY.Text = "0.5" : frm.txtX1.Text = "1" : frm.txtY1.Text = "0.5"
        frm.cmdSag.PerformClick()
        ' the report lands in the temp folder under a new name; its title tells it from other PDFs there
        Dim pdfs = Function() Directory.GetFiles(Path.GetTempPath(), "*.pdf").Where(Function(f) File.ReadAllText(f).Contains("/Title(Conductor Spacing)")).ToList()
        Dim before = pdfs()
        Dim wasTrial = PNWCommon.modVarious.TrialMode
        Try
            PNWCommon.modVarious.TrialMode = True
            Dim seen = Answering(Sub(d) Press(d, "OK"), Sub() frm.mnuPrint.PerformClick())
            Assert.Contains(seen, Function(s) s.StartsWith("Trial|"))
            Assert.Empty(pdfs().Except(before))

            PNWCommon.modVarious.TrialMode = False
            seen = Answering(Sub(d) Press(d, "OK"), Sub() frm.mnuPrint.PerformClick())
            ' only the PDF viewer may fail to start here (no desktop opener)
            Assert.DoesNotContain(seen, Function(s) s.StartsWith("Print report; content|"))
            Dim pdf = Assert.Single(pdfs().Except(before))
            Assert.StartsWith("%PDF", File.ReadAllText(pdf))
        Finally
            PNWCommon.modVarious.TrialMode = wasTrial
            If addVersion Then clsPnWAPI.Options.Remove("version")
            If addSerial Then PNWCommon.Util.LicColl.Remove("serial")
        End Try
        frm.Close()
    End Sub
End Class
