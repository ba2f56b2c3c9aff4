' Builds sag, sag-time, tension and blowout tables for one conductor and saves them as a
' spreadsheet. The form has two tabs of input. DoCalc1 produces a grid of spans (rows) by
' temperatures (columns). DoCalc2 produces three rows (tension, sag and time) by temperature for a
' single ruling span. Both runs validate their inputs first, then convert the chosen tension into
' an absolute value. They build a delimited text block, write it to a temporary .csv file and hand
' it to clsCSV2XLS to produce the output file. Option Compare Text makes every string comparison
' and Select Case in the class case-insensitive.
Option Compare Text

Imports System.IO
Imports CustomControls
Imports PnWAPI.clsPnWAPI
Imports LoadMESform
Imports PnWCommon2
Imports PNWCommon.Util
Imports PNWCommon.modVarious

Public Class frmStrTables
    ' * Purpose: Stringing Tables

#Region "Declarations"
    ''' <summary>
    ''' Single calculation object shared by every handler; conductor lookups, tension and sag
    ''' calculations and the Loading setting all go through it.
    ''' </summary>
    Dim api As New PnWAPI.clsPnWAPI
    ''' <summary>
    ''' Standard gravity in m/s², used to turn conductor mass into weight (e.g. mass 1.5 gives 1.5 ×
    ''' 9.80665 = 14.71).
    ''' </summary>
    Const G As Single = 9.80665
#End Region


    ''' <summary>
    ''' Fills both tabs with default ranges and with stored options, then writes a units legend that
    ''' matches the Metric setting.
    ''' </summary>
    Private Sub frmStrTables_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.Icon = api.FormIcon


            SetFonts(Me)

            txtMin.Text = 20
            txtMax.Text = 200
            txtInc.Text = 10


            txtminTemp.Text = 0
            txtMAxTemp.Text = 100
            txtIncTemp.Text = 5

            txtTempMin2.Text = 0
            txtTempMax2.Text = 100
            txtTempInc2.Text = 5

            txtWindPress.Text = 0
            ' Two-argument overload, unlike the calls below, which pass an explicit fallback
            ' value.
            txtBlowout.Text = api.GetPnWOpt("windloads", "cond_blow")


            txtCode.Text = api.GetPnWOpt("misc", "defcond", "")
            txtCode2.Text = txtCode.Text

            txtStdTemp.Text = StandardTemperature
            txtTempStd2.Text = txtStdTemp.Text

            txtTens.Text = api.GetPnWOpt("sagten", "deftension", "10")
            txtTens2.Text = txtTens.Text

            ' Both tension-unit combos get the same list so that either tab can express tension as
            ' %CBL, an absolute tension or a table value.
            For Each a In PNWCommon.Util.Tensiontypes
                cmbTens.Items.Add(a)
                cmbTens2.Items.Add(a)
            Next
            cmbTens.Text = api.GetPnWOpt("sagten", "tensiontype", "%CBL")
            cmbTens2.Text = cmbTens.Text

            Dim si As Short

            ' "None" is always the first entry; each of the four stored ice labels is added only
            ' when it is non-empty, so the list holds between one and five items.
            cmbLoad1.Items.Add("None")
            Dim t As String
            For si = 1 To 4
                t = api.GetPnWOpt("sagten", "icelabel" & si.ToString, "")
                If t.Length > 0 Then
                    cmbLoad1.Items.Add(t)
                End If
            Next
            cmbLoad1.Text = "None"


            If Metric Then
                lblUnits.Text = "Units:" & vbCrLf & _
                  "Distances: metres" & vbCrLf & _
                  "Pressures: " & WU() & vbCrLf & _
                  "Temperatures: °C" & vbCrLf & _
                  "Tensions: kN"
            Else
                lblUnits.Text = "Units:" & vbCrLf & _
                    "Distances: feet" & vbCrLf & _
                    "Pressures: lb/ft²" & vbCrLf & _
                    "Temperatures: °F" & vbCrLf & _
                    "Tensions: lb"
            End If
            lblUnits2.Text = lblUnits.Text

        Catch ex As Exception
            MsgBox("Error loading" & vbCrLf & ex.Message, MsgBoxStyle.Information Or vbOKOnly, "Stringing tables")
        End Try

    End Sub

    ''' <summary>
    ''' Opens the conductor picker; an empty result (nothing chosen) leaves the current code in
    ''' place.
    ''' </summary>
    Private Sub txtCode_DoubleClick(sender As Object, e As EventArgs) Handles txtCode.DoubleClick
        Dim s As String = api.SelCond
        If s.Length > 0 Then
            txtCode.Text = s
        End If
    End Sub

    Private Sub txtCode2_DoubleClick(sender As Object, e As EventArgs) Handles txtCode2.DoubleClick
        Dim s As String = api.SelCond
        If s.Length > 0 Then
            txtCode2.Text = s
        End If
    End Sub

    ''' <summary>
    ''' Shows the conductor's first name only when the typed code exists in CondDB; otherwise, or on
    ''' any exception, the label keeps its previous text.
    ''' </summary>
    Private Sub txtCode_TextChanged(sender As Object, e As EventArgs) Handles txtCode.TextChanged
        Try

            If CondDB.Contains(txtCode.Text) Then
                Dim c As CondParameters = api.GetCondParams(txtCode.Text)
                lblName1.Text = c.Name1
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtCode2_TextChanged(sender As Object, e As EventArgs) Handles txtCode2.TextChanged
        Try
            If CondDB.Contains(txtCode2.Text) Then
                Dim c As CondParameters = api.GetCondParams(txtCode2.Text)
                lblName12.Text = c.Name1
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Generation is blocked in trial mode; otherwise the span-by-temperature table is built.
    ''' </summary>
    Private Sub btnCalc1_Click(sender As Object, e As EventArgs) Handles btnCalc1.Click
        If Not TrialMode Then
            DoCalc1()
        Else
            MsgBox("This function is not available in Trial mode", MsgBoxStyle.Information Or vbOKOnly, "Trial")
        End If

    End Sub
    ''' <summary>
    ''' Builds a header block, then one row per span. Each cell holds the value chosen by the radio
    ''' buttons at that span and temperature. Nothing is written unless Validat passes.
    ''' </summary>
    Private Sub DoCalc1()


        Try
            If Validat() Then


                Dim cond As CondParameters = api.GetCondParams(txtCode.Text)
                Dim WC As Single 'weight of conductor
                Dim ATens As Single ' actual tension*
                Dim Tens As Single

                Dim tensionloc As String, locstring As String
                Dim brow As DataRow

                Dim dt As New DataTable
                Dim Mes As Single

                Dim Sag As Single
                Dim Blow As Single

                Dim Ssep As String
                ' Picks a field separator that cannot clash with the culture's decimal mark. A "."
                ' culture uses commas; a "," culture uses semicolons, so numbers such as 1,25 stay
                ' in one field.
                If DecSep() = "." Then
                    Ssep = ","
                Else
                    Ssep = ";"
                End If

                ' Conductor names are joined with a literal ";" whatever Ssep is, so in a
                ' comma-separated file they stay within the title field.
                Dim row As String = "Stringing table for " & txtCode.Text
                If cond.Name1.Length > 0 Then
                    row += ";" & cond.Name1
                End If
                If cond.Name2.Length > 0 Then
                    row += ";" & cond.Name2
                End If
                If radSag.Checked Then
                    row += Ssep & "Displaying No wind SAG (distance)"
                ElseIf radTime.Checked Then
                    row += Ssep & "Displaying No wind SAG (time in seconds for 3 waves)"
                ElseIf radActTens.Checked Then
                    row += Ssep & "Displaying ACTUAL TENSION" & Ssep & "Wind Load:" & Ssep & txtWindPress.Text
                ElseIf radBlow.Checked Then
                    row += Ssep & "Displaying BLOWOUT" & Ssep & "Blowout wind load:" & Ssep & txtBlowout.Text
                End If
                row += vbCrLf
                row += "Tension:" & Ssep & txtTens.Text & Ssep & "Units: " & cmbTens.Text & vbCrLf

                ' The header reflects which MES/RS source was chosen; the same choice is applied
                ' per row below through radMES.
                If radSpanMES.Checked Then
                    row += "MES/RS is span length" & vbCrLf
                Else
                    row += "MES/RS:" & Ssep & txtMES.Text & vbCrLf
                End If

                ' Under Option Compare Text this matches the "None" item, so the loading line is
                ' written only for a real ice label.
                If cmbLoad1.Text <> "none" Then
                    row += "Loading:" & Ssep & cmbLoad1.Text & vbCrLf
                End If

                row += vbCrLf
                row += Ssep & "TEMPERATURES" & vbCrLf

                'Do the tension
                tensionloc = cmbTens.Text
                ' Converts the entered tension into an absolute value. For example, %CBL with CBL
                ' 100 and entry 20 gives 100 × 20 / 100 = 20. "tension" uses the entry as is, and
                ' "table" is converted by the api. Any other unit text leaves Tens at 0.
                Select Case tensionloc
                    Case "%CBL"
                        Tens = cond.CBL * CSng(txtTens.Text) / 100
                    Case "tension"
                        Tens = txtTens.Text
                    Case "table"
                        Tens = api.TabletokN(txtTens.Text, txtCode.Text)
                End Select

                'set the ice for this run. the rest needs to be set back to none.
                api.Loading = cmbLoad1.Text

                ' Weight derived from mass by standard gravity; every sag calculation below uses
                ' it.
                WC = cond.Mass * G

                'Set up the temperature part of the row.
                locstring = "SPANS" & Ssep
                ' Header columns step from the minimum to the maximum temperature. The defaults 0
                ' to 100 step 5 give 21 columns. Validat rejects a zero step, which would make
                ' these Single loops never end.
                For i As Single = txtminTemp.ToSingle To txtMAxTemp.ToSingle Step txtIncTemp.ToSingle
                    locstring += i.ToString & Ssep
                Next
                ' Drops the trailing separator added after the last value; the same trim follows
                ' every row built this way.
                locstring = locstring.Substring(0, locstring.Length - 1)
                row += locstring
                'cycle through mes
                For mesi As Single = txtMin.ToSingle To txtMax.ToSingle Step txtInc.ToSingle
                    locstring = mesi.ToString & Ssep
                    'cycle through temperature
                    If radMES.Checked Then
                        ' With a fixed MES/RS every row uses txtMES; otherwise each row's own span
                        ' serves as its MES, while mesi is still passed as the span.
                        Mes = txtMES.ToSingle
                    Else
                        Mes = mesi
                    End If
                    For its As Single = txtminTemp.ToSingle To txtMAxTemp.ToSingle Step txtIncTemp.ToSingle
                        If radSag.Checked Then
                            ATens = api.ActTensCalc(Tens, Mes, its, txtCode.Text, 0, mesi, 0)
                            ' Sag and time use zero wind pressure. Sag is rounded to two decimals
                            ' before it is written or converted to time.
                            Sag = Math.Round(api.SagCalc(ATens, WC, mesi, 0), 2)
                            locstring += Sag.ToString & Ssep
                        ElseIf radTime.Checked Then
                            ATens = api.ActTensCalc(Tens, Mes, its, txtCode.Text, 0, mesi, 0)
                            Sag = Math.Round(api.SagCalc(ATens, WC, mesi, 0), 2)
                            ' Time is derived from the already rounded sag, for three waves as
                            ' named in the header.
                            Sag = api.Sag2Time(Sag, 3) '3 waves
                            locstring += Sag.ToString & Ssep

                        ElseIf radActTens.Checked Then
                            ' Only this mode passes the entered wind pressure into the tension
                            ' calculation; the sag modes pass 0.
                            ATens = api.ActTensCalc(Tens, Mes, its, txtCode.Text, txtWindPress.ToSingle, mesi, 0)
                            locstring += ATens.ToString & Ssep
                        ElseIf radBlow.Checked Then
                            ' Blowout takes the unmodified tension Tens and the blowout wind load
                            ' rather than the wind-pressure box.
                            Blow = api.CalcBlowout(0, mesi, its, Tens, Mes, txtCode.Text, txtBlowout.ToSingle)
                            locstring += Blow.ToString & Ssep
                        End If

                    Next

                    ' Each span row is appended on a new line below the header and temperature
                    ' rows.
                    locstring = locstring.Substring(0, locstring.Length - 1)
                    row += vbCrLf & locstring
                Next

                row += vbCrLf & vbCrLf & lblUnits2.Text


                ' GetTempFileName creates an empty file itself, and the data goes to a second path
                ' with .csv added. That is why both files are deleted after conversion.
                Dim sTempBase As String = Path.GetTempFileName
                Dim sTemp As String = sTempBase & ".csv"
                Dim sw As New StreamWriter(sTemp)
                sw.WriteLine(row)
                sw.Close()

                ' Converts the temporary CSV into the path chosen in txtSave; an exception here
                ' skips the deletes and is reported by the Catch below.
                Dim c As New clsCSV2XLS(False, False)

                c.Convert(sTemp, txtSave.Text)
                File.Delete(sTemp)
                File.Delete(sTempBase)

                MsgBox("File saved", MsgBoxStyle.Information Or vbOKOnly, "Stringing tables")
            Else
                MsgBox("Error in entries. Correct and try again.", MsgBoxStyle.Information Or vbOKOnly, "Stringing tables")
            End If
        Catch ex As Exception
            MsgBox("Error in generate" & vbCrLf & ex.Message, MsgBoxStyle.Information Or vbOKOnly, "Stringing tables")
        End Try
    End Sub

    Private Sub cmdCalc2_Click(sender As Object, e As EventArgs) Handles cmdCalc2.Click
        If Not TrialMode Then
            DoCalc2()
        Else
            MsgBox("This function is not available in Trial mode", MsgBoxStyle.Information Or vbOKOnly, "Trial")
        End If

    End Sub
    ''' <summary>
    ''' Single ruling-span variant: for each temperature it writes the no-wind tension, sag and
    ''' three-wave time as three rows under one temperature header.
    ''' </summary>
    Private Sub DoCalc2()

        Try
            If Validat2() Then
                Dim cond As CondParameters = api.GetCondParams(txtCode2.Text)
                Dim WC As Single 'weight of conductor
                Dim ATens As Single ' actual tension*
                Dim Tens As Single

                Dim tensionloc As String
                Dim loc As Single

                Dim dt As New DataTable

                Dim Mes As Single

                Dim Sag As Single
                Dim Time As Single
                Dim Blow As Single


                Dim Ssep As String
                If DecSep() = "." Then
                    Ssep = ","
                Else
                    Ssep = ";"
                End If
                ' This header omits conductor names and loading, unlike DoCalc1.
                Dim row As String = "Stringing table for " & txtCode2.Text

                row += vbCrLf
                row += "Tension:" & Ssep & txtTens2.Text & Ssep & _
                "Units: " & cmbTens2.Text & vbCrLf
                row += "Ruling Span:" & Ssep & txtMES2.Text & vbCrLf
                row += vbCrLf
                row += Ssep & "TEMPERATURES" & vbCrLf

                ' Same unit conversion as DoCalc1; an unrecognised unit leaves Tens at 0.
                tensionloc = cmbTens2.Text
                ' The same units as DoCalc1 are handled here.
                Select Case tensionloc
                    Case "%CBL"
                        Tens = cond.CBL * CSng(txtTens2.Text) / 100
                    Case "tension"
                        Tens = txtTens2.Text
                    Case "table"
                        Tens = api.TabletokN(txtTens2.Text, txtCode2.Text)
                End Select

                'set the ice for this run. the rest needs to be set back to none.
                api.Loading = ""

                ' Ice loading is cleared for this tab, so these results are always computed
                ' without the ice choice from the other tab.
                WC = cond.Mass * G

                ' Starts with a separator so the temperatures line up above the data, past each
                ' row's label column.
                Dim tempRow As String = Ssep
                For i As Single = txtTempMin2.ToSingle To txtTempMax2.ToSingle Step txtTempInc2.ToSingle
                    tempRow += i.ToString & Ssep
                Next
                tempRow = tempRow.Substring(0, tempRow.Length - 1)
                row += tempRow

                ' Each row gets its label first, then one value per temperature appended in the
                ' loop below.
                Dim tensrow As String = "Tension (no wind)" & Ssep
                Dim srow As String = "Sag" & Ssep
                Dim trow As String = "Time (sec)" & Ssep

                ' The ruling span serves as both MES and span in every calculation here.
                Mes = txtMES2.ToSingle
                For its As Single = txtTempMin2.ToSingle To txtTempMax2.ToSingle Step txtTempInc2.ToSingle
                    ' Zero wind pressure throughout, so all three rows describe the no-wind state
                    ' at that temperature.
                    ATens = api.ActTensCalc(Tens, Mes, its, txtCode2.Text, 0, Mes, 0)
                    tensrow += ATens.ToString & Ssep
                    Sag = Math.Round(api.SagCalc(ATens, WC, Mes, 0), 2)
                    srow += Sag.ToString & Ssep
                    ' As in DoCalc1, time is computed from the sag rounded to two decimals.
                    Time = api.Sag2Time(Sag, 3)
                    trow += Time.ToString & Ssep
                Next

                tensrow = tensrow.Substring(0, tensrow.Length - 1)
                srow = srow.Substring(0, srow.Length - 1)
                trow = trow.Substring(0, trow.Length - 1)

                ' The three data rows follow the temperature row, then the units legend after a
                ' blank line.
                row += vbCrLf & tensrow & vbCrLf & srow & vbCrLf & trow

                row += vbCrLf & vbCrLf & lblUnits2.Text


                Dim sTempBase As String = Path.GetTempFileName
                Dim sTemp As String = sTempBase & ".csv"
                Dim sw As New StreamWriter(sTemp)
                sw.WriteLine(row)
                sw.Close()

                Dim c As New clsCSV2XLS(False, False)
                c.Convert(sTemp, txtSave2.Text)
                File.Delete(sTemp)
                File.Delete(sTempBase)

                MsgBox("File saved", MsgBoxStyle.Information Or vbOKOnly, "Stringing tables")
            Else
                MsgBox("Error in entries. Correct and try again.", MsgBoxStyle.Information Or vbOKOnly, "Stringing tables")
            End If
        Catch ex As Exception
            MsgBox("Error in generate" & vbCrLf & ex.Message, MsgBoxStyle.Information Or vbOKOnly, "Stringing tables")
        End Try
    End Sub


    ''' <summary>
    ''' Clearing FileName first means a cancelled dialog empties txtSave, and the later validation
    ''' then blocks generation.
    ''' </summary>
    Private Sub cmdBr_Click(sender As Object, e As EventArgs) Handles cmdBr.Click
        With SD1
            .Filter = "spreadsheet|*.xls"
            .FileName = ""
            .ShowDialog()
            txtSave.Text = .FileName
        End With
    End Sub

    Private Sub cmdBr2_Click(sender As Object, e As EventArgs) Handles cmdBr2.Click
        With SD1
            .Filter = "spreadsheet|*.xls"
            .FileName = ""
            .ShowDialog()
            txtSave2.Text = .FileName
        End With
    End Sub

    ''' <summary>
    ''' Read on every run, so the separator choice follows the culture current at generation time.
    ''' </summary>
    Private Function DecSep() As String
        Return Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    End Function

    ''' <summary>
    ''' Checks that every range field parses as a Single and that neither increment is zero. The
    ''' code, tension and save-path boxes must also be non-empty.
    ''' </summary>
    Private Function Validat() As Boolean
        Try
            Dim c() As clsxTextBox = _
                {txtMin, txtMax, txtInc, txtminTemp, _
                txtMAxTemp, txtIncTemp, txtStdTemp}
            For Each p As clsxTextBox In c
                If Not p.ValidSingle Then
                    Return False
                End If
            Next
            If txtInc.ToSingle = 0 OrElse txtIncTemp.ToSingle = 0 Then
                Return False
            End If
            Dim t() As TextBox = _
                {txtCode, txtTens, txtSave}

            For Each p As TextBox In t
                If p.Text.Length <= 0 Then
                    Return False
                End If
            Next

            Return True

        Catch ex As Exception
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Same checks for the ruling-span tab: the numeric fields, a non-zero temperature step and
    ''' non-empty code, tension and save path.
    ''' </summary>
    Private Function Validat2() As Boolean
        Try
            Dim c() As clsxTextBox = _
                {txtMES2, _
                 txtTempMin2, txtTempMax2, txtTempInc2, txtTempStd2}
            For Each p As clsxTextBox In c
                If Not p.ValidSingle Then
                    Return False
                End If
            Next
            If txtTempInc2.ToSingle = 0 Then
                Return False
            End If
            Dim t() As TextBox = _
                {txtCode2, txtTens2, txtSave2}
            For Each p As TextBox In t
                If p.Text.Length <= 0 Then
                    Return False
                End If
            Next

            Return True

        Catch ex As Exception
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Opens the MES-from-sag dialog modally and copies its MES value into the box once the dialog
    ''' closes, before it is disposed.
    ''' </summary>
    Private Sub txtMES_DoubleClick(sender As Object, e As EventArgs) Handles txtMES.DoubleClick
        Try
            Dim f As New frmMESfromSag
            f.ShowDialog()
            txtMES.Text = f.MES.ToString
            f.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information Or vbOKOnly, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' Same as the first tab's handler, but the result goes into the ruling-span box.
    ''' </summary>
    Private Sub txtMES2_DoubleClick(sender As Object, e As EventArgs) Handles txtMES2.DoubleClick
        Try
            Dim f As New frmMESfromSag
            f.ShowDialog()
            txtMES2.Text = f.MES.ToString
            f.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information Or vbOKOnly, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

End Class
