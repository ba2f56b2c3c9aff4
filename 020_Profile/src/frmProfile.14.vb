' Menu handlers and helpers for the profile form: shifting the whole profile right, checking
' conductor-to-ground and circuit-to-circuit clearances, setting the project name, capturing a
' text remark, copying the screen and undoing. The two clearance handlers read a threshold with
' InputBox and call a check function. That function walks CCTsegs with PolesDet, GLHeight and
' ProfilePoint and returns semicolon-joined rows, which the handler splits into a frmGrid0 grid.
' SuperSub supplies each strain section's lowest and highest included temperature, which both
' checks use when the measure filter option is on. The edits work on the shared tables dt_gnd,
' dt_profpoles, dt_remarks, dt_segments and dt_seg_temps, then call DrawPic to redraw. With Option
' Compare Text, the = and <> string tests in this file ignore case.
Option Compare Text

Partial Public Class frmProfile
    Inherits System.Windows.Forms.Form

    Private Sub MoveProfileRightToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoveProfileRightToolStripMenuItem.Click
        Try
            Dim distance As Single
            ' InputBox returns a string that is converted on assignment to the Single. An empty
            ' answer (Cancel) or non-numeric text fails that conversion, so the outer Catch ends
            ' the handler before anything has moved.
            distance = InputBox("Enter distance to move profile to the right", "Move profile right")
            If distance > 0 Then
                Dim dr As DataRow
                'move gndlev values
                Select Case gndType
                    Case 1 'pchip
                        For Each dr In dt_gnd.Rows
                            dr.BeginEdit()
                            ' Chainage and easting both gain the shift. For example, with a shift
                            ' of 20, a point at chainage 35 and easting 35 ends up at 55 and 55.
                            dr("chainage") = dr("chainage") + distance
                            dr("easting") = dr("easting") + distance
                            dr.EndEdit()
                        Next
                        Dim dRow As DataRow
                        ' The ground gains a point at chainage 0 with the level and clearances of
                        ' the first row, so it is flat from 0 to the old first point. For example, a
                        ' shift of 20 with the first point at level 105 gives points at 0 and 20, both at 105.
                        dRow = dt_gnd.NewRow
                        dRow("chainage") = 0
                        dRow("level") = dt_gnd.Rows(0)("level")
                        dRow("clearance1") = dt_gnd.Rows(0)("clearance1")
                        dRow("clearance2") = dt_gnd.Rows(0)("clearance2")
                        dRow("easting") = 0
                        dRow("northing") = 0
                        ' Rows.Add appends, so the chainage-0 row sits last in the table's row
                        ' order even though it is first along the profile.
                        dt_gnd.Rows.Add(dRow)
                    Case 3, 4 'linear, slope
                        ' In the linear and slope modes, the ground is stored as rows of distance
                        ' and slope. An empty row is appended and every row is copied one place
                        ' down, which frees row 0 for a flat lead-in whose length is the shift.
                        dr = dt_gnd.NewRow
                        dt_gnd.Rows.Add(dr)
                        Dim ub, i As Int16
                        ub = dt_gnd.Rows.Count
                        ' The copy runs from the last row upward, so each row takes its
                        ' predecessor's values before that predecessor is overwritten. Running it
                        ' the other way would spread the first row's values into every row.
                        For i = ub - 1 To 1 Step -1
                            dt_gnd.Rows(i).BeginEdit()
                            For Each dcol As DataColumn In dt_gnd.Columns
                                dt_gnd.Rows(i)(dcol.ColumnName) = dt_gnd.Rows(i - 1)(dcol.ColumnName)
                            Next
                            dt_gnd.Rows(i).EndEdit()
                        Next
                        ' Only distance and slope are rewritten, so row 0 keeps the old first
                        ' row's other columns. For example, rows (10, 0.1), (5, -0.2) with a shift
                        ' of 20 become (20, 0), (10, 0.1), (5, -0.2).
                        With dt_gnd.Rows(0)
                            .BeginEdit()
                            .Item("distance") = distance
                            .Item("slope") = 0
                            .EndEdit()
                        End With
                End Select
                'move profpole values
                For Each dr In dt_profpoles.Rows
                    dr.BeginEdit()
                    ' Each pole keeps its spacing, and its easting and northing are recomputed
                    ' from the new distance by GetPoleEN and rounded to two places.
                    dr("distance") = dr("distance") + distance
                    Dim en As XY
                    en = GetPoleEN(dr("distance"))
                    dr("easting") = Math.Round(en.X, 2)
                    dr("northing") = Math.Round(en.Y, 2)
                    dr.EndEdit()
                    ' the circuits' attachment points move with their pole, as MoveaPole does
                    UpdateSegmentPoleChainage(dr("id"), dr("distance"))
                Next
                ' The redraw comes once, after the ground and all poles have moved.
                DrawPic(Nothing, "")

            ElseIf distance = 0 Then
                'do nothing
            Else
                MsgBox("Distance must be greater than zero", MsgBoxStyle.Information, "Move right")
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CheckAllClearancesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckAllClearancesToolStripMenuItem.Click
        Try
            Dim inputtxt, units As String
            Dim clears As List(Of String)
            ' The default threshold is 6.5. An empty answer, which is also what Cancel gives,
            ' skips the check. A non-empty answer is converted to Single when it is passed to
            ' CheckAllClearances.
            inputtxt = InputBox("Enter minimum clearance", "Check clearances", "6.5")
            If inputtxt.Length > 0 Then
                clears = CheckAllClearances(inputtxt)
                Dim frmg As New frmGrid0
                Dim dg As DataGridView = frmg.DataGridView1
                dg.RowHeadersVisible = False
                dg.AllowUserToAddRows = False
                dg.AllowUserToDeleteRows = False
                ' The five columns match the five fields that CheckAllClearances joins, in the
                ' same order.
                dg.Columns.Add("leftpole", "Left Pole")
                dg.Columns.Add("rightpole", "Right Pole")
                dg.Columns.Add("seg", "Strain Section")
                dg.Columns.Add("temp", "Temperature")
                dg.Columns.Add("clear", "Clearance")
                ' The form width is the sum of the five default column widths plus a small margin,
                ' and the last column then fills any extra width.
                frmg.Width = dg.Columns(0).Width + dg.Columns(1).Width + dg.Columns(2).Width + dg.Columns(3).Width + dg.Columns(4).Width + 3
                dg.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Dim crow, sarr() As String
                For Each crow In clears
                    ' Each entry has the form "leftpole;rightpole;section;temperature;clearance".
                    sarr = crow.Split(";")
                    dg.Rows.Add(sarr(0), sarr(1), sarr(2), sarr(3), sarr(4))
                Next
                dg.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
                dg = Nothing
                ' The units only label the threshold in the text above the grid; the values are
                ' not converted.
                If PnWAPI.clsPnWAPI.Metric Then
                    units = "m"
                Else
                    units = "ft"
                End If
                frmg.lblText.Text = "Spans below the minimum clearance of " & inputtxt & units
                frmg.Text = "Clearances"
                frmg.FormBorderStyle = FormBorderStyle.SizableToolWindow
                frmg.Show()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Clearances_click")
        End Try

    End Sub

    ''' <summary>
    ''' For each circuit entry not marked uplift-only, the conductor level is sampled at every whole
    ''' chainage from the left pole to the right pole, and the ground level there is subtracted. The
    ''' smallest result is the span's clearance. For example, a conductor at 112.3 over ground at
    ''' 105.1 gives 7.2. Spans whose clearance is below minClearance are returned as joined strings,
    ''' and on any error a message is shown and Nothing is returned.
    ''' </summary>
    Private Function CheckAllClearances(ByVal minClearance As Single) As List(Of String)
        Try
            Dim cctdet As CCTDetails
            Dim ctclear As ClearanceInfo
            Dim exclmeas As Boolean = False
            Dim clearlist As New List(Of ClearanceInfo), lowstacklist As New List(Of ClearanceInfo)
            Dim reportlist As New List(Of String)
            exclmeas = api.GetPnWOpt("profiler", "measurefilter", True)
            Dim tempcoll As New Collection
            ' The collection is keyed "<section>_low" and "<section>_high", holding each section's
            ' lowest and highest included temperature.
            tempcoll = SuperSub()
            Dim i As Int16
            ' CCTsegs is indexed from 1, so the loop runs from 1 to Count.
            For i = 1 To CCTsegs.Count
                cctdet = CCTsegs(i)
                If Not cctdet.UpliftCheckonly Then
                    Dim ch As Int16, ub As Int16
                    Dim lpc, rpc As PoleDetails, de, clear, x, clr As Single
                    ' clr starts at 1000 so the first sample replaces it. If the right pole's
                    ' chainage is below the left pole's, the loop takes no samples, clr stays at
                    ' 1000 and the span is not reported.
                    clr = 1000
                    lpc = PolesDet(cctdet.LPole)
                    rpc = PolesDet(cctdet.rPole)
                    de = rpc.Ch - lpc.Ch
                    ' Chainage steps in whole units from the left pole to the right pole
                    ' inclusive, and the offset is measured from the left pole. Attachment heights
                    ' are already levels (ground plus height), so the ground level is taken off.
                    For ch = lpc.Ch To rpc.Ch
                        clear = GLHeight(ch)
                        x = ProfilePoint(lpc.Ch, cctdet.Latt, rpc.Ch, cctdet.Ratt, ch - lpc.Ch, cctdet.Sag) - clear
                        If x < clr Then clr = x
                    Next
                    If clr < minClearance Then
                        ' Without the filter, every temperature below the minimum is reported.
                        ' With the filter, only the entry at the section's highest included
                        ' temperature is reported.
                        If (exclmeas And cctdet.Temp = tempcoll(cctdet.Segment & "_high")) Or Not exclmeas Then
                            ctclear = New ClearanceInfo
                            ctclear.Clearance = clr
                            ctclear.LPole = cctdet.LPole
                            ctclear.RPole = cctdet.rPole
                            ctclear.Seg = cctdet.Segment
                            ctclear.Temp = cctdet.Temp
                            ctclear.Done = False
                            clearlist.Add(ctclear)
                        End If
                    End If
                End If
            Next

            Dim cl As ClearanceInfo
            For i = 0 To clearlist.Count - 1
                cl = clearlist.Item(i)
                ' The clearance is rounded to two places, and the fields are joined with ";" in
                ' the order the grid expects.
                reportlist.Add(Join({cl.LPole, cl.RPole, cl.Seg, cl.Temp, Math.Round(cl.Clearance, 2)}, ";"))
            Next
            Return reportlist
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Clearances")
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' For each row of dt_segments, the included temperatures of its strain section are selected
    ''' and sorted by temp ascending. The first is stored under "_low" and the last under "_high".
    ''' For example, included temps 5, 15 and 50 give 5 and 50. A section with no included
    ''' temperature makes rws(0) raise, and a strain section listed twice makes the keyed Add raise,
    ''' so the calling check ends in its Catch.
    ''' </summary>
    Private Function SuperSub() As Collection
        Dim coCltemps As New Collection, rws As DataRow()
        Dim arws As IEnumerator
        arws = dt_segments.Rows.GetEnumerator()
        Do While arws.MoveNext
            Dim dr As DataRow = CType(arws.Current, DataRow)
            rws = dt_seg_temps.Select("strsection='" & dr("strainsect") & "' and include", "temp")
            coCltemps.Add(rws(0)("temp"), dr("strainsect") & "_low")
            coCltemps.Add(rws(rws.Count - 1)("temp"), dr("strainsect") & "_high")
        Loop
        Return coCltemps
    End Function
    ''' <summary>
    ''' Each unordered pair of circuit entries is taken once, because n starts at i + 1. For pairs
    ''' on different sections whose spans overlap in chainage, the vertical gap between the two
    ''' conductor curves is sampled at each whole chainage of the overlap. The smallest absolute gap
    ''' and its chainage are reported if the gap is below MinClearance.
    ''' </summary>
    Private Function CheckIntercct(ByVal MinClearance As Single) As List(Of String)
        Try
            Dim cctdet1, cctdet2 As CCTDetails
            Dim exclmeas As Boolean = False
            Dim reportlist As New List(Of String)
            exclmeas = api.GetPnWOpt("profiler", "measurefilter", True)
            Dim tempcoll As New Collection
            tempcoll = SuperSub()
            Dim i As Int16
            For i = 1 To CCTsegs.Count
                cctdet1 = CCTsegs(i)
                Dim lpc1, rpc1 As PoleDetails
                lpc1 = PolesDet(cctdet1.LPole)
                rpc1 = PolesDet(cctdet1.rPole)
                Dim minch1, maxch1 As Single
                minch1 = lpc1.Ch
                maxch1 = rpc1.Ch
                For n As Int16 = i + 1 To CCTsegs.Count
                    cctdet2 = CCTsegs(n)
                    Dim lpc2, rpc2 As PoleDetails
                    lpc2 = PolesDet(cctdet2.LPole)
                    rpc2 = PolesDet(cctdet2.rPole)
                    ' The overlap test is strict, so spans that only meet at a shared pole
                    ' chainage are not compared.
                    If cctdet2.Segment <> cctdet1.Segment AndAlso (lpc2.Ch < rpc1.Ch And rpc2.Ch > lpc1.Ch) Then
                        Dim minch, maxch As Single, j, clear As Single, minclear As Single, mindist As Single
                        ' The overlap runs from the later left pole to the earlier right pole. For
                        ' example, spans 100–200 and 150–260 are sampled from 150 to 200.
                        minch = Math.Max(lpc1.Ch, lpc2.Ch)
                        maxch = Math.Min(rpc1.Ch, rpc2.Ch)
                        minclear = 1000
                        For j = minch To maxch
                            ' Attachment heights are raised by each pole's ground level to get
                            ' levels. Each curve is evaluated at the offset from its own left
                            ' pole, and the gap is positive when circuit 1 is above circuit 2.
                            clear = ProfilePoint(lpc1.Ch, cctdet1.Latt + lpc1.gndLevel, rpc1.Ch, cctdet1.Ratt + rpc1.gndLevel, j - lpc1.Ch, cctdet1.Sag) - ProfilePoint(lpc2.Ch, cctdet2.Latt + lpc2.gndLevel, rpc2.Ch, cctdet2.Ratt + rpc2.gndLevel, j - lpc2.Ch, cctdet2.Sag)
                            If Math.Abs(clear) < minclear Then
                                If exclmeas Then
                                    ' And binds tighter than Or. A sample therefore counts only
                                    ' when the upper circuit is at its section's highest included
                                    ' temperature and the lower circuit is at its section's
                                    ' lowest.
                                    If clear > 0 And tempcoll(cctdet1.Segment & "_high") = cctdet1.Temp And tempcoll(cctdet2.Segment & "_low") = cctdet2.Temp Or clear <= 0 And tempcoll(cctdet1.Segment & "_low") = cctdet1.Temp And tempcoll(cctdet2.Segment & "_high") = cctdet2.Temp Then
                                        minclear = Math.Abs(clear)
                                        mindist = j
                                    End If
                                Else
                                    minclear = Math.Abs(clear)
                                    mindist = j
                                End If
                            End If
                        Next
                        ' If the filter rejected every sample, minclear stays at 1000 and the pair
                        ' is not reported. mindist is the chainage of the smallest gap.
                        If minclear < MinClearance Then
                            reportlist.Add(Join({cctdet1.Segment, cctdet1.Temp, cctdet2.Segment, cctdet2.Temp, mindist, Math.Round(minclear, 2)}, ";"))
                        End If
                    End If
                Next
            Next
            Return reportlist

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Check intercircuit clearances")
            Return Nothing
        End Try
    End Function
    Private Sub CheckIntercircuitClearancesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckIntercircuitClearancesToolStripMenuItem.Click
        Try
            Dim inputtxt, defval, units As String
            Dim clears As List(Of String)
            ' The default threshold is 2 in metric units and 6 otherwise.
            If PnWAPI.clsPnWAPI.Metric Then defval = "2" Else defval = "6"
            inputtxt = InputBox("Enter minimum clearance", "Check intercircuit clearances", defval)
            If inputtxt.Length > 0 Then
                clears = CheckIntercct(inputtxt)
                Dim frmg As New frmGrid0
                Dim dg As DataGridView = frmg.DataGridView1
                dg.RowHeadersVisible = False
                dg.AllowUserToAddRows = False
                dg.AllowUserToDeleteRows = False
                ' The six columns follow the fields that CheckIntercct joins, in the same order.
                dg.Columns.Add("1", "Segment 1")
                dg.Columns.Add("2", "Temperature")
                dg.Columns.Add("3", "Segment 2")
                dg.Columns.Add("4", "Temperature")
                dg.Columns.Add("5", "Chainage")
                dg.Columns.Add("6", "Clearance")
                frmg.Width = dg.Columns(0).Width + dg.Columns(1).Width + dg.Columns(2).Width + dg.Columns(3).Width + dg.Columns(4).Width + dg.Columns(5).Width + 3
                dg.Columns(5).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Dim crow, sarr() As String
                For Each crow In clears
                    sarr = crow.Split(";")
                    dg.Rows.Add(sarr(0), sarr(1), sarr(2), sarr(3), sarr(4), sarr(5))
                Next
                dg.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
                dg = Nothing
                If PnWAPI.clsPnWAPI.Metric Then
                    units = "m"
                Else
                    units = "ft"
                End If
                frmg.lblText.Text = "Intercircuit clearances below the minimum clearance of " & inputtxt & units
                frmg.Text = "Clearances"
                frmg.FormBorderStyle = FormBorderStyle.SizableToolWindow
                frmg.Show()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "cct_Clearances_click")
        End Try

    End Sub

    Private Sub ProjectNameToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProjectNameToolStripMenuItem.Click
        Dim inputtxt As String = ProjTitle
        inputtxt = InputBox("Enter project name", "Project name", ProjTitle)
        ' Cancel returns an empty string, so the title changes only when some text is entered.
        If inputtxt.Length > 0 Then
            ProjTitle = inputtxt
        End If
    End Sub

    Private Sub CloseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub TextCommentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TextCommentToolStripMenuItem.Click
        ' This only raises the DropRemark flag; no remark is placed here.
        DropRemark = True
    End Sub

    ''' <summary>
    ''' After a drawing command runs, the last entity of hBLock is taken as the new text. Its string
    ''' and properties are copied into a new dt_remarks row, with every value stored as a string.
    ''' The row is added last, so an error at any earlier step leaves dt_remarks unchanged.
    ''' </summary>
    Private Sub InsertMText()
        Try
            Dim hStr As Integer, txt As String
            Dim W As Single, id As Integer
            Lcad.PropPutHandle(hLcDrw, 511, lNotes)
            Lcad.WndExeCommand(hLcWnd, 211, 0)
            Dim drn As DataRow
            hStr = Lcad.BlockGetLastEnt(hBLock)
            txt = Lcad.PropGetStr(hStr, 3402)
            drn = dt_remarks.NewRow
            drn("text") = txt
            W = Lcad.PropGetFloat(hStr, 3455)
            drn("x") = W.ToString
            ' The y value is divided by Vs before it is stored, while x is stored as read. For
            ' example, 50 with Vs = 10 is stored as 5.
            W = Lcad.PropGetFloat(hStr, 3456) / Vs
            drn("y") = W.ToString
            id = Lcad.PropGetInt(hStr, 3001)
            drn("id") = id.ToString
            W = Lcad.PropGetFloat(hStr, 3464)
            drn("wrapwidth") = W.ToString
            W = Lcad.PropGetInt(hStr, 3405)
            drn("align") = W.ToString
            W = Lcad.PropGetFloat(hStr, 3413)
            drn("rotangle") = W.ToString
            W = Lcad.PropGetFloat(hStr, 3459)
            drn("wscale") = W.ToString
            W = Lcad.PropGetFloat(hStr, 3458)
            drn("h") = W.ToString
            dt_remarks.Rows.Add(drn)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Message")
        End Try
    End Sub

    Private Sub MenuStrip1_DoubleClick(sender As Object, e As EventArgs) Handles MenuStrip1.DoubleClick
        ' Double-clicking the menu strip shows the version of the executing assembly.
        MsgBox("Module version " & Reflection.Assembly.GetExecutingAssembly.GetName().Version.ToString, MsgBoxStyle.Information, "Module version")
    End Sub

    Private Sub CopyScreenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyScreenToolStripMenuItem.Click
        Try
            Dim bit As Bitmap
            bit = GetFormImage()
            ' GetTempFileName creates an empty temporary file, and the image is saved to a
            ' separate file named after it with ".png" added. Process.Start then opens that file
            ' with the program the shell associates with it.
            Dim tikp As String = IO.Path.GetTempFileName + ".png"
            bit.Save(tikp, System.Drawing.Imaging.ImageFormat.Png)
            Process.Start(tikp)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Copy screen")
        End Try
    End Sub
    Private Function GetFormImage() As Bitmap
        Dim newImage As Bitmap = Nothing
        Try
            Dim G2 As Graphics
            Dim frmg As Graphics = Me.CreateGraphics()
            ' The bitmap matches the client area in size, with the form's Graphics passed in for
            ' its resolution.
            newImage = New Bitmap(ClientSize.Width, ClientSize.Height, frmg)
            G2 = Graphics.FromImage(newImage)
            ' The client area as it shows on screen, child windows (the drawing) included.
            G2.CopyFromScreen(PointToScreen(Point.Empty), Point.Empty, ClientSize)
            Return newImage
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    Private Sub UndoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UndoToolStripMenuItem.Click
        DoUndo()
    End Sub

    ''' <summary>
    ''' UndoCollection holds snapshots, each a Collection of six tables in a fixed order. The newest
    ''' snapshot is dropped and the one before it is restored as copies, so later edits do not alter
    ''' the stored snapshot. With one snapshot or none, nothing happens, so the oldest snapshot is
    ''' never removed.
    ''' </summary>
    Private Sub DoUndo()
        Dim testcoll As New Collection
        Try
            If UndoCollection.Count > 1 Then
                UndoCollection.Remove(UndoCollection.Count)
                testcoll = UndoCollection.Item(UndoCollection.Count)
                dt_profpoles = testcoll.Item(1).copy
                dt_gnd = testcoll.Item(2).copy
                dt_remarks = testcoll.Item(3).copy
                dt_seg_attpt = testcoll.Item(4).copy
                dt_seg_temps = testcoll.Item(5).copy
                dt_segments = testcoll.Item(6).copy
                DrawPic(Nothing, "")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Undo")
        End Try
    End Sub

End Class
