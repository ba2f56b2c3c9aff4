' Builds the set of named load cases that drives a sag-tension run for the chosen conductor and
' span, then runs it. LoadandCalc reads the included rows of dtLoadings and dtLoadTemps, fills the
' shared collCases collection under fixed key groups (creep, install, windice, windonly, lowtempr,
' hightempr), sets shared limit and load fields such as FinalLimit and MaxLoadk, and calls
' CalcAll_Click. When the run is for a messenger it then calls DoASecondRun, which adds a
' temporary conductor row carrying the extra wires' weight and diameter, rewrites several cases in
' collCases, reruns CalcAll_Click on that row and deletes the row again. Keys in a VB Collection
' are matched without regard to case, so "CreepT" finds "creept".
Option Compare Text

Imports System.IO
Imports JalriMex.DORVINEXSagCalc
Imports PNWCommon.clsMain

Partial Public Class frmSagTenUS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the loading tables and form inputs into collCases and shared fields, runs the
    ''' calculation, and for a messenger runs a second pass. Any exception anywhere ends the whole
    ''' run with a message box.
    ''' </summary>
    Private Sub LoadandCalc()
        'Set up collection of cases


        modClsCT.time1 = Now
        ' linenumber keeps the index of the heaviest initial row; i is reused afterwards as the
        ' chosen row index.
        Dim linenumber, i As Short  'For identifying the case that is maxmimum
        ' Working values for the combined ice, wind and k weight of each initial loading row.
        Dim iceThickness, k, windload, area, wi, Wwind, Wtotal As Single


        If 1 = 1 Then

            Try
                Dim dv As New DataView
                Dim dvt As New DataView
                ChooseCond()
                ' IceDens is shared; DoASecondRun0 replaces it for its own run, and both
                ' second-run methods reset it from this text box afterwards.
                IceDens = txtIceDens.ToSingle

                dv.Table = dtLoadings
                ' Only loading rows flagged include=1 take part; the later dt.Select calls split
                ' them by usage.
                dv.RowFilter = "include=1"
                Dim dt As DataTable
                dt = dv.ToTable

                dvt.Table = dtLoadTemps
                ' Keeps only the temperature-only rows, those where wind, ice and k are each zero
                ' or null.
                dvt.RowFilter = "include=1 and (wind=0 or wind is null)  and (ice=0 or ice is null) and (k=0 or k is null)"
                Dim dtt As DataTable
                dtt = dvt.ToTable


                'need to make a lis of all temps
                'Make an array of all temperatures in the loadings and the load/temperatures
                dgvResults.DataSource = Nothing
                ' Leaves room for 21 temperatures; a 22nd would throw and end the run in the Catch
                ' below.
                ReDim TempList(20)
                Dim f As Short = 0
                For Each ssr As DataRow In dtt.Rows

                    TempList(f) = F2C(ssr("temp"))
                    f = f + 1

                Next
                ' The creep temperature is appended after the temperature-only rows unless the box
                ' is empty or the value is already in the list.
                If Not txtCReepTemp.Text.Length = 0 Then
                    If Not TempList.Contains(txtCReepTemp.Text) Then
                        TempList(f) = F2C(txtCReepTemp.Text)
                        f = f + 1
                    End If
                End If

                ' Trims the list to the f entries filled; with none filled it becomes an empty
                ' array.
                ReDim Preserve TempList(f - 1)

                ' The timestamp gives each run its own result file in the output directory.
                helper.CalcParamsOrig.OutputDataXMLFileName = helper.CalcParamsOrig.OutputDirectory & IO.Path.DirectorySeparatorChar & "SagCalcresult.out" _
                    & DateTime.Now.ToString("MM.dd.yyyy.hh.mm.ss") & ".xml"

                ' FirsttimeThrough stays True for the first pass, which allows the k
                ' multiplication below; it is cleared before the second messenger run.
                FirsttimeThrough = True

                ' Cleared because Collection.Add throws on a key that already exists from an
                ' earlier run.
                collCases.Clear()

                If chkCreep.Checked Then
                    ' With creep off, 21.1 is stored as the creep temperature, and the hightempr
                    ' case copies it further down.
                    collCases.Add(F2C(txtCReepTemp.Text), "creept")
                    modClsCT.DontUseCreep = False
                Else
                    'Added 05-30-2019 for case of No Creep
                    collCases.Add(21.1, "creept")
                    Reportingcase = "Creep is not considered"
                    modClsCT.DontUseCreep = True
                End If

                '0 Case final
                Dim r() As DataRow = dt.Select("usage='final'")
                If r.Count > 0 Then
                    collCases.Add(1, "installRTS")
                    ' dt holds only include=1 rows, so this branch is always taken and FinalLimit
                    ' becomes the row's limit value.
                    If r(0)("include") Then
                        FinalLimit = r(0)("limit")
                    Else
                        FinalLimit = 1
                    End If
                    collCases.Add(F2C(r(0)("temp")), "installT")
                    collCases.Add(lbft2mph(r(0)("wind")), "installWindSpeed")
                    collCases.Add(r(0)("k"), "installNesc")
                    collCases.Add("Limit 3 (final)", "installdescription")
                    collCases.Add(True, "useinstall")
                    collCases.Add(r(0)("ice"), "installiceThickness")
                Else
                    ' With no final row, the install group gets neutral values (60 F converted, no
                    ' load) and useinstall False, so every later key read still finds a value.
                    collCases.Add(1, "installRTS")
                    FinalLimit = 1
                    collCases.Add(F2C(60.0F), "installT")
                    collCases.Add(0, "installWindSpeed")
                    collCases.Add(0, "installNesc")
                    collCases.Add("Line -1", "installdescription")
                    collCases.Add(False, "useinstall")
                    collCases.Add(0, "installiceThickness")

                End If

                ' Diameter and unit weight of the conductor currently loaded in helper feed the
                ' weight sum for each initial row.
                thisDiam = helper.CalcParamsOrig.Conductor.ConductorProperty.OutsieDiameter
                thisCondWt = helper.CalcParamsOrig.Conductor.ConductorProperty.wUnitWeight
                'end 0

                '1 windice
                r = dt.Select("usage='initial'")
                If r.Count > 0 Then

                    For i = 0 To r.Count - 1
                        iceThickness = r(i)("ice")
                        k = r(i)("k")
                        windload = r(i)("wind")

                        ' Cross-section of the ice ring, pi*(2*r*t + t^2), with the /12 divisions
                        ' moving the inch inputs to feet; for diameter 1.0 and ice 0.5:
                        ' 2*1/2/12*0.5/12 = 0.003472, plus (0.5/12)^2 = 0.001736, times pi gives
                        ' 0.01636.
                        area = Math.PI * ((2 * thisDiam / 2 / 12 * iceThickness / 12) + (iceThickness / 12) ^ 2)

                        wi = thisCondWt + area * IceDens
                        Wwind = windload * ((thisDiam + 2 * iceThickness) / 12)
                        ' Vertical and wind weights add as vectors, then k is added; with wi 1.2,
                        ' Wwind 0.5 and k 0.3 the total is sqrt(1.44+0.25)+0.3 = 1.6.
                        Wtotal = Math.Sqrt(wi ^ 2 + Wwind ^ 2) + k
                        ' hiWt is not reset in this method, so if no row exceeds its current
                        ' value, linenumber stays 0 and the first initial row is used.
                        If Wtotal > hiWt Then
                            hiWt = Wtotal
                            linenumber = i
                        End If
                    Next
                    i = linenumber 'returns it to the line with the largest load


                    ' Limits are stored as percents, so 60 becomes 0.6; a zero limit still gives 0
                    ' here while maxinitlimit falls back to 1.
                    collCases.Add(r(i)("limit") / 100, "windiceRTS")
                    If r(i)("limit") Then
                        maxinitlimit = r(i)("limit") / 100
                    Else
                        maxinitlimit = 1.0F
                    End If

                    MaxLoadTemp = r(i)("temp")
                    collCases.Add(F2C(MaxLoadTemp), "windiceT")
                    MaxLoadWind = r(i)("wind")
                    collCases.Add(lbft2mph(MaxLoadWind), "WindiceWindspeed")
                    MaxLoadIce = r(i)("ice")
                    collCases.Add(MaxLoadIce, "windiceiceThickness")
                    MaxLoadk = r(i)("k")
                    Dim thisMaxk As Single
                    thisMaxk = MaxLoadk

                    ' For a messenger on the first pass with radsag10_2 chosen, k is scaled by the
                    ' count of wires including the messenger; 2 extras and k 0.3 give 0.9.
                    If modClsCT.IsMessenger And FirsttimeThrough = True Then
                        If radsag10_2.Checked Then
                            thisMaxk = (txtNumExtras.ToSingle + 1) * thisMaxk
                        End If
                    End If


                    collCases.Add(thisMaxk, "windiceNesc")
                    collCases.Add("Heaviest load (initial)", "windicedescription")
                    collCases.Add(True, "usewindice")
                    'Remove this case
                    dt.Rows.Remove(r(i))
                    r = dt.Select("usage='initial'")

                    windiceline = i
                Else
                    collCases.Add(1, "windiceRTS")
                    maxinitlimit = 1.0F
                    collCases.Add(F2C(60.0F), "windiceT")
                    collCases.Add(0, "WindiceWindspeed")
                    collCases.Add(0, "windiceNesc")
                    collCases.Add(0, "windiceiceThickness")
                    collCases.Add("Line -1", "windicedescription")
                    collCases.Add(False, "usewindice")


                End If
                'end 1

                'just wind
                If r.Count > 0 Then
                    collCases.Add(r(0)("limit") / 100, "windonlyRTS")
                    If r(0)("include") Then
                        second_init_limit = r(0)("limit") / 100
                    Else
                        second_init_limit = 1
                    End If

                    collCases.Add(F2C(r(0)("temp")), "windonlyT")
                    collCases.Add(lbft2mph(r(0)("wind")), "windonlywindspeed")
                    collCases.Add(r(0)("k"), "windonlyNesc")
                    collCases.Add(r(0)("ice"), "windonlyicethickness")
                    collCases.Add("Second initial limit", "windonlydescription")
                    collCases.Add(True, "usewindonly")
                    windonlyline = i
                    dt.Rows.Remove(r(0))

                Else
                    collCases.Add(1, "windonlyRTS")
                    second_init_limit = 1
                    collCases.Add(0, "windonlyT")
                    collCases.Add(0, "windonlywindspeed")
                    collCases.Add(0, "windonlyNesc")
                    collCases.Add(0, "windonlyicethickness")
                    collCases.Add("Line -1", "windonlydescription")
                    collCases.Add(False, "usewindonly")
                End If


                '2 loaded messenger
                If chkMessenger.Checked Then
                    'Load the conductor itself

                    Dim s() As DataRow
                    ' If no conductor row has this name, s(0) throws and the run ends in the
                    ' Catch.
                    s = conductorPopertyDataTable.Select("concantenatedConductorName='" & concantenated_Conductor_NameComboBox.Text & "'")


                    collCases.Add(2, "lowtemprRTS")
                    collCases.Add(F2C(MaxLoadTemp), "lowtemprT")

                    collCases.Add(0, "lowtempWindspeed")

                    ' The loaded messenger weight from GetLoadedMessenger minus the nominal weight
                    ' per foot (per-kft value /1000) becomes this case's k; 1.234 and 500 give
                    ' 0.734.
                    collCases.Add(Math.Round(GetLoadedMessenger(s(0), MaxLoadk, MaxLoadIce, MaxLoadWind) - s(0)("TotalNominalWeight_lbpkft") / 1000, 3), "lowtemprNesc")

                    collCases.Add("loaded messenger", "lowtemprdescription")
                    collCases.Add(0, "lowtempricethickness")
                    collCases.Add(True, "uselow")
                    IsMessenger = True
                Else
                    ' Searches the unfiltered dtLoadTemps, so the first included row carrying any
                    ' wind, ice or k sets the low-temperature case.
                    Dim s() As DataRow = dtLoadTemps.Select("include and (wind>0 or ice>0 or k>0)")
                    If s.Count > 0 Then
                        collCases.Add(1, "lowtemprRTS")
                        collCases.Add(F2C(s(0)("temp")), "lowtemprT")
                        ' Null wind, k and ice cells are read as 0 before conversion.
                        collCases.Add(lbft2mph(IIf(IsDBNull(s(0)("wind")), 0, s(0)("wind"))), "lowtempWindspeed")
                        collCases.Add(IIf(IsDBNull(s(0)("k")), 0, s(0)("k")), "lowtemprNesc")
                        collCases.Add(IIf(IsDBNull(s(0)("ice")), 0, s(0)("ice")), "lowtempricethickness")
                        collCases.Add("Line " & i.ToString, "lowtemprdescription")
                        collCases.Add(True, "uselow")
                    End If
                    IsMessenger = False
                End If

                ' Fills the lowtempr group with neutral values when neither branch added it,
                ' keeping every key present for later reads.
                If Not collCases.Contains("uselow") Then
                    collCases.Add(1, "lowtemprRTS")
                    collCases.Add(0, "lowtemprT")
                    collCases.Add(0, "lowtempWindspeed")
                    collCases.Add(0, "lowtemprNesc")
                    collCases.Add("Line -1", "lowtemprdescription")
                    collCases.Add(0, "lowtempricethickness")
                    collCases.Add(False, "uselow")

                End If

                '1 for future highest case

                collCases.Add(1, "hightemprRTS")
                ' The high-temperature case reuses the creep temperature stored above.
                collCases.Add(collCases("CreepT"), "hightemprT")
                collCases.Add(0, "hightempWindSpeed")
                collCases.Add(0, "hightemprNesc")
                collCases.Add("Line -1", "hightemprdescription")
                collCases.Add(False, "usehigh")


                ThereisAfinalLimit = collCases("useinstall")

                Dim FirstCond As String = concantenated_Conductor_NameComboBox.Text

                'End of rebuild data for conductor
                modClsCT.OriginalWt = 0


                collCases.Add(False, "as messenger")
                ' The final False marks a normal conductor run; the second-run methods pass True.
                CalcAll_Click(FirstCond, SPanFtTxtBox.Text, chkShowPdf.Checked, False)


                lblLimiting.Text = Reportingcase

                ' WorstCase and Reportingcase are read after CalcAll_Click, which is where they
                ' can change.
                lblGoverning.Text = "Governing load limit: " & WorstCase



                If IsMessenger Then

                    MessNum = txtNumExtras.ToSingle
                    MessDiam = txtDiamExtra.ToSingle
                    MessWt = txtWtExtras.ToSingle
                    FirsttimeThrough = False

                    'store current data table
                    Dim dtold As New DataTable
                    ' dtTotalReport is saved because DoASecondRun returns it after CalcAll_Click
                    ' refills it for the messenger run; the saved copy is put back so the first
                    ' run's report stays current.
                    dtold = dtTotalReport.Copy

                    Dim dt2 As New DataTable
                    dt2 = DoASecondRun(FirstCond).Copy

                    'reload original dt here
                    dtTotalReport = dtold.Copy
                    dgvResults2.Visible = True
                    dgvResults2.DataSource = dt2

                    ' For each column index of tblReport, the first row of the second-run table is
                    ' overwritten with ob(x).
                    For x As Short = 0 To tblReport.Columns.Count - 1
                        dt2.Rows(0)(x) = ob(x)
                    Next

                    SetUpsecondGrid()
                End If


                ' Runs for both messenger and plain runs, after any second grid is set up.
                LoadUpResults()

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)

            End Try

        End If

    End Sub


    ''' <summary>
    ''' Reruns the calculation on a temporary conductor row enlarged by the extra wires, using
    ''' MessLoadedTens for the windice strength ratio and swapping IceDens to an equivalent value
    ''' for the run. Returns dtTotalReport as refilled by that run, or Nothing after an error.
    ''' </summary>
    Private Function DoASecondRun0(CondinUse As String) As DataTable

        Try

            Dim SP() As DataRow = conductorPopertyDataTable.Select("concantenatedConductorName='" & CondinUse & "'")

            Dim newrow As DataRow
            newrow = conductorPopertyDataTable.NewRow
            newrow.ItemArray = SP(0).ItemArray
            ' A random file name serves as a conductor name that will not match an existing row,
            ' so it can be found and removed later.
            Dim newName As String = System.IO.Path.GetRandomFileName
            newrow("concantenatedConductorName") = newName
            ' Extra weight per foot times the count, times 1000 for the per-kft column; 2 extras
            ' of 0.3 add 600.
            newrow("TotalNominalWeight_lbpkft") += txtNumExtras.ToSingle * txtWtExtras.ToSingle * 1000
            ' The extras' diameters are added to the outside diameter; 2 extras of 0.5 add 1.0.
            newrow("nominalod_in") += txtNumExtras.ToSingle * txtDiamExtra.ToSingle
            conductorPopertyDataTable.Rows.Add(newrow)

            ' The table, including the temporary row, is written to dbFile before the run; the row
            ' is deleted from the file afterwards.
            conductorPopertyDataTable.WriteXml(dbFile, XmlWriteMode.WriteSchema)

            '2.b. Compute the equivalent weight of ice
            collCases.Remove("windiceNesc")

            collCases.Add(MaxLoadk, "windiceNesc")
            Dim eqWt As Single
            ' EquivDensity receives the original conductor row with the windice k, ice thickness
            ' and wind speed; its result is stored and becomes IceDens during the run.
            eqWt = EquivDensity(SP(0), collCases("windiceNesc"), collCases("windiceiceThickness"), collCases("WindiceWindspeed"), 0)

            collCases.Add(eqWt, "adjusted density")
            '2.c Compute the windice load case RTS from the messenger as a wire
            Dim EffRTSwindice As Single
            ' Tension divided by rated strength gives the windice limit as a fraction; 5000 over
            ' 20000 gives 0.25.
            EffRTSwindice = MessLoadedTens / newrow("TotalRTS_lbf")
            collCases.Remove("windiceRTS")
            collCases.Add(EffRTSwindice, "windiceRTS")

            ' Install, wind-only and low-temperature limits are reset to 1 and the low-temperature
            ' case turned off, so only the windice case constrains the second run.
            collCases.Remove("installRTS")
            FinalLimit = 1
            collCases.Add(1, "installRTS")

            second_init_limit = 1
            collCases.Remove("windonlyRTS")
            collCases.Add(1, "windonlyRTS")

            collCases.Remove("lowtemprRTS")
            collCases.Add(1, "lowtemprRTS")

            collCases.Remove("uselow")
            collCases.Add(False, "uselow")

            IceDens = eqWt
            If radsag10_2.Checked Then
                Issag10_v2_compatible = True
            Else
                Issag10_v2_compatible = False
            End If
            CalcAll_Click(newName, SPanFtTxtBox.Text, chkShowPdf.Checked, True)

            IceDens = txtIceDens.ToSingle

            Dim dt2 As New DataTable
            Dim td() As DataRow

            ' The file is reloaded into a fresh table so the temporary row can be dropped from the
            ' file and the file rewritten.
            dt2.ReadXml(dbFile)
            td = dt2.Select("concantenatedConductorName='" & newName & "'")
            dt2.Rows.Remove(td(0))
            dt2.WriteXml(dbFile, XmlWriteMode.WriteSchema)

            Return dtTotalReport

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)

        End Try
    End Function


    ''' <summary>
    ''' Reruns the calculation on a temporary conductor row enlarged by the extra wires, expressing
    ''' the whole bare-loaded weight as a windice k with no ice or wind. Returns dtTotalReport as
    ''' refilled by that run, or Nothing after an error.
    ''' </summary>
    Private Function DoASecondRun(CondinUse As String) As DataTable
        Try

            Dim SP() As DataRow = conductorPopertyDataTable.Select("concantenatedConductorName='" & CondinUse & "'")

            Dim newrow As DataRow
            newrow = conductorPopertyDataTable.NewRow
            newrow.ItemArray = SP(0).ItemArray
            Dim newName As String = System.IO.Path.GetRandomFileName
            newrow("concantenatedConductorName") = newName
            Dim oldTotNomWt As Single = newrow("TotalNominalWeight_lbpkft")
            newrow("TotalNominalWeight_lbpkft") += txtNumExtras.ToSingle * txtWtExtras.ToSingle * 1000
            newrow("nominalod_in") += txtNumExtras.ToSingle * txtDiamExtra.ToSingle
            conductorPopertyDataTable.Rows.Add(newrow)

            conductorPopertyDataTable.WriteXml(dbFile, XmlWriteMode.WriteSchema)

            '2.b. Compute the equivalent weight of ice
            collCases.Remove("windiceNesc")

            collCases.Add(MaxLoadk, "windiceNesc")
            Dim eqWt As Single
            eqWt = EquivDensity(SP(0), collCases("windiceNesc"), collCases("windiceiceThickness"), collCases("WindiceWindspeed"), 0)

            '2.c Compute the windice load case RTS from the messenger as a wire
            Dim EffRTSwindice As Single
            ' BareLoadedTens over the new row's rated strength becomes the windice limit fraction.
            EffRTSwindice = BareLoadedTens / newrow("TotalRTS_lbf")
            collCases.Remove("windiceRTS")
            collCases.Add(EffRTSwindice, "windiceRTS")

            collCases.Remove("windiceNesc")

            ' The windice load becomes BareLoadedWt minus the enlarged nominal weight per foot,
            ' carried as k; 2.1 and 1100 give 1.0.
            collCases.Add(BareLoadedWt - newrow("TotalNominalWeight_lbpkft") / 1000, "windiceNesc")
            collCases.Remove("windiceiceThickness")
            collCases.Add(0, "windiceiceThickness")
            ' Matches the "WindiceWindspeed" key added earlier, since Collection keys ignore case.
            collCases.Remove("windicewindspeed")
            collCases.Add(0, "windicewindspeed")

            ' As in DoASecondRun0, the other limits go to 1 and the low-temperature case is turned
            ' off.
            collCases.Remove("installRTS")
            FinalLimit = 1

            collCases.Add(1, "installRTS")

            second_init_limit = 1
            collCases.Remove("windonlyRTS")
            collCases.Add(1, "windonlyRTS")

            collCases.Remove("lowtemprRTS")
            collCases.Add(1, "lowtemprRTS")

            collCases.Remove("uselow")
            collCases.Add(False, "uselow")

            ' Issag10_v2_compatible follows the radio button for this run only; it is not read in
            ' this file.
            If radsag10_2.Checked Then
                Issag10_v2_compatible = True
            Else
                Issag10_v2_compatible = False
            End If
            'For the loaded messenger
            CalcAll_Click(newName, SPanFtTxtBox.Text, chkShowPdf.Checked, True)

            'Reset icedens
            IceDens = txtIceDens.ToSingle

            Dim dt2 As New DataTable
            Dim td() As DataRow

            ' The temporary row is removed from conductorPopertyDataTable in memory and from the
            ' file, which is reloaded into a new table for it.
            conductorPopertyDataTable.Rows.Remove(newrow)
            dt2.ReadXml(dbFile)
            td = dt2.Select("concantenatedConductorName='" & newName & "'")
            dt2.Rows.Remove(td(0))
            dt2.WriteXml(dbFile, XmlWriteMode.WriteSchema)

            Return dtTotalReport

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)

        End Try
    End Function


End Class
