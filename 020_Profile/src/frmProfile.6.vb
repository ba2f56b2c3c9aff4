' Draws the conductor circuit curves of the profile. DrawtheCCTs walks the strain sections in
' dt_segments, either all of them or one named section. For each section with a positive tension
' and a known conductor, it works out the included attachment points, temperatures, MES value and
' standard tension, then calls OneSpanAllTemps for each span. OneSpanAllTemps builds and draws one
' CCTDetails per included temperature, with its sag taken from the section's tension units. Once
' every section has been processed, a BackgroundWorker runs GetCCTInfo, which waits until
' JustDrawing is false and then appends each circuit's minimum clearance to its entity text in
' collEnt.
Option Compare Text
Imports Profile.modProfile
Imports Profile.common_vars_and_Types
Imports Profile.frmProfile
Imports PNWCommon.modVarious
Imports PNWCommon.CommonVariables
Imports CustomControls.samCustomcontrols
Imports PNWReports
Imports PNWCommon.modCommon
Imports PnWAPI
Imports Profile.Common_Variables
Imports LoadMESform
Imports _Froms
Imports OptionsWPF

Partial Public Class frmProfile
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' An empty StrSecttoredraw redraws every section and first clears CCTsegs and collCCTlabels; a
    ''' section name redraws only that section and keeps the circuits already held in CCTsegs.
    ''' </summary>
    Private Sub DrawtheCCTs(Optional ByVal StrSecttoredraw As String = "")
        Dim strsect As String
        Dim cond As String, MESmethod As Single, Totaloutrigger As Single
        Dim PoleDet As PoleDetails
        Dim BackWork As System.ComponentModel.BackgroundWorker
        Dim dr As DataRow, drsF() As DataRow, drsT() As DataRow, drs() As DataRow
        Dim tempCnt As Integer
        Dim ts As Short, tc As Short, tsp As Single
        Dim n As Short
        Dim DrTempCur As DataRow
        Dim DrPoleS() As DataRow, DrPoleE() As DataRow
        Dim PoleS As String, PoleE As String
        Dim pos() As String, pce() As String, pol() As String, pcl() As String
        Dim DrConstrC() As DataRow, constr As String, drConstr() As DataRow
        Dim PolePrevTens As Single, PoleNextTens As Single
        Dim PolePrevAttA As Single, PoleNextAttA As Single
        Dim PolePrevAttachPos As Single, PolePrevAttachPol As Single, PoleNextAttachPos As Single, PoleNextAttachPol As Single
        Dim PolePrevPoleEl As Single, PolePrevPoleCh As Single
        Dim PoleNextPoleEl As Single, PoleNextPoleCh As Single
        Dim s As Short, VD As Single
        Dim sv As String()
        Dim atpaPrevA, atpaNextA As Single
        Dim arrAtthtNext(), arrAtthtPrev() As String
        Dim Lchain, Rchain, Lel, Rel As Single, DrAttp() As DataRow
        Dim AttachPrev As String, arrOutR(), arrOutrNext() As String
        Dim SpanLen As Single
        Dim i, RectDist As Single
        Dim RefLine As String, ShowUplCCT As Boolean = False
        Dim PolePrevAtt0, PolePrevAtt1, PoleNextAtt0, PoleNextAtt1 As String
        Dim PoleH, PoleA As PoleDetails, Handle As Integer
        Dim attht As String
        Dim conductor As String
        Dim MEStouse As Single
        Dim ut, StdTension As Single
        Dim Useconstr As Boolean
        Dim drTemps() As DataRow
        Dim RelAtt As Single
        Dim MinMaxdr() As DataTable
        Dim i4 As Short, name4 As String, dt4 As DataTable, i3 As Short, i2 As Short, SecttoChangei2 As DataRow, dr2() As DataRow
        Dim PoleareOK As Boolean, boILSGLPole As Boolean, Lset, Rset As Single, LPolenr As String, RPolenr As String
        Dim Descr As String
        Dim LtouPrevW, RtotheNextW As Single
        Dim drTempsCur() As DataRow
        Dim NumtempstoDo As Short
        Dim dtTemps As DataTable 'temps not used yet

        Try
            ShowUplCCT = False
            'collection of the segments id's. this is used to prevent the same segement being drawn twice
            ' when the user has to redraw only the segments that are mearked 'changed'
            Dim COlldrawn As New Collection
            'gets the segments that have to be drawn
            If StrSecttoredraw.Length = 0 Then 'all
                ' Clearing here, and only for a full redraw, means GetCCTInfo later goes over
                ' exactly the circuits drawn in this pass.
                CCTsegs.Clear()
                collCCTlabels.Clear()
                drs = dt_segments.Select(Nothing, "strainsect")
            Else
                ' The section name is placed inside single quotes in the filter expression, so a
                ' name that contains a quote breaks the Select.
                drs = dt_segments.Select("strainsect='" & StrSecttoredraw & "'", "strainsect")
            End If
            Dim stdh As Single = api.StandardTemperature 'get from moodule var
            'delete previous 'ccts'
            Lcad.PropPutHandle(hLcDrw, 511, Lccts)
            'the vertical temperature is set in the pnwoptions
            Dim VT As Single = api.GetPnWOpt("profiler", "uplifttemp")
            'check if the temps are actually to be drawn
            For Each dr In drs
                ' drs is an array filled before the loop, so removing rows from dt_segments here
                ' does not disturb the For Each.
                If IsDBNull(dr.Item("strainsect")) Then
                    'the section must have been deleted in the profile properties so deleet from this datarow
                    dt_segments.Rows.Remove(dr)
                    'need to see if the attpts should have been removed
                    For Each DttoAT As DataTable In {dt_seg_attpt, dt_seg_temps}
                        ' Runs backwards so that removing row s does not shift rows that have not
                        ' yet been checked. Attachment-point and temperature rows whose section no
                        ' longer exists in dt_segments are dropped.
                        For s = DttoAT.Rows.Count - 1 To 0 Step -1
                            Dim atpa As DataRow = DttoAT.Rows(s)
                            Dim SectionR, text2 As String, Dr2s() As DataRow
                            SectionR = atpa.Item("strsection")
                            'check if the section exist in the dt_segments
                            Dr2s = dt_segments.Select("strainsect='" & SectionR & "'")
                            If Dr2s.Count = 0 Then
                                'remove the row
                                DttoAT.Rows.Remove(atpa)
                            End If
                        Next
                    Next
                    Continue For
                End If
                strsect = dr.Item("strainsect")
                If dr.Item("tension") > 0 Then

                    'check if the last attachment point has include = false. if so then getthe last one with the include =true
                    drsF = dt_seg_attpt.Select("strsection='" & strsect & "'", "chain")
                    ' does the last temp exist avd is included
                    For attptcnt As Short = drsF.Count - 1 To 0 Step -1
                        ' Drops each excluded point by shifting the later entries left and
                        ' shrinking the array by one. Going from the end is safe because the
                        ' shifted entries have already been checked. Example: with four points and
                        ' index 1 excluded, drsF becomes the old points 0, 2 and 3.
                        If Not drsF(attptcnt).Item("include") Then
                            For s = attptcnt To drsF.Count - 2
                                drsF(s) = drsF(s + 1)
                            Next
                            ReDim Preserve drsF(drsF.Length - 1 - 1)
                        End If
                    Next
                    ' ts is the number of spans, one less than the number of included points. With
                    ' fewer than two points the span loop below does not run.
                    ts = drsF.Count - 1
                    'check if the temps
                    drTempsCur = dt_seg_temps.Select("strsection='" & strsect & "'")
                    NumtempstoDo = drTempsCur.Count
                    ShowUplCCT = False
                    For n = 0 To NumtempstoDo - 1
                        ' The uplift circuit only counts as requested when an included temperature
                        ' exactly equals the uplift temperature VT from the options.
                        If drTempsCur(n).Item("include") AndAlso drTempsCur(n).Item("temp") = VT Then
                            ShowUplCCT = True
                            Exit For
                        End If
                    Next
                    If ShowUplCCT = False And UseStress = False Then
                        ' there is no uplift temperature in the profile 'temps' the add that. it won't be stored in the database but it does need to be there for the drawing.
                        ReDim Preserve drTempsCur(drTempsCur.Length)
                        Dim drTCur As DataRow = dt_seg_temps.NewRow
                        drTCur.Item("label") = "uplift-check"
                        drTCur.Item("temp") = VT
                        drTCur.Item("include") = True
                        drTCur.Item("colour") = 255 ' red
                        drTempsCur(drTempsCur.Length - 1) = drTCur
                        NumtempstoDo = NumtempstoDo + 1
                    End If
                    conductor = dr!conductor
                    ' A conductor that is missing from CondsDB makes the whole section produce no
                    ' circuits and no message.
                    If CondsDB.Contains(conductor) Then 'not always a conduc4tor for every section
                        ' mestype -2 reads the MES from the section's MES option, -1 means each
                        ' span uses its own length, and 0 or more is taken as a fixed MES value.
                        Select Case dr.Item("mestype")
                            Case -2 'From MES option
                                MESmethod = GetSegMES(strsect)
                            Case -1 'Use span Lengths
                                MESmethod = -1
                            Case Is >= 0
                                MESmethod = dr.Item("mestype")
                        End Select
                        dr.Item("mes") = MESmethod 'store the mes to use
                        ' need to use the spanlength in the method of mes
                        Select Case dr!Tensionunits
                            Case "%CBL"
                                Dim ConPara As clsPnWAPI.CondParameters = CondsDB(conductor)
                                ' For example, a tension of 20 with a conductor CBL of 100000
                                ' gives a StdTension of 20000.
                                StdTension = dr.Item("tension") / 100 * ConPara.CBL 'this the actual tension in N the of the tension i the database
                            Case "tension"
                                StdTension = dr.Item("tension")
                            Case "table"
                                StdTension = api.TabletokN(dr("tension"), conductor)
                            ' The "% span length" and "set" units also end up here.
                            ' OneSpanAllTemps computes their sag without using StdTension.
                            Case Else
                                'unweighted
                        End Select
                        ' The useconstr flag is read from the first included attachment point
                        ' only, and it applies to every span of the section.
                        If IsDBNull(drsF(0).Item("useconstr")) = False AndAlso drsF(0).Item("useconstr") Then
                            Useconstr = True
                        Else 'proweighted
                            Useconstr = False
                        End If
                        For n = 1 To ts ' for the number of segments within the muster section
                            PoleS = drsF(n - 1).Item("id")
                            PoleE = drsF(n).Item("id")
                            SpanLen = GetSpanLen(PoleS, PoleE, False)
                            ' A negative MESmethod means the span length itself is used as the
                            ' MES. For example, a span of 85 m with mestype -1 gives i = 85.
                            If MESmethod < 0 Then
                                i = SpanLen
                            Else
                                i = MESmethod
                            End If
                            Lchain = drsF(n - 1).Item("chain")
                            Lel = GLHeight(Lchain)
                            Rchain = drsF(n).Item("chain")
                            Rel = GLHeight(Rchain)
                            PolePrevAttA = drsF(n - 1).Item("attht")
                            PoleNextAttA = drsF(n).Item("attht")

                            ' Appends "section @ attachment height" to the start pole's details
                            ' and entity text. The stored PoleDetails and the collEnt entry are
                            ' replaced by removing them and adding them again under the same key.
                            PoleH = New PoleDetails
                            PoleH = PolesDet(PoleS)
                            PolesDet.Remove(PoleS)
                            Descr = PoleH.Details
                            Descr = Descr & vbCrLf & strsect & " @ " & PolePrevAttA
                            PoleH.Details = Descr
                            PolesDet.Add(PoleH, PoleS)
                            Handle = Lcad.DrwGetEntByID(hLcDrw, PoleH.EntityID)
                            collEnt.Remove(Handle)
                            collEnt.Add(Handle, Descr)


                            ' The end pole is only updated on the last span, because every other
                            ' end pole is updated as the start pole of the next span. This way
                            ' each pole gets one line per section.
                            If n = ts Then
                                PoleH = New PoleDetails
                                PoleH = PolesDet(PoleE)
                                PolesDet.Remove(PoleE)
                                Descr = PoleH.Details
                                Descr = Descr & vbCrLf & strsect & " @ " & PoleNextAttA
                                PoleH.Details = Descr
                                PolesDet.Add(PoleH, PoleE)
                                Handle = Lcad.DrwGetEntByID(hLcDrw, PoleH.EntityID)
                                collEnt.Remove(Handle)
                                collEnt.Add(Handle, Descr)
                            End If

                            ' if using sleek construction then the attachment heights and outreaches come from the constructions
                            If Useconstr Then
                                ' can only do the from start then the next one pickups from the end
                                DrPoleS = dt_seg_attpt.Select("strsection='" & strsect & "' AND id='" & PoleS & "'")
                                drsT = dt_seg_attpt.Select("strsection='" & strsect & "' AND id='" & PoleE & "'")
                                'in the prev and next record get the attachpoint details from dt_contr2 for the from and next poles
                                constr = DrPoleS(0).Item("constr").ToString
                                ' Takes the text after the last "(" and strips ")", so a
                                ' construction shown as "Name (42)" gives 42. That value is then
                                ' matched, unquoted, against the numeric unique column.
                                constr = constr.Substring(constr.LastIndexOf("(") + 1)
                                constr = constr.Replace(")", "").Trim
                                DrConstrC = dt_constr.Select("unique=" & constr)
                                attht = DrConstrC(0).Item("attachht").ToString
                                arrAtthtPrev = attht.Split(CChar(";")) ' 'current status is the from /previous pole
                                AttachPrev = DrConstrC(0).Item("attachoutreach").ToString
                                arrOutR = AttachPrev.Split(CChar(";")) 'current status is the from /previous pole
                                ' do the same for the next constr data
                                constr = drsT(0).Item("constr").ToString
                                constr = constr.Substring(constr.LastIndexOf("(") + 1)
                                constr = constr.Replace(")", "").Trim
                                DrConstrC = dt_constr.Select("unique=" & constr)
                                attht = DrConstrC(0).Item("attachht").ToString
                                arrAtthtNext = attht.Split(CChar(";")) ' 'the next pole
                                attht = DrConstrC(0).Item("attachoutreach").ToString
                                arrOutrNext = attht.Split(CChar(";")) ' 'the next pole
                                ' Each construction attachment index s pairs the previous pole's
                                ' attachment s with the next pole's attachment s, and one set of
                                ' circuits is drawn for each pair. The next construction therefore
                                ' needs at least as many entries as the previous one.
                                For s = 0 To arrAtthtPrev.Length - 1
                                    atpaPrevA = arrAtthtPrev(s)
                                    atpaNextA = arrAtthtNext(s)
                                    ' RelAtt is the left attachment elevation minus the right one.
                                    ' For example, (100 + 10 + 1.2) - (98 + 10 + 1.2) = 2.0, which
                                    ' is positive when the left end is higher.
                                    RelAtt = Lel + PolePrevAttA + atpaPrevA - (Rel + PoleNextAttA + atpaNextA)
                                    OneSpanAllTemps(NumtempstoDo, drTempsCur, strsect, conductor, dr, PoleS, PoleE, Lel, PolePrevAttA + atpaPrevA, Lchain,
                                                      Rel, PoleNextAttA + atpaNextA, Rchain, SpanLen, i, StdTension,
                                                      RelAtt, VT, ShowUplCCT, arrOutR(s), arrOutrNext(s))
                                Next
                            Else
                                ' Without constructions, the attachment height is the pole's attht
                                ' alone, and both outreaches are passed as zero.
                                RelAtt = Lel + PolePrevAttA - (Rel + PoleNextAttA)
                                OneSpanAllTemps(NumtempstoDo, drTempsCur, strsect, conductor, dr, PoleS, PoleE, Lel, PolePrevAttA, Lchain,
                                                Rel, PoleNextAttA, Rchain, SpanLen, i, StdTension,
                                                    RelAtt, VT, ShowUplCCT, 0, 0)
                            End If
                        Next
                    Else
                    End If

                Else ' the tension in not more than 0
                    ' Reached when the section's tension is zero or less. The section is skipped
                    ' after the message.
                    MsgBox(conductor & " is not in the database. Segment will be skipped", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Draw circuits")
                End If

            Next

            ' Runs GetCCTInfo off the UI thread, so the clearance text is added after the drawing
            ' code finishes, not while it is running.
            BackWork = New System.ComponentModel.BackgroundWorker
            AddHandler BackWork.DoWork, AddressOf GetCCTInfo
            BackWork.RunWorkerAsync()
        Catch ex As Exception
            MsgBox("segment " & strsect & vbCrLf & ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Draw the ccts")
        End Try

    End Sub
    ''' <summary>
    ''' Adds "Min Clearance: " followed by the Y value from GetClosest to the collEnt text of each
    ''' circuit in CCTsegs, and stores that point on the circuit. Any exception ends the whole pass
    ''' silently.
    ''' </summary>
    Private Sub GetCCTInfo()
        Dim conductor As String, IsLSG As Boolean
        Dim ccttQR As Single, ApptentCH, ApptentGL, OffsetLen, ApptentCH1, ApptentGL1 As Single, AppentCond As Single
        Dim Xpos0 As Single, Xpos As Single
        Dim CCT As CCTDetails, keyno As Integer, keysoFar As Integer()
        Dim keys() As Integer, Key1, Dum As Integer
        Dim EntextForCCTmin As String
        Dim XYs As XYs
        Dim Entext As String
        Try
            ' Polls every 200 ms until JustDrawing is false, so the circuits in CCTsegs are
            ' complete before their clearance is measured.
            Do
                Threading.Thread.Sleep(200)
            Loop While JustDrawing
            ' CCTsegs is indexed from 1.
            For k As Short = 1 To CCTsegs.Count
                'get the handle from the collection of the handles 
                CCT = CType(CCTsegs(k), CCTDetails)
                keyno = CCT.Handle
                Entext = collEnt(keyno)
                ' Skips text that already carries a clearance. After a single-section redraw,
                ' circuits from earlier passes are still in CCTsegs, and this check keeps them
                ' from getting a second line.
                If Not Entext.Contains("Min Clearance: ") Then
                    collEnt.Remove(keyno)
                    XYs = GetClosest(CCT)
                    Entext = Entext & vbCrLf & "Min Clearance: " & XYs.Y.ToString
                    CCT.MinClearance = XYs
                    Try
                        ' A failure to re-add the text is ignored, so that circuit simply loses
                        ' its entity text and the loop moves on.
                        collEnt.Add(keyno, Entext)
                    Catch ex As Exception

                    End Try

                End If
            Next
            Exit Sub
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Draws one span for each included temperature in drTemps, up to tempcnt rows. lAtt and rAtt
    ''' are heights above the ground levels lPolegnd and rPolegnd. ut is the uplift temperature, and
    ''' Loutr and Routr are the attachment outreaches.
    ''' </summary>
    Private Sub OneSpanAllTemps(ByVal tempcnt As Short, ByVal drTemps() As DataRow, ByVal strsect As String, ByVal cond As String,
                                ByVal dr As DataRow, ByVal LeftPole As String, ByVal Rightpole As String, ByVal lPolegnd As Single, ByVal lAtt As String,
                                ByVal lPolech As Single, ByVal rPolegnd As Single, ByVal rAtt As String, ByVal rPolech As Single, ByVal spLen As Single, ByVal MEStouse As Single,
                                ByVal stdten As Single, ByVal VertDiff As Single, ByVal ut As Single, ByVal ShowUplCCT As Boolean,
                                ByVal Loutr As Single, ByVal Routr As Single)
        Dim temp, ActTens As Single, result As Single
        Dim drT As DataRow, j, CCTquickref As Integer, CCT As CCTDetails
        Dim ice, windpress As Single, Tension As Single
        Dim Icethickness, VerttsieDiff As Single, ApptentCH, ApptentGL As Single
        Dim DrTempCur As DataRow, Loading7label As String
        Try
            ' In trial mode, only spans whose right pole lies at or before TrialPoleChainage are
            ' drawn.
            If TrialMode = False Or (TrialMode = True And rPolech <= TrialPoleChainage) Then
                ' The name of the loading7 case, defaulting to an empty string. A temperature row
                ' whose label equals it is calculated with the loading7 ice and wind values.
                Loading7label = api.GetPnWOpt("loading7", "name", "")
                For i = 0 To tempcnt - 1
                    If drTemps(i).Item("include") Then

                        temp = drTemps(i).Item("temp")

                        CCT = New CCTDetails
                        CCT.TempColour = drTemps(i).Item("colour")
                        CCT.Temp = temp
                        CCT.Segment = strsect
                        CCT.Label = drTemps(i).Item("label") ' changed this from DrTempCur.Item("temp")
                        CCT.NumConds = dr.Item("numconds")
                        CCT.Cond = cond
                        CCT.LX = Loutr
                        CCT.RX = Routr

                        CCT.LPole = LeftPole
                        ' Latt and Ratt are absolute attachment elevations, found by adding the
                        ' ground level to the attachment height.
                        CCT.Latt = lPolegnd + lAtt

                        CCT.Lch = lPolech
                        CCT.rPole = Rightpole
                        CCT.Ratt = rPolegnd + rAtt
                        CCT.Rch = rPolech

                        CCT.UseStress = False
                        Select Case dr!Tensionunits
                            Case "% span length"
                                ' Sag is a percentage of the span. For example, a tension of 3 on
                                ' an 80 m span gives a sag of 2.4.
                                CCT.Sag = Math.Round((dr!tension / 100 * spLen), 2)

                            Case "set"
                                CCT.UseStress = True
                                ' A positive wt on the temperature row is used directly as the
                                ' load. Otherwise the load comes from CondLoad, either with the
                                ' loading7 wind and ice or with none.
                                If Not IsDBNull(drTemps(i).Item("wt")) AndAlso drTemps(i).Item("wt") > 0 Then
                                    result = api.SagCalc(drTemps(i).Item("temp"), drTemps(i).Item("wt"), spLen, VertDiff)
                                Else
                                    If Loading7label <> "" AndAlso drTemps(i).Item("label") = Loading7label Then
                                        ' api.Loading is set before CondLoad and SagCalc and reset
                                        ' to an empty string straight after, so later calculations
                                        ' do not pick up the ice loading. PartialIce is left at 1.
                                        api.Loading = api.GetPnWOpt("loading7", "ice")
                                        api.PartialIce = 1
                                        windpress = api.GetPnWOpt("loading7", "windcond", "0")
                                        Icethickness = api.GetPnWOpt("loading7", "k", "0")
                                        result = api.SagCalc(drTemps(i).Item("temp"), api.CondLoad(cond, windpress, spLen, Icethickness), spLen, VertDiff)
                                        api.Loading = ""
                                    Else
                                        result = api.SagCalc(drTemps(i).Item("temp"), api.CondLoad(cond, 0, spLen, 0), spLen, VertDiff)
                                    End If
                                End If
                                CCT.Sag = Math.Round(result, 2)
                            Case Else
                                'if the label is the loading7 'ice' then do the ice etc else do the sag from the Stresscalc
                                If Loading7label <> "" AndAlso drTemps(i).Item("label") = Loading7label Then
                                    api.Loading = api.GetPnWOpt("loading7", "ice")
                                    api.PartialIce = 1
                                    windpress = api.GetPnWOpt("loading7", "windcond", "0")
                                    Icethickness = api.GetPnWOpt("loading7", "k", "0")
                                    ' For ordinary tension units, the standard tension is first
                                    ' converted by ActTensCalc to the actual tension at this
                                    ' temperature, MES and loading. The sag then follows from that
                                    ' tension and the conductor load.
                                    ActTens = api.ActTensCalc(stdten, MEStouse, temp, cond, windpress, spLen, Icethickness)
                                    CCT.ActTens = ActTens
                                    result = api.SagCalc(ActTens, api.CondLoad(cond, windpress, spLen, Icethickness), spLen, VertDiff)
                                    api.Loading = ""
                                Else
                                    ' add this the values from the stress calc method as it is convenint to see
                                    ActTens = api.ActTensCalc(stdten, MEStouse, temp, cond, 0, spLen, 0)
                                    CCT.ActTens = ActTens
                                    result = api.SagCalc(ActTens, api.CondLoad(cond, 0, spLen, 0), spLen, VertDiff)
                                End If
                                CCT.Sag = Math.Round(result, 2)
                        End Select

                        ' At the uplift temperature, and when UseStress is off, a circuit is
                        ' marked as uplift-check only if that temperature was not among the user's
                        ' included temperatures, which is the case for the temporary row added by
                        ' DrawtheCCTs.
                        If UseStress = False And temp = ut Then
                            If ShowUplCCT = True Then
                                CCT.UpliftCheckonly = False
                            Else
                                CCT.UpliftCheckonly = True
                            End If
                        Else
                            CCT.UpliftCheckonly = False
                        End If
                        CCT.DrawaCCT(ut)
                    End If
                Next
            End If
        Catch ex As Exception
            ' An exception ends this span's remaining temperatures, but DrawtheCCTs still
            ' continues with the next span.
            MsgBox(ex.Message, MsgBoxStyle.Information, "OneSpanAllTemps")
        End Try


    End Sub

End Class
