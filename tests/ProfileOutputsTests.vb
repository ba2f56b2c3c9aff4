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
                   ElseIf AllControls(d).OfType(Of TextBox)().Any() AndAlso input.Length > 0 Then
                       AllControls(d).OfType(Of TextBox)().First().Text = input
                       Press(d, "OK")
                   Else
                       Press(d, "OK")
                   End If
               End Sub
    End Function

    Private Shared Function Gated(run As Action) As List(Of String)
        PNWCommon.modVarious.TrialMode = False
        Try
            Dim seen As List(Of String) = Nothing
            TipLoadTests.WithLicenceValues(Sub() seen = Answering(Answer(""), run))
            Return seen
        Finally
            PNWCommon.modVarious.TrialMode = True
        End Try
    End Function

    <Fact>
    Public Sub Probe()
        Dim frm = NewProfile()
        Assert.Equal(4, CCTsegs.Count)
        frm.Close()
    End Sub
End Class
