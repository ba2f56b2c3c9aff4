' Builds a tip-load check for one pole from the form's inputs and shows it as a plan sketch on
' Panel1 and an HTML report. CalcTipload copies the pole, stay and plant inputs into Polea,
' Stay1/Stay2, the plant fields and the shared api object. It gathers the circuit rows of dt_Tip
' into a keyed Collection and then runs api.CalcTipLoad once for each ticked load case in dgLoads,
' after setting that case's wind, factor, temperature and ice options. Each result is checked
' against the limits of the selected structure and stored in dictResults, dictArrays, FullReport
' and WorstDir. With Option Compare Text, the = and <> string tests below, such as the "Select
' one" and "Fixed Load" checks, ignore case.
Option Compare Text

Imports PnWAPI
Imports PnWAPI.clsPnWAPI
Imports PNWCommon.modVarious

Partial Public Class frmTipLoad
    Inherits System.Windows.Forms.Form

    Private Sub CalcTipload()
        Try
            Dim worstfract As Single

            Dim Loadsct As Short
            Dim count As Collection
            Dim cnt As Short
            Dim c As Short
            Dim s As Short
            ' Colours for the resultant lines, taken in order, one per ticked load case.
            Dim structcolor() As System.Drawing.Color = {Color.Aquamarine, Color.Red, Color.Green, Color.DarkMagenta, Color.LimeGreen, Color.Gold, Color.Lavender}
            ' The panel is treated as square: its width serves as both width and height, and the
            ' sketch centre is (spaceW/2, spaceW/2).
            Dim spaceW As Short = Panel1.Width
            Dim stays As Short = 0
            Dim pen1 As New System.Drawing.Pen(Brushes.Aqua, 1)
            Dim resultsTip As New Dictionary(Of String, Object)
            Dim forcom As String
            ' Four corners of a rectangular pole section, filled in only when bRound is False.
            Dim points() As Point = New Point(3) {}
            Dim addverb As String
            Dim momentverb As String
            Dim linex As Single
            Dim liney As Single
            Dim offset As Single
            Dim pct As Single
            ' Collects every column of each circuit row that has an angle, under keys "NN_column";
            ' the second such row's "angle" becomes "02_angle". A final "rowcount" entry is added
            ' before the collection goes to api.LoadTipData.
            count = New Collection
            cnt = 0

            'defs first
            If Metric Then
                addverb = " kN"
                momentverb = " kN.m"
            Else
                addverb = " lbs"
                momentverb = " ft.lbs"
            End If

            'results first
            dictArrays.Clear()

            Loadsct = 0

            Polea.ID = txtID.Text
            Polea.HtAG = txtHt.ToSingle
            Polea.AveDiam = txtAveDiam.ToSingle
            Polea.Length = txtLength.ToSingle
            Polea.Sinking = txtSunk.ToSingle
            Polea.Type = cmbPoles.Text
            Polea.Orient = txtOrient.ToSingle
            Polea.Round = bRound
            Polea.WidthSideAve = txtSide.ToSingle
            Polea.WidthFaceAve = txtFace.ToSingle
            Polea.Flex = GetPtFlex(txtFlex.ToSingle)

            With Panel1
                ' The Graphics from CreateGraphics draws straight onto the panel, so this clear
                ' wipes the previous sketch before it is redrawn.
                .CreateGraphics().Clear(Panel1.BackColor)

                ' A round pole is drawn as an 8-pixel dot at the centre.
                If bRound Then
                    Dim size As Short = 4
                    .CreateGraphics.FillEllipse(Brushes.Red, CSng(spaceW / 2 - size), CSng(spaceW / 2 - size), CSng(size * 2), CSng(size * 2))
                Else
                    Dim radx As Single
                    Dim rady As Single
                    ' The larger of face and side width gets scale 1 and the other its ratio. Face
                    ' 300 and side 200 give radx 8 and rady about 5.3 pixels after the ×8 below.
                    If Polea.WidthFaceAve >= Polea.WidthSideAve Then
                        rady = (Polea.WidthSideAve / Polea.WidthFaceAve)
                        radx = 1
                    Else
                        rady = 1
                        radx = (Polea.WidthFaceAve / Polea.WidthSideAve)
                    End If
                    radx = radx * 8 : rady = rady * 8
                    ' Corners (-x,+y), (-x,-y), (+x,-y), (+x,+y) are rotated by Polea.Orient
                    ' through Cosd and Sind. Storing index 3 before 2 keeps them in perimeter
                    ' order, so the polygon does not cross itself.
                    points(0).X = spaceW / 2 + (-radx * Cosd(Polea.Orient) - rady * Sind(Polea.Orient))
                    points(0).Y = spaceW / 2 + (-radx * Sind(Polea.Orient) + rady * Cosd(Polea.Orient))

                    points(1).X = spaceW / 2 + (-radx * Cosd(Polea.Orient) + rady * Sind(Polea.Orient))
                    points(1).Y = spaceW / 2 + (-radx * Sind(Polea.Orient) - rady * Cosd(Polea.Orient))

                    points(3).X = (spaceW / 2 + (radx * Cosd(Polea.Orient) - rady * Sind(Polea.Orient)))
                    points(3).Y = (spaceW / 2 + (radx * Sind(Polea.Orient) + rady * Cosd(Polea.Orient)))

                    points(2).X = (spaceW / 2 + (+radx * Cosd(Polea.Orient) + rady * Sind(Polea.Orient)))
                    points(2).Y = (spaceW / 2 + (radx * Sind(Polea.Orient) - rady * Cosd(Polea.Orient)))
                    .CreateGraphics.FillPolygon(Brushes.Red, points)
                End If
            End With

            ''draw stays
            pen1.Width = 2
            pen1.Color = Color.Black
            ' Reset before the check so that an unticked stay leaves a zero attachment height
            ' instead of the previous run's value; Stay2 below is handled the same way.
            api.Stay1_attht = 0
            If chkStay.Checked Then
                ' Stay lines reach a third of the panel width from the centre, circuit lines half
                ' and resultant lines a quarter, so the three kinds can be told apart.
                linex = CInt(spaceW / 2 + Sin(180 - StDir) * spaceW / 3)
                liney = CInt(spaceW / 2 + Cos(180 - StDir) * spaceW / 3)
                pen1.Color = Color.Red
                Panel1.CreateGraphics.DrawLine(pen1, CInt(spaceW / 2), CInt(spaceW / 2), linex, liney)
                Panel1.CreateGraphics.DrawEllipse(pen1, (linex - 2), (liney - 2), 4, 4)

                Stay1.AttHt = StHt
                Stay1.Gnd = StAng
                Stay1.Dir = StDir
                Stay1.Wire = cmbStay1.Text
                ' Counts the ticked stays for api.NumStays.
                stays += 1
                api.Stay1_attht = StHt
                api.Stay1_angle = StAng
                api.Stay1_dir = StDir
                api.Stay1Wire = cmbStay1.Text
            End If
            api.Stay2_attht = 0
            If chkSt2.Checked Then
                linex = CInt(spaceW / 2 + Sin(180 - StDir2) * spaceW / 3)
                liney = CInt(spaceW / 2 + Cos(180 - StDir2) * spaceW / 3)
                pen1.Color = Color.Red
                Panel1.CreateGraphics.DrawLine(pen1, CInt(spaceW / 2), CInt(spaceW / 2), linex, liney)
                Panel1.CreateGraphics.DrawEllipse(pen1, (linex - 2), (liney - 2), 4, 4)

                Stay2.AttHt = StHt2
                Stay2.Gnd = StAng2
                Stay2.Dir = StDir2
                Stay2.Wire = cmbStay2.Text
                stays += 1
                api.Stay2_attht = StHt2
                api.Stay2_angle = StAng2
                api.Stay2_dir = StDir2
                api.Stay2Wire = cmbStay2.Text
            End If

            Dim maxrows As Short
            ' In trial mode only the first two circuit rows are considered.
            If TrialMode AndAlso dt_Tip.Rows.Count > 2 Then
                maxrows = 2
            Else
                maxrows = dt_Tip.Rows.Count
            End If

            For c = 0 To maxrows - 1
                forcom = ""

                ' Rows with no angle are skipped entirely: they are neither numbered, sent to the
                ' calculation nor drawn. cnt therefore numbers only the kept rows, with no gaps.
                If IsDBNull(dt_Tip.Rows(c)("angle")) = False Then

                    cnt += 1
                    For s = 0 To dt_Tip.Columns.Count - 1
                        ' Collection.Add throws on a duplicate key. Because cnt is unique per kept
                        ' row and column names are unique, every key differs.
                        count.Add(dt_Tip.Rows(c)(s), Format(cnt, "00") & "_" & dt_Tip.Columns(s).ColumnName)
                    Next
                    pen1.Color = Color.Black
                    ' "include" only decides whether the circuit is drawn; every row with an angle
                    ' was already added to count above.
                    If dt_Tip.Rows(c)("include") Then
                        linex = CInt(spaceW / 2 + Sin(180 - dt_Tip.Rows(c)("angle")) * spaceW / 2)
                        liney = CInt(spaceW / 2 + Cos(180 - dt_Tip.Rows(c)("angle")) * spaceW / 2)
                        Panel1.CreateGraphics.DrawLine(pen1, CInt(spaceW / 2), CInt(spaceW / 2), linex, liney)
                    End If
                End If
            Next
            count.Add(cnt, "rowcount")

            ' A fixed load clears the plant record, sets its offset to zero and takes the load
            ' from txtFixedLoad. Otherwise the plant comes from PlantDB, and its offset is
            ' increased by half the pole diameter at the attachment height, measuring it from the
            ' pole centre.
            If chkPlant.Checked AndAlso cmbPlant.Text <> "Select one" Then
                If cmbPlant.Text = "Fixed Load" Then
                    Plant1FixedLoad = txtFixedLoad.ToSingle
                    Plant = Nothing
                    Plant.Offset = 0
                Else
                    Plant1FixedLoad = 0
                    Plant = PlantDB(cmbPlant.Text)
                    offset = Diam_at_ht(txtPlantAtt.ToSingle) / 2
                    Plant.Offset += offset
                End If
                PlantAttHt = txtPlantAtt.ToSingle
                PlantDir = txtPlantDir.ToSingle
                Plant1Include = True
                DrawPlant(txtPlantDir.ToSingle)
            Else
                Plant = Nothing
                Plant1Include = False
                Plant1FixedLoad = 0
            End If
            ' The second plant has no fixed-load option and always comes from PlantDB.
            If chkPlant2.Checked AndAlso cmbPlant2.Text <> "Select one" Then
                clsPnWAPI.Plant2 = PlantDB(cmbPlant2.Text)
                PlantAttHt2 = txtPlantAttHt2.ToSingle
                PlantDir2 = txtPlantDir2.ToSingle
                offset = Diam_at_ht(txtPlantAttHt2.ToSingle) / 2
                clsPnWAPI.Plant2.Offset += offset
                Plant2Include = True
                DrawPlant(txtPlantDir2.ToSingle)
            Else
                clsPnWAPI.Plant2 = Nothing
                Plant2Include = False
            End If

            api.NumStays = stays

            ' Report text and per-load results start empty on every run.
            TipResult = ""
            dictResults.Clear()

            ''make reports:
            c = 0

            pen1.Width = 1
            Dim limitup As Single
            Dim limitdown As Single
            Dim sp As StructParameters

            ' limitdown stays 0 when no pole type is chosen or the type is not in
            ' StructuresDB_orig, and a zero limitdown turns off the combined check below.
            If cmbPoles.Text.Length > 0 AndAlso StructuresDB_orig.Contains(cmbPoles.Text) Then
                sp = StructuresDB_orig(cmbPoles.Text)
                limitdown = sp.limitdownult
            Else
                limitdown = 0
            End If

            ''set pscs etc
            LoadNames.Clear()

            ' LoadsTicked is incremented before use, so the first ticked load writes index 1 of
            ' FullReport and WorstDir.
            LoadsTicked = 0
            Dim r As Short
            For r = 0 To dgLoads.Rows.Count - 1
                If dgLoads.Rows(r).Cells("selected").Value Then
                    Dim loadname As String = dgLoads.Rows(r).Cells("loadname").Value
                    LoadsTicked += 1
                    LoadNames.Add(loadname)
                    ' loadsect maps the grid row to the option section read by GetPnWOpt.
                    Dim load As String = loadsect(r)

                    api.WindPressOnPole = api.GetPnWOpt(load, "windpole")
                    api.WindPressOnConductors = api.GetPnWOpt(load, "windcond")
                    api.Ftfactor = api.GetPnWOpt(load, "ftfactor")
                    api.Wnfactor = api.GetPnWOpt(load, "wnfactor")
                    api.Gsfactor = api.GetPnWOpt(load, "gsfactor")
                    api.Gcfactor = api.GetPnWOpt(load, "gcfactor")
                    api.Temp = api.GetPnWOpt(load, "temp")
                    api.Loading = api.GetPnWOpt(load, "ice")
                    api.WindPressPlant = api.GetPnWOpt(load, "windplant")

                    ' Strength factor that scales every limit in the pass/fail tests.
                    Dim strf As Single = dgLoads.Rows(r).Cells("strf").Value

                    ' Reloaded for each load case because the api options set just above change
                    ' from case to case.
                    api.LoadTipData(Polea, count)
                    ' With the "logtipload" option on, the calculation gets a name of the load
                    ' name, a dot and a random number; otherwise it gets empty names.
                    If api.GetPnWOpt("misc", "logtipload") Then
                        Randomize()
                        resultsTip = api.CalcTipLoad(loadname & "." & Rnd(), loadname)
                    Else
                        resultsTip = api.CalcTipLoad("", "")
                    End If
                    ' Dictionary.Add throws if CalcTipLoad already returned a "loadname" key.
                    resultsTip.Add("loadname", loadname)

                    SaveArrays(resultsTip("array"), loadname)

                    'sets limitup #21
                    Select Case api.GetPnWOpt(load, "strengthclass")
                        Case 1 : limitup = sp.limitultimate
                        Case 2 : limitup = sp.limitnowind
                        Case 3 : limitup = sp.limitwind1
                        Case 4 : limitup = sp.limitwind2
                    End Select

                    Dim stUltimate As CommonDataTables.loadsByWindAngle()
                    stUltimate = New CommonDataTables.loadsByWindAngle(359) {}

                    ' Copies the 360 one-degree entries into row LoadsTicked of FullReport. The
                    ' menu item ends up enabled or disabled according to the last ticked load
                    ' only.
                    If IsNothing(resultsTip("array")) = False Then
                        'full report first 
                        Array.Copy(resultsTip("array"), stUltimate, 360)
                        For a As Short = 0 To 359
                            FullReport(LoadsTicked, a) = stUltimate(a)
                        Next
                        FullReportToolStripMenuItem.Enabled = True
                    Else
                        FullReportToolStripMenuItem.Enabled = False
                    End If
                    WorstDir(LoadsTicked) = resultsTip("worst dir")

                    ' Moment is load times height above ground; 5 kN at 10 m gives 50 kN.m.
                    TipResult &= vbCrLf & "<B>" & loadname & " Load: </b>" & resultsTip("load").ToString & addverb & " @ " & resultsTip("direction").ToString & "°" & vbCrLf
                    TipResult += "Moment: " & Math.Round((resultsTip("load") * Polea.HtAG), 2) & momentverb & CR
                    ' String.Contains is case-sensitive whatever Option Compare says, so only a
                    ' lower-case "no wind" hides the wind direction.
                    If Not loadname.Contains("no wind") Then TipResult += "(Wind from " & resultsTip("worst dir") & "°)" & CR

                    If bRound = False Then
                        TipResult &= "Load-long: " & resultsTip("worst-face").ToString() & addverb & CR
                        TipResult += "Moment: " & Math.Round((resultsTip("worst-face") * Polea.HtAG), 2) & momentverb & CR
                        TipResult &= "Load-trans: " & resultsTip("worst-side").ToString() & addverb & CR
                        TipResult += "Moment: " & Math.Round((resultsTip("worst-side") * Polea.HtAG), 2) & momentverb & CR

                        TipResult += "Worst load on face: " & Math.Round(resultsTip("worst-tip-on-face"), 2) & addverb & CR
                        If Not loadname.Contains("no wind") Then TipResult += "(Wind from " & resultsTip("worst-tip-on-face-windangle") & "°)" & CR
                        TipResult += "Worst load on side: " & Math.Round(resultsTip("worst-tip-on-side"), 2) & addverb & CR
                        If Not loadname.Contains("no wind") Then TipResult += "(Wind from " & resultsTip("worst-tip-on-side-windangle") & "°)" & CR
                    End If

                    If limitup > 0 Then
                        If bRound Then
                            ' Percentage is load over factored limit; load 6, strf 0.5 and limitup
                            ' 20 give 60%.
                            pct = Math.Round((resultsTip("load") / (strf * limitup)) * 100, 0)
                            TipResult &= pct.ToString & "% loaded (horizontal)" & vbCrLf
                            resultsTip.Add("%hor", pct.ToString)
                            If limitdown > 0 Then
                                pct = Math.Round((resultsTip("vert") / (strf * limitdown)) * 100, 0)
                                TipResult &= pct.ToString & "% loaded (vertical)" & vbCrLf
                                resultsTip.Add("%vert", pct.ToString)
                                ' Passes when the horizontal limit holds and the horizontal and
                                ' vertical fractions add to less than 1; 0.6 and 0.3 give 0.9, a
                                ' pass.
                                If strf * limitup >= resultsTip("load") And ((resultsTip("load") / (strf * limitup)) + (resultsTip("vert") / (strf * limitdown))) < 1 Then
                                    TipResult &= "PASS (combined)" & vbCrLf
                                Else
                                    TipResult &= "FAIL (combined)" & vbCrLf
                                End If
                            Else
                                If strf * limitup >= resultsTip("load") Then
                                    TipResult &= "PASS (horizontal)" & vbCrLf
                                Else
                                    TipResult &= "FAIL (horizontal)" & vbCrLf
                                End If
                                TipResult &= "(Combined load not checked)" & vbCrLf
                            End If
                        Else
                            ''get %s?
                            pct = Math.Abs(Math.Round((resultsTip("worst-face") / (strf * limitup)) * 100, 0))
                            TipResult &= pct.ToString & "% loaded (face)" & vbCrLf
                            resultsTip.Add("%face", pct.ToString)
                            pct = Math.Abs(Math.Round((resultsTip("worst-side") / (strf * sp.limitTrans)) * 100, 0))
                            TipResult &= pct.ToString & "% loaded (side)" & vbCrLf
                            resultsTip.Add("%side", pct.ToString)

                            If limitdown <= 0 Then
                                If strf * limitup >= Math.Abs(resultsTip("worst-face")) And strf * sp.limitTrans >= Math.Abs(resultsTip("worst-side")) Then
                                    TipResult &= "PASS (horizontal)" & vbCrLf
                                Else
                                    TipResult &= "FAIL (horizontal)" & vbCrLf
                                End If
                                TipResult &= "(Combined load not checked)" & vbCrLf
                            Else
                                ' Takes the larger unfactored fraction of face and side, then
                                ' divides it by strf in the test. Face 8/20 = 0.4 and side 3/10 =
                                ' 0.3 give 0.4; with strf 0.8 that is 0.5, plus vertical
                                ' 2/(0.8×10) = 0.25, 0.75 in all, a pass.
                                worstfract = Math.Max(Math.Abs(resultsTip("worst-face")) / limitup, Math.Abs(resultsTip("worst-side")) / sp.limitTrans)
                                If strf * limitup >= Math.Abs(resultsTip("worst-face")) And strf * sp.limitTrans >= Math.Abs(resultsTip("worst-side")) And (((worstfract) / strf) + (resultsTip("vert") / (strf * limitdown))) < 1 Then
                                    TipResult &= "PASS (combined)" & vbCrLf
                                Else
                                    TipResult &= "FAIL (combined)" & vbCrLf
                                End If
                            End If
                        End If
                    End If
                    If resultsTip("stayloads").ToString.Length > 0 Then
                        TipResult += resultsTip("stayloads") & CR
                    End If
                    TipResult &= "Vertical load: " & resultsTip("vert").ToString & addverb & CR
                    ' "overlimit" is a Collection naming the conductor, direction and attachment
                    ' height that went over a limit.
                    If resultsTip.ContainsKey("overlimit") Then
                        Dim coll As New Collection
                        coll = resultsTip("overlimit")
                        TipResult += "Over limit: Conductor: " & coll("condcode") & CR & "in direction " & coll("direction") & CR & "attachment ht " & coll("attht") & CR
                    End If

                    linex = CInt(spaceW / 2 + Sin(180 - resultsTip("direction")) * spaceW / 4)
                    liney = CInt(spaceW / 2 + Cos(180 - resultsTip("direction")) * spaceW / 4)

                    ' Each load's resultant takes the next colour, in the order the loads were
                    ' ticked.
                    pen1.Color = structcolor(c)
                    c += 1
                    Panel1.CreateGraphics.DrawLine(pen1, CInt(spaceW / 2), CInt(spaceW / 2), linex, liney)

                    ' Results are keyed by load name, so two ticked loads with the same name throw
                    ' here and end the run through the Catch.
                    dictResults.Add(loadname, resultsTip)
                End If
            Next

            ' The banner goes in front of the finished text so that it heads the report.
            If TrialMode Then TipResult = "<font style='color:red'>Trial mode: only " & 2 & " circuits are included in this calculation.</font>" & vbCrLf & TipResult

            Dim HTMLwork As String = "<font style='font-size:x-small'><i>Resultant loads:</i><br>" & TipResult & "</font>"
            ' Only CR becomes a line break; the vbCrLf pairs stay as plain whitespace in the HTML.
            ' The PASS and FAIL replacements are case-sensitive.
            HTMLwork = HTMLwork.Replace(CR, "<br>")
            HTMLwork = HTMLwork.Replace("PASS", "<font style='color:green'>PASS</font>")
            HTMLwork = HTMLwork.Replace("FAIL", "<font style='color:red'>FAIL</font>")
            HTMLwork = HTMLwork.Replace("Over limit: ", "<font style='color:red'><b>Over limit: </b></font>")
            HtmlPanel1.Text = HTMLwork

            pen1.Dispose()
        Catch ex As Exception
            ' Any error ends the whole run. Loads already finished stay in dictResults, and
            ' HtmlPanel1 keeps its earlier text.
            MsgBox("Error in Calc" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Tipload")
        End Try

    End Sub

End Class
