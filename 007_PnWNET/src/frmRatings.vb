' Calculates the current rating of a bare conductor from a heat balance, and the reverse: the
' conductor temperature reached at a given current. On load, conductors with positive resistance
' and temperature coefficient and no insulation feed the code box's autocomplete, and stored
' options fill the condition boxes. The rating-type and category radio buttons choose which option
' keys fill the wind, design temperature, solar and ambient boxes. A calculation runs
' loadVariables to copy inputs into shared fields, then MainCalcFunction, which calls
' DCACConversion for the AC resistance and writes an HTML table of heat flows. CalcCondTemp
' bisects on temperature by calling MainCalcFunction repeatedly, and the fields left by the last
' run feed the PDF report. Option Compare Text makes the string = and Select Case comparisons in
' this file case-insensitive.
Option Compare Text

Imports CustomControls
Imports MigraDoc.Rendering
Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.DocumentObjectModel.Tables
Imports MigraDoc.DocumentObjectModel.Styles
Imports PnWAPI
Imports PnWAPI.clsPnWAPI

Public Class frmRatings
    ''' <summary>
    ''' Used only in the radiation term, where both temperatures are first converted from °C to
    ''' kelvin by adding 273.
    ''' </summary>
    Const boltzmann As Double = 5.67 * 10 ^ (-8) 'in w/ m^-2 k^-4

    ''' <summary>
    ''' Holds the codes offered as suggestions in txtCode; filled once in the Load handler.
    ''' </summary>
    Dim CondSource As New AutoCompleteStringCollection()

    Dim CondNames As New Collection
    ''' <summary>
    ''' Order matters here: the option keys must be set by the radio handlers before
    ''' LoadRatingOptions and LoadCatOptions read them, and the conductor list must exist before the
    ''' code box uses it as its autocomplete source.
    ''' </summary>
    Private Sub frmRatings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = Api.FormIcon
            PNWCommon.Util.SetFonts(Me)

            If PNWCommon.modVarious.TrialMode = False Then
                BackgroundImage = Nothing
            End If

            ' A conductor is offered only if both resistance and temperature coefficient are
            ' positive, since the rating divides by the resistance at temperature and scales it by
            ' the coefficient.
            For Each condItem As CondParameters In CondsDB
                If condItem.Resistance > 0 And condItem.TempCoeff > 0 Then

                    ' Because of Option Compare Text, "None", "NONE" and "none" all count as bare
                    ' here.
                    If condItem.Insulation = "" Or condItem.Insulation = "none" Or condItem.Insulation = "no" Then
                        CondSource.Add(condItem.Code)
                        CondNames.Add(condItem.Name1, condItem.Code)
                    End If

                End If
            Next
            With txtCode
                .AutoCompleteCustomSource = CondSource
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .AutoCompleteSource = AutoCompleteSource.CustomSource
            End With

            ' Maps option key names in the "ratings" section to the boxes they fill, so adding a
            ' stored setting only needs one more entry here.
            Dim AreaNames As Dictionary(Of String, Control) = New Dictionary(Of String, Control)
            With AreaNames
                .Add("solarab", txtAbs)
                .Add("Emissivity", txtEmm)
                .Add("voltage", txtVolt)
                .Add("density", txtDens)
                .Add("angle", txtAngle)
                .Add("Albedo", txtAlbedo)

            End With

            ' Each key is fetched by index and then used both to find its box and to read its
            ' option, so the key and the box always stay paired whatever order the keys come back
            ' in.
            For n As Short = 0 To AreaNames.Count - 1
                AreaNames(AreaNames.Keys.ElementAtOrDefault(n)).Text = Api.GetPnWOpt("ratings", AreaNames.Keys.ElementAtOrDefault(n))
            Next
            chkUseAlbedo.Checked = Api.GetPnWOpt("ratings", "usealbedo")

            ' Called directly so that ratingtemp, ratingwind, solrad and ambtemp hold keys for
            ' whichever of these buttons starts checked; a handler only sets the keys when its own
            ' button is checked.
            radNormal_CheckedChanged(Nothing, Nothing)
            radSumDay_CheckedChanged(Nothing, Nothing)


            LoadRatingOptions()
            LoadCatOptions()

            ' Only non-metric users see the note; answering Yes stores false under "msgdisplay" in
            ' the "ratings" section, so the note is not shown again.
            If Metric Then
            Else
                Dim ini As PNWCommon.IniReader = New PNWCommon.IniReader(Options("optionsinipath"))
                Dim msgDisplay As Boolean = ini.ReadBoolean("msgdisplay", "ratings", True)
                If msgDisplay Then
                    Dim check As New PNWCommon.clsMsgCheck
                    Dim resp As MsgBoxResult = check.Response("Conductor Ratings", "Note - this is a metric only module")
                    If resp = MsgBoxResult.Yes Then ini.Write("msgdisplay", "ratings", False)

                End If

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Sub

    ''' <summary>
    ''' Option key for the wind speed, set by the normal and emergency radio handlers.
    ''' </summary>
    Dim ratingwind As String
    Dim bLoadingFile As Boolean
    ''' <summary>
    ''' Fills wind speed and design temperature from the option keys currently chosen by the
    ''' rating-type buttons. While a file is being opened the boxes keep the file's values, though
    ''' the radio handlers still change the keys.
    ''' </summary>
    Private Sub LoadRatingOptions()
        If bLoadingFile Then Exit Sub
        txtVel.Text = Api.GetPnWOpt("ratings", ratingwind)
        txtcondTemp.Text = Api.GetPnWOpt("ratings", ratingtemp)

    End Sub
    ''' <summary>
    ''' ratingtemp, solrad and ambtemp are likewise option key names, not values; solrad and ambtemp
    ''' come from the category buttons.
    ''' </summary>
    Dim ratingtemp As String
    Dim solrad As String
    Dim ambtemp As String

    ''' <summary>
    ''' Fills solar radiation and ambient temperature for the chosen category, skipped during file
    ''' loading for the same reason as LoadRatingOptions.
    ''' </summary>
    Private Sub LoadCatOptions()
        If bLoadingFile Then Exit Sub


        txtSolarRad.Text = Api.GetPnWOpt("ratings", solrad)
        txtAmbTemp.Text = Api.GetPnWOpt("ratings", ambtemp)

    End Sub
    Dim aCond As CondParameters
    ''' <summary>
    ''' A double-click replaces the code with the one chosen through the shared conductor selector,
    ''' which in turn fires txtCode_TextChanged.
    ''' </summary>
    Private Sub txtCode_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.DoubleClick
        txtCode.Text = Api.SelCond
    End Sub

    ''' <summary>
    ''' The handler fires both for the button being checked and for it being cleared; the keys
    ''' change only on checking, but the boxes are reloaded either way.
    ''' </summary>
    Private Sub radNormal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radNormal.CheckedChanged
        If radNormal.Checked Then
            ratingtemp = "normtemp"
            ratingwind = "normwind"
        End If
        LoadRatingOptions()

    End Sub

    Private Sub radEmerg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radEmerg.CheckedChanged
        If radEmerg.Checked Then
            ratingtemp = "emertemp"
            ratingwind = "emerwind"
        End If
        LoadRatingOptions()
    End Sub
    Dim rMod As String
    Dim convectionLoss As Single
    Dim radiationLoss As Single
    Dim solarAbsorbed As Single
    Dim generatedLoss As Single
    Dim Vll As Single
    Dim SPow As Single
    Dim rFile As String
    Dim bCondFocus As Boolean
    Dim txtQuery As String
    Dim JustClearing As Boolean
    Dim CustomTable As String
    Dim str1 As String
    ''' <summary>
    ''' Each category handler pairs a solar radiation key with an ambient temperature key, e.g.
    ''' summer day uses "sumdayrad" and "sumdaytemp".
    ''' </summary>
    Private Sub radSumDay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSumDay.CheckedChanged
        If radSumDay.Checked Then
            solrad = "sumdayrad"
            ambtemp = "sumdaytemp"
        End If
        LoadCatOptions()

    End Sub

    Private Sub radSumN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSumN.CheckedChanged
        If radSumN.Checked Then
            solrad = "sumntrad"
            ambtemp = "sumnttemp"
        End If
        LoadCatOptions()
    End Sub

    Private Sub radWinDay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radWinDay.CheckedChanged
        If radWinDay.Checked Then
            solrad = "windayrad"
            ambtemp = "windaytemp"
        End If
        LoadCatOptions()
    End Sub

    Private Sub radWinN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radWinN.CheckedChanged
        If radWinN.Checked Then
            solrad = "winntrad"
            ambtemp = "winnttemp"
        End If
        LoadCatOptions()
    End Sub

    ''' <summary>
    ''' The rise label is recomputed only when both temperatures parse, e.g. 75 and 35 give 40.
    ''' loadVariables later reads tr from this label, so it must be current before a rating is run.
    ''' </summary>
    Private Sub txtcondTemp_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtcondTemp.TextChanged
        If txtcondTemp.ValidSingle AndAlso txtAmbTemp.ValidSingle Then
            lblRise.Text = (txtcondTemp.ToSingle - txtAmbTemp.ToSingle).ToString
        End If

    End Sub

    Private Sub txtAmbTemp_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAmbTemp.TextChanged
        If txtcondTemp.ValidSingle AndAlso txtAmbTemp.ValidSingle Then
            lblRise.Text = (txtcondTemp.ToSingle - txtAmbTemp.ToSingle).ToString
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs a rating for the design temperature; any exception is reported with this handler's name
    ''' as the title.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ClearResults()
            cmdCalcRating()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Only an exact code match loads a conductor. An insulated conductor is still stored in aCond;
    ''' the message is only a warning.
    ''' </summary>
    Private Sub txtCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged
        Try
            If CondDB.Contains(txtCode.Text) Then
                aCond = CondDB.Item(txtCode.Text)
                Select Case aCond.Insulation
                    Case "", "None", "no"
                    Case Else

                        MsgBox("Select a bare conductor", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Ratings")
                End Select
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub
    ''' <summary>
    ''' Empties the HTML results panel; MainCalcFunction rebuilds it from scratch.
    ''' </summary>
    Private Sub ClearResults()
        HtmlPanel1.Text = ""
    End Sub
    Dim selFocus As Boolean
    ''' <summary>
    ''' True while CalcCondTemp drives MainCalcFunction, so a negative I² returns -2 silently
    ''' instead of showing a message.
    ''' </summary>
    Private bCalcTemp As Boolean
    ''' <summary>
    ''' Needs a selected conductor (non-empty material) and a design temperature above ambient. Tc
    ''' is set from the box here because loadVariables does not set it; CalcCondTemp sets Tc itself
    ''' instead.
    ''' </summary>
    Private Sub cmdCalcRating()
        bCalcTemp = False
        If Len(aCond.Material) > 0 Then
            ClearResults()

            ' The design temperature must be strictly above ambient; equal values give no rise and
            ' are refused.
            If ValidInputs() And txtcondTemp.ToSingle > txtAmbTemp.ToSingle Then
                loadVariables()
                Dim CurrRate As Single

                Tc = txtcondTemp.ToSingle
                CurrRate = MainCalcFunction()

                ' Zero or negative results mean MainCalcFunction already reported a problem, so
                ' nothing more is shown.
                If CurrRate > 0 Then

                    With HtmlPanel1

                        ' Appended after MainCalcFunction has written the heat-flow rows, so the
                        ' rating appears as the last row.
                        .Text += "<tr><td><b>Conductor current rating</b></td><td><b>" & CurrRate & " A</b></td></tr>"
                    End With
                Else
                End If
            Else
                MsgBox("Check parameters are valid", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Ratings")
            End If
        Else
            MsgBox("Please enter a valid conductor code")
        End If
    End Sub
    Private Function ValidInputs() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Copies the form inputs and conductor data into the shared fields that MainCalcFunction and
    ''' DCACConversion read; it must run before either.
    ''' </summary>
    Private Sub loadVariables()
        'Conductor data
        R = aCond.Resistance
        alpha = aCond.TempCoeff


        'Condition and weather
        ta = txtAmbTemp.ToSingle
        ' The rise comes from the label, not from Tc - ta; CalcCondTemp overwrites tr on every
        ' step.
        tr = CSng(lblRise.Text)
        V = txtVel.ToSingle
        d = aCond.Diam
        ec = txtEmm.ToSingle
        asc = txtAbs.ToSingle
        s = txtSolarRad.ToSingle
        Vll = txtVolt.ToSingle
        ' With albedo unticked the ground reflection term drops out, so the solar gain uses a
        ' factor of 1 instead of 1 + albedo.
        If chkUseAlbedo.Checked Then
            Al = txtAlbedo.ToSingle
        Else
            Al = 0
        End If
        WindAngle = txtAngle.ToSingle

    End Sub
    Dim GroundTemp As Single
    Dim WindAngle As Single
    Dim PrandtlNo As Single
    Dim GrashofNo As Single
    Dim RacMult As Single 'a dimensionless factor R a c.tc and k for different conductors


    Dim SkyTemp As Single
    ' ta ambient temp
    Dim TCAirFilm As Single
    Dim AirFilmVIsc As Single
    Dim a As Single
    Dim b As Single
    Dim n As Single
    Dim c As Single
    Dim p As Single
    Dim q As Single
    Dim m As Single
    Dim re As Object
    Dim NusseltNoF As Single
    Dim NusseltNo As Single
    Dim NusseltNoN As Single
    Dim NusseltNoL As Single
    Dim Isquared As Single
    Dim SurRough As Single       'Surface roughness of conductor outer strands =  r s/2(d - 2rs)
    Dim Dstrand As Single
    Dim resistAtTc As Single 'Resistance at Tc
    Dim ACresistatTC As Single
    Dim str4 As String

    Dim str5 As String
    ''' <summary>
    ''' Unrounded square root of I² until the end of MainCalcFunction, then rounded to 0.1 A; the
    ''' report prints the rounded value.
    ''' </summary>
    Public CurrentRating As Single
    Public R As Single      'Conductor resistance at temp20 (Ohms/m) - Adjusted for length 10
    Public alpha As Single      ' temperature coefficient of resistivity
    Public ta As Single     'ambient temp
    Public Tc As Single     'conductor temp
    Public tr As Single     ' temp rise of conductor above ambient (tr = Tc - ta)
    Public V As Single
    Public d As Single        'diameter (mm)
    Public ec As Single     'conductor emissivity
    Public asc As Single        'Solar absorbtion coefficient
    Public s As Single
    Public Al As Single
    Dim once As Integer

    Private Function MainCalcFunction() As Single
        Try
            ' The result starts at -1, so the Exit Function in the handler returns -1 after an
            ' exception. Air conductivity and viscosity are taken at the film temperature, the
            ' mean of conductor and ambient.
            MainCalcFunction = -1

            'constants at Tavg
            TCAirFilm = CSng(0.0242 + 72 * (10 ^ -6) * (Tc + ta) / 2)
            ' For Tc 75 and ta 35 the film temperature is 55, giving 0.0242 + 0.000072 × 55 =
            ' 0.02816 for conductivity and 1.32e-5 + 9.5e-8 × 55 ≈ 1.84e-5 for viscosity. The
            ' Reynolds number below uses diameter in metres: density 1, wind 1 m/s and 20 mm give
            ' about 1085.
            AirFilmVIsc = CSng(1.32 * (10 ^ -5) + 9.5 * (10 ^ -8) * (Tc + ta) / 2)


            'Convection equation
            'Only need to change NusseltNoF FOR NusseltNoL AND NUSSELTNoN
            re = txtDens.ToSingle * V * d / 1000 / AirFilmVIsc
            ' Must run before the roughness line because it fills ACSR0 with the strand data for
            ' the chosen conductor.
            DCACConversion()
            SurRough = ACSR0.OuterDiam / (2 * (d - 2 * ACSR0.OuterDiam))
            ' Roughness only changes the coefficients above a Reynolds number of 2650; from 100 to
            ' 2650 both branches use c 0.641 and p 0.471.
            If SurRough <= 0.05 Then
                If re <= 2650 And re >= 100 Then
                    c = 0.641
                    p = 0.471
                ElseIf re > 2650 And re <= 5 * 10 ^ 4 Then
                    c = 0.178
                    p = 0.633
                End If
            End If
            If SurRough > 0.05 Then
                If re <= 2650 And re >= 100 Then
                    c = 0.641
                    p = 0.471
                ElseIf re > 2650 And re <= 5 * 10 ^ 4 Then
                    c = 0.048
                    p = 0.8
                End If
            End If

            ' Both numbers use the film temperature; Grashof also uses the rise tr and the
            ' diameter in metres, with the film temperature in kelvin.
            PrandtlNo = 0.715 - 0.00025 * (Tc + ta) / 2  'Prandtl No can vary from 1 to 0.6
            GrashofNo = ((d / 1000) ^ 3) * 9.81 * tr / (((Tc + ta) / 2 + 273) * (AirFilmVIsc ^ 2))
            ' The product of Prandtl and Grashof picks the natural convection constants: below
            ' 10^4 q 0.85 and m 0.188, otherwise q 0.48 and m 0.25.
            If PrandtlNo * GrashofNo < 10 ^ 4 Then
                q = 0.85
                m = 0.188
            Else
                q = 0.48
                m = 0.25
            End If
            'angle variables
            If WindAngle < 24 Then
                ' Angles below 24°, negative ones included, take this pair; 24° to 90° take b 0.58
                ' and n 0.9.
                a = 0.42
                b = 0.68
                n = 1.08
            ElseIf WindAngle >= 24 And WindAngle <= 90 Then
                a = 0.42
                b = 0.58
                n = 0.9


            Else
                ' Angles above 90° stop the calculation with -1.
                MsgBox("invalid Wind Angle", MsgBoxStyle.Critical, "Ratings")
                Return -1

            End If
            'Forced convection
            Dim x As Single
            ' With the earlier example, Reynolds 1085 gives x = 0.641 × 1085^0.471, about 17.4,
            ' shared by all the forced and longitudinal cases.
            x = c * re ^ p
            NusseltNoF = x * (a + b * Math.Sin(WindAngle * Math.PI / 180) ^ n)
            NusseltNoL = 0.55 * x
            ' The Nusselt number is then chosen by wind: zero speed takes natural convection, a
            ' positive speed at 0° takes 0.42·x, speeds under 0.5 m/s take the largest of three
            ' candidates, and anything else takes the angle-corrected forced value.
            NusseltNoN = q * (GrashofNo * PrandtlNo) ^ m

            'Nusselt No Finalised
            If V = 0 Then     'Natural convection
                NusseltNo = NusseltNoN
            ElseIf V > 0 And WindAngle = 0 Then     'Longitudinal flow
                NusseltNo = 0.42 * x
            ElseIf V < 0.5 Then     'Special region
                'check largest value
                Dim NusseltNoSpecial1 As Single
                Dim NusseltNoSpecial2 As Single
                Dim NusseltNoSpecial3 As Single
                ' This candidate fixes the angle at 45° whatever angle was entered.
                NusseltNoSpecial1 = x * (0.42 + 0.58 * Math.Sin(Math.PI / 4) ^ 0.9)
                NusseltNoSpecial2 = 0.55 * x
                NusseltNoSpecial3 = q * (GrashofNo * PrandtlNo) ^ m
                If NusseltNoSpecial1 > NusseltNoSpecial2 And NusseltNoSpecial1 > NusseltNoSpecial3 Then
                    NusseltNo = NusseltNoSpecial1
                ElseIf NusseltNoSpecial2 > NusseltNoSpecial1 And NusseltNoSpecial2 > NusseltNoSpecial3 Then
                    NusseltNo = NusseltNoSpecial2
                Else : NusseltNo = NusseltNoSpecial3
                End If
            Else
                NusseltNo = NusseltNoF
            End If
            'Radiation
            radiationLoss = Math.PI * (d / 1000) * boltzmann * ec * ((Tc + 273) ^ 4 - (ta + 273) ^ 4)      'in W/m

            'Solar Absorbed by untinsulated conductor
            solarAbsorbed = asc * (d / 1000) * s * (1 + Al)


            'convection
            convectionLoss = Math.PI * TCAirFilm * (Tc - ta) * NusseltNo

            'Total Heat loss due to convection and radiation
            generatedLoss = radiationLoss + convectionLoss - solarAbsorbed

            'current rating at temp tc
            DCACConversion()
            ' generatedLoss is radiation plus convection minus solar gain, all in W/m, and denom
            ' is the AC resistance per metre. For example, 20 W/m over 0.1 Ω/km gives denom 1e-4,
            ' I² = 200000 and a rating of about 447.2 A.
            Isquared = generatedLoss / denom
            ' A negative I² means the conductor is already hotter than Tc with no current.
            ' CalcCondTemp reads -2 as a signal to try a higher temperature.
            If Isquared < 0 Then
                If bCalcTemp Then
                    Return -2
                Else
                    MsgBox("No-Load Temperature already exceeds Rating temperature", MsgBoxStyle.Critical, "Ratings")
                    Return -1
                End If

            End If
            CurrentRating = Isquared ^ 0.5

            'Calculations done - output results
            Dim lstring As Single = 0
            ' Rounding changes the fields themselves, so the report later prints these 3-decimal
            ' values.
            convectionLoss = Math.Round(convectionLoss, 3)
            radiationLoss = Math.Round(radiationLoss, 3)
            solarAbsorbed = Math.Round(solarAbsorbed, 3)
            generatedLoss = Math.Round(generatedLoss, 3)

            ' Replaces the panel text, so earlier results, including an iteration of CalcCondTemp,
            ' are discarded.
            HtmlPanel1.Text = "<table ><tr><th width='70%'>Result</th><th>Value</th></tr>"

            With HtmlPanel1
                .Text += "<tr><td style='font-size:small'>Heat loss due to convection</td><td style='font-size:small'>" & convectionLoss & " W/m</td></tr>"
                .Text += "<tr><td  style='font-size:small'>Heat loss due to radiation</td><td style='font-size:small'>" & radiationLoss & " W/m</td></tr>"
                .Text += "<tr><td style='font-size:small'>Heat absorbed due to solar radiation</td><td style='font-size:small'>" & solarAbsorbed & " W/m</td></tr>"
                .Text += "<tr><td style='font-size:small'>Heat generated from conductor losses</td><td style='font-size:small'>" & generatedLoss & " W/m</td></tr>"

                ' lstring acts as a flag: a negative loss or resistance leads to the same "already
                ' exceeds" message below.
                If generatedLoss < 0 Then
                    lstring = 1

                End If

                If denom = 0 Then
                    MsgBox("(r / 1000 * (1 + alpha * (Tc - 20))) cannot equate to zero", MsgBoxStyle.Information, "Ratings")
                    Return -1
                End If

                If denom < 0 Then
                    lstring = 1
                End If

                If lstring = 1 Then

                    MsgBox("No Load Temperature already exceeds Rating Temperature", MsgBoxStyle.Information, "Ratings")
                    Return -1

                End If
                ' Three-phase apparent power from line voltage in kV and current in A, divided by
                ' 1000 to give MV·A. For example, 11 kV and 447.2 A give √3 × 11 × 447.2 / 1000 ≈
                ' 8.520.
                SPow = CSng(Math.Sqrt(3) * Vll * CurrentRating / 1000)
                SPow = Math.Round(SPow, 3)

                .Text += "<tr><td style='font-size:small'>Delivered apparent power S (3Ø)</td><td style='font-size:small'>" & SPow & " MV.A</td></tr>"
            End With

            CurrentRating = Math.Round(CurrentRating, 1)

            Return CurrentRating
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, System.Reflection.MethodBase.GetCurrentMethod().Name)
            Exit Function
        End Try

    End Function

    Dim denom As Single
    Dim ACSR0 As ElectricalHelps.ACSRCond
    ''' <summary>
    ''' Converts the 20°C resistance to an AC resistance at Tc and leaves it in ACresistatTC (per
    ''' km) and denom (per metre). It is called twice per rating because MainCalcFunction needs
    ''' ACSR0 early and denom late.
    ''' </summary>
    Private Sub DCACConversion()
        ' Linear temperature correction: R 0.1, alpha 0.004 and Tc 75 give 0.1 × (1 + 0.004 × 55)
        ' = 0.122.
        resistAtTc = R * (1 + alpha * (Tc - 20))
        Dim Dstrand As Single
        Dim resistRatio, kproxRatio As Single
        Dim totalStrands As Short

        ' ACSR0 is filled only for ACSR conductors with a positive diameter; other conductors get an
        ' empty one.
        If aCond.Diam > 0 And aCond.Material.Contains("ACSR") Then
            ACSR0 = ElectricalHelps.GetACSRStrands(aCond.Name2)

            With ACSR0
                totalStrands = .OuterStrands + .CoreStrands
                ' The steel core's overall diameter is set from the core strand count and the
                ' single-strand diameter: 1 strand ×1, 3 ×1.6, 4 ×2, 7 ×3, 19 ×5. Other counts
                ' leave Dstrand at zero.
                Select Case CShort(.CoreStrands - 1)
                    Case 0
                        Dstrand = .CoreDiam
                    Case 6 : Dstrand = .CoreDiam * 3
                    Case 18 : Dstrand = .CoreDiam * 5
                    Case 3 : Dstrand = .CoreDiam * 2
                    Case 2 : Dstrand = .CoreDiam * 1.6

                End Select

            End With


        Else
            ACSR0 = New ElectricalHelps.ACSRCond
        End If
        Dim Ddiam As Single = aCond.Diam
        Dim freq As Single

        ' Supply frequency comes from the reactance options, defaulting to 50.
        freq = Api.GetPnWOpt("reactance", "freq", "50")

        If Not resistAtTc = 0 Then
            ' With no core (Dstrand 0) the ratio reduces to 0.01 × √(8πf / R). For 50 Hz and 0.122
            ' this is about 1.015, and the cubic below then gives a factor of about 1.0055.
            resistRatio = 0.01 * (Ddiam + 2 * Dstrand) / (Ddiam + Dstrand) * (8 * Math.PI * freq * (Ddiam - Dstrand) / (resistAtTc * (Ddiam + Dstrand))) ^ 0.5 'correct for DC resistance
            kproxRatio = 0.99609 + 0.018578 * resistRatio - 0.030263 * resistRatio ^ 2 + 0.020735 * resistRatio ^ 3
        Else
            ' A zero resistance ends the conversion here, before denom is recomputed.
            ACresistatTC = 0
            Exit Sub
        End If
        'for Multi layered acsr
        If totalStrands > 30 And aCond.Material.Contains("ACSR") Then
            Dim proxchange As Single
            proxchange = 0.99947 + 0.028895 * resistRatio - 0.0059348 * resistRatio ^ 2 + 0.00042258 * resistRatio ^ 3
            'corrected for Proximity effect
            ACresistatTC = kproxRatio * proxchange * resistAtTc
        Else
            ACresistatTC = kproxRatio * resistAtTc
        End If
        ' The resistance is handled per km, so dividing by 1000 gives Ω/m to match the W/m heat
        ' terms.
        denom = ACresistatTC / 1000
    End Sub

    ''' <summary>
    ''' Finds the conductor temperature that carries the current in txtCurrent by bisection between
    ''' ambient and 1000°C. Each step sets Tc and tr and calls MainCalcFunction, and it stops when
    ''' the rating is within 1 A of the target.
    ''' </summary>
    Private Sub CalcCondTemp()
        Try
            ClearResults()
            bCalcTemp = True
            loadVariables()

            Dim maxCurr, templo, temphi, CurrenRate, tempcal, tempold As Single
            tempcal = txtAmbTemp.ToSingle
            maxCurr = txtCurrent.ToSingle
            ' The first guess is the midpoint; with ambient 35 that is (1000 + 35) / 2 = 517.5.
            temphi = 1000
            templo = (temphi + tempcal) / 2
            Dim intcount As Int64 = 0
            ' tempcal is the lower bound and temphi the upper bound. A rating above the target
            ' means the guess is too hot, so it becomes the new upper bound; otherwise it becomes
            ' the new lower bound.
            Do : Tc = templo
                tr = Tc - ta
                intcount += 1
                If intcount <= 1000 Then
                    CurrenRate = MainCalcFunction()
                    If CurrenRate > 0 Then
                        If Math.Abs(CurrenRate - maxCurr) < 1 Then
                            Exit Do
                        ElseIf CurrenRate > maxCurr Then
                            tempold = templo
                            templo = (tempold + tempcal) / 2
                            temphi = tempold
                        Else
                            tempold = templo
                            templo = (tempold + temphi) / 2
                            tempcal = tempold
                        End If

                        If intcount > 1000 Then
                            MsgBox("Unable to calculate result", MsgBoxStyle.Information, "Ratings")
                            Exit Sub
                        End If
                    ElseIf CurrenRate = -2 Then
                        tempold = templo
                        templo = (tempold + temphi) / 2
                        tempcal = tempold
                    Else : Exit Sub
                    End If
                Else
                    MsgBox("Unable to calculate result", MsgBoxStyle.Information, "Ratings")
                    Exit Sub
                End If

            Loop
            ' The final temperature replaces the panel text, and the rise label shows temperature
            ' minus ambient. The design temperature box is emptied so it is not mistaken for this
            ' result.
            templo = Math.Round(templo, 0)
            HtmlPanel1.Text = "Conductor temperature: " & templo
            lblRise.Text = (templo - txtAmbTemp.ToSingle).ToString
            txtcondTemp.Text = ""

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        CalcCondTemp()
    End Sub

    ''' <summary>
    ''' Builds an A4 PDF report of the current inputs and last results with MigraDoc, saves it under
    ''' a random temp name, may append the options report, then opens the final file with its
    ''' associated program.
    ''' </summary>
    Sub Printout()
        Try
            Dim mdoc As New Document
            Dim docSection As New Section

            ' A random name in the temp folder, with ".pdf", is the path for the report.
            Dim repfile As String = System.IO.Path.Combine(System.IO.Path.GetTempPath, System.IO.Path.GetRandomFileName & ".pdf")

            'Document info
            With mdoc.Info
                .Author = "SylaVia"
                .Title = "Conductor Ratings report"

                .Title = .Title & " - " & txtProj.Text
            End With

            PnWCommon2.modMisc.DefineStyles(mdoc)


            docSection = mdoc.AddSection
            docSection.PageSetup = mdoc.DefaultPageSetup.Clone() ' MigraDoc 6 keeps DefaultPageSetup unchanged
            docSection.PageSetup.PageFormat = PageFormat.A4

            docSection.PageSetup.LeftMargin = Unit.FromCentimeter(2)
            docSection.PageSetup.RightMargin = "1cm"

            AddContent(docSection)

            Dim renderer As New PdfDocumentRenderer()

            renderer.Document = mdoc
            renderer.RenderDocument()

            ' The report must be on disk first, because ShowOptionReport reopens it by path to
            ' merge pages.
            renderer.PdfDocument.Save(repfile)
            Dim progressFile As String = ShowOptionReport(repfile)

            Process.Start(progressFile)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Print report")
        End Try

    End Sub
    ''' <summary>
    ''' Returns the path of the file to open: the report alone, or, when the "printoptions" option
    ''' is set, a new PDF holding the report pages followed by the options report pages.
    ''' </summary>
    Public Function ShowOptionReport(ByVal Reportfile As String) As String
        Try

            If Api.GetPnWOpt("misc", "printoptions") Then
                Dim cdoc As New PNWReports.Structures.PNWDocument("")
                Dim optionPath As String = System.IO.Path.Combine(System.IO.Path.GetTempPath, System.IO.Path.GetRandomFileName & ".pdf")
                cdoc.Add(OptionsWPF.API.Report(False))
                cdoc.Render(optionPath)

                Dim outputDocument As PdfSharp.Pdf.PdfDocument
                ' Import mode is what allows the pages of both files to be added to a new PdfSharp
                ' document.
                Dim inputDocument As PdfSharp.Pdf.PdfDocument = PdfSharp.Pdf.IO.PdfReader.Open(Reportfile, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
                Dim optDoc As PdfSharp.Pdf.PdfDocument = PdfSharp.Pdf.IO.PdfReader.Open(optionPath, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
                outputDocument = New PdfSharp.Pdf.PdfDocument()
                Dim p As Short
                For p = 0 To inputDocument.PageCount - 1
                    outputDocument.AddPage(inputDocument.Pages(p))
                Next p
                Dim x As Integer
                For x = 0 To optDoc.PageCount - 1
                    outputDocument.AddPage(optDoc.Pages(x))
                Next

                ' The merged file sits beside the report with ".options.pdf" added, so the
                ' original report file is kept.
                Dim resDefault As String = Reportfile & ".options.pdf"
                outputDocument.Save(resDefault)
                Return resDefault
            Else
                Return Reportfile
            End If
        Catch ex As Exception
            Exit Function
        End Try

    End Function
    ''' <summary>
    ''' Writes the title, a footer with date, version, serial and logo, and four two-column tables.
    ''' The result values come from the shared fields, so they reflect the last calculation run, not
    ''' necessarily the boxes as they are now.
    ''' </summary>
    Private Sub AddContent(asec As Section)
        Try
            Dim res As String = ""

            With asec
                Dim summary As String = "Conductor Ratings Report"

                If txtProj.Text.Length > 0 Then
                    summary = summary & " - " & txtProj.Text
                End If
                .AddParagraph(summary, "Title")

                Dim progvers As String = "v" & Options.Item("version").ToString
                Dim intro As New Paragraph
                intro.AddText(Now().ToShortDateString & " " & Now.ToShortTimeString)
                intro.AddTab()
                intro.AddTab()
                intro.AddText("Report by Poles 'n' Wires " & progvers & " #" & PNWCommon.Util.LicColl("serial"))
                Dim OurImage As New Bitmap(My.Resources.logo30mm600dpi)
                ' The logo resource is written to a temp PNG because the paragraph's image is
                ' added from a file path.
                res = System.IO.Path.Combine(System.IO.Path.GetTempPath, System.IO.Path.GetRandomFileName & ".png")


                OurImage.Save(res, System.Drawing.Imaging.ImageFormat.Png)
                OurImage.Dispose()
                Dim imager = intro.AddImage(res)
                imager.LockAspectRatio = True
                imager.Height = "15mm"

                .Footers.Primary.Add(intro)

                .AddParagraph("Conductor details", "heading2")
                Dim txtable As Table
                txtable = .AddTable
                txtable.AddColumn("8cm")
                txtable.AddColumn("3cm")

                AddaRow(txtable, "Conductor", txtCode.Text)
                AddaRow(txtable, "Material", aCond.Material)
                AddaRow(txtable, "Cross-sectional area", aCond.CSA.ToString & "mm²")
                AddaRow(txtable, "Diameter ", aCond.Diam.ToString & "mm")

                AddaRow(txtable, "Solar absorption coefficient", txtAbs.Text)
                AddaRow(txtable, "Emmissivity", txtEmm.Text)
                AddaRow(txtable, "DC resistance at 20°C", aCond.Resistance.ToString & " Ω/km")
                AddaRow(txtable, "Temperature coefficient of Resistance", aCond.TempCoeff.ToString & " /°C")
                AddaRow(txtable, "Line to line voltage", txtVolt.Text & " kV")
                ' Shows the AC resistance left by the last DCACConversion call, which was at the
                ' Tc of the last calculation.
                AddaRow(txtable, "AC Resistance at Design temperature", Math.Round(ACresistatTC, 3).ToString & " Ω/km")

                .AddParagraph("Conditions", "heading2")
                txtable = .AddTable
                txtable.AddColumn("8cm")
                txtable.AddColumn("3cm")

                If radNormal.Checked Then
                    AddaRow(txtable, "Rating type", "Normal")
                Else
                    AddaRow(txtable, "Rating type", "Emergency")
                End If

                ' Winter night is the fallback when none of the other three category buttons is
                ' checked.
                Dim category As String = IIf(radSumDay.Checked, "Summer day", IIf(radSumN.Checked, "Summer night", IIf(radWinDay.Checked, "Winter day", "Winter night")))
                AddaRow(txtable, "Category", category)
                AddaRow(txtable, "Conductor design temperature", txtcondTemp.Text & " °C")
                AddaRow(txtable, "Ambient temperature", txtAmbTemp.Text & " °C")
                AddaRow(txtable, "Ambient temperature rise", lblRise.Text & " °C")
                AddaRow(txtable, "Wind velocity", txtVel.Text & " m/s")
                AddaRow(txtable, "Wind angle to conductor", txtAngle.Text & "°")
                AddaRow(txtable, "Intensity of solar radiation", txtSolarRad.Text & " W/m²")

                If chkUseAlbedo.Checked Then
                    AddaRow(txtable, "Albedo (ground reflectance factor", txtAlbedo.Text)
                Else
                    AddaRow(txtable, "Albedo (ground reflectance factor", "0")

                End If

                .AddParagraph("Heat flows", "heading2")
                txtable = .AddTable
                txtable.AddColumn("8cm")
                txtable.AddColumn("3cm")
                AddaRow(txtable, "Heat gains", "")

                ' These fields were rounded to 3 decimals by MainCalcFunction.
                AddaRow(txtable, "Heat absorbed due to solar radiation", solarAbsorbed.ToString & " W/m")
                AddaRow(txtable, "Heat generated due to losses in conductor", generatedLoss.ToString & " W/m")
                AddaRow(txtable, "Heat losses", "")
                AddaRow(txtable, "Heat loss due to convection", convectionLoss.ToString & " W/m")
                AddaRow(txtable, "Heat loss due to radiation", radiationLoss.ToString & " W/m")

                .AddParagraph("Conductor rating results", "heading2")
                txtable = .AddTable
                txtable.AddColumn("8cm")
                txtable.AddColumn("3cm")

                AddaRow(txtable, "Conductor Rating", CurrentRating.ToString & " A")
                AddaRow(txtable, "Delivered apparent power S, (3Ø)", SPow.ToString & " MV.A")


                .AddParagraph("", "Title")
            End With


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Print report; content")
        End Try

    End Sub
    ''' <summary>
    ''' Adds one row and puts one value in each column in order, so the caller must pass at least as
    ''' many strings as the table has columns (two in every table here).
    ''' </summary>
    Private Sub AddaRow(ByRef tabl As Table, ByVal ParamArray things() As String)
        Dim tessa As Cell
        Dim arow As Row = tabl.AddRow
        For x As Short = 0 To tabl.Columns.Count - 1
            tessa = arow.Cells(x)
            tessa.AddParagraph(things(x))
        Next
    End Sub

    Private Sub ExitToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem1.Click
        Me.Close()
    End Sub

    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        ' Printing, saving and opening are all blocked in trial mode.
        If PNWCommon.modVarious.TrialMode = False Then
            Printout()
        Else
            MsgBox("This function is not available in Trial mode", MsgBoxStyle.Information, "Trial")
        End If

    End Sub

    ''' <summary>
    ''' Saves the inputs as an XML DataTable named "ratings" with item/value rows, asking for a
    ''' project name first since it also forms the default file name. Nothing is saved without a
    ''' project name.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click

        If PNWCommon.modVarious.TrialMode = False Then
            Try
                If txtProj.Text.Length = 0 Then
                    txtProj.Text = InputBox("Enter project name", "Project name")
                End If
                If txtProj.Text.Length > 0 Then


                    Dim dTable As New DataTable
                    dTable.TableName = "ratings"

                    dTable.Columns.Add("item")
                    dTable.Columns.Add("value")   'The value of the item

                    dTable.Rows.Add("type", "ratings")
                    dTable.Rows.Add("saved", Now())
                    dTable.Rows.Add("project", txtProj.Text)

                    Dim myProg As System.Reflection.Assembly = GetType(frmRatings).Assembly
                    Dim myProgName As System.Reflection.AssemblyName = myProg.GetName
                    Dim myProgversion As System.Version = myProgName.Version
                    Dim vers As String = myProgversion.ToString

                    dTable.Rows.Add("version", vers)

                    ' Each box is stored under its control Name, and opening a file matches rows
                    ' by that same Name, so renaming a control stops older files from filling it.
                    Dim asText() As TextBox = {txtCode, txtAmbTemp, txtVel, txtAngle, txtAlbedo, txtSolarRad, txtAbs, txtEmm, txtVolt, txtDens, txtcondTemp}

                    For m As Integer = 0 To asText.Length - 1
                        With asText(m)
                            dTable.Rows.Add(.Name, .Text)
                        End With
                    Next

                    dTable.Rows.Add("chkUseAlbedo", chkUseAlbedo.Checked)

                    ' Buttons are stored by name; opening a file maps "radNormal" to normal and
                    ' any other value to emergency.
                    Dim toCheck As RadioButton = IIf(radNormal.Checked = True, radNormal, radEmerg)
                    dTable.Rows.Add("ratingtype", toCheck.Name)

                    toCheck = IIf(radSumDay.Checked = True, radSumDay, IIf(radSumN.Checked, radSumN, IIf(radWinDay.Checked, radWinDay, radWinN)))
                    dTable.Rows.Add("category", toCheck.Name)


                    With SaveFileDialog1
                        .Filter = "PnW 7 file|*.pnwx"

                        .OverwritePrompt = True
                        .FileName = txtProj.Text & ".pnwx"

                        If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
                        Dim afile As String = .FileName
                        ' Written only after the dialog returns OK; cancelling leaves no file and
                        ' shows no message.
                        dTable.WriteXml(afile)
                    End With

                    MsgBox("File has been saved", MsgBoxStyle.Information, "Ratings")

                Else
                    MsgBox("You need to enter a project name", MsgBoxStyle.Information, "Ratings")
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, System.Reflection.MethodBase.GetCurrentMethod().Name)
            End Try
        Else
            MsgBox("This function is not available in Trial mode", MsgBoxStyle.Information, "Trial")
        End If
    End Sub

    ''' <summary>
    ''' Reads a saved file back into the form: the boxes by control name, then project, radio
    ''' buttons and albedo tick. No calculation is run, and the results panel is emptied.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click

        If Not PNWCommon.modVarious.TrialMode Then

            Try
                Dim itable As New DataTable

                itable.Columns.Add("item")
                itable.Columns.Add("value")   'The value of the item
                itable.TableName = "ratings"

                With OpenFileDialog1

                    .Filter = "PnW 7 file|*.pnwx"
                    .CheckFileExists = True
                    ' The designer default name would otherwise appear in the dialog's file box.
                    If .FileName = "OpenFileDialog1" Then .FileName = ""
                    If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
                    Dim afile As String = .FileName

                    itable.ReadXml(afile)
                End With


                ' A "type" row with any value other than "ratings" rejects the file before
                ' anything on the form changes.
                For Each drow As DataRow In itable.Rows
                    If drow.Item("item") = "type" Then
                        If drow.Item("value") = "ratings" Then
                            Exit For
                        Else
                            MsgBox("This is not a Ratings file", MsgBoxStyle.Information, "Ratings")
                            Exit Sub
                        End If
                    End If
                Next

                Dim asText() As TextBox = {txtCode, txtAmbTemp, txtVel, txtAngle, txtAlbedo, txtSolarRad, txtAbs, txtEmm, txtVolt, txtDens, txtcondTemp}

                For m As Integer = 0 To asText.Length - 1
                    With asText(m)
                        For Each drow As DataRow In itable.Rows
                            If drow.Item("item") = .Name Then
                                .Text = drow.Item("value")
                                Exit For
                            End If
                        Next
                    End With
                Next

                ' Setting a radio button that was not already checked fires its handler. The
                ' handler sets the option keys but keeps the values loaded from the file.
                bLoadingFile = True
                For Each drow As DataRow In itable.Rows
                    If drow.Item("item") = "project" Then
                        txtProj.Text = drow.Item("value")
                    ElseIf drow.Item("item") = "ratingtype" Then
                        If drow.Item("value") = "radNormal" Then
                            radNormal.Checked = True
                        Else
                            radEmerg.Checked = True
                        End If
                    ElseIf drow.Item("item") = "category" Then
                        If drow.Item("value") = "radSumDay" Then
                            radSumDay.Checked = True
                        ElseIf drow.Item("value") = "radSumN" Then
                            radSumN.Checked = True
                        ElseIf drow.Item("value") = "radWinDay" Then
                            radWinDay.Checked = True
                        Else
                            radWinN.Checked = True
                        End If
                    ElseIf drow.Item("item") = "chkUseAlbedo" Then
                        ' The stored text is converted to a Boolean when assigned to Checked,
                        ' matching the value written by the save routine.
                        chkUseAlbedo.Checked = drow.Item("value")
                    End If
                Next
                bLoadingFile = False
                ClearResults()
            Catch ex As Exception
                ' The flag is cleared here as well, so a failed load does not leave the option
                ' reloads switched off.
                bLoadingFile = False
                MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, System.Reflection.MethodBase.GetCurrentMethod().Name)
            End Try
        Else
            MsgBox("This function is not available in Trial mode", MsgBoxStyle.Information, "Trial")
        End If
    End Sub
End Class
