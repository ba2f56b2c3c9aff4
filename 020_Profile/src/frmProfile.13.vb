' Draws the circuit and conductor summary tables into the DXF export and handles the profile
' window's menu commands. DrawCCTDetails_DXF reads the report table from CCTTableinReport and the
' shared segment tables (dt_segments, dt_constr, dt_seg_temps, dt_seg_attpt). It writes text and
' lines through Common_Variables.DXFFile, scaling the Y origin by Vs_DXF. The menu handlers open
' child forms, reusing a stored form unless it is Nothing or disposed, and fill read-only grids
' from the same segment tables. They also send zoom commands to the Lcad window hLcWnd, recompute
' the vertical scale Vs before DrawPic, and autosave on a timer. Option Compare Text makes string
' comparisons here case-insensitive.
Option Compare Text
Option Explicit On
Imports System.IO
Imports PnWAPI
Imports PNWCommon

Partial Public Class frmProfile
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws two grids going downward from MinY*Vs_DXF, with rh as the running offset from that
    ''' top. Each band is 4 units tall. Lines sit at rh+4k, and text sits 3 units below its band's
    ''' top line. The first table uses columns 15 units wide starting at MinX-1; for example, 3
    ''' columns give verticals at MinX-1, +14, +29 and +44.
    ''' </summary>
    Private Sub DrawCCTDetails_DXF(ByVal MinX As Single, ByVal MinY As Single)
        Try
            Dim dtCCT As DataTable = New DataTable()
            Dim rConstr() As DataRow, rAtt As DataRow
            Dim Ahead As String(), t As Short
            Dim l As Short, cCnt As Short
            Dim CCTData As CCTReportData = CCTTableinReport()

            dtCCT = CCTData.dt.Copy
            ' Ahead gets exactly Cnt slots, and CopyTo throws if Heads holds more entries than
            ' that; the exception goes to the Catch below.
            ReDim Ahead(CCTData.Cnt - 1)
            CCTData.Heads.CopyTo(Ahead, 0)
            cCnt = CCTData.Cnt
            Dim rh As Single = 16
            Dim x As Short
            Dim i, j As Short

            'cct table headings
            For i = 0 To cCnt - 1
                ' Each vertical drops (rows+1)*4 so it spans the heading band plus one band per
                ' data row.
                Common_Variables.DXFFile.DXFText((MinX + (i * 15)).ToString, (MinY * Common_Variables.Vs_DXF - (rh + 3)).ToString, "0", "2", Ahead(i).ToString, "-1", "", "0", 0, 0, "0")
                Common_Variables.DXFFile.DXFLine((MinX - 1 + (i * 15)).ToString, (MinY * Common_Variables.Vs_DXF - rh).ToString, "0", (MinX - 1 + (i * 15)).ToString, (MinY * Common_Variables.Vs_DXF - rh - ((dtCCT.Rows.Count + 1) * 4)).ToString, "0", "-1", "0", "")
            Next
            'final vertical line
            Common_Variables.DXFFile.DXFLine((MinX - 1 + (cCnt * 15)).ToString, (MinY * Common_Variables.Vs_DXF - rh).ToString, "0", (MinX - 1 + (cCnt * 15)).ToString, (MinY * Common_Variables.Vs_DXF - rh - ((dtCCT.Rows.Count + 1) * 4)).ToString, "0", "-1", "0", "")

            Dim rows As DataRow
            ' Row j's line at rh+j*4 is the top of band j, so j=0 gives the table's top border and
            ' the heading band. The row's text goes at rh+7+j*4, inside band j+1. Cells are read
            ' by position, so the table's first cCnt columns line up with the headings.
            For j = 0 To dtCCT.Rows.Count - 1
                rows = dtCCT.Rows(j)
                'For each row
                For i = 0 To cCnt - 1
                    'write the text
                    Common_Variables.DXFFile.DXFText((MinX + (i * 15)).ToString, (MinY * Common_Variables.Vs_DXF - (rh + 7) - (j * 4)).ToString, "0", "2", rows(i).ToString, "-1", "", "0", 0, 0, "0")
                Next
                'horiz line
                Common_Variables.DXFFile.DXFLine((MinX - 1).ToString, (MinY * Common_Variables.Vs_DXF - rh - (j * 4)).ToString, "0", (MinX - 1 + (cCnt * 15)).ToString, (MinY * Common_Variables.Vs_DXF - rh - (j * 4)).ToString, "0", "-1", "0", "")
            Next
            'final horiz line
            Common_Variables.DXFFile.DXFLine((MinX - 1).ToString, (MinY * Common_Variables.Vs_DXF - rh - (dtCCT.Rows.Count * 4)).ToString, "0", (MinX - 1 + (cCnt * 15)).ToString, (MinY * Common_Variables.Vs_DXF - rh - (dtCCT.Rows.Count * 4)).ToString, "0", "-1", "0", "")
            ' The loop drew lines only at offsets 0 to (n-1)*4, so these two close the last row at
            ' n*4 and (n+1)*4. For example, with 2 rows, lines fall at 0, 4, 8 and 12, the heading
            ' at 3, and the rows at 7 and 11. With no rows, these draw just the heading band's
            ' bottom.
            Common_Variables.DXFFile.DXFLine((MinX - 1).ToString, (MinY * Common_Variables.Vs_DXF - rh - ((dtCCT.Rows.Count + 1) * 4)).ToString, "0", (MinX - 1 + (cCnt * 15)).ToString, (MinY * Common_Variables.Vs_DXF - rh - ((dtCCT.Rows.Count + 1) * 4)).ToString, "0", "-1", "0", "")

            ' Moves the origin past the first table's (rows+1)*4 height plus a 20-unit gap, so the
            ' conductor table starts below it.
            rh = rh + ((dtCCT.Rows.Count + 1) * 4) + 20

            'condutors pole heading
            Dim CondHead As String() = {"ID", "Conductor", "RS", "Tension", "Temperatures", "Poles"}
            ' Holds the left x offsets of the six columns (widths 20, 30, 20, 30, 70 and 100) plus
            ' the right border at 270. CondHead(l) is placed at ArCond(l), and all seven offsets
            ' get a vertical line.
            Dim ArCond() As Short = {0, 20, 50, 70, 100, 170, 270}

            'circuits headings
            For l = 0 To CondHead.Length - 1
                Common_Variables.DXFFile.DXFText((MinX + ArCond(l)).ToString, (MinY * Common_Variables.Vs_DXF - (rh + 3)).ToString, "0", "2", CondHead(l).ToString, "-1", "", "0", 0, 0, "0")
            Next
            'cols
            For l = 0 To ArCond.Length - 1
                x = ArCond(l)
                ' The height comes from dt_segments.Rows.Count, which matches segrows because
                ' Select(Nothing, ...) returns every row, only sorted.
                Common_Variables.DXFFile.DXFLine((MinX - 1 + x).ToString, (MinY * Common_Variables.Vs_DXF - rh).ToString, "0", (MinX - 1 + x).ToString, (MinY * Common_Variables.Vs_DXF - rh - ((dt_segments.Rows.Count + 1) * 4)).ToString, "0", "-1", "0", "")
            Next

            '==============================================================
            'conds rows
            Dim segrows() As DataRow = dt_segments.Select(Nothing, "strainsect")
            Dim chain As String
            Dim lastp As String, strsect As String, seg_cond As String, cond_num As String
            Dim messtr As String, atts As String, tens As String
            ' Each segment, sorted by strainsect, fills one band using the same geometry as the
            ' first table: text at rh+7+j*4 and a top line at rh+j*4.
            For j = 0 To segrows.Count - 1
                rows = segrows(j)
                ' tens and atts start as a single space rather than empty, so atts keeps a leading
                ' space when temperatures are appended.
                strsect = "" : seg_cond = "" : messtr = "" : tens = " " : atts = " " : lastp = ""
                strsect = rows("strainsect")
                Common_Variables.DXFFile.DXFText((MinX + ArCond(0)).ToString, (MinY * Common_Variables.Vs_DXF - (rh + 7) - (j * 4)).ToString, "0", "2", strsect, "-1", "", "0", 0, 0, "0")

                'If Equip Ring style no attpoints, show num of cond on conductr only
                seg_cond = rows("conductor")
                ' The conductor's parameters are looked up by name; only Name1 is used, to extend
                ' the label.
                Dim c As clsPnWAPI.CondParameters = clsPnWAPI.CondDB(seg_cond)
                ' AndAlso keeps a DBNull useconstr from being converted to Boolean.
                If Not IsDBNull(rows("useconstr")) AndAlso rows("useconstr") Then
                    ' it is equipring style

                    rConstr = dt_constr.Select("segment='" & strsect & "'")
                    ' In equipment-ring style the conductor count is the number of ";"-separated
                    ' entries in the first constraint row's attachht, so "a;b;c" gives 3. If no
                    ' constraint row matches, indexing rConstr(0) throws, and the Catch ends the
                    ' drawing with a message box.
                    cond_num = rConstr(0)("attachht")
                    t = cond_num.Split(";").Count
                    cond_num = t.ToString
                Else
                    ' all other circuits will have attpoints
                    cond_num = rows("numconds")
                End If
                ' Produces labels such as "3 x <conductor>", with " - " and Name1 appended when
                ' Name1 is not empty.
                seg_cond = cond_num & " x " & seg_cond

                If c.Name1.Length > 0 Then
                    seg_cond = seg_cond & " - " & c.Name1
                End If

                Common_Variables.DXFFile.DXFText((MinX + ArCond(1)).ToString, (MinY * Common_Variables.Vs_DXF - (rh + 7) - (j * 4)).ToString, "0", "2", seg_cond, "-1", "", "0", 0, 0, "0")

                ' A mes of -2 or any positive value is printed as it stands; every other value,
                ' such as -1 or 0, shows "Independent spans".
                If rows("mes") = -2 Or rows("mes") > 0 Then
                    messtr = rows("mes")

                Else
                    messtr = "Independent spans"
                End If
                Common_Variables.DXFFile.DXFText((MinX + ArCond(2)).ToString, (MinY * Common_Variables.Vs_DXF - (rh + 7) - (j * 4)).ToString, "0", "2", messtr, "-1", "", "0", 0, 0, "0")

                ' Tension is shown with its units in parentheses, as "<tension> (<units>)".
                tens = rows("tension") & " (" & rows("tensionunits") & ")"
                Common_Variables.DXFFile.DXFText((MinX + ArCond(3)).ToString, (MinY * Common_Variables.Vs_DXF - (rh + 7) - (j * 4)).ToString, "0", "2", tens, "-1", "", "0", 0, 0, "0")

                ' Temperature rows for the section are sorted by temp, and each becomes "label
                ' (temp); ". For example, A at 15 and B at 50 give " A (15); B (50)" once the
                ' final separator is removed.
                Dim trows() As DataRow = dt_seg_temps.Select("strsection='" & strsect & "'", "temp")
                For t = 0 To trows.Count - 1
                    atts = atts & trows(t)("label") & " (" & trows(t)("temp") & "); "
                Next
                ' Removes the final "; ". With no temperature rows atts stays the single space.
                If trows.Count > 0 Then atts = atts.Substring(0, atts.Length - 2)
                Common_Variables.DXFFile.DXFText((MinX + ArCond(4)).ToString, (MinY * Common_Variables.Vs_DXF - (rh + 7) - (j * 4)).ToString, "0", "2", atts, "-1", "", "0", 0, 0, "0")

                'pole list col
                Dim artt() As DataRow = dt_seg_attpt.Select("strsection='" & strsect & "'", "chain")
                chain = ""
                For Each rAtt In artt
                    chain = chain & rAtt("id") & ", "
                Next
                ' Removes the final ", ". With no attachment points lastp stays empty.
                If chain.Length > 0 Then lastp = chain.Substring(0, chain.Length - 2)
                Common_Variables.DXFFile.DXFText((MinX + ArCond(5)).ToString, (MinY * Common_Variables.Vs_DXF - (rh + 7) - (j * 4)).ToString, "0", "2", lastp, "-1", "", "0", 0, 0, "0")

                'next rows
                Common_Variables.DXFFile.DXFLine((MinX - 1).ToString, (MinY * Common_Variables.Vs_DXF - rh - (j * 4)).ToString, "0", (MinX - 1 + ArCond(6)).ToString, (MinY * Common_Variables.Vs_DXF - rh - (j * 4)).ToString, "0", "-1", "0", "")
            Next
            'final row
            Common_Variables.DXFFile.DXFLine((MinX - 1).ToString, (MinY * Common_Variables.Vs_DXF - rh - (segrows.Count * 4)).ToString, "0", (MinX - 1 + ArCond(6)).ToString, (MinY * Common_Variables.Vs_DXF - rh - (segrows.Count * 4)).ToString, "0", "-1", "0", "")
            'next row
            Common_Variables.DXFFile.DXFLine((MinX - 1).ToString, (MinY * Common_Variables.Vs_DXF - rh - ((segrows.Count + 1) * 4)).ToString, "0", (MinX - 1 + ArCond(6)).ToString, (MinY * Common_Variables.Vs_DXF - rh - ((segrows.Count + 1) * 4)).ToString, "0", "-1", "0", "")

        Catch ex As Exception
            ' Any failure stops the drawing at that point and shows the message titled with this
            ' method's name. Anything already written to DXFFile stays written.
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

