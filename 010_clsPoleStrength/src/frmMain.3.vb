' Computes the strength of a wooden pole at the ground line in two ways and keeps the pole for
' saving or printing. The first tab uses a safety factor: the section modulus times a factor and
' the modulus of rupture gives a moment, which is divided by pole height to get a tip load. The
' second tab uses a limit state: the factors K20, K21, K22, Kd and K12 together with the species
' strengths give axial and bending capacities, and from these the tip loads and a vertical
' strength. Both methods share form-level fields. Text and option event handlers keep those fields
' current, and the calculation methods read them, so the inputs must be entered before a Calc
' button is pressed.
Option Compare Text

Imports PnWAPI.clsPnWAPI
Imports ShowMessage
Imports ShowMessage.ShowMessage
Imports PNWCommon.modVarious

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Writes the tip loads and moments straight to the result labels. M1 uses the first factor box
    ''' (the no-wind value from the species) and M2 uses the second box (the wind value). M2 goes to
    ''' lblResult1 and M1 goes to lblResult2.
    ''' </summary>
    Private Sub CalcSafetyfactor()
        Try
            Dim M1 As Single, M2 As Single, sl As Single

            ClearRes()
            ' Divides the millimetre inputs by 1000 so that CalcSectionModulus works in metres,
            ' the same as GetDims does.
            GroundLineDiameter = GndDiam / 1000
            Solid1Size = Solid1 / 1000
            Decay1Size = Decay1 / 1000
            Solid2Size = Solid2 / 1000
            Decay2Size = Decay2 / 1000
            ModulusOfRupture = aSpec.MOR * 1000000
            ' calc section modulus
            SectionModulus = CalcSectionModulus()
            If SectionModulus > 0 Then
                sl = PoleHeight
                ' Example: Z = 0.00137 m^3, factor 0.25, MOR 50 (so 5e7 after scaling) gives M1 =
                ' 0.00137 × 0.25 × 5e7 / 1000 ≈ 17.1.
                M1 = SectionModulus * MsfTextBox1.ToSingle * ModulusOfRupture / 1000
                M2 = SectionModulus * MsfTextBox2.ToSingle * ModulusOfRupture / 1000
                ' if PT need to modify the bending moment
                If chkSubtract.Checked Then
                    ' With PT subtract on, removes the moment of a wind load on the pole. That
                    ' load is pressure × average diameter × height × 0.5 × allowance, times the
                    ' lever arm sl. Only the second moment is reduced.
                    M2 -= txtWindPr.ToSingle / 1000 * txtAveDiam.ToSingle / 1000 * txtHt.ToSingle * 0.5 * PTallowance.ToSingle * sl 'Eq. 13.3
                End If
            Else
                MsgBox("Error calculating section modulus." & vbCrLf &
                       "Check section dimensions", MsgBoxStyle.Information,
                       "Pole Strength")
            End If
            ' sl is only set when the section modulus is valid. An invalid section therefore gives
            ' both results as "0" after the message.
            If sl > 0 Then
                lblResult1.Text = Math.Round((M2 / sl), 2)
                lblResult2.Text = Math.Round((M1 / sl), 2)
                BendingMoment1Label.Text = Math.Round(M2, 2)
                BendingMoment2Label.Text = Math.Round(M1, 2)
            Else
                lblResult2.Text = "0"
                lblResult1.Text = "0"
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns -100 when the dimensions do not fit inside the ground-line diameter. For a section
    ''' code that no branch matches, it returns the current SectionModulus field unchanged, and that
    ''' field is also overwritten by each branch that succeeds. GetDims or CalcSafetyfactor must
    ''' first scale the sizes to metres.
    ''' </summary>
    Private Function CalcSectionModulus() As Single

        If GndSection = 1 Then ' solid circle 
            SectionModulus = 0.09817477042468103 * GroundLineDiameter ^ 3
        ElseIf GndSection = 3 Then ' solid circle + decay band 
            ' The solid band of thickness Solid1 on each side plus the decay band must fit within
            ' the radius.
            If Solid1Size <= 0 Or Decay1Size <= 0 Or Solid1Size + Decay1Size > GroundLineDiameter / 2 Then
                Return -100 ' invalid config
            End If
            ' Treats the section as the full circle, minus the ring inside the solid shell, plus a
            ' core of diameter D - 2·Solid1 - Decay1 that is counted again.
            SectionModulus = Math.PI / (32.0 * GroundLineDiameter) * (GroundLineDiameter ^ 4 - (GroundLineDiameter - Solid1Size - Solid1Size) ^ 4 + (GroundLineDiameter - Solid1Size - Solid1Size - Decay1Size) ^ 4)
        ElseIf GndSection = 2 Then ' annulus
            ' Example: D = 0.3, Solid1 = 0.02, Solid2 = 0.03 gives an inner diameter of 0.25. Z =
            ' π/(32·0.3)·(0.3^4 - 0.25^4) ≈ 0.327 × 0.00419 ≈ 0.00137 m^3.
            If Solid1Size <= 0 Or Solid2Size <= 0 Or (Solid1Size + Solid2Size) >= GroundLineDiameter Then
                Return -100 ' invalid config
            End If
            SectionModulus = Math.PI / (32.0 * GroundLineDiameter) * (GroundLineDiameter ^ 4 - (GroundLineDiameter - Solid1Size - Solid2Size) ^ 4)
        ElseIf GndSection = 5 Then ' rectangle
            ' Rectangle with width D and depth Solid1: Z = b·h²/6.
            SectionModulus = (GroundLineDiameter * (Solid1Size ^ 2)) / 6
        ElseIf Solid1Size > 0 And Solid2Size > 0 And Decay1Size > 0 And Decay2Size > 0 Then ' annulus + decay
            If Solid1Size + Decay1Size + Solid2Size + Decay2Size >= GroundLineDiameter Then
                Return -100 ' invalid config
            End If
            SectionModulus = Math.PI / (32.0 * GroundLineDiameter) * (GroundLineDiameter ^ 4 - (GroundLineDiameter - Solid1Size - Solid2Size) ^ 4 + (GroundLineDiameter - Solid1Size - Solid2Size - Decay1Size - Decay2Size) ^ 4)
        End If
        Return SectionModulus

    End Function

    Private Sub btnCalc1_Click(sender As Object, e As EventArgs) Handles btnCalc1.Click

        CalcSafetyfactor()

    End Sub

    ''' <summary>
    ''' Ground-line height is total length minus sunk depth. Both boxes must parse first, so a
    ''' half-typed value leaves the stored length, sunk depth and height as they were.
    ''' </summary>
    Private Sub txtLen_TextChanged(sender As Object, e As EventArgs) Handles txtLen.TextChanged
        Try
            If txtLen.ValidSingle And txtSunk.ValidSingle Then
                txtHt.Text = (txtLen.ToSingle - txtSunk.ToSingle).ToString
                sLen = txtLen.ToSingle
                sSunk = txtSunk.ToSingle
                ' PoleHeight is read back from txtHt, which was just set, so it is the rounded
                ' string form of the difference.
                PoleHeight = txtHt.ToSingle
                ' set global vars
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors txtLen_TextChanged so that editing either box recomputes the height.
    ''' </summary>
    Private Sub txtSunk_TextChanged(sender As Object, e As EventArgs) Handles txtSunk.TextChanged
        If txtSunk.ValidSingle And txtLen.ValidSingle Then
            txtHt.Text = (txtLen.ToSingle - txtSunk.ToSingle).ToString
            sLen = txtLen.ToSingle
            sSunk = txtSunk.ToSingle
            PoleHeight = txtHt.ToSingle
            ' set global vars
        End If

    End Sub

    Private Sub chkShaved_CheckedChanged(sender As Object, e As EventArgs) Handles chkShaved.CheckedChanged
        ' check if the pole is shaved or not
        If chkShaved.Checked = False Then
            ' if not
            ' bending
            k21_bend = 1
            ' compression
            k21_comp = 1
        Else
            ' Only runs when the check box changes. Changing the pole description afterwards does
            ' not recompute k21 until the box is toggled again.
            If PoleDescriptionCombo.SelectedIndex >= 1 Then

                ' shaving down to dbh or less
                k21_bend = 0.85
                ' Shaving reduces only the bending factor. The compression factor stays 1 in every
                ' case.
                k21_comp = 1
            Else

                ' no machining, just debarking
                k21_bend = 0.75
                k21_comp = 1
            End If
        End If
        ' update the display to the user
        txtBend.Text = k21_bend
        ' btnCalc2 reads these boxes back, so a value the user types over them replaces the
        ' computed factor.
        txtCompshave.Text = k21_comp

    End Sub

    Private Sub chkSteamed_CheckedChanged(sender As Object, e As EventArgs) Handles chkSteamed.CheckedChanged
        ' proceesing factor for pressure treated with CCA,CuN
        If chkSteamed.Checked Then
            K22 = 0.85
        Else
            K22 = 1
        End If
        txtProce.Text = K22
    End Sub

    ''' <summary>
    ''' Chooses K20 from the mid diameter Dnom_mid, which calc3 must have set first. Each upper
    ''' limit is inclusive. Example: index 0 and Dnom_mid = 160 gives 0.9, because 160 &gt; 150 and
    ''' 160 ≤ 175.
    ''' </summary>
    Private Sub Calck20()

        If PoleDescriptionCombo.SelectedIndex >= 1 Then
            ' PD = 2,3,4
            Dim d As Single = Dnom_mid
            ' Descriptions after the first have only three bands, so diameters above 100 get a
            ' factor of 1.
            If d <= 75 Then
                K20 = 0.8
            ElseIf d <= 100.0! Then
                K20 = 0.9
            Else
                K20 = 1!
            End If
        Else
            ' PD = 1
            Dim d As Single = Dnom_mid
            If d <= 75 Then
                K20 = 0.7
            ElseIf d <= 100 Then
                K20 = 0.75
            ElseIf d <= 125 Then
                K20 = 0.8
            ElseIf d <= 150 Then
                K20 = 0.85
            ElseIf d <= 175 Then
                K20 = 0.9
            ElseIf d <= 200 Then
                K20 = 0.95
            Else
                K20 = 1!
            End If
        End If
        txtImm.Text = K20

    End Sub

    ''' <summary>
    ''' Looks up Kd in kd_array using three values: description index + 1, column 1 for the 20%
    ''' option or 2 otherwise, and diameter band 1 (&lt;250), 2 (250–400) or 3 (&gt;400). Example:
    ''' GndDiam 300, 50% option, first description gives kd_array(1, 2, 2). If the lookup throws, Kd
    ''' and the box keep their earlier values.
    ''' </summary>
    Private Sub Calckd()
        Try
            Dim d As Single = GndDiam
            If d < 250 Then
                If Radio20Percent.Checked Then
                    Kd = kd_array(PoleDescriptionCombo.SelectedIndex + 1, 1, 1)
                Else
                    Kd = kd_array(PoleDescriptionCombo.SelectedIndex + 1, 2, 1)
                End If
            ElseIf d <= 400 Then
                If Radio20Percent.Checked Then
                    Kd = kd_array(PoleDescriptionCombo.SelectedIndex + 1, 1, 2)
                Else
                    Kd = kd_array(PoleDescriptionCombo.SelectedIndex + 1, 2, 2)
                End If
            ElseIf d > 400 Then
                If Radio20Percent.Checked Then
                    Kd = kd_array(PoleDescriptionCombo.SelectedIndex + 1, 1, 3)
                Else
                    Kd = kd_array(PoleDescriptionCombo.SelectedIndex + 1, 2, 3)
                End If
            End If
            txtDegrad.Text = Kd
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the TextChanged handler, a click also resets both safety-factor boxes to the species'
    ''' no-wind and wind values. Any user edits to those boxes are discarded.
    ''' </summary>
    Private Sub cmbSpec_Click(sender As Object, e As EventArgs) Handles cmbSpec.Click
        Try
            If SpeciesDB.Contains(cmbSpec.Text) = True Then
                aSpec = SpeciesDB(cmbSpec.Text)
                UpdateSpecies()
                ' set global variables
                sSpecies = cmbSpec.Text
                MsfTextBox1.Text = aSpec.MSF_no_wind.ToString
                MsfTextBox2.Text = aSpec.MSF_wind.ToString
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' These boxes are read later. The taper boxes feed calc3 and the density box feeds the self
    ''' weight in calcLimitState.
    ''' </summary>
    Private Sub UpdateSpecies()
        ' takes values for the selected species amnd updates  the display
        txtMidtaper.Text = aSpec.midtaper
        txtDiamtaper.Text = aSpec.diamtaper
        txtDens.Text = aSpec.gammat
    End Sub

    Private Sub cmbSpec_TextChanged(sender As Object, e As EventArgs) Handles cmbSpec.TextChanged
        Try
            ' Text that does not match a species in SpeciesDB leaves the previous species active.
            If SpeciesDB.Contains(cmbSpec.Text) = True Then
                aSpec = SpeciesDB(cmbSpec.Text)
                UpdateSpecies()
                ' set global variables
                sSpecies = cmbSpec.Text
            End If
        Catch ex As Exception
            MsgBox(ex.Message, 64, "Species")
        End Try
    End Sub

    ''' <summary>
    ''' Works out the butt, tip and mid diameters from the ground-line diameter and the species
    ''' tapers. The butt grows with sunk depth and the tip shrinks with height above ground.
    ''' Example: GL 300, mid taper 10, height 10 gives Dnom_mid = 300 - 100/2 = 250.
    ''' </summary>
    Private Sub calc3()
        ' Class 3 size factor
        Try
            GroundLineDiameter = GndDiam / 1000
            'get the butt diameter barked
            Dmax_butt = txtDiamtaper.ToSingle * sSunk + GroundLineDiameter * 1000

            ' get the narrow diameter barked
            Dmin_tip = GroundLineDiameter * 1000 - txtDiamtaper.ToSingle * PoleHeight
            ' get the mid diameter barked
            Dnom_mid = GroundLineDiameter * 1000 - (txtMidtaper.ToSingle * PoleHeight) / 2

            Add2("dmax_butt", Dmax_butt)
            Add2("dmin_tip", Dmin_tip)
            Add2("dnom_mid", CSng(Dnom_mid & vbCrLf))

            ' The lever arm equals the height above ground. calcLimitState divides by it, so a
            ' zero height makes the tip loads non-finite.
            LeverArm = PoleHeight ' critical dimension

        Catch ex As Exception
            MsgBox(ex.Message, 64, "Calc3")
        End Try
    End Sub

    ''' <summary>
    ''' The factor boxes are loaded before the calculation, but calcLimitState calls Calck20 again,
    ''' which replaces K20 and txtImm. A hand-edited K20 is therefore not kept.
    ''' </summary>
    Private Sub btnCalc2_Click(sender As Object, e As EventArgs) Handles btnCalc2.Click
        ' collect parameters from the boxes
        k21_bend = txtBend.ToSingle
        k21_comp = txtCompshave.ToSingle
        K22 = txtProce.ToSingle
        K20 = txtImm.ToSingle
        Dim results As New Collection
        ' update the display
        results = calcLimitState()
        ' An empty collection means the calculation stopped early. Reading the keys from it would
        ' throw, so the labels keep what calcLimitState already wrote.
        If results.Count > 0 Then
            lblResult1.Text = CStr(results("result1"))
            lblResult2.Text = CStr(results("result2"))
            BendingMoment1Label.Text = CStr(results("bm1"))
            BendingMoment2Label.Text = CStr(results("bm2"))
            lblVert.Text = CStr(results("vertlabel"))
            lblVertResult.Text = CStr(results("vertical"))
        End If


    End Sub

    Private Sub GetDims()
        ' load dimensions into module variables for use in calculation
        GroundLineDiameter = GndDiam / 1000
        Solid1Size = Solid1 / 1000
        Decay1Size = Decay1 / 1000
        Solid2Size = Solid2 / 1000
        Decay2Size = Decay2 / 1000
    End Sub

    ''' <summary>
    ''' Appends a name, a tab and a value as a new line of the calculation log. calcLimitState
    ''' clears the log first and shows it in debug mode.
    ''' </summary>
    Private Sub Add2(ByVal ss1 As String, ByVal ss2 As Single)

        sCalcs &= vbCrLf & ss1 & vbTab & ss2
    End Sub

    ''' <summary>
    ''' Runs the limit-state calculation and writes to the labels directly. It also returns the
    ''' results keyed by result1, result2, bm1, bm2, vertlabel and vertical. With bSilent set, every
    ''' message box is skipped and a failure returns an empty collection. Without it, an invalid
    ''' species still returns an empty collection, but only after the message.
    ''' </summary>
    Function calcLimitState(Optional ByVal bSilent As Boolean = False) As Collection
        Dim results As New Collection
        Try
            sCalcs = ""

            ' calc3 must run before Calck20 because it sets Dnom_mid. GetDims must run before both
            ' CalcSectionModulus and GLArea. Kd is not recomputed here and comes from the last
            ' Calckd call.
            calc3()
            Calck20()
            Phi = txtPhi.ToSingle

            GetDims()

            GroundLineSectionModulus = CalcSectionModulus()
            If GroundLineSectionModulus > 0 Then
                ' When the species has no usable fs, no capacities are computed in either mode.
                If IsDBNull(aSpec.fs) OrElse aSpec.fs <= 0 Then
                    If bSilent = False Then
                        MsgBox("Limit state calculation cannot be performed" & vbCrLf & "using that species", 64, "Pole Strength")
                    Else
                        Return results
                    End If

                Else
                    GroundLineSectionModulus *= 1.0E+09 ' make m^3 to mm^3 

                    ' effective length of pole
                    Dim Le As Single
                    Dim slenD As Single

                    '  <= Le / d= 10                                                        =  1
                    '  <= Le / d= 20                                        = 1.5 - 0.05 * fck * Le / d
                    '  >  Le / d   =            200 / fck * (Le/d)^2

                    Le = txtEffectLen.ToSingle * LeverArm
                    ' Le/d in metres. Example: effective-length factor 2 and lever arm 10 give Le
                    ' = 20. With Dnom_mid 250, d is 0.25 and Le/d = 80.
                    slenD = Le / (Dnom_mid / 1000)

                    ' k12 length and strength class

                    Dim sfck As Single = aSpec.rhoc * slenD

                    ' The three ranges meet without a jump: 1 at 10, and 0.5 from both sides at
                    ' 20. Example: rhoc 0.2 × 80 = 16 gives K12 = 1.5 - 0.05 × 16 = 0.7. At 25 it
                    ' gives 200/625 = 0.32.
                    If sfck <= 10 Then
                        K12 = 1!
                    ElseIf sfck <= 20 Then
                        K12 = (1.5 - 0.05 * aSpec.rhoc * slenD)
                    ElseIf sfck > 20 Then
                        K12 = 200 / ((aSpec.rhoc * slenD) ^ 2)
                    End If

                    Add2("k12", K12)

                    ' self weight
                    SelfWeight = Math.PI / 4 * (Dnom_mid / 1000) ^ 2 * PoleHeight * txtDens.ToSingle * 9.80665F / 1000 ' times g, divided by 1000 gives kN
                    ' The factored compression is the box multiplier times the self weight plus
                    ' the extra load converted with G / 1000.
                    CompressionLoad = txtComp.ToSingle * (SelfWeight + txtAddLoad.ToSingle * G / 1000)

                    Add2("Nsw", SelfWeight)
                    Add2("Nc", CompressionLoad)


                    '  Eq 13.71 to 13.73
                    GroundLineArea = GLArea()
                    Add2("GL area", GroundLineArea)

                    '  Eq 13.34 to 13.40

                    ' this gets resolved into the axial capacity
                    '   PhiNc 

                    PhiNcLoadCase1 = Phi * k1_LC1 * K12 * K20 * k21_comp * K22 * Kd * aSpec.fc * GroundLineArea / 1000
                    ' The two load cases differ only in k1. If GLArea returns 0 for an invalid
                    ' section, both capacities become zero.
                    PhiNcLoadCase2 = Phi * k1_LC2 * K12 * K20 * k21_comp * K22 * Kd * aSpec.fc * GroundLineArea / 1000  ' divide by 1000 to convert to kN

                    Add2(Chr(216) & "Nc_LC1", PhiNcLoadCase1)
                    Add2(Chr(216) & "Nc_LC2", PhiNcLoadCase2)

                    ' 13.75 to 13.77

                    Add2("Zgl", GroundLineSectionModulus)

                    ' Eq 13.49 to 13.55

                    ' Both of these come before the BM reduction 
                    '   PhiM

                    PhiMLoadCase1 = Phi * k1_LC1 * K20 * k21_bend * K22 * Kd * aSpec.fb * GroundLineSectionModulus / 1000000.0
                    ' The bending capacity leaves out the slenderness factor K12, which only
                    ' reduces the axial capacity. It includes k21_bend where the axial capacity
                    ' uses k21_comp.
                    PhiMLoadCase2 = Phi * k1_LC2 * K20 * k21_bend * K22 * Kd * aSpec.fb * GroundLineSectionModulus / 1000000.0

                    Add2(Chr(216) & "M LC1", PhiMLoadCase1)
                    Add2(Chr(216) & "M LC2", PhiMLoadCase2)

                    'Equation 13.56
                    MomentLoadCase1 = PhiMLoadCase1 * (1 - (CompressionLoad / PhiNcLoadCase1))
                    ' Reduces the bending capacity linearly with the share of axial capacity used.
                    ' Once the compression reaches PhiNc, the moment is zero or negative, and that
                    ' load case is reported as N/A below.
                    MomentLoadCase2 = PhiMLoadCase2 * (1 - (CompressionLoad / PhiNcLoadCase2))

                    Add2("M*_LC1", MomentLoadCase1)
                    Add2("M*_LC2", MomentLoadCase2)

                    ' tipload_BC =  Bending moment / pole height

                    Ft_BC_LC1_max = MomentLoadCase1 / LeverArm
                    Ft_BC_LC2_max = MomentLoadCase2 / LeverArm

                    ' convert them to bending moment at the tip

                    ' best result provides the tip load that is the limit to be applied to the configuration 

                    Ftip_cap_LC1 = Ft_BC_LC1_max  'from same vertical load
                    Ftip_cap_LC2 = Ft_BC_LC2_max

                    Add2("tip cap LC1", Format(Ftip_cap_LC1, "0.0"))
                    Add2("tip cap LC2", Format(Ftip_cap_LC2, "0.0"))

                    ' if LC1 or 2 < 0 then invalid result
                    If Ftip_cap_LC1 > 0 Then
                        lblResult1.Text = Math.Round(Ftip_cap_LC1, 1)  'kN
                        ' LeverArm equals PoleHeight, so this moment is the reduced moment M*
                        ' again, rounded.
                        BendingMoment1Label.Text = Math.Round(Ftip_cap_LC1 * PoleHeight, 1)
                        results.Add(Math.Round(Ftip_cap_LC1, 1), "result1")
                        results.Add(Math.Round(Ftip_cap_LC1 * PoleHeight, 1), "bm1")
                    Else
                        lblResult1.Text = "N/A"
                        BendingMoment1Label.Text = "N/A"
                        results.Add("N/A", "result1")
                        results.Add("N/A", "bm1")
                        If bSilent = False Then
                            MsgBox("This configuration does not give a valid result for load case 1",
                                   64, "Pole strength")
                        End If
                    End If
                    If Ftip_cap_LC2 > 0 Then
                        lblResult2.Text = Math.Round(Ftip_cap_LC2, 1) 'kN
                        BendingMoment2Label.Text = Math.Round(Ftip_cap_LC2 * PoleHeight, 1)
                        results.Add(Math.Round(Ftip_cap_LC2, 1), "result2")
                        results.Add(Math.Round(Ftip_cap_LC2 * PoleHeight, 1), "bm2")
                    Else
                        lblResult2.Text = "N/A"
                        BendingMoment2Label.Text = "N/A"
                        results.Add("N/A", "result2")
                        results.Add("N/A", "bm2")
                        If bSilent = False Then
                            MsgBox("This configuration does not give a valid result for load case 2",
                                   64, "Pole strength")
                        End If
                    End If

                    ' do the vertical compression limit
                    '   Eq 13.13
                    lblVert.Text = "Vertical strength"
                    results.Add(("Vertical strength"), "vertlabel")
                    ' The vertical strength divides the load case 1 axial capacity by Phi and the
                    ' duration factor from txtDur1.
                    lblVertResult.Text = Math.Round(PhiNcLoadCase1 / (Phi * txtDur1.ToSingle), 1)
                    results.Add(Math.Round(PhiNcLoadCase1 / (Phi * txtDur1.ToSingle), 1), "vertical")
                    Add2("vert strength", lblVertResult.Text)


                    ' The debug window shows the sCalcs log built up by Add2. It opens only when
                    ' the stored option is "yes" and the run is not silent.
                    If api.GetPnWOpt("misc", "debugmode", "no") = "yes" AndAlso bSilent = False Then
                        Dim dlg As New frmCalcs
                        dlg.TextBox1.Text = sCalcs
                        dlg.Show()
                    End If
                End If
            Else
                If bSilent = False Then
                    MsgBox("Error calculating section modulus." & vbCrLf &
                           "Check section dimensions", MsgBoxStyle.Information,
                           "Pole Strength")
                Else
                    ' Silent callers get an empty collection. Non-silent callers also get one
                    ' through the Return after the If.
                    results.Clear()
                    Return results
                End If
            End If
            Return results
        Catch ex As Exception
            If bSilent = False Then MsgBox(ex.Message, 64, "LS calc")
            results.Clear()
            Return results
        End Try


    End Function


    ''' <summary>
    ''' Follows the same section codes and validity checks as CalcSectionModulus. Here an invalid or
    ''' unmatched configuration returns 0 instead of -100. The result is the ground-line area in
    ''' mm².
    ''' </summary>
    Private Function GLArea() As Single
        Dim grdln As Single

        If GndSection = 1 Then ' solid circle
            grdln = CSng(Math.PI) * GroundLineDiameter ^ 2 / 4
        ElseIf GndSection = 3 Then ' solid circle + decay band
            If Solid1Size <= 0 Or Decay1Size <= 0 Or Solid1Size + Decay1Size > GroundLineDiameter / 2 Then
                Return 0 ' invalid config
            End If
            ' Uses the decay size as the diameter of a removed core, so the area is π(D² -
            ' Decay1²)/4.
            grdln = CSng(Math.PI) * (GroundLineDiameter ^ 2 / 4 - Decay1Size ^ 2 / 4)
        ElseIf GndSection = 2 Then ' annulus
            If Solid1Size <= 0 Or Solid2Size <= 0 Or Solid1Size + Solid2Size >= GroundLineDiameter Then
                Return 0 ' invalid config
            End If
            ' Example: D = 0.3 and inner diameter 0.25 give π(0.09 - 0.0625)/4 ≈ 0.0216 m², or
            ' 21,600 mm² after scaling.
            grdln = CSng(Math.PI) * (GroundLineDiameter ^ 2 / 4 - (GroundLineDiameter - Solid1Size - Solid2Size) ^ 2 / 4)
        ElseIf GndSection = 5 Then ' rectangle
            grdln = GroundLineDiameter * Solid1Size
        ElseIf Solid1Size > 0 And Solid2Size > 0 And Decay1Size > 0 And Decay2Size > 0 Then ' annulus + decay
            If Solid1Size + Decay1Size + Solid2Size + Decay2Size >= GroundLineDiameter Then
                Return 0 ' invalid config
            End If
            grdln = CSng(Math.PI) * (GroundLineDiameter ^ 2 / 4 - Decay1Size ^ 2 / 4 - Decay2Size ^ 2 / 4)
        Else
            Return 0 ' invalid config
        End If
        Return grdln * 1000000.0 ' m^2->mm^2
    End Function


    ''' <summary>
    ''' The custom buttons map Permanent to Yes and This time to No. Both paths rebuild ThePole from
    ''' the current results first. The second argument False selects the for-this-instance-only
    ''' save.
    ''' </summary>
    Private Sub SavePole()

        Try
            Select Case ShowMsg("Do you want to save the pole to the database", "permanently or for this instance only?",
                                ShowMsgButtons.YesNoCancel, ShowMsgDefaultButton.Button2, "Save pole",
                                "Permanent", "This time", "Cancel", ShowMsgImage.None) ' gives result
                Case DialogResult.Yes
                    ' get pole details into the dictionary

                    Dim pret As Boolean
                    GetPoleDetails()
                    pret = api.AddPole2DB(ThePole)
                    ' show whether successful
                    If pret = True Then
                        MsgBox("Pole has been saved", 64, "Save pole")
                    Else
                        MsgBox("Error saving pole", 64, "Save pole")
                    End If
                Case DialogResult.No
                    GetPoleDetails()
                    Dim pret As Boolean
                    pret = api.AddPole2DB(ThePole, False)
                    If pret = True Then
                        MsgBox("Pole has been saved", 64, "Save pole")
                    Else
                        MsgBox("Error saving pole", 64, "Save pole")
                    End If

                Case DialogResult.Cancel
                    ' cancelled
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, 64, "Save pole")
        End Try
    End Sub


    ''' <summary>
    ''' Clears ThePole and fills it again, so no keys from an earlier save carry over. Results are
    ''' read from the label text, which means a calculation must have run on the current tab.
    ''' </summary>
    Private Sub GetPoleDetails()
        Dim Dnom As Single
        With ThePole
            .Clear()
            .Add("code", ID)
            .Add("description", ID)
            .Add("defLength", sLen)
            .Add("defSunk1", sSunk)
            .Add("defHeight", PoleHeight)
            .Add("material", "Wood")
            ' On the limit-state tab, both tip loads, the vertical strength and a mass in kg (the
            ' self weight in kN × 1000 / G) are stored. The safety-factor tab stores zeros for the
            ' vertical limit and the weight.
            If LScalc = True Then


                .Add("limitnowind", lblResult2.Text)
                .Add("limitultimate", lblResult1.Text)
                .Add("limitdownult", lblVertResult.Text)
                .Add("weightTotal", Math.Round(SelfWeight * 1000 / G, 0)) ' get self mass in kg
            Else
                .Add("limitnowind", lblResult2.Text)
                .Add("limitwind1", lblResult1.Text)
                .Add("limitdownult", 0)
                .Add("weightTotal", 0)
            End If
            .Add("Favourite", False)
            ' A Dnom_mid that calc3 has not set yet is replaced by an average diameter the API
            ' computes from the length.
            If Dnom_mid <= 0 Then
                Dnom = api.CalcAveDiam(sLen, "")
            Else
                Dnom = Dnom_mid
            End If
            .Add("diamAvLong", Dnom)
            .Add("geometry", True)
            .Add("setName", "Custom")
            If sRemarks.Length > 0 Then .Add("remarks", sRemarks)
        End With
    End Sub


    ''' <summary>
    ''' LScalc records which method is active, and GetPoleDetails and the printout use it. Clearing
    ''' the results stops one method's numbers from being saved under the other.
    ''' </summary>
    Private Sub TabControl1_Selected(sender As Object, e As TabControlEventArgs) Handles TabControl1.Selected
        If e.TabPageIndex = 0 Then
            lblVert.Text = ""
            lblVertResult.Text = ""
            LScalc = False
        Else
            LScalc = True
        End If
        ClearRes()

    End Sub

    Private Sub cmbPD_TextChanged(sender As Object, e As EventArgs) Handles PoleDescriptionCombo.TextChanged
        Calckd()

    End Sub

    ''' <summary>
    ''' Both density options share this handler because Kd depends on which one is checked.
    ''' </summary>
    Private Sub rad20_Click(sender As Object, e As EventArgs) Handles Radio50Percent.Click, Radio20Percent.Click
        Calckd()
    End Sub

    ''' <summary>
    ''' GndDiam only changes when the text parses. Kd is still recomputed, using the last valid
    ''' diameter.
    ''' </summary>
    Private Sub Sec1_TextChanged(sender As Object, e As EventArgs) Handles Sec1.TextChanged
        If Sec1.ValidSingle Then
            GndDiam = Sec1.ToSingle
        End If

        Calckd()
    End Sub

    Private Sub EXitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EXitToolStripMenuItem.Click
        Close()
    End Sub

    Private Sub PrintReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintReportToolStripMenuItem.Click
        ' print the report
        If TrialMode = False Then
            Try
                Dim vs As String = GetVers()
                If LScalc = True Then
                    ' The first argument tells the printout which method's results to print,
                    ' matching the active tab.
                    Printout(True, Me, vs, "")
                Else
                    Printout(False, Me, vs, "")
                End If
            Catch ex As Exception
                MsgBox(ex.Message, 64, "Print")
            End Try
        Else

            MsgBox("This function is not available in Trial mode", 64, "Trial")
        End If

    End Sub

    ''' <summary>
    ''' Builds a string of the form "v&lt;option version&gt;/&lt;assembly version&gt;" to pass to
    ''' the printout.
    ''' </summary>
    Private Function GetVers() As String
        Dim result As String = "v" & Options("version").ToString
        Dim a As System.Reflection.Assembly =
            GetType(frmMain).Assembly
        Dim assemblyName As System.Reflection.AssemblyName
        assemblyName = a.GetName()
        Dim ver As System.Version = assemblyName.Version
        result &= "/" & ver.ToString()
        Return result
    End Function
End Class
