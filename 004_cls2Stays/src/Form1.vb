' Calculates stay-wire tensions for a pole under a horizontal tip load in three ways: two stays,
' one stay, and a sidewalk stay. Inputs are read from text boxes into shared Single fields and
' checked. Degree directions and ground angles then go through the trig and GetDiff/GetAB helpers
' into tension formulas, and the results are shown rounded in labels. When txtCode matches a
' record in CondDB_orig, each tension is also shown as a percentage of that record's CBL. The PDF
' reports re-read the result labels, and TextChanged handlers blank those labels after any input
' edit, so a report only holds numbers from a calculation made after the last edit.
Option Compare Text

Imports System.IO
Imports System.Reflection

Public Class Form1

    ''' <summary>
    ''' Calculation state shared by the one-stay and two-stay paths. Both write Tipld, TipDir,
    ''' TipHt, Dir1, Att1, Ang1 and Dir180, so the values always belong to whichever calculation ran
    ''' last. GetAB reads Dir180 from here, so Dir180 must be set before GetAB is called.
    ''' </summary>
    Dim Tipld, TipDir, TipHt, Dir180, Dir1, Dir2, Att1, Att2, Ang1, Ang2 As Single
    ''' <summary>
    ''' Pole strength text keyed by grade name, filled in Form1_Load from the ini file and read by
    ''' Datalabel for the grade selected in comboGrade.
    ''' </summary>
    Dim Strengths As New Collection

    ''' <summary>
    ''' Codes offered as autocomplete suggestions in txtCode; LoadCondList rebuilds it whenever the
    ''' stay-only filter changes.
    ''' </summary>
    Dim CondSource As New AutoCompleteStringCollection()
    Dim CondNames As New Collection
    ''' <summary>
    ''' Holds the most recent CondDB_orig record looked up for txtCode; each lookup overwrites it.
    ''' </summary>
    Private aCond As PnWAPI.clsPnWAPI.CondParameters
    Dim RepCols() As Integer = {50, 50}
    ''' <summary>
    ''' Sidewalk stay angle in radians, stored only when btnSidewalk_Click derives it from D, x,
    ''' diameter and hc. PDFRep_sidewalk reports it in degrees.
    ''' </summary>
    Dim SSAngle As Single

    ''' <summary>
    ''' The three helpers ending in d take degrees. The plain Tan/Sin/Cos below take radians, which
    ''' is what GetAB's Alpha and Beta are in.
    ''' </summary>
    Private Function Tand(S1 As Single) As Single
        Return Math.Tan(S1 * Math.PI / 180)
    End Function

    Private Function Sind(S1 As Single) As Single
        Return Math.Sin(S1 * Math.PI / 180)
    End Function


    Private Function Cosd(S1 As Single) As Single
        Return Math.Cos(S1 * Math.PI / 180)
    End Function

    Private Function Tan(S1 As Single) As Single
        Return Math.Tan(S1)
    End Function

    Private Function Sin(S1 As Single) As Single
        Return Math.Sin(S1)
    End Function


    Private Function Cos(S1 As Single) As Single
        Return Math.Cos(S1)
    End Function


    ''' <summary>
    ''' Runs the two-stay calculation. Every Panel1 text box except txtID must be filled. The texts
    ''' are converted to Single implicitly, so non-numeric text throws and is reported by the Catch.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim aObj
        Try
            For Each aobj In Panel1.Controls
                If TypeOf (aobj) Is TextBox Then
                    If aobj.name = "txtID" Then Continue For
                    If aobj.text = "" Then
                        MsgBox("Please complete all data", vbInformation, "Stays")
                        Exit Sub
                    End If
                End If
            Next aobj

            ClearRes()
            Tipld = txtTip.Text
            TipDir = txtDir.Text
            TipHt = txtPoleHt.Text
            Dir1 = txtDir1.Text
            Dir2 = txtDir2.Text
            Att1 = txtA1.Text
            Att2 = txtA2.Text
            Ang1 = txtG1.Text
            Ang2 = txtG2.Text


            ' Direction directly opposite the tip load. For example, 270 gives 450, which wraps to
            ' 90. A tip direction of 180 gives 360 rather than 0, which GetDiff treats the same as
            ' 0.
            Dir180 = TipDir + 180
            If Dir180 > 360 Then Dir180 -= 360


            '''     Check direction of stay is more than 90 degrees from load
            If GetDiff(TipDir, Dir1) < 90 Then
                MsgBox("Stay 1 is less than 90° from tipload direction", vbInformation, "Stays")
                Exit Sub
            End If

            If GetDiff(TipDir, Dir2) < 90 Then
                MsgBox("Stay 2 is less than 90° from tipload direction", vbInformation, "Stays")
                Exit Sub
            End If

            ' When both stays lie exactly opposite the load, each Beta in GetAB would be 0, making
            ' both denominators in Calc_Twostays zero. Splitting them by ±2° avoids that. For
            ' example, a load at 90 with both stays at 270 becomes stays at 268 and 272.
            If Dir1 = Dir2 And Dir1 = Dir180 Then
                Dir1 -= 2
                Dir2 += 2
            Else
                ' Any other pair of directions is accepted only when ValidAngles returns True for
                ' the opposite direction and the two stay directions.
                If Not PnWCommon2.PnWCommon2.ValidAngles(Dir180, Dir1, Dir2) Then
                    MsgBox("Stay configuration is not valid", vbInformation, "Stays")
                    Exit Sub
                End If
            End If


            Calc_Twostays()


        Catch ex As Exception
            MsgBox("Error in Calc" & vbCrLf & ex.Message, vbInformation, "Stays")
        End Try
    End Sub

    Private Structure AlphaBeta
        Dim Alpha As Single
        Dim Beta As Single
    End Structure

    ''' <summary>
    ''' Converts a stay's compass direction, attachment height and ground angle into two radian
    ''' angles used by the two-stay formulas. L1 is the horizontal distance from pole to anchor, and
    ''' WrkAng is the stay's offset from the direction opposite the load. Example: AttHt 8, AngleG
    ''' 45 and WrkAng 30 give L1 = 8, Alpha = atan(6.93/√(64+16)) ≈ 0.659 rad and Beta = atan(0.5/1)
    ''' ≈ 0.464 rad. With WrkAng 0, Beta is 0 and Alpha equals the ground angle.
    ''' </summary>
    Private Function GetAB(StayDir As Single, AttHt As Single, AngleG As Single) As AlphaBeta
        Try
            Dim WrkAng As Single = GetDiff(StayDir, Dir180)
            Dim L1 As Single = AttHt / Tand(AngleG)
            Dim Output As AlphaBeta
            Output.Alpha = Math.Atan(L1 * Cosd(WrkAng) / Math.Sqrt(Math.Pow(AttHt, 2) + Math.Pow(L1 * Sind(WrkAng), 2)))
            Output.Beta = Math.Atan(Sind(WrkAng) / Tand(AngleG))

            Return Output
        Catch ex As Exception
            MsgBox("Error in GetAB" & vbCrLf & ex.Message, vbInformation, "Stays")
            ' After an exception, Exit Function returns a default AlphaBeta with both angles 0.
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Smallest angle between two compass directions, in the range 0 to 180 for inputs in 0 to 360.
    ''' For example, 350 and 10 give 340, which becomes 20.
    ''' </summary>
    Private Function GetDiff(dir1 As Single, dir2 As Single) As Single
        Dim WrkAng As Single = Math.Abs(dir1 - dir2)
        If WrkAng > 180 Then WrkAng = 360 - WrkAng
        Return WrkAng
    End Function

    ''' <summary>
    ''' Solves the tensions L1 and L2 of the two stays from the tip-load moment Tipld × TipHt, each
    ''' taken at its own attachment height. Alpha and Beta come from GetAB in radians, so the radian
    ''' Sin/Cos/Tan helpers are used here. A Beta of 0 for both stays makes the denominators zero,
    ''' which Button1_Click prevents by splitting coincident stays.
    ''' </summary>
    Private Sub Calc_Twostays()

        Try
            Dim Stay1 As AlphaBeta = GetAB(Dir1, Att1, Ang1)
            Dim Stay2 As AlphaBeta = GetAB(Dir2, Att2, Ang2)
            Dim L1, L2, LT As Single
            L1 = Tipld * TipHt * Cos(Stay2.Alpha) * Sin(Stay2.Beta) / (Att1 * (Cos(Stay1.Alpha) * Sin(Stay2.Alpha) * Sin(Stay1.Beta) + Cos(Stay2.Alpha) * Sin(Stay1.Alpha) * Sin(Stay2.Beta)))
            L2 = Tipld * TipHt * Cos(Stay1.Alpha) / Sin(Stay2.Alpha) * Sin(Stay1.Beta) / (Att2 * (Cos(Stay1.Alpha) * Sin(Stay1.Beta) + Sin(Stay1.Alpha) / Tan(Stay2.Alpha) * Sin(Stay2.Beta)))

            ' Vertical load on the pole is the sum of each tension times the sine of its ground
            ' angle. For example, 10 kN at 45° contributes about 7.07 kN.
            LT = L1 * Sind(Ang1) + L2 * Sind(Ang2)

            lblR1.Text = Math.Round(L1, 2)
            lblR2.Text = Math.Round(L2, 2)
            lblVert.Text = Math.Round(LT, 2)
            Dim wrk As String
            If PnWAPI.clsPnWAPI.CondDB_orig.Contains(txtCode.Text) Then
                aCond = PnWAPI.clsPnWAPI.CondDB_orig(txtCode.Text)
                wrk = "<font style='FONT-size:x-small'>Stay wire loading:<br>"
                Dim Load1 As Single

                ' Percentage of the selected wire's CBL, rounded to whole numbers. For example, 12
                ' against a CBL of 40 gives 30. Values that round to 100 or more, such as 99.6,
                ' are wrapped in red markup.
                Load1 = Math.Round(L1 / aCond.CBL * 100, 0)
                If Load1 < 100 Then
                    wrk += "Stay 1: " & Load1.ToString & "%"
                Else
                    wrk += "<font style='color:red'>" & "Stay 1: " & Load1.ToString & "%</font>"
                End If

                wrk += "<br>"
                Load1 = Math.Round(L2 / aCond.CBL * 100, 0)

                If Load1 < 100 Then
                    wrk += "Stay 2: " & Load1.ToString & "%"
                Else
                    wrk += "<font style='color:red'>" & "Stay 2: " & Load1.ToString & "%</font>"
                End If

                wrk += "</font>"

            Else
                wrk = ""
            End If

            lbl1.Text = wrk

        Catch ex As Exception
            MsgBox("Error in calc1 function." & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Two Stays")
        End Try

    End Sub

    ''' <summary>
    ''' Single-stay calculation on Panel3. textbox1 (the pole ID) and txtFlex1 may be left empty.
    ''' Option Compare Text makes the lower-case name test match the control txtFlex1.
    ''' </summary>
    Private Sub Calc_Onestay()

        ''''    One stay
        Try
            Dim aObj
            For Each aobj In Panel3.Controls
                If TypeOf (aobj) Is TextBox Then
                    Dim aobjname = aobj.name
                    If aobjname = "textbox1" Or aobjname = "txtflex1" Then Continue For
                    If aobj.text = "" Then
                        MsgBox("Please complete all data", vbInformation, "Stays")
                        Exit Sub
                    End If

                End If
            Next aobj


            Tipld = txtTipLd0.Text
            TipDir = txtTipDir0.Text
            TipHt = txtPl0.Text

            ' Both lever arms are measured from the txtFlex1 height rather than ground: TipHt
            ' minus flex for the load and Att1 minus flex for the stay.
            Dim TipHt2 = TipHt - txtFlex1.ToSingle

            Dir1 = txtDir0.Text
            Att1 = txtSt0.Text
            Ang1 = txtStDir0.Text

            Dir180 = TipDir + 180
            If Dir180 > 360 Then Dir180 -= 360

            ' The part of the tip load along the stay's plane. If the stay is more than 90° from
            ' the opposite direction, the cosine is negative and all results come out negative; no
            ' direction check is made on this path.
            Dim TipComp As Single = Tipld * Cosd(GetDiff(Dir180, Dir1))
            ' Horizontal force the stay must supply at its attachment, from balancing moments
            ' about the flex height. Example: Tipld 10 in line, TipHt 10, flex 0, Att1 8 gives
            ' 12.5. At a 45° ground angle, the tension L1 is about 17.68 and the vertical part L2
            ' is 12.5.
            Dim Moment As Single = TipComp * TipHt2 / (Att1 - txtFlex1.ToSingle)
            Dim L1 As Single = Moment / Cosd(Ang1)
            Dim L2 As Single = L1 * Sind(Ang1)
            lblLoad0.Text = Math.Round(L1, 2)
            lblVer0.Text = Math.Round(L2, 2)

            Dim wrk As String
            If PnWAPI.clsPnWAPI.CondDB_orig.Contains(txtCode.Text) Then
                aCond = PnWAPI.clsPnWAPI.CondDB_orig(txtCode.Text)

                Dim Load1 As Single

                Load1 = Math.Round(L1 / aCond.CBL * 100, 0)
                If Load1 < 100 Then
                    ' Single percentage line built the same way as in the two-stay path. Here the
                    ' red colour goes in the outer font style, so the whole line turns red at 100%
                    ' or more.
                    wrk = "<font style='FONT-size:x-small'>Stay wire loading: " & Load1.ToString & "%"
                Else
                    wrk = "<font style='FONT-size:x-small;color:red'>" & "Stay wire loading: " & Load1.ToString & "%"
                End If

                wrk += "</font>"

            Else
                wrk = ""
            End If

            lbl1.Text = wrk


        Catch ex As Exception
            MsgBox("Error in Calc 1 stay" & vbCrLf & ex.Message, MsgBoxStyle.Information, "Stays")
            Return
        End Try

    End Sub


    ''' <summary>
    ''' Empties every Panel1 text box. Each change fires txtTip_TextChanged, and ClearRes runs once
    ''' more at the end.
    ''' </summary>
    Private Sub ClearData()
        Dim aObj
        For Each aobj In Panel1.Controls
            If TypeOf (aobj) Is TextBox Then
                aobj.text = ""
            End If
        Next aobj
        ClearRes()
    End Sub

    ''' <summary>
    ''' lbl1 and lblStayCap are shared by the two-stay and one-stay tabs, so each clear routine
    ''' blanks them.
    ''' </summary>
    Private Sub ClearRes()
        lblVert.Text = ""
        lblR1.Text = ""
        lblR2.Text = ""
        lblStayCap.Text = ""
        lbl1.Text = ""

    End Sub
    Private Sub ClearRes0()
        lblLoad0.Text = ""
        lblVer0.Text = ""
        lblStayCap.Text = ""
        lbl1.Text = ""

    End Sub

    Private Sub Clearall0()
        Dim aObj
        For Each aobj In Panel3.Controls
            If TypeOf (aobj) Is TextBox Then
                aobj.text = ""
            End If
        Next aobj
        ClearRes0()
    End Sub

    ''' <summary>
    ''' Any edit to a two-stay input blanks the results, so stale numbers are never left beside
    ''' changed inputs or carried into a report.
    ''' </summary>
    Private Sub txtTip_TextChanged(sender As Object, e As EventArgs) Handles _
        txtDir.TextChanged, txtG1.TextChanged, txtG2.TextChanged,
        txtA2.TextChanged, txtDir1.TextChanged, txtDir2.TextChanged,
        txtPoleHt.TextChanged, txtTip.TextChanged, txtA1.TextChanged
        ClearRes()
    End Sub

    Private WithEvents m_PrintDocument As System.Drawing.Printing.PrintDocument
    Private m_PrintBitmap As Bitmap

    ''' <summary>
    ''' GDI BitBlt, used by GetFormImage to copy pixels between device contexts.
    ''' </summary>
    Private Declare Auto Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr,
        ByVal nXDest As Integer, ByVal nYDest As Integer,
        ByVal nWidth As Integer, ByVal nHeight As Integer,
        ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer,
        ByVal nYSrc As Integer, ByVal dwRop As Integer) As Boolean

    ''' <summary>
    ''' Raster operation passed to BitBlt so that source pixels are copied unchanged.
    ''' </summary>
    Private Const SRCCOPY As Integer = &HCC0020

    ''' <summary>
    ''' Captures the form's client area as shown on screen. It blits from the window's device
    ''' context into a bitmap of the same size. Both HDCs are released after the copy, so neither
    ''' Graphics object is used while its HDC is held.
    ''' </summary>
    Private Function GetFormImage() As Bitmap
        Dim graphics_0 As Graphics = Me.CreateGraphics()
        Dim bitmap_0 As Bitmap = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height, graphics_0)
        Dim graphics_1 As Graphics = Graphics.FromImage(bitmap_0)

        Dim dc1 As IntPtr = graphics_1.GetHdc()
        Dim dc2 As IntPtr = graphics_0.GetHdc()

        BitBlt(dc1, 0, 0, Me.ClientSize.Width, Me.ClientSize.Height, dc2, 0, 0, SRCCOPY)
        graphics_0.ReleaseHdc(dc2)
        graphics_1.ReleaseHdc(dc1)
        Return bitmap_0
    End Function

    ''' <summary>
    ''' Draws m_PrintBitmap centred within the page margins on a single page. Integer division is
    ''' used. For example, margin X 100, margin width 650 and bitmap width 450 give x = 100 + 200 \
    ''' 2 = 200. m_PrintBitmap must be set by GetIMage before printing.
    ''' </summary>
    Private Sub m_PrintDocument_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles m_PrintDocument.PrintPage
        Dim img_x As Integer = e.MarginBounds.X + (e.MarginBounds.Width - m_PrintBitmap.Width) \ 2
        Dim img_y As Integer = e.MarginBounds.Y + (e.MarginBounds.Height - m_PrintBitmap.Height) \ 2
        e.Graphics.DrawImage(m_PrintBitmap, img_x, img_y)
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Stores the form capture for printing and also places it on the clipboard.
    ''' </summary>
    Private Sub GetIMage()
        m_PrintBitmap = GetFormImage()
        Clipboard.SetDataObject(m_PrintBitmap)

    End Sub


    ''' <summary>
    ''' The two-stay PDF report is blocked when TrialMode is set.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        If Not PNWCommon.modVarious.TrialMode Then
            PDFRep_2stays()
        Else
            MsgBox("This function is not available in Trial mode", vbInformation, "Trial")
        End If


    End Sub


    ''' <summary>
    ''' Builds a two-column table from the current two-stay inputs and result labels, renders it to
    ''' PDF and opens it. Single-element rows act as blank spacer lines.
    ''' </summary>
    Private Sub PDFRep_2stays()
        Try

            Dim Doc As New PNWReports.Structures.PNWDocument(True, "")

            ' GetTempFileName creates a unique empty .tmp file. It is deleted and its extension
            ' swapped to .pdf to get a fresh output path.
            Dim strTemporaryFolder As String = Path.GetTempFileName()
            File.Delete(strTemporaryFolder)
            strTemporaryFolder = strTemporaryFolder.Replace(".tmp", ".pdf")

            Dim sec1 = New PNWReports.Structures.Section("Stay report")
            With sec1
                .Add(PNWReports.Structures.ColumnSpan("Stay Report", "subheader"))


                Dim Table1 = New PNWCommon.FlowStructures.Table(2)
                Table1.Add({"Pole ID", txtID.Text})
                Table1.Add({"Pole height (m)", txtPoleHt.Text})
                Table1.Add({"Tipload (kN)", txtTip.Text})
                Table1.Add({"Tipload direction ", txtDir.Text})
                Table1.Add({""})

                Table1.Add({"Stay 1 attachment ht (m)", txtA1.Text})
                Table1.Add({"Direction ", txtDir1.Text})
                Table1.Add({"Angle to ground ", txtG1.Text})
                Table1.Add({""})
                Table1.Add({"Stay 2 attachment ht (m)", txtA2.Text})
                Table1.Add({"Direction ", txtDir2.Text})
                Table1.Add({"Angle to ground ", txtG2.Text})
                Table1.Add({""})
                Dim wstr1, wstr2 As String
                wstr1 = "Load in stay 1 (kN) "
                wstr2 = lblR1.Text
                If PnWAPI.clsPnWAPI.CondDB_orig.Contains(txtCode.Text) Then
                    aCond = PnWAPI.clsPnWAPI.CondDB_orig(txtCode.Text)
                    ' The percentage is recomputed from the label text. An empty label, meaning no
                    ' calculation since the last edit, makes CSng throw, which is reported as a
                    ' report error.
                    wstr2 += " (" & Math.Round(CSng(lblR1.Text) / aCond.CBL * 100) & "% loaded)"
                End If
                Table1.Add({wstr1, wstr2})
                wstr1 = "Load in stay 2 (kN) "
                wstr2 = lblR2.Text
                If PnWAPI.clsPnWAPI.CondDB_orig.Contains(txtCode.Text) Then
                    aCond = PnWAPI.clsPnWAPI.CondDB_orig(txtCode.Text)
                    wstr2 += " (" & Math.Round(CSng(lblR2.Text) / aCond.CBL * 100) & "% loaded)"
                End If
                Table1.Add({wstr1, wstr2})
                Table1.Add({""})
                Table1.Add({"Vertical load on pole due to stays (kN)", lblVert.Text})
                Table1.Add({""})
                Table1.Add({lblData.Text})

                Table1.CellSpacing = 10
                .Add(Table1)
            End With
            Doc.Add(sec1)

            Doc.FontSize = 10
            Doc.Render(strTemporaryFolder)
            ' Opens the rendered file with the program associated with .pdf.
            Process.Start(strTemporaryFolder)


        Catch ex As Exception
            MsgBox("Error in Report" & vbCrLf & ex.Message, vbInformation, "Stays")
        End Try

    End Sub

    ''' <summary>
    ''' Same layout as PDFRep_2stays, for the single-stay tab's inputs and its lblLoad0/lblVer0
    ''' results.
    ''' </summary>
    Private Sub PDFRep_1stay()
        Try

            Dim Doc As New PNWReports.Structures.PNWDocument(True, "")

            Dim strTemporaryFolder As String = Path.GetTempFileName()
            File.Delete(strTemporaryFolder)
            strTemporaryFolder = strTemporaryFolder.Replace(".tmp", ".pdf")

            Dim sec1 = New PNWReports.Structures.Section("Stay report")
            With sec1
                .Add(PNWReports.Structures.ColumnSpan("Stay Report", "subheader"))


                Dim Table1 = New PNWCommon.FlowStructures.Table(2)
                Table1.Add({"Pole ID", TextBox1.Text})
                Table1.Add({"Pole height (m)", txtPl0.Text})
                Table1.Add({"Tipload (kN)", txtTipLd0.Text})
                Table1.Add({"Tipload direction ", txtTipDir0.Text})
                Table1.Add({""})

                Table1.Add({"Stay attachment ht (m)", txtSt0.Text})
                Table1.Add({"Direction ", txtDir0.Text})
                Table1.Add({"Angle to ground ", txtStDir0.Text})
                Table1.Add({""})
                Dim wstr1, wstr2 As String
                wstr1 = "Load in stay (kN) "
                wstr2 = lblLoad0.Text
                If PnWAPI.clsPnWAPI.CondDB_orig.Contains(txtCode.Text) Then
                    aCond = PnWAPI.clsPnWAPI.CondDB_orig(txtCode.Text)
                    wstr2 += " (" & Math.Round(CSng(lblLoad0.Text) / aCond.CBL * 100) & "% loaded)"
                End If
                Table1.Add({wstr1, wstr2})
                Table1.Add({""})
                Table1.Add({"Vertical load on pole due to stay (kN)", lblVer0.Text})
                Table1.Add({""})
                Table1.Add({lblData.Text})

                Table1.CellSpacing = 10
                .Add(Table1)
            End With
            Doc.Add(sec1)

            Doc.FontSize = 10
            Doc.Render(strTemporaryFolder)
            Process.Start(strTemporaryFolder)


        Catch ex As Exception
            MsgBox("Error in Report" & vbCrLf & ex.Message, vbInformation, "Stays")
        End Try

    End Sub

    ''' <summary>
    ''' Sidewalk report. When no angle was typed, it shows the calculated SSAngle together with the
    ''' hc and x values it came from; otherwise it shows the typed angle.
    ''' </summary>
    Private Sub PDFRep_sidewalk()
        Try

            Dim Doc As New PNWReports.Structures.PNWDocument(True, "")

            Dim strTemporaryFolder As String = Path.GetTempFileName()
            File.Delete(strTemporaryFolder)
            strTemporaryFolder = strTemporaryFolder.Replace(".tmp", ".pdf")

            Dim sec1 = New PNWReports.Structures.Section("Stay report")
            With sec1
                .Add(PNWReports.Structures.ColumnSpan("Stay Report", "subheader"))


                Dim Table1 = New PNWCommon.FlowStructures.Table(2)
                Table1.Add({"Pole ID", txtIDss.Text})
                Table1.Add({"Pole height (m)", txthtss.Text})
                Table1.Add({"Tipload (kN)", txtknss.Text})
                Table1.Add({""})

                Table1.Add({"D (m)", txtd.Text})
                If txtangless.Text = "" Then
                    ' SSAngle comes from the last btnSidewalk_Click that had to calculate the
                    ' angle, converted here from radians to degrees.
                    Table1.Add({"Ø (calculated)", Math.Round(SSAngle * 180 / Math.PI, 2).ToString})
                    Table1.Add({"hc ", txthc.Text})
                    Table1.Add({"x", txtx.Text})
                Else
                    Table1.Add({"Ø ", txtangless.Text})
                End If
                Table1.Add({""})
                Dim wstr1, wstr2 As String
                wstr1 = "Load in stay (kN) "
                wstr2 = lblSS.Text
                If PnWAPI.clsPnWAPI.CondDB_orig.Contains(txtCode.Text) Then
                    aCond = PnWAPI.clsPnWAPI.CondDB_orig(txtCode.Text)
                    wstr2 += " (" & Math.Round(CSng(lblSS.Text) / aCond.CBL * 100) & "% loaded)"
                End If
                Table1.Add({wstr1, wstr2})
                Table1.Add({""})
                Table1.Add({""})
                Table1.Add({lblData.Text})

                Table1.CellSpacing = 10
                .Add(Table1)
            End With
            Doc.Add(sec1)

            Doc.FontSize = 10
            Doc.Render(strTemporaryFolder)
            Process.Start(strTemporaryFolder)


        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Sub


    ''' <summary>
    ''' Loads the grade list and the conductor autocomplete, then sets the icon and fonts. Any
    ''' failure is reported and leaves the rest of the setup undone.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim i As Int16 = 1
            Me.Label13.Text = "Module version " & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString() & vbCrLf & vbCrLf & _
            "This module assumes the pole acts as a strut, that it is free to rotate at ground level. All forces due to conductor and wind loads are transferred in full to the stay/s."



            Dim str1 As String
            Dim ini As New PNWCommon.IniReader(PnWAPI.clsPnWAPI.Options("constini"))
            Dim aArr

            With ini
                ' Strength groups are read as keys 1, 2, 3 and so on until a key returns empty.
                ' Each entry is "grade;strength", split on ";", so "X;50" adds X to the combo and
                ' stores "50" under key X. A repeated grade name makes Collection.Add throw and
                ' ends loading.
                Do While .ReadString("strengthgroups", i, "") <> ""
                    str1 = .ReadString("strengthgroups", i, "")
                    aArr = str1.Split(";")

                    comboGrade.Items.Add(aArr(0))
                    Strengths.Add(aArr(1), aArr(0))
                    i += 1
                Loop

            End With
            ' Selecting the first grade raises comboGrade_TextChanged, which fills lblData through
            ' Datalabel.
            If comboGrade.Items.Count > 0 Then comboGrade.SelectedIndex = 0


            LoadCondList()



            Dim wCls As New PnWAPI.clsPnWAPI
            Me.Icon = wCls.FormIcon
            PNWCommon.Util.SetFonts(Me)
        Catch ex As Exception
            MsgBox("Error in frmLoad" & vbCrLf & ex.Message, MsgBoxStyle.Information, "Stays")
        End Try


    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ClearData()
    End Sub

    Private Sub btnClear0_Click(sender As Object, e As EventArgs) Handles btnClear0.Click
        Clearall0()

    End Sub

    Private Sub btnCalc0_Click(sender As Object, e As EventArgs) Handles btnCalc0.Click
        Calc_Onestay()
    End Sub

    Private Sub btnRep0_Click(sender As Object, e As EventArgs) Handles btnRep0.Click
        If Not PNWCommon.modVarious.TrialMode Then
            PDFRep_1stay()
        Else
            MsgBox("This function is not available in Trial mode", vbInformation, "Trial")
        End If
    End Sub

    Private Sub txtTipLd0_TextChanged(sender As Object, e As EventArgs) Handles _
    txtPl0.TextChanged, txtStDir0.TextChanged, txtDir0.TextChanged, txtSt0.TextChanged, _
    txtTipLd0.TextChanged, txtTipDir0.TextChanged
        ClearRes0()
    End Sub

    ''' <summary>
    ''' Lets the user pick a conductor code from SelCond. An empty result keeps the current text.
    ''' </summary>
    Private Sub txtCode_DoubleClick(sender As Object, e As EventArgs) Handles txtCode.DoubleClick
        Dim wCls As New PnWAPI.clsPnWAPI
        Dim wStr As String = wCls.SelCond
        If wStr.Length > 0 Then txtCode.Text = wStr
    End Sub

    Private Sub txtCode_TextChanged(sender As Object, e As EventArgs) Handles txtCode.TextChanged
        Try
            Datalabel()

        Catch ex As Exception
            MsgBox("Error in Details1" & vbCrLf & ex.Message, MsgBoxStyle.Information, "Stays")
            Return
        End Try

    End Sub


    ''' <summary>
    ''' Builds the summary in lblData: wire strength and diameter in metric or imperial units when
    ''' txtCode is found, then pole strength for the selected grade. A grade text that is not a
    ''' Strengths key throws and is reported.
    ''' </summary>
    Private Sub Datalabel()
        Try
            Dim Output As String

            If PnWAPI.clsPnWAPI.CondDB_orig.Contains(txtCode.Text) Then
                aCond = New PnWAPI.clsPnWAPI.CondParameters
                aCond = PnWAPI.clsPnWAPI.CondDB_orig(txtCode.Text)

                Dim wrk As Single = aCond.CBL
                Output = "Stay wire strength: " & wrk.ToString
                If PnWAPI.clsPnWAPI.Metric Then
                    Output += "kN"
                Else
                    Output += "lb"
                End If
                wrk = aCond.Diam
                Output += vbCrLf & "Stay wire diameter: " & wrk.ToString
                If PnWAPI.clsPnWAPI.Metric Then
                    Output += "mm"
                Else
                    Output += "in"
                End If
            Else
                Output = ""
            End If


            If comboGrade.Text <> "" Then
                Output &= vbCrLf & "Pole strength: " & Strengths((comboGrade.Text)) & " MPa"

            End If
            lblData.Text = Output

        Catch ex As Exception
            MsgBox("Error in DataLabel" & vbCrLf & ex.Message, MsgBoxStyle.Information, "Stays")
        End Try
    End Sub

    Private Sub comboGrade_TextChanged(sender As Object, e As EventArgs) Handles comboGrade.TextChanged
        Try
            Datalabel()

        Catch ex As Exception
            MsgBox("Error in Details2" & vbCrLf & ex.Message, MsgBoxStyle.Information, "Stays")
            Return
        End Try

    End Sub


    ''' <summary>
    ''' Copies the single-stay inputs into the two-stay tab's tip load and stay 1 fields. Their
    ''' TextChanged handlers blank the two-stay results.
    ''' </summary>
    Private Sub btmCopy_Click(sender As Object, e As EventArgs) Handles btmCopy.Click
        Try
            txtTip.Text = txtTipLd0.Text
            txtDir.Text = txtTipDir0.Text
            txtPoleHt.Text = txtPl0.Text

            txtA1.Text = txtSt0.Text
            txtG1.Text = txtStDir0.Text
            txtDir1.Text = txtDir0.Text
        Catch ex As Exception
            MsgBox("Error in Copy" & vbCrLf & ex.Message, MsgBoxStyle.Information, "Stays")
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the autocomplete list for txtCode from CondDB_orig. Only stay-wire records are
    ''' included when chkStayonly is checked; otherwise every record is. Exceptions are discarded,
    ''' so a failure partway, such as a repeated Code key in CondNames, leaves the lists partly
    ''' filled.
    ''' </summary>
    Private Sub LoadCondList()
        Try

            CondSource.Clear()
            CondNames.Clear()

            For Each tCond In PnWAPI.clsPnWAPI.CondDB_orig
                If (chkStayonly.Checked And tCond.staywire) Or (Not chkStayonly.Checked) Then
                    CondSource.Add(tCond.Code)
                    CondNames.Add(tCond.name1, tCond.Code)
                End If
            Next

            With txtCode
                .AutoCompleteCustomSource = CondSource
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .AutoCompleteSource = AutoCompleteSource.CustomSource
            End With
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Shows a wait cursor while the list is rebuilt.
    ''' </summary>
    Private Sub chkStayonly_CheckStateChanged(sender As Object, e As EventArgs) Handles chkStayonly.CheckStateChanged
        Me.Cursor = Cursors.WaitCursor
        LoadCondList()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sidewalk stay tension. A typed angle in degrees is converted to radians. Otherwise the angle
    ''' is atan((D − x − radius) / hc), with txtDiam in millimetres halved and converted to metres.
    ''' Example: D 3, x 0.5, diameter 200 and hc 5 give atan(2.4/5) ≈ 0.448 rad. With tip load 10
    ''' and height 10, TS = 100/(3 × 0.9015) ≈ 36.97.
    ''' </summary>
    Private Sub btnSidewalk_Click(sender As Object, e As EventArgs) Handles btnSidewalk.Click
        Try
            Dim TS, WrkAngle As Single
            If txtangless.Text <> "" Then
                WrkAngle = txtangless.ToSingle / 180 * Math.PI
            Else
                WrkAngle = Math.Atan((txtd.ToSingle - txtx.ToSingle - CSng(txtDiam.Text) / 1000 / 2) / txthc.ToSingle)
                SSAngle = WrkAngle
            End If
            TS = CSng(txtknss.Text) * txthtss.ToSingle / (txtd.ToSingle * Math.Cos(WrkAngle))

            lblSS.Text = Math.Round(TS, 2)
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the sidewalk inputs and result; the pole ID box txtIDss keeps its text.
    ''' </summary>
    Private Sub btnClearSidewalk_Click(sender As Object, e As EventArgs) Handles btnClearSidewalk.Click
        Dim aObj As TextBox
        Try
            For Each aObj In {txthtss, txtx, txtd, txtDiam, txtknss, txtangless, txthc}
                aObj.Text = ""
            Next
            lblSS.Text = ""

        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Sub


    ''' <summary>
    ''' txtDiam is used only by the sidewalk calculation, so it is enabled only while the third tab
    ''' (index 2) is selected.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        Try
            Dim wInt = sender.selectedindex
            If wInt = 2 Then
                txtDiam.Enabled = True
            Else
                txtDiam.Enabled = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub


    ''' <summary>
    ''' Produces the sidewalk PDF report from the current sidewalk inputs and result.
    ''' </summary>
    Private Sub btmReportSidewalk_Click(sender As Object, e As EventArgs) Handles btmReportSidewalk.Click
        PDFRep_sidewalk()
    End Sub
End Class
