' Draws the line profile: the ground line and two clearance lines go to the DXF export, while
' objects and poles go to the CAD drawing. It also handles the zoom, vertical-scale and save menu
' commands. The drawing routines share the form's tables: dt_gnd sorted by chainage, and
' dt_profpoles and dt_profobject sorted by distance. Heights are multiplied by the vertical scale
' (Vs or Vs_DXF) and chainage is not. DrawGnd_DXF can add rows to dt_gnd that stay after it
' returns. DrawPoles removes poles with a blank id, writes each drawing handle back into its row,
' refills PolesDet and sets TrialPoleChainage.
Option Compare Text

Imports PNWCommon.modSurvey
Imports PNWCommon.modVarious
Imports PNWCommon
Imports PnWAPI
Imports PNWCAD

Partial Public Class frmProfile
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Emits three polylines tagged GROUND, one per pass: the ground, then ground plus clearance1,
    ''' then ground plus clearance2. For each pass, the call with 1 comes first, then the per-row
    ''' calls with 2, then one call with 3 for the last row.
    ''' </summary>
    Private Sub DrawGnd_DXF()

        Dim ColCode, LineType As String
        Dim dr(), dp() As DataRow
        Dim clear1, clear2, pmaxCh As Single
        Dim i As Short, iPole As Integer
        Dim drn As DataRow
        Dim clearLev As Single
        Dim lt As Short

        Try
            ' Both options default to "0", so an unset clearance line lies on top of the ground.
            ' Non-numeric option text throws into the Catch and nothing is drawn.
            clear1 = CSng(api.GetPnWOpt("profiler", "clear1", "0")) '0.5
            clear2 = CSng(api.GetPnWOpt("profiler", "clear2", "0"))
            'iterate three times, draw the ground, then the two allowed clearances
            For i = 0 To 2
                If i = 0 Then
                    clearLev = 0 'draw zero lines
                    ColCode = "-1"
                    LineType = "-1"
                    lt = -1
                ElseIf i = 1 Then
                    clearLev = clear1
                    ' The components 0,255,0 give green for clearance1; the clearance2 pass below
                    ' uses 255,255,0 (yellow). Both clearance lines use the offdash linetype.
                    ColCode = CStr(ACADcol(0, 255, 0))
                    LineType = "offdash"
                    lt = 4
                Else
                    clearLev = clear2
                    ColCode = CStr(ACADcol(255, 255, 0))
                    LineType = "offdash"
                    lt = 4
                End If

                If dt_gnd.Rows.Count > 0 Then
' Target of the GoTo in the no-ground branch, which jumps here after it has added flat rows to
' dt_gnd.
LineProfileGround:
                    DXFFile.DXFPoly(1, "1", clearLev.ToString, "0", ColCode, "GROUND", LineType, lt.ToString)

                    dr = dt_gnd.Select(Nothing, "chainage")
                    dp = dt_profpoles.Select(Nothing, "distance")
                    If dp.Count > 0 Then
                        ' Extends the ground past the furthest pole. Example: last pole at 120 and
                        ' last ground point at 100 with level 50 give a new row at chainage 125
                        ' with level 50.
                        If dp(dp.Count - 1)("distance") > dr(dr.Count - 1)("chainage") Then
                            'need to add an extra point at the trial lines chainage
                            drn = dt_gnd.NewRow
                            With drn
                                .Item("chainage") = dp(dp.Count - 1)("distance") + 5
                                .Item("level") = dr(dr.Count - 1)("level")
                                .Item("easting") = dp(dp.Count - 1)("easting") + 5
                                .Item("northing") = dp(dp.Count - 1)("northing")
                                .Item("clearance1") = clear1
                                .Item("clearance2") = clear2
                            End With
                            ' The row stays in dt_gnd, so this test is false on later passes and
                            ' later calls.
                            dt_gnd.Rows.Add(drn)
                            dr = dt_gnd.Select(Nothing, "chainage")
                        End If
                    End If
                    ' For ground types 3 and 4 an extra vertex at chainage 0 and height clearLev
                    ' precedes the rows; this height is not multiplied by Vs_DXF.
                    If gndType = 3 Or gndType = 4 Then
                        DXFFile.DXFPoly(2, "0", clearLev.ToString, "0", ColCode, "GROUND", LineType, "-1")
                    End If

                    For iPole = 0 To dr.Count - 1

                        ' Rows with a blank chainage are skipped entirely, and so is any clearance
                        ' value they carry.
                        If dr(iPole)("chainage").ToString.Length > 0 Then

                            If i = 1 Then 'fixed height
                                ' A blank per-row clearance falls back to the option value.
                                ' Example: clear1 0.5, row 2 blank, row 3 set to 2. Row 3 first
                                ' adds a vertex at row 2's chainage at (level2+2)*Vs_DXF, so the
                                ' line steps up vertically there before reaching row 3.
                                If dr(iPole)("clearance1").ToString = "" Then
                                    clearLev = clear1
                                Else
                                    clearLev = dr(iPole)("clearance1")
                                    If iPole > 0 Then
                                        If clearLev <> If(dr(iPole - 1)("clearance1").ToString = "", clear1, CSng(dr(iPole - 1)("clearance1"))) Then
                                            DXFFile.DXFPoly(2, dr(iPole - 1)("chainage"), CStr((dr(iPole - 1)("level") + clearLev) * Vs_DXF), "0", ColCode, "GROUND", LineType, "-1")
                                        End If
                                    End If
                                End If
                            ElseIf i = 2 Then 'fixed height
                                If dr(iPole)("clearance2").ToString = "" Then
                                    clearLev = clear2
                                Else
                                    clearLev = dr(iPole)("clearance2")
                                    If iPole > 0 Then
                                        If clearLev <> If(dr(iPole - 1)("clearance2").ToString = "", clear2, CSng(dr(iPole - 1)("clearance2"))) Then
                                            DXFFile.DXFPoly(2, dr(iPole - 1)("chainage"), CStr((dr(iPole - 1)("level") + clearLev) * Vs_DXF), "0", ColCode, "GROUND", LineType, "-1")
                                        End If
                                    End If
                                End If
                            End If
                            ' The last row is left out here because the closing call after the
                            ' loop emits it.
                            If iPole < dr.Count - 1 Then
                                DXFFile.DXFPoly(2, [dr](iPole)("chainage"), CStr(([dr](iPole)("level") + clearLev) * Vs_DXF), "0", ColCode, "GROUND", LineType, "-1")
                            End If

                        End If

                    Next
                    ' clearLev here is the value the last row left, so a per-row clearance on that
                    ' row also applies to the end point.
                    DXFFile.DXFPoly(3, [dr](dr.Count - 1)("chainage"), CStr(([dr](dr.Count - 1)("level") + clearLev) * Vs_DXF), "0", ColCode, "GROUND", LineType, "-1")

                Else

                    If dt_profpoles.Rows.Count > 0 Then

                        ' Poles at negative distance are ignored; after sorting, the last element
                        ' holds the furthest distance. If no pole qualifies, the index of -1
                        ' throws into the Catch.
                        dp = dt_profpoles.Select("distance>=0", "distance")
                        pmaxCh = dp(dp.Length - 1)("distance")
                        'start at the first pole not a trial line
                        If gndType = 3 Or gndType = 4 Then
                            drn = dt_gnd.NewRow
                            With drn
                                .Item("distance") = pmaxCh + 5
                                .Item("slope") = 0
                                .Item("chainage") = pmaxCh + 5
                                .Item("level") = 0
                                .Item("easting") = pmaxCh + 5
                                .Item("northing") = 0
                                .Item("clearance1") = clear1
                                .Item("clearance2") = clear2
                            End With
                        Else
                            drn = dt_gnd.NewRow
                            With drn
                                .Item("chainage") = 0
                                .Item("level") = 0
                                .Item("easting") = 0
                                .Item("northing") = 0
                                .Item("clearance1") = clear1
                                .Item("clearance2") = clear2
                            End With
                            ' Builds a flat zero-level ground from chainage 0 to pmaxCh+5. Once
                            ' these rows are in dt_gnd, passes 1 and 2 take the normal branch.
                            dt_gnd.Rows.Add(drn)
                            drn = dt_gnd.NewRow
                            With drn
                                .Item("chainage") = pmaxCh + 5
                                .Item("level") = 0
                                .Item("easting") = pmaxCh + 5
                                .Item("northing") = 0
                                .Item("clearance1") = clear1
                                .Item("clearance2") = clear2
                            End With
                            dt_gnd.Rows.Add(drn)
                            If i = 0 Then
                                clearLev = 0
                            ElseIf i = 1 Then
                                clearLev = clear1
                            Else
                                clearLev = clear2
                            End If
                            ' Jumps into the If block above to draw the rows just added.
                            GoTo LineProfileGround
                        End If
                    End If

                End If

            Next
        Catch ex As Exception
            ' An error on any pass abandons the remaining passes.
            MsgBox("Error in drawgnd" & vbCrLf & ex.Message, MsgBoxStyle.Information, "Profiler")
        End Try
    End Sub

    ''' <summary>
    ''' Draws each profile object as a circle of radius 1 with its id as a label 3 units to the
    ''' right. Each entity id is stored in collEnt together with a details string.
    ''' </summary>
    Private Sub DrawObjects()
        Dim dr As DataRow
        Dim ht As Single
        Dim i, id As Integer
        Dim ch, Height As Single
        Dim objID, Details As String
        Try
            Lcad.PropPutHandle(hLcDrw, 511, Common_Variables.lObjects)
            For Each dr In dt_profobject.Rows
                ch = CSng(dr("distance"))
                Height = CSng(dr("heightag"))
                objID = CStr(dr("id"))
                ' Y is (ground level + height above ground) * Vs. Example: ground 40, height 5 and
                ' Vs 2 give 90.
                ht = GLHeight(ch)
                id = Lcad.BlockAddCircle(Common_Variables.hBLock, ch, (ht + Height) * Common_Variables.Vs, 1, 0)
                ' The circle colour depends on the background option, which defaults to "1".
                If api.GetPnWOpt("profiler", "background", "1") = "1" Then
                    Lcad.PropPutStr(id, 3003, "0, 196, 255")
                Else
                    Lcad.PropPutStr(id, 3003, "0,0,204")
                End If
                Lcad.PropPutInt(id, 3016, 80)
                i = Lcad.BlockAddText2(Common_Variables.hBLock, objID, ch + 3, (ht + Height) * Common_Variables.Vs, 3, 2, 1, 0, 0)
                Details = "Object: " & objID & vbCrLf & "Chainage: " & ch.ToString & vbCrLf & "Height: " & Height
                ' Any exception, here or above, ends the loop, so later objects are not drawn.
                collEnt.Add(id, Details)
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub ExtentsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExtentsToolStripMenuItem.Click
        Lcad.WndExeCommand(hLcWnd, 403, 0)
    End Sub

    Private Sub SetVerticalScalingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetVerticalScalingToolStripMenuItem.Click
        Dim vsInput As String
        ' Cancel returns an empty string and leaves Vs unchanged. CShort rounds fractions to even
        ' (2.5 becomes 2); non-numeric text is reported and leaves Vs unchanged.
        Try
            vsInput = InputBox("Enter relative vertical scaling", "Scaling", Common_Variables.Vs)
            If vsInput.Length > 0 Then
                Common_Variables.Vs = CShort(vsInput)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Scaling")
        End Try
    End Sub

    Private Sub WindowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WindowToolStripMenuItem.Click
        Lcad.WndExeCommand(hLcWnd, 421, 0)
    End Sub

    ''' <summary>
    ''' With no argument it draws every pole and clears PolesDet first. With a pole id it redraws
    ''' only the matching rows and adds them to PolesDet without clearing it.
    ''' </summary>
    Private Sub DrawPoles(Optional ByVal Redrawthispole As String = "")
        Dim step1 As Short
        Dim pd As PoleDetails
        Dim drp() As System.Data.DataRow
        Dim dr As System.Data.DataRow
        Dim ch, ht As Single
        Dim i As Short
        Try
            ' step1 only reports progress in the error message. It is later reused as the loop
            ' index, so an error inside the loop reports the pole index instead.
            step1 = 0
            step1 = 10
            pd = New PoleDetails

            step1 = 11

            Lcad.PropPutHandle(hLcDrw, 511, Common_Variables.Lpole)
            step1 = 12
            step1 = 1
            If dt_profpoles.Rows.Count > 0 Then
                TrialPoleChainage = -10001
                step1 = 2
                Debug.Print("countB {0} ", dt_profpoles.Rows.Count)
                ' The loop runs backwards so RemoveAt does not shift rows that are still to be
                ' checked. A failure on one row is ignored.
                For i = dt_profpoles.Rows.Count - 1 To 0 Step -1
                    Try
                        If IsDBNull(dt_profpoles.Rows.Item(i).Item("id")) OrElse dt_profpoles.Rows.Item(i).Item("id").ToString.Trim.Length = 0 Then
                            Debug.Print("countC {0} ", i)
                            dt_profpoles.Rows.RemoveAt(i)
                        End If
                    Catch ex As Exception

                    End Try
                Next

                step1 = 3
                If Redrawthispole.Length = 0 Then
                    drp = dt_profpoles.Select(Nothing, "distance")
                    PolesDet.Clear()
                Else
                    ' Single quotes are doubled so the id stays one string literal in the Select
                    ' filter.
                    drp = dt_profpoles.Select("id='" & Redrawthispole.Replace("'", "''") & "'", "distance")
                End If
                Debug.Print("countA {0} ", drp.Count)
                step1 = 4
                For step1 = 0 To drp.Count - 1
                    Debug.Print("count {0}  id {1}", drp.Count, drp(step1)("id"))
                    'db corruption this pole is listed twice
                    'it will draw upon itself and come up as one row with same id
                    dr = drp(step1)
                    pd = New PoleDetails

                    'skip corrupted records
                    If IsDBNull(dr("id")) OrElse dr("id").length = 0 Then

                    Else
                        pd.PoleID = dr("id")

                        ch = CSng(dr("distance"))
                        pd.Ch = ch
                        ht = GLHeight(ch)
                        pd.gndLevel = ht
                        pd.HtAG = CSng(dr("heightag"))
                        pd.Stayed = CBool(dr("stayed"))
                        pd.Constr = dr("constrCode").ToString
                        pd.ConstrAtt = dr("attachHt").ToString
                        ' In trial mode, poles from the sixth in distance order onward are drawn
                        ' as trial poles. TrialPoleChainage takes the distance of the pole just
                        ' before the first one, for example drp(4) when step1 is 5.
                        If TrialMode AndAlso step1 > 4 Then
                            pd.DrawPole(True)
                            If TrialPoleChainage < -10000 Then
                                TrialPoleChainage = drp(step1 - 1)("distance")
                            End If
                        Else
                            pd.DrawPole(False)
                        End If
                        ' Writes the drawing handle back into the row so the row can be matched to
                        ' its entity.
                        dr("dwghdl") = pd.Handle
                        PolesDet.Add(pd, pd.PoleID)
                    End If
                Next
                step1 = 5
                ' When no trial pole was drawn, TrialPoleChainage becomes the largest pole
                ' distance. Rows whose distance cannot be converted are skipped.
                If TrialPoleChainage < -10000 Then
                    For Each dr In dt_profpoles.Rows
                        Try
                            TrialPoleChainage = Math.Max(TrialPoleChainage, CSng(dr("distance")))
                        Catch ex As Exception

                        End Try
                    Next
                End If
                step1 = 6
            End If
        Catch ex As Exception
            MsgBox("step " & step1 & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "DrawPoles")
        End Try

    End Sub


    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click

        ' Saving is refused in trial mode.
        If TrialMode Then
            MsgBox("This function is not available in Trial mode", MsgBoxStyle.Information, "Trial")
        Else
            SaveFile("")
        End If

    End Sub

    ''' <summary>
    ''' An empty path shows the save dialog, suggests ProjTitle.pnwx and renames ProjTitle to the
    ''' chosen file. A given path is written directly.
    ''' </summary>
    Public Sub SaveFile1(Optional aFile As String = "")
        Dim xmlDoc As New System.Xml.XmlDocument
        Dim myFile As String

        Dim reader As IniReader = New IniReader(Options("optionsinipath"))
        Try

            Dim frm As SaveFileDialog
            If aFile.Length <= 0 Then
                frm = SaveFileDialog1
                frm.Filter = "*.pnwx|*.pnwx"
                If ProjTitle.Length > 0 Then
                    frm.FileName = ProjTitle & ".pnwx"
                Else
                    frm.FileName = ""
                End If
                Dim result As DialogResult = frm.ShowDialog()
                ' Cancel leaves ProjTitle and the recent-file list unchanged.
                If result = DialogResult.Cancel Then
                    Exit Sub
                End If
                myFile = frm.FileName
                ProjTitle = System.IO.Path.GetFileNameWithoutExtension(myFile)
            Else
                myFile = aFile
            End If

            ' WriteSchema stores the table schema along with the data, so column types can be
            ' restored when the file is read back. Write errors are shown in the message below.
            ds_Prof.WriteXml(myFile, XmlWriteMode.WriteSchema)
            ' Only paths chosen in the dialog are added to the recent-file list.
            If aFile.Length <= 0 Then m_MruList.Add(myFile)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Save file")
        End Try

    End Sub
End Class
