' Calculates per-kilometre line constants for a three-phase overhead line from a chosen bare
' conductor and the phase heights and spacings entered on the form. Choosing a conductor code
' fills a property grid. The calculate button reads the diameter, material and strand count back
' from that grid by description, derives the geometric mean distance, the conductor's geometric
' mean radius and an earth-image correction, and writes five results into a result grid. Inputs
' can be saved to and restored from an XML file, and a PDF report is built from the input boxes
' and the result grid. Text comparison is case-insensitive for the whole file, and the description
' lookups rely on that.
Option Compare Text
Imports PNWCommon
Imports CustomControls
Imports MigraDoc.DocumentObjectModel.Styles
Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.DocumentObjectModel.Tables
Imports System.Drawing.Printing
Imports MigraDoc.Rendering
Imports System.Data
Imports System.IO

Public Class frmCapacitance

    ''' <summary>
    ''' Line geometry shared by DoCalc and Mean_Radius. d holds the conductor's overall diameter and
    ''' must be set before Mean_Radius runs. The length fields hold the entered spacings already
    ''' multiplied by 1000.
    ''' </summary>
    Dim GMD, d, GMDEquiv, GMDHori, GMDOther, len12, len13, len23 As Single
    ''' <summary>
    ''' Capacitance is in farads per kilometre; CapacitanceNano is the same value times 1e9, for
    ''' display in nF/km.
    ''' </summary>
    Dim Capacitance, CapacitanceNano As Single
    Dim freq As Integer
    Dim Ratio As Single
    Dim Reactance As Single
    ''' <summary>
    ''' Natural log of the ratio of the mean conductor-to-other-image distance to the mean
    ''' conductor-to-own-image distance. It is subtracted from ln(GMD/r) in the capacitance
    ''' denominator to allow for the ground.
    ''' </summary>
    Dim heightOffset As Single
    ''' <summary>
    ''' Distances from one conductor to the mirror image of another below ground. The
    ''' c1toimage1-style fields are distances from each conductor to its own image, which is twice
    ''' its height.
    ''' </summary>
    Dim c1toimage2 As Single
    Dim c2toimage3 As Single
    Dim c3toimage1 As Single
    Dim c1toimage1 As Single
    Dim c2toimage2 As Single
    Dim c3toimage3 As Single
    Dim heightA As Single
    Dim heightB As Single
    Dim heightC As Single
    Dim horAB As Single
    Dim horAC As Single
    Dim horBC As Single
    ''' <summary>
    ''' Height differences between phase pairs; with the entered slant spacings they give the
    ''' horizontal separations by Pythagoras.
    ''' </summary>
    Dim vertAB As Single
    Dim vertAC As Single
    Dim vertBC As Single
    Dim Inductance As Single
    Dim GMR As Single
    Dim LReactance As Single
    Dim Inductancemilli As Single
    ''' <summary>
    ''' Correction factor from txtFactor, added to ln(GMD/GMR) in the inductance formula.
    ''' </summary>
    Dim k As Single
    Dim cat_strand, strandNo, conductNo, steelNo As Short
    Dim steelD As Single
    Dim selFocus As Boolean
    Dim Impedance As Single
    Dim bCapFocus As Boolean
    ''' <summary>
    ''' Permittivity of free space in F/m, assigned in DoCalc.
    ''' </summary>
    Dim e0 As Single

    ''' <summary>
    ''' Codes of uninsulated conductors, used as the autocomplete list for txtCode.
    ''' </summary>
    Private CondSource As New AutoCompleteStringCollection()
    ''' <summary>
    ''' Conductor names keyed by code. The key lookup in txtCode_TextChanged decides whether the
    ''' typed text is a known bare conductor.
    ''' </summary>
    Private CondNames As New Collection()

    ''' <summary>
    ''' Temporary files created while building a report; Printout deletes them in its Finally block.
    ''' </summary>
    Private TempFiles As New System.Collections.Generic.List(Of String)

    ''' <summary>
    ''' Deletes each listed file, ignoring any that cannot be deleted. It then empties the list so
    ''' the same paths are not tried again on the next report.
    ''' </summary>
    Private Sub DeleteFiles(ByVal files As System.Collections.Generic.List(Of String))
        For Each f As String In files
            Try
                System.IO.File.Delete(f)
            Catch
            End Try
        Next
        files.Clear()
    End Sub

    ''' <summary>
    ''' Finds a conductor-grid row by the text of its first column and returns its second column.
    ''' Because Option Compare Text is on, "overall diameter" matches the row "Overall Diameter".
    ''' Returns an empty string when no row matches, so callers that convert the result to a number
    ''' must cope with that.
    ''' </summary>
    Private Function GetVal(ByVal desc As String) As Object
        For Each row As DataGridViewRow In dgvCond.Rows
            If row.Cells(0).Value = desc Then
                Return row.Cells(1).Value
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Same lookup against the result grid. The report uses it to copy the last calculated values,
    ''' so each result comes back as an empty string when no calculation has been run.
    ''' </summary>
    Private Function GetValRes(ByVal desc As String) As Object
        For Each row As DataGridViewRow In dgvResult.Rows
            If row.Cells(0).Value = desc Then
                Return row.Cells(1).Value
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Sets the shared GMR by multiplying the radius d/2 by a factor chosen from the material and
    ''' strand count, so DoCalc must assign d first. Example: a 19-strand AAC conductor with d = 20
    ''' gives GMR = 0.758 × 10 = 7.58. Select Case matching on the material is case-insensitive
    ''' under Option Compare Text.
    ''' </summary>
    Private Sub Mean_Radius()
        Try
            Dim type As String = GetVal("Material").ToString
            Select Case type
                Case "AAC", "AAAC", "Copper", "Steel"
                    ' Reads the row "Number of strands", which the conductor grid holds only when
                    ' no ACSR core/outer split was found for the conductor.
                    Dim ans As Short = GetVal("number of Strands")
                    If ans = 7 Then
                        GMR = 0.726 * (d / 2)
                    ElseIf ans = 19 Then
                        GMR = 0.758 * (d / 2)
                    ElseIf ans = 37 Then
                        GMR = 0.768 * (d / 2)
                    ElseIf ans = 61 Then
                        GMR = 0.772 * (d / 2)
                    ElseIf ans = 91 Then
                        GMR = 0.774 * (d / 2)
                    ElseIf ans = 127 Then
                        GMR = 0.776 * (d / 2)
                    ElseIf ans = 169 Then
                        GMR = 0.779 * (d / 2)

                    ElseIf ans = 1 Then
                        GMR = 0.779 * (d / 2)
                    Else
                        MsgBox("Invalid conductor - may be an insulated conductor or invalid/null database entry", MsgBoxStyle.Information, "radius")
                        ' Falls back to the radius times e^-0.25 (about 0.7788 of the radius), the
                        ' solid round conductor value, after warning the user.
                        GMR = (d / 2) * Math.Exp(-0.25)
                    End If

                Case "ACSR", "ACSR2", "AACSR"

                    ' The outer strand count is read with Val, so a missing row gives 0 and
                    ' reaches the default branch.
                    Dim ans As Short = Val(GetVal("number of outer Strands"))
                    If ans = 3 Then
                        GMR = 0.464 * (d / 2)
                    ElseIf ans = 4 Then
                        GMR = 0.545895 * (d / 2)
                    ElseIf ans = 6 Then
                        GMR = 0.7137525 * (d / 2)
                    ElseIf ans = 12 Then
                        GMR = 0.859 * (d / 2)

                    ElseIf ans = 26 Then
                        GMR = 0.809 * (d / 2)
                    ElseIf ans = 30 Then
                        GMR = 0.756226757 * (d / 2)
                    ElseIf ans = 54 Then
                        GMR = 0.756227 * (d / 2)
                    Else
                        MsgBox("Conductor geometric mean radius (GMR) formula unknown - Default GMR formula used")
                        GMR = (d / 2) * Math.Exp(-0.25)
                    End If
                Case Else
                    ' Other material names containing ACSR use the same outer-strand table.
                    ' String.Contains is an ordinal, case-sensitive test, unlike the Select Case
                    ' above.
                    If type.Contains("ACSR") Then
                        Dim ans As Short = Val(GetVal("number of outer Strands"))
                        If ans = 3 Then
                            GMR = 0.464 * (d / 2)
                        ElseIf ans = 4 Then
                            GMR = 0.545895 * (d / 2)
                        ElseIf ans = 6 Then
                            GMR = 0.7137525 * (d / 2)
                        ElseIf ans = 12 Then
                            GMR = 0.859 * (d / 2)

                        ElseIf ans = 26 Then
                            GMR = 0.809 * (d / 2)
                        ElseIf ans = 30 Then
                            GMR = 0.756226757 * (d / 2)
                        ElseIf ans = 54 Then
                            GMR = 0.756227 * (d / 2)
                        Else
                            MsgBox("Conductor geometric mean radius (GMR) formula unknown - Default GMR formula used")
                            GMR = (d / 2) * Math.Exp(-0.25)
                        End If
                    Else
                        MsgBox("Conductor material is unknown", MsgBoxStyle.Information, "Radius")
                        GMR = 0
                    End If
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Empties both grids, so results from a previous conductor are not left showing after the code
    ''' changes.
    ''' </summary>
    Private Sub Clear()
        dgvResult.Rows.Clear()
        dgvCond.Rows.Clear()
    End Sub

    Private Function ValidInputs() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Rejects a calculation when any height, any spacing or the frequency reads as zero, naming
    ''' the failing group. Or evaluates every operand within each test. Any exception while reading
    ''' the boxes also returns False, without a message.
    ''' </summary>
    Private Function Valid2() As Boolean
        Try
            If txtHtA.ToSingle = 0 Or txtHtB.ToSingle = 0 Or txtHtC.ToSingle = 0 Then
                MsgBox("Ensure that Conductor heights above ground are entered and valid", MsgBoxStyle.Information, "Line Reactance")
                Return False
            ElseIf txtLen12.ToSingle = 0 Or txtLen23.ToSingle = 0 Or txtLen13.ToSingle = 0 Then
                MsgBox("Ensure that Interphase distances are entered and valid", MsgBoxStyle.Information, "Line Reactance")
                Return False
            ElseIf txtFreq.ToSingle = 0 Then
                MsgBox("Ensure a valid Supply Frequency is entered", MsgBoxStyle.Information, "Line Reactance")
                Return False
            End If
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Setting Text here raises TextChanged, which reloads the conductor grid.
    ''' </summary>
    Private Sub txtCode_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.DoubleClick
        txtCode.Text = modCommon.Api.SelCond
    End Sub

    ''' <summary>
    ''' Configures both grids as read-only two-column tables, builds the autocomplete list, loads
    ''' the stored frequency and shows a metric-only notice. Everything sits inside one Try, so a
    ''' failure part way through leaves the later steps undone.
    ''' </summary>
    Private Sub frmCapacitance_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            With dgvResult
                .AllowUserToAddRows = False : .AllowUserToDeleteRows = False : .AllowUserToOrderColumns = False : .AllowUserToResizeRows = False : .RowHeadersVisible = False
                .Columns.Add("Item", "Item")
                .Columns.Add("Value", "Value")
                .Columns(0).Width = 220 : .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                .ReadOnly = True
            End With

            With dgvCond
                .AllowUserToAddRows = False : .AllowUserToDeleteRows = False : .AllowUserToOrderColumns = False : .AllowUserToResizeRows = False : .RowHeadersVisible = False
                .Columns.Add("Property", "Property")
                .Columns.Add("Value", "Value")
                .Columns(0).Width = 140 : .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                .ReadOnly = True
            End With

            Me.Icon = modCommon.Api.FormIcon

            Util.SetFonts(Me)

            ' Only conductors whose Insulation is blank, "none" or "no" are added, so insulated
            ' conductors are neither offered nor accepted by txtCode_TextChanged.
            For Each cond In modCommon.CondsDB
                If (cond.Insulation = "") Or (cond.Insulation = "none") Or (cond.Insulation = "no") Then
                    CondSource.Add(cond.Code)
                    CondNames.Add(cond.name1, cond.Code)
                End If
            Next

            With txtCode
                .AutoCompleteCustomSource = CondSource
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .AutoCompleteSource = AutoCompleteSource.CustomSource
            End With

            ' Frequency comes from the stored reactance options, defaulting to 50 when none is
            ' stored; the correction factor starts at 0.
            txtFreq.Text = modCommon.Api.GetPnWOpt("reactance", "freq", "50")
            txtFactor.Text = "0"

            ' For non-metric settings the notice keeps appearing until the user answers Yes in the
            ' check dialog, which stores msgdisplay = False under reactance in the options ini
            ' file.
            If Not PnWAPI.clsPnWAPI.Metric Then
                Dim ini As New IniReader(PnWAPI.clsPnWAPI.Options("optionsinipath"))
                Dim msgdisp As Boolean = ini.ReadBoolean("msgdisplay", "reactance", True)
                If msgdisp Then
                    Dim checkdlg As New clsMsgCheck
                    Dim ans = checkdlg.Response("Reactance", "Note - this is a metric only module")
                    If ans = MsgBoxResult.Yes Then
                        ini.Write("msgdisplay", "reactance", False)
                    End If
                End If
            End If

            ' The background image stays only in trial mode.
            If Not TrialMode Then
                BackgroundImage = Nothing
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the conductor grid whenever the code text changes, but fills it only once the text
    ''' matches a known bare conductor key; partial typing leaves both grids empty. When the second
    ''' name yields an ACSR core strand count above zero, the grid shows core and outer strands.
    ''' Otherwise it shows a single strand count, and that choice decides which row Mean_Radius
    ''' reads.
    ''' </summary>
    Private Sub txtCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged
        Try
            Dim q As PnWAPI.clsPnWAPI.CondParameters
            Dim AA As New ElectricalHelps.ACSRCond
            Clear()
            ' Collection key lookup is case-insensitive, so a code typed in any case is accepted.
            If CondNames.Contains(txtCode.Text) Then
                q = PnWAPI.clsPnWAPI.CondDB(txtCode.Text)
                Dim name2 As String = q.Name2
                If Not IsDBNull(name2) AndAlso name2.Length > 0 Then
                    AA = ElectricalHelps.GetACSRStrands(name2)
                Else
                    AA = Nothing
                End If

                With dgvCond
                    ' These descriptions are the keys GetVal and Mean_Radius search for; renaming
                    ' a row breaks those lookups.
                    .Rows.Add("Name 1", q.Name1)
                    .Rows.Add("Material", q.Material)
                    .Rows.Add("Overall Diameter", q.InitDiam)
                    name2 = q.Name2
                    If Not IsNothing(AA) AndAlso AA.CoreStrands > 0 Then
                        .Rows.Add("Name", name2)

                        .Rows.Add("Number of Core strands", AA.CoreStrands)
                        .Rows.Add("Core Strand Diameter", AA.CoreDiam)

                        .Rows.Add("Number of Outer strands", AA.OuterStrands)
                        .Rows.Add("Outer Strand Diameter", AA.OuterDiam)
                    Else
                        .Rows.Add("Number of strands", q.NumStrands)
                        .Rows.Add("Strand Diameter", q.StrandDiam)
                    End If

                End With
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        DoCalc()
    End Sub
    ''' <summary>
    ''' Validates the inputs, derives horizontal separations from slant spacings and height
    ''' differences, reads the diameter and sets GMR, then computes and lists the five results. The
    ''' result grid is cleared first, so a run stopped by validation or an exception shows nothing
    ''' from an earlier run.
    ''' </summary>
    Private Sub DoCalc()
        Try
            dgvResult.Rows.Clear()
            If ValidInputs() Then
                If Valid2() Then
                    ' Spacings and heights are multiplied by 1000, so 1.2 becomes 1200. GMD enters
                    ' only as ratios with d/2 and GMR, and the image distances only as ratios with
                    ' each other, so this scale has to match the unit of the diameter.
                    len12 = Math.Abs(txtLen12.ToSingle) * 1000
                    len23 = Math.Abs(txtLen23.ToSingle) * 1000
                    len13 = Math.Abs(txtLen13.ToSingle) * 1000
                    heightA = txtHtA.ToSingle * 1000
                    heightB = txtHtB.ToSingle * 1000
                    heightC = txtHtC.ToSingle * 1000
                    vertAB = Math.Abs(heightA - heightB)
                    vertAC = Math.Abs(heightA - heightC)
                    vertBC = Math.Abs(heightB - heightC)
                    ' Triangle check: no spacing may exceed the sum of the other two. For example,
                    ' spacings 1, 1 and 3 fail because 1000 + 1000 < 3000.
                    If (len12 + len23 < len13) Or (len13 + len23 < len12) Or (len13 + len12 < len23) Then
                        MsgBox("Invalid Inter-phase distances", MsgBoxStyle.Information, "Reactance")
                        Exit Sub
                    End If
                    ' A slant spacing shorter than its pair's height difference would make the
                    ' square root below negative, so it is rejected.
                    If len12 < vertAB Or len13 < vertAC Or len23 < vertBC Then
                        MsgBox("Invalid Input Parameters, Check Entered Heights Above Ground and Conductor Spacing", MsgBoxStyle.Information, "Reactance")
                        Exit Sub
                    End If
                    ' Horizontal separation of each pair. For example, spacing 1.0 with heights 10
                    ' and 10 gives vertAB = 0 and horAB = 1000.
                    horAB = Math.Sqrt((len12 ^ 2) - (vertAB ^ 2))
                    horAC = Math.Sqrt((len13 ^ 2) - (vertAC ^ 2))
                    horBC = Math.Sqrt((len23 ^ 2) - (vertBC ^ 2))


                    k = txtFactor.ToSingle
                    ' Assigning GetVal's result converts it to Single, so a missing diameter row
                    ' throws and the calculation ends in the Catch.
                    d = GetVal("overall diameter")
                    freq = txtFreq.Text
                    ' Must follow the assignment of d, since Mean_Radius reads it.
                    Mean_Radius()
                    ' Cube root of the three spacings' product; three spacings of 1000 give 1000.
                    GMD = (len12 * len13 * len23) ^ (1 / 3)
                    ' Capacitance uses the physical radius d/2, whereas inductance below uses GMR;
                    ' with d = 20 and GMD = 1000, Ratio = 100.
                    Ratio = GMD / (d / 2)

                    ' A conductor's distance to its own image is twice its height. Its distance to
                    ' another conductor's image is the hypotenuse of their summed heights and
                    ' their horizontal separation.
                    c1toimage1 = 2 * heightA
                    c2toimage2 = 2 * heightB
                    c3toimage3 = 2 * heightC
                    c1toimage2 = Math.Sqrt((heightA + heightB) ^ 2 + horAB ^ 2)
                    c2toimage3 = Math.Sqrt((heightB + heightC) ^ 2 + horBC ^ 2)
                    c3toimage1 = Math.Sqrt((heightA + heightC) ^ 2 + horAC ^ 2)
                    ' A zero distance would make the logarithm below undefined.
                    If c1toimage1 = 0 Or c2toimage2 = 0 Or c3toimage3 = 0 Or c1toimage2 = 0 Or c2toimage3 = 0 Or c3toimage1 = 0 Then
                        MsgBox("Invalid Inter-phase distances", MsgBoxStyle.Information, "Reactance")
                        Exit Sub
                    End If
                    ' For three phases at height 10 with 1.0 spacing, c1toimage1 = 20000 and
                    ' c1toimage2 = √(20000² + 1000²) ≈ 20025, so heightOffset ≈ ln(20025/20000) ≈
                    ' 0.00125.
                    heightOffset = Math.Log((c1toimage2 * c2toimage3 * c3toimage1) ^ (1 / 3) / (c1toimage1 * c2toimage2 * c3toimage3) ^ (1 / 3))

                    e0 = 0.000000000008854
                    ' 2πε0/(ln(GMD/r) − heightOffset) is per metre, and times 1000 gives F/km. In
                    ' the example, 5.563e-8 / (4.605 − 0.00125) ≈ 1.208e-8 F/km, shown as 12.08
                    ' nF/km.
                    Capacitance = (1000 * (2 * Math.PI * e0)) / (Math.Log(Ratio) - heightOffset)
                    CapacitanceNano = Capacitance * 1000000000
                    dgvResult.Rows.Add("Capacitance (nF/km)", System.Math.Round(CapacitanceNano, 2))
                    ' 1/(ωC) with C in F/km gives Ω·km, and the extra factor 1e6 converts it to
                    ' MΩ·km. At 50 Hz the example gives 1/(314.16 × 1.208e-8 × 1e6) ≈ 0.26.
                    Reactance = 1 / ((2 * Math.PI * freq) * Capacitance * 1000000)
                    dgvResult.Rows.Add("Shunt capacitive reactance (M.Ω.km)", System.Math.Round(Reactance, 2))
                    ' 0.2 times ln(GMD/GMR) plus the correction factor, in mH/km. With GMD = 1000,
                    ' GMR = 7.58 and k = 0 this is 0.2 × 4.882 ≈ 0.98 mH/km.
                    Inductancemilli = 0.2 * (Math.Log(GMD / GMR) + k)
                    Inductance = Inductancemilli / 1000
                    dgvResult.Rows.Add("Inductance (mH/km)", System.Math.Round(Inductancemilli, 2))
                    ' ωL with L in H/km gives Ω/km; in the example, 314.16 × 0.000976 ≈ 0.31 Ω/km
                    ' at 50 Hz.
                    LReactance = (2 * Math.PI * freq) * Inductance
                    dgvResult.Rows.Add("Inductive reactance (Ω/km)", System.Math.Round(LReactance, 2))


                    ' √(L/C) with both per kilometre, so the length unit cancels; in the example,
                    ' √(0.000976 / 1.208e-8) ≈ 284 Ω.
                    Impedance = Math.Sqrt(Inductance / Capacitance)
                    dgvResult.Rows.Add("Characteristic impedance (Ω)", System.Math.Round(Impedance, 2))

                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the current inputs, not the results, as a DataTable named reactance with item/value
    ''' rows. The rows hold a type marker of capacitance, the save time, the assembly version, each
    ''' input box by control name and the correction-factor check box. Loading matches rows by these
    ''' control names, so renaming a control stops earlier files from restoring it.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        If Not TrialMode Then
            Try
                Dim assem As System.Reflection.Assembly = GetType(frmCapacitance).Assembly
                Dim assemname As System.Reflection.AssemblyName = assem.GetName
                Dim ver As System.Version = assemname.Version
                Dim sver = ver.ToString

                Dim tbl As New DataTable
                tbl.TableName = "reactance"
                tbl.Columns.Add("item") : tbl.Columns.Add("value")
                tbl.Rows.Add("type", "capacitance")
                tbl.Rows.Add("saved", Now)
                tbl.Rows.Add("version", sver)
                For Each ctrl As control In New Control() {txtCode, txtFactor, txtFreq, txtHtA, txtHtB, txtHtC, txtLen12, txtLen13, txtLen23}
                    tbl.Rows.Add(ctrl.Name, ctrl.Text)
                Next
                tbl.Rows.Add(chkCorrFact.Name, chkCorrFact.Checked)

                With SaveFileDialog1
                    .Filter = "PnW 7 file|*.pnwx"
                    .OverwritePrompt = True

                    ' Cancelling the dialog leaves without writing anything.
                    If .ShowDialog() <> DialogResult.OK Then Exit Sub
                    Dim Filename As String = .FileName
                End With

                tbl.WriteXml(SaveFileDialog1.FileName)
                MsgBox("File has been saved", MsgBoxStyle.Information, "Reactance")

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
            End Try
        Else
            MsgBox("This function is not available in Trial mode", MsgBoxStyle.Information, "Trial")
        End If
        
    End Sub

    ''' <summary>
    ''' Loads a saved file into the input boxes without rerunning the calculation. Setting txtCode
    ''' raises TextChanged, which refills the conductor grid and clears the results when the code
    ''' differs. The XML reader prohibits DTDs and has no resolver.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        If Not PNWCommon.modVarious.TrialMode Then
            Try
                Dim tbl As New DataTable()
                ' Columns are declared before ReadXml so the table's schema has the item and value
                ' columns the saved rows use.
                tbl.Columns.Add("item") : tbl.Columns.Add("value")
                tbl.TableName = "reactance"
                With OpenFileDialog1
                    .Filter = "PnW 7 file|*.pnwx"
                    .CheckFileExists = True
                    If .ShowDialog() <> DialogResult.OK Then Exit Sub
                    Dim Filename As String = .FileName
                End With
                Dim settings As New System.Xml.XmlReaderSettings()
                settings.DtdProcessing = System.Xml.DtdProcessing.Prohibit
                settings.XmlResolver = Nothing
                Using reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(OpenFileDialog1.FileName, settings)
                    tbl.ReadXml(reader)
                End Using
                ' Only the first "type" row is checked: a value other than capacitance aborts the
                ' load, and a file with no type row is accepted.
                For Each rrow As DataRow In tbl.Rows
                    If rrow("item") = "type" Then
                        If rrow("value") = "capacitance" Then
                            Exit For
                        Else
                            MsgBox("This is not a Reactance file", MsgBoxStyle.Information, "Reactance")
                            Exit Sub
                        End If
                    End If
                Next
                ' Each box takes the value of the first row whose item equals its control name; a
                ' box with no matching row keeps its current text.
                For Each c As control In New Control() {txtCode, txtFactor, txtFreq, txtHtA, txtHtB, txtHtC, txtLen12, txtLen13, txtLen23}

                    For Each rrow As DataRow In tbl.Rows
                        If rrow("item") = c.Name Then
                            c.Text = rrow("value")
                            Exit For
                        End If
                    Next
                Next

                For Each rrow As DataRow In tbl.Rows
                    If rrow("item") = chkCorrFact.Name Then
                        ' The stored text True or False is converted to Boolean on assignment.
                        chkCorrFact.Checked = rrow("value")
                        Exit For
                    End If
                Next


            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
            End Try
        Else
            MsgBox("This function is not available in Trial mode", MsgBoxStyle.Information, "Trial")
        End If
    End Sub
    Private Sub ExitToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem1.Click
        Close()
    End Sub
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Close()
    End Sub
    ''' <summary>
    ''' Builds an A4 MigraDoc document through AddContent, renders it to a PDF named after a fresh
    ''' temporary file, and opens it. The base temp file and the logo image are queued in TempFiles
    ''' and deleted in Finally, after rendering has embedded the image. The PDF path itself is not
    ''' queued, so the file remains for the viewer.
    ''' </summary>
    Sub Printout()
        Try

            Dim doc As New Document
            Dim fSec As New Section
            Dim strTempBase As String = System.IO.Path.GetTempFileName()
            TempFiles.Add(strTempBase)
            Dim strTempFile As String = strTempBase & ".pdf"
            With doc.Info
                .Author = "SylaVia"
                .Title = "Line Reactance report"
            End With

            PnWCommon2.modMisc.DefineStyles(doc)
            fSec = doc.AddSection
            fSec.PageSetup = doc.DefaultPageSetup.Clone() ' MigraDoc 6 keeps DefaultPageSetup unchanged
            fSec.PageSetup.PageFormat = PageFormat.A4
            fSec.PageSetup.LeftMargin = Unit.FromCentimeter(2)
            fSec.PageSetup.RightMargin = "1cm"
            AddContent(fSec)
            Dim renderer As New PdfDocumentRenderer()
            renderer.Document = doc
            renderer.RenderDocument()
            renderer.PdfDocument.Save(strTempFile)
            Process.Start(strTempFile)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Print report")
        Finally
            DeleteFiles(TempFiles)
        End Try
    End Sub
    ''' <summary>
    ''' Adds the title, a footer with date, time, version and logo, and a two-column table. The
    ''' table lists the inputs, a blank spacer row and the five results read back from the result
    ''' grid.
    ''' </summary>
    Private Sub AddContent(ByVal asec As Section)
        Try

            Dim picpath As String = ""
            With asec
                Dim txt As String = "Line Reactance Report"
                .AddParagraph(txt, "Title")
                Dim verr = "v" & PnWAPI.clsPnWAPI.Options("version").ToString

                Dim tblHeader As Paragraph : tblHeader = New Paragraph
                tblHeader.AddText(Now.ToShortDateString & " " & Now.ToShortTimeString)
                tblHeader.AddTab() : tblHeader.AddTab()
                tblHeader.AddText("Report by Poles 'n' Wires " & verr & " #" & PNWCommon.Util.LicColl("serial"))
                ' The logo resource is written to a PNG in the temp folder because AddImage takes
                ' a file path; both the base temp file and the PNG are queued for deletion by
                ' Printout.
                Dim tempBase As String = System.IO.Path.GetTempFileName()
                Dim tempFile As String = tempBase & ".png"
                TempFiles.Add(tempBase) : TempFiles.Add(tempFile)
                Using res As System.Drawing.Bitmap = My.Resources.logo30mm600dpi, img As New System.Drawing.Bitmap(res)
                    img.Save(tempFile, System.Drawing.Imaging.ImageFormat.Png)
                End Using
                Dim pic As Shapes.Image = tblHeader.AddImage(tempFile)
                pic.LockAspectRatio = True
                pic.Height = "15mm"
                .Footers.Primary.Add(tblHeader)


                Dim tbl As MigraDoc.DocumentObjectModel.Tables.Table : tbl = .AddTable()

                tbl.BottomPadding = MigraDoc.DocumentObjectModel.Unit.FromMillimeter(2)
                tbl.AddColumn("8cm") : tbl.AddColumn("3cm")


                ' Number of input rows at the top of the table: nine, or ten when the correction
                ' factor is included; the border boxes below depend on it.
                Dim rowsused As Short = 9

                AddaRow(tbl, "Conductor", txtCode.Text)
                AddaRow(tbl, "Material", GetVal("material").ToString)
                AddaRow(tbl, "Phase A ht above ground", txthtA.Text)
                AddaRow(tbl, "Phase B ht above ground", txthtB.Text)
                AddaRow(tbl, "Phase C ht above ground", txthtC.Text)
                AddaRow(tbl, "Phase distance A to B", txtlen12.Text)
                AddaRow(tbl, "Phase distance B to C", txtlen23.Text)
                AddaRow(tbl, "Phase distance A to C", txtlen13.Text)
                AddaRow(tbl, "Supply frequency", txtFreq.Text)
                If chkCorrFact.Checked Then
                    AddaRow(tbl, "Correction factor", txtFactor.Text)
                    rowsused = 10
                End If


                ' Spacer row between inputs and results; it sits at index rowsused and is left
                ' outside both boxes.
                AddaRow(tbl, "", "")

                AddaRow(tbl, "Capacitance (nF/km)", GetValRes("Capacitance (nF/km)").ToString)
                AddaRow(tbl, "Shunt capacitive reactance (M.Ω.km)", GetValRes("Shunt capacitive reactance (M.Ω.km)").ToString)
                AddaRow(tbl, "Inductance (mH/km)", GetValRes("Inductance (mH/km)").ToString)
                AddaRow(tbl, "Inductive reactance (Ω/km)", GetValRes("Inductive reactance (Ω/km)").ToString)
                AddaRow(tbl, "Characteristic impedance (Ω)", GetValRes("Characteristic impedance (Ω)").ToString)

                ' SetEdge takes start column, start row, column count and row count. The first box
                ' covers input rows 0 to rowsused − 1, and the second covers the five result rows
                ' from rowsused + 1; without the factor that is rows 0–8 and 10–14.
                tbl.SetEdge(0, 0, 2, rowsused, Edge.Box Or Edge.Interior, BorderStyle.Single, Unit.FromMillimeter(0.1))
                tbl.SetEdge(0, rowsused + 1, 2, 5, Edge.Box Or Edge.Interior, BorderStyle.Single, Unit.FromMillimeter(0.1))

                .AddParagraph("", "Title")
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Print report; content")
        End Try


        End Sub

    ''' <summary>
    ''' Adds one table row and fills each column's cell with the matching string, so callers must
    ''' pass at least as many strings as the table has columns.
    ''' </summary>
    Private Sub AddaRow(ByRef tabl As Table, ByVal ParamArray things() As String)
        Dim dRow As MigraDoc.DocumentObjectModel.Tables.Row : dRow = tabl.AddRow()
        For i As Short = 0 To tabl.Columns.Count - 1
            Dim cell = dRow.Cells(i)
            cell.AddParagraph(things(i))
        Next
    End Sub

    ''' <summary>
    ''' Report printing is blocked in trial mode, like saving and opening.
    ''' </summary>
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        If Not PNWCommon.modVarious.TrialMode Then
            Printout()
        Else
            MsgBox("This function is not available in Trial mode", MsgBoxStyle.Information, "Trial")
        End If
    End Sub
End Class
