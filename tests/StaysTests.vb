Imports PnWAPI
Imports PnWAPI.clsPnWAPI

''' <summary>004 stay calculator (Form1) on the shipped database and strength groups (constants.ini).</summary>
Public Class StaysTests

    ''' <summary>
    ''' Shared folder under CommonApplicationData that holds the shipped data; Open points the API's
    ''' constants.ini option into it.
    ''' </summary>
    Private Shared ReadOnly Data As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SylaVia", "polesnwires")

    ''' <summary>Starts the API as 007 does on a copy of the shipped data and opens the stays window.</summary>
    Private Shared Function Open() As cls2Stays.Form1
        StartApi()
        ' The path is set after StartApi and before the form is built, so the strength groups the
        ' form lists come from the shipped file.
        clsPnWAPI.Options("constini") = Path.Combine(Data, "constants.ini")
        Dim frm As cls2Stays.Form1 = Nothing
        ' Any dialog raised while the window is built and shown gets OK, so the test cannot hang
        ' on it. Such a dialog still ends up in seen, and the Assert.Empty below then fails the
        ' test.
        Dim seen = Answering(Sub(d) Press(d, "OK"), Sub()
                                                         frm = New cls2Stays.Form1()
                                                         frm.Show()
                                                         ' DoEvents lets the window's load and show handlers
                                                         ' finish before a test types into it.
                                                         Application.DoEvents()
                                                     End Sub)
        Assert.Empty(seen)
        Return frm
    End Function

    <Fact>
    Public Sub OneStayGivesTensionVerticalLoadAndWireLoading_CopyFillsStayOne()
        Dim frm = Open()
        frm.txtCode.Text = "SC7/3.25"
        frm.TabControl1.SelectedIndex = 0
        frm.txtTipLd0.Text = "10" : frm.txtTipDir0.Text = "0" : frm.txtPl0.Text = "10"
        frm.txtDir0.Text = "180" : frm.txtSt0.Text = "8" : frm.txtStDir0.Text = "45"
        frm.btnCalc0.PerformClick()
        ' 10 kN x 10 m = H x 8 m -> H = 12.5 kN; tension 12.5 / cos 45 = 17.68, vertical 17.68 sin 45 = 12.5
        Assert.Equal("17.68", frm.lblLoad0.Text)
        Assert.Equal("12.5", frm.lblVer0.Text)
        ' 17.68 / 64.3 kN CBL of SC7/3.25 = 27 %
        Assert.Contains("Stay wire loading: 27%", frm.lbl1.Text)

        ' Copy moves the one-stay inputs to the two-stay tab. Tip load, direction and height keep
        ' their meaning, while txtSt0 (8) goes to txtA1, txtStDir0 (45) to txtG1 and the stay
        ' bearing txtDir0 (180) to txtDir1.
        frm.btmCopy.PerformClick()
        Assert.Equal({"10", "0", "10", "8", "45", "180"}, {frm.txtTip.Text, frm.txtDir.Text, frm.txtPoleHt.Text, frm.txtA1.Text, frm.txtG1.Text, frm.txtDir1.Text})
        frm.Close()
    End Sub

    <Fact>
    Public Sub TwoStaysShareTheLoadAndBadLayoutsAreRefused()
        Dim frm = Open()
        frm.txtCode.Text = "SC7/3.25"
        frm.TabControl1.SelectedIndex = 1
        frm.txtTip.Text = "10" : frm.txtDir.Text = "0" : frm.txtPoleHt.Text = "10"
        frm.txtDir1.Text = "150" : frm.txtA1.Text = "8" : frm.txtG1.Text = "45"
        frm.txtDir2.Text = "210" : frm.txtA2.Text = "8" : frm.txtG2.Text = "45"
        frm.Button1.PerformClick()
        ' symmetric stays 30 deg either side of the back bearing at 45 deg to ground:
        ' 2 T cos45 cos30 x 8 m = 10 kN x 10 m -> T = 100 / 9.798 = 10.21; vertical 2 x 10.21 sin45 = 14.43
        Assert.Equal("10.21", frm.lblR1.Text)
        Assert.Equal("10.21", frm.lblR2.Text)
        Assert.Equal("14.43", frm.lblVert.Text)
        ' 10.21 / 64.3 = 0.159, shown as 16 % for each stay.
        Assert.Contains("Stay 1: 16%", frm.lbl1.Text)

        ' both stays on one side of the back bearing: no balance
        frm.txtDir2.Text = "170"
        ' Stays at 150° and 170° both lie on one side of the back bearing 180°, so the moments
        ' cannot balance. The returned list holds each message box as title|text.
        Assert.Equal({"Stays|Stay configuration is not valid"}, Told(Sub() frm.Button1.PerformClick()))
        ' A refused layout leaves the result labels empty rather than keeping the previous
        ' answers.
        Assert.Equal("", frm.lblR1.Text)
        ' a stay within 90 deg of the load
        frm.txtDir2.Text = "60"
        ' With the tip load at 0°, a stay bearing of 60° is only 60° away, under the 90° the form
        ' requires.
        Assert.Equal({"Stays|Stay 2 is less than 90° from tipload direction"}, Told(Sub() frm.Button1.PerformClick()))
        ' a box left empty
        frm.txtG2.Text = ""
        ' An empty box is refused before the layout checks, and again the results stay blank.
        Assert.Equal({"Stays|Please complete all data"}, Told(Sub() frm.Button1.PerformClick()))
        Assert.Equal("", frm.lblR1.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub SidewalkStayFromAngleOrFromOffsets()
        Dim frm = Open()
        frm.TabControl1.SelectedIndex = 2
        frm.txtknss.Text = "5" : frm.txthtss.Text = "10" : frm.txtd.Text = "3"
        frm.txtangless.Text = "60"
        frm.btnSidewalk.PerformClick()
        ' T = 5 kN x 10 m / (3 m x cos 60) = 33.33
        Assert.Equal("33.33", frm.lblSS.Text)

        frm.txtangless.Text = ""
        frm.txtx.Text = "0.5" : frm.txtDiam.Text = "300" : frm.txthc.Text = "2"
        ' With the angle box empty, the result is worked from the offsets instead. The 0.15 in the
        ' trace below equals half of the 300 in txtDiam read as millimetres.
        frm.btnSidewalk.PerformClick()
        ' tan = (3 - 0.5 - 0.15) / 2 = 1.175, cos = 1 / sqrt(1 + 1.175^2) = 0.64812; T = 50 / (3 x 0.64812) = 25.72
        Assert.Equal("25.72", frm.lblSS.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub WireAndGradeFillTheDataLabel()
        Dim frm = Open()
        ' The four grades come from the constants.ini that Open pointed to.
        Assert.Equal({"S1", "S2", "S3", "S4"}, frm.comboGrade.Items.Cast(Of String)().ToArray())
        frm.txtCode.Text = "SC7/3.25"
        frm.comboGrade.SelectedIndex = 1
        ' Index 1 is S2, whose pole strength is 80 MPa. 64.3 kN is the same CBL used for the wire
        ' loading percentages above.
        Assert.Equal("Stay wire strength: 64.3kN" & vbCrLf & "Stay wire diameter: 9.75mm" & vbCrLf & "Pole strength: 80 MPa", frm.lblData.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub EachReportWritesAPdf_StayReportsAreBlockedInTrial()
        Dim frm = Open()
        frm.txtCode.Text = "SC7/3.25"
        frm.TabControl1.SelectedIndex = 0
        frm.txtTipLd0.Text = "10" : frm.txtTipDir0.Text = "0" : frm.txtPl0.Text = "10"
        frm.txtDir0.Text = "180" : frm.txtSt0.Text = "8" : frm.txtStDir0.Text = "45"
        frm.btnCalc0.PerformClick()
        Try
            PNWCommon.modVarious.TrialMode = True
            ' Counting the PDFs in the temp folder before and after proves that the refused report
            ' wrote nothing.
            Dim before = Directory.GetFiles(Path.GetTempPath(), "*.pdf").Length
            Assert.Equal({"Trial|This function is not available in Trial mode"}, Told(Sub() frm.btnRep0.PerformClick()))
            Assert.Equal(before, Directory.GetFiles(Path.GetTempPath(), "*.pdf").Length)
            PNWCommon.modVarious.TrialMode = False
            ' NewPdfs returns the PDF files the action leaves behind, so each report adds its own.
            Dim pdfs = NewPdfs(Sub() frm.btnRep0.PerformClick())

            ' After Copy, only the second stay and the first stay's bearing need typing; the rest
            ' comes from the one-stay tab.
            frm.btmCopy.PerformClick()
            frm.TabControl1.SelectedIndex = 1
            frm.txtDir1.Text = "150" : frm.txtDir2.Text = "210" : frm.txtA2.Text = "8" : frm.txtG2.Text = "45"
            frm.Button1.PerformClick()
            pdfs.AddRange(NewPdfs(Sub() frm.Button3.PerformClick()))

            frm.TabControl1.SelectedIndex = 2
            frm.txtknss.Text = "5" : frm.txthtss.Text = "10" : frm.txtd.Text = "3" : frm.txtangless.Text = "60"
            frm.btnSidewalk.PerformClick()
            pdfs.AddRange(NewPdfs(Sub() frm.btmReportSidewalk.PerformClick()))

            ' One PDF per report: single stay, two stays and sidewalk stay.
            Assert.Equal(3, pdfs.Count)
            For Each f In pdfs
                ' Opening each file in Import mode with PdfSharp checks that it parses as a PDF
                ' with at least one page.
                Using doc = PdfSharp.Pdf.IO.PdfReader.Open(f, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
                    Assert.True(doc.PageCount >= 1)
                End Using
            Next
        Finally
            ' TrialMode is shared state, so resetting it in Finally keeps a failed assertion from
            ' leaving later tests in trial mode.
            PNWCommon.modVarious.TrialMode = False
        End Try
        frm.Close()
    End Sub

End Class