#Region "Menu"
    ''' <summary>
    ''' Needs at least two ground points. The horizontal extent is the chainage range. The vertical
    ''' extent runs from the lowest ground level up to the higher of the top ground level and the
    ''' tallest pole top (gndLevel+HtAG). Vs becomes CInt(VLen/VHt*0.7), so 1000 m over 50 m gives
    ''' 14. The profile is then redrawn and zoomed to extents.
    ''' </summary>
    Private Sub ViewAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewAllToolStripMenuItem.Click
        Try
            If dt_gnd.Rows.Count > 1 Then
                ' Aggregate filters select the rows holding the extreme value; ties return several
                ' rows, and only the first is used.
                Dim Rows1() As DataRow = dt_gnd.Select("chainage=Min(chainage)")
                Dim Rows2() As DataRow = dt_gnd.Select("chainage=Max(chainage)")
                Dim VLen As Single = Rows2(0)("chainage") - Rows1(0)("chainage")

                Rows1 = dt_gnd.Select("level=Min(level)")
                Rows2 = dt_gnd.Select("level=Max(level)")
                Dim pPoleHeight As Single = 0
                ' pPoleHeight starts at 0, so pole tops below zero never raise VMaxZ.
                For Each Mypole As PoleDetails In PolesDet
                    If Mypole.gndLevel + Mypole.HtAG > pPoleHeight Then
                        pPoleHeight = Mypole.gndLevel + Mypole.HtAG
                    End If
                Next
                Dim VMaxZ As Single
                If pPoleHeight > Rows2(0)("level") Then
                    VMaxZ = pPoleHeight
                Else
                    VMaxZ = Rows2(0)("level")
                End If

                Dim VHt As Single = VMaxZ - Rows1(0)("level")
                Vs = CInt(VLen / VHt * 0.7)
                DrawPic(Nothing, "")
                Lcad.WndExeCommand(hLcWnd, CmCmds.CM_ZOOMEXTENTS, 0)
            End If
        Catch ex As Exception
            MsgBox("Error in View all" & vbNewLine & ex.Message, MsgBoxStyle.Information, "Profile")
        End Try
    End Sub

    Private Sub InsertPoleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InsertPoleToolStripMenuItem.Click
        ' Only sets the DropPole flag; nothing is drawn or added here.
        DropPole = True
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only when attached to an event by other means. Printing is
    ''' refused in trial mode.
    ''' </summary>
    Private Sub PrintReportToolStripMenuItem_Click(sender As Object, e As EventArgs)
        'need to draw all the poles, especially the spans

        If Not TrialMode Then
            Cursor = Cursors.WaitCursor
            Printout(Me)
            Cursor = Cursors.Default
        Else
            MsgBox("This function is not available in Trial mode", MsgBoxStyle.Information, "Trial")
        End If
    End Sub

    ''' <summary>
    ''' Modal; the form is disposed as soon as it closes.
    ''' </summary>
    Private Sub PlanViewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PlanViewToolStripMenuItem.Click
        Dim f As New frmPlanView
        f.ShowDialog()
        f.Dispose()
    End Sub

    Private Sub RealTimePanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RealTimePanToolStripMenuItem.Click
        Lcad.WndExeCommand(hLcWnd, CmCmds.CM_ZOOMREALTIMEPAN, 0)
    End Sub

    Private Sub timBackup_Tick(sender As Object, e As EventArgs) Handles timBackup.Tick
        Try
            ' GetTempFileName creates an empty .tmp file with a unique name. That file is deleted,
            ' and ".pnwx" is appended to the name, so each tick saves to a fresh file.
            Dim f As String = Path.GetTempFileName
            File.Delete(f)
            f = f & ".pnwx"
            SaveFile(f)
        Catch ex As Exception
            MsgBox("Error in autosave" & vbNewLine & ex.Message, MsgBoxStyle.Information, "Profile")
        End Try
    End Sub

    Private Sub ManualEntryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ManualEntryToolStripMenuItem.Click
        ' Keeps a single ground editor. The grid is bound through a DataView sorted on chainage
        ' over dt_gnd itself, so edits reach the shared table.
        If IsNothing(GndForm) OrElse GndForm.IsDisposed Then
            GndForm = New frmGround
            Dim dvGnd As New DataView
            dvGnd.Table = dt_gnd
            dvGnd.Sort = "chainage"
            GndForm.dg1.DataSource = dvGnd
            GndForm.Show()
        Else
            GndForm.BringToFront()
        End If
    End Sub

    Private Sub PoleSummaryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PoleSummaryToolStripMenuItem.Click
        ' Same single-instance pattern: a new frmPoles is made only when none exists or the old
        ' one is disposed.
        If IsNothing(Polesform) OrElse Polesform.IsDisposed Then
            Polesform = New frmPoles
            Polesform.Show()
        Else
            Polesform.BringToFront()
        End If
    End Sub

    Private Sub DetailsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DetailsToolStripMenuItem.Click
        ' Segment details are offered only when the profile has poles.
        If dt_profpoles.Rows.Count > 0 Then
            If IsNothing(SegForm) OrElse SegForm.IsDisposed Then
                SegForm = New frmSegment
                SegForm.Show()
            Else
                SegForm.BringToFront()
            End If
        Else
            MsgBox("There are no poles in this profile", MsgBoxStyle.Information, "Profile")
        End If
    End Sub

    Private Sub SummaryTableToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SummaryTableToolStripMenuItem.Click
        ' Builds a modeless, read-only grid with one row per segment, sorted by strainsect.
        If dt_segments.Rows.Count > 0 Then
            Dim dlg As New tip_poles
            dlg.Text = "Segment summary"
            Dim dgSeg As DataGridView = dlg.DataGridView1
            dgSeg.Columns.Add("id", "ID")
            dgSeg.Columns.Add("startpole", "First pole")
            dgSeg.Columns.Add("endpole", "Last pole")
            dgSeg.Columns.Add("cond", "Conductor")
            dgSeg.Columns.Add("mes", "MES")
            dgSeg.Columns.Add("tens", "Tension")
            dgSeg.Columns.Add("totlen", "Total Length")
            dgSeg.ReadOnly = True
            dgSeg.AllowUserToAddRows = False
            dgSeg.AllowUserToDeleteRows = False

            Dim r As DataRow, rFirst() As DataRow
            Dim strSect As String, Firstp As String, Lastp As String, Mes As String, Tens As String
            Dim tmp As Object, Rows() As DataRow

            Rows = dt_segments.Select(Nothing, "strainsect")
            For Each r In Rows
                'strainsect,mestype,conductor,numconds,constrtype,noattpts,totlen
                strSect = r("strainsect")
                ' First and last poles come from chain order. A section with no attachment points
                ' shows both poles blank.
                rFirst = dt_seg_attpt.Select("strsection='" & strSect & "'", "chain")
                If rFirst.Length > 0 Then
                    Firstp = rFirst(0)("id")
                    Lastp = rFirst(rFirst.Length - 1)("id")
                Else
                    Firstp = "" : Lastp = ""
                End If

                'MES
                tmp = r("mestype")
                ' A mestype of -2 shows the length computed by GetSegMES, -1 shows "Indep spans",
                ' and any other value is shown as it stands. This reads mestype, while the DXF
                ' table reads mes.
                If tmp = -2 Then
                    Dim ML As Single = GetSegMES(r("strainsect"))
                    Mes = ML.ToString
                ElseIf tmp = -1 Then
                    Mes = "Indep spans"
                Else
                    Mes = r("mestype").ToString
                End If

                ' Option Compare Text makes any capitalisation of "set" match. Otherwise tension
                ' and units are joined with a space.
                If r("tensionunits").ToString = "set" Then
                    Tens = "Set"
                Else
                    Dim t(1) As String
                    t(0) = r("tension").ToString
                    t(1) = r("tensionunits").ToString
                    Tens = Join(t, " ")
                End If
                dgSeg.Rows.Add(strSect, Firstp, Lastp, r("conductor"), Mes, Tens, GetSegLen(r("strainsect")).ToString)
            Next

            ' Clears only the local reference; the grid still belongs to dlg.
            dgSeg = Nothing
            dlg.Show()
        Else
            MsgBox("There are no conductors in this profile", MsgBoxStyle.Information, "Profile")
        End If
    End Sub

    Private Sub ShowTablesToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles ShowTablesToolStripMenuItem.Click
        Dim f As New frmTables
        f.Show()
    End Sub

    ''' <summary>
    ''' Unlike Pole Summary, this always opens a new frmPoles. It moves to ChosenPole after Show and
    ''' then switches to the second tab.
    ''' </summary>
    Private Sub PropertiesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PropertiesToolStripMenuItem.Click
        Dim f As New frmPoles
        f.Show()
        f.BindS1.Position = f.BindS1.Find("id", ChosenPole)
        f.TabControl1.SelectTab("tabpage2")
    End Sub

    ''' <summary>
    ''' Any exception while opening or positioning the segment form is swallowed without a message.
    ''' </summary>
    Private Sub CondPropertiesToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles CondPropertiesToolStripMenuItem1.Click
        Dim f As frmSegment
        Try
            f = New frmSegment
            f.Show()
            f.BindS1.Position = f.BindS1.Find("strainsect", ChosenSeg)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub RealTimePanToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles RealTimePanToolStripMenuItem1.Click
        Lcad.WndExeCommand(hLcWnd, CmCmds.CM_ZOOMREALTIMEPAN, 0)
    End Sub

    Private Sub ZoomWindowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZoomWindowToolStripMenuItem.Click
        Lcad.WndExeCommand(hLcWnd, CmCmds.CM_ZOOMZOOMWINDOW, 0)
    End Sub

    Private Sub ZoomExtentsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZoomExtentsToolStripMenuItem.Click
        Lcad.WndExeCommand(hLcWnd, CmCmds.CM_ZOOMEXTENTS, 0)
    End Sub

    Private Sub SpansSummaryTableToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SpansSummaryTableToolStripMenuItem.Click
        ' CCTsegs is indexed from 1 to Count. Each entry gives one grid row, with span length
        ' computed from its left and right poles by GetSpanLen.
        If CCTsegs.Count > 0 Then
            '├ circuit summary table
            '│	├ start point
            '│	├ end point
            '│	├ segment
            '│	├ span length
            '│	├ conductor
            '│	└ sag (tension)

            Dim dlg As New tip_poles, i As Short
            dlg.Text = "Circuits summary"
            Dim dgCCT As DataGridView = dlg.DataGridView1
            dgCCT.Columns.Add("startpole", "Left pole")
            dgCCT.Columns.Add("endpole", "Right pole")
            dgCCT.Columns.Add("cond", "Conductor")
            dgCCT.Columns.Add("seg", "Segment")
            dgCCT.Columns.Add("span", "Span length")
            dgCCT.Columns.Add("sag", "Sag")
            ' Under UseStress the seventh column is headed Tension instead of Temperature, and the
            ' Actual Tension column is hidden below.
            If Not UseStress Then
                dgCCT.Columns.Add("temp", "Temperature")
            Else
                dgCCT.Columns.Add("temp", "Tension")
            End If
            dgCCT.Columns.Add("acttens", "Actual Tension")
            dgCCT.ReadOnly = True
            dgCCT.AllowUserToAddRows = False
            dgCCT.AllowUserToDeleteRows = False
            For i = 1 To CCTsegs.Count
                dgCCT.Rows.Add(CCTsegs.Item(i).lpole, CCTsegs.Item(i).rpole, CCTsegs.Item(i).cond, CCTsegs.Item(i).segment, GetSpanLen(CCTsegs.Item(i).lpole, CCTsegs.Item(i).rpole, False), CCTsegs.Item(i).sag, CCTsegs.Item(i).temp, CCTsegs.Item(i).acttens)
            Next

            If UseStress Then
                dgCCT.Columns("acttens").Visible = False
            End If

            dgCCT = Nothing
            dlg.Show()
        Else
            MsgBox("There are no conductors in this profile", MsgBoxStyle.Information, "Profile")
        End If
    End Sub

    ''' <summary>
    ''' Modal. The profile is refreshed only when the dialog was not cancelled, and the dialog is
    ''' disposed either way.
    ''' </summary>
    Private Sub InsertPoleArrayToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InsertPoleArrayToolStripMenuItem.Click
        Dim PA As New frmPoleArray
        PA.ShowDialog(Me)
        If Not PA.bCancelled Then
            RefreshProfile("")
        End If
        PA.Dispose()
    End Sub

#End Region

End Class
