Imports JalriMex
Imports SagCalcOneInstalation

Public Class JalriMexTests
    ' Drake 795 kcmil 26/7 ACSR: published dimensions and the Aluminum Association stress-strain
    ' polynomials (psi against % strain, on the total area): A initial and C 10-year creep of the
    ' aluminium, B initial and D 10-year creep of the steel core.
    Private Shared ReadOnly Drake As Object(,) = {
        {"TotalArea_in2", 0.7261}, {"NominalOd_in", 1.108}, {"TotalRTS_lbf", 31500.0}, {"MaxOpTemp_C", 100.0},
        {"WireFileRefTemp_C", 21.1}, {"TotalNominalWeight_lbpkft", 1094.0}, {"AreaAL_in2", 0.6245}, {"AreaCore_in2", 0.1016},
        {"A0_PSI", -1213.0}, {"A1_PSI", 44308.1}, {"A2_PSI", -14004.4}, {"A3_PSI", -37618.0}, {"A4_PSI", 30676.0},
        {"B0_PSI", -69.3}, {"B1_PSI", 38629.0}, {"B2_PSI", 3998.1}, {"B3_PSI", -45713.0}, {"B4_PSI", 27892.0},
        {"C0_PSI", -544.8}, {"C1_PSI", 21426.8}, {"C2_PSI", -18842.2}, {"C3_PSI", 5495.0}, {"C4_PSI", 0.0},
        {"D0_PSI", 47.1}, {"D1_PSI", 36211.3}, {"D2_PSI", 12201.4}, {"D3_PSI", -72392.0}, {"D4_PSI", 46338.0},
        {"FinalElasticityAL_psiNet", 64000.0}, {"FinalElasticityCore_psiNet", 37000.0},
        {"ThermalExpansionAL_F", 0.0000128}, {"ThermalExpansionCore_F", 0.0000064}}

    Private Shared Function Criteria(rts As Double, t As Double, wind As Double, ice As Double, k As Double, desc As String) As SingleAutoSaggingCriteriaType
        Return New SingleAutoSaggingCriteriaType With {.PcntRTS = rts, .theWeatherCase = New SingleWeatherCaseType With {
            .WireTempT = t, .WindVelocity = wind, .WireIceThickness = ice, .WireIceDensity = 57, .NescConstant = k, .AirDensityFactor = 0.00256, .Description = desc}}
    End Function

    ''' <summary>The engine input as 002's CalcAll_Click builds it, for a 1000 ft span under a heavy
    ''' ice load (0.5 in ice, 4 lb/ft² wind, 0 °F, k 0.31) limited to 60 % RTS.</summary>
    Private Shared Function DrakeInput(dir As String, temps As Decimal()) As SagCalcHelper
        Dim tbl As New DataTable("conductors")
        tbl.Columns.Add("ConcantenatedConductorName")
        tbl.Columns.Add("Conductor")
        For i = 0 To Drake.GetLength(0) - 1
            tbl.Columns.Add(CStr(Drake(i, 0)), GetType(Double))
        Next
        Dim row = tbl.NewRow()
        row("ConcantenatedConductorName") = "Drake 26/7" : row("Conductor") = "ACSR"
        For i = 0 To Drake.GetLength(0) - 1
            row(CStr(Drake(i, 0))) = Drake(i, 1)
        Next
        tbl.Rows.Add(row)
        tbl.WriteXml(Path.Combine(dir, "wirefilesdata.xml"), XmlWriteMode.WriteSchema)

        Dim helper As New SagCalcHelper
        Dim p = helper.CalcParamsOrig
        p.OutputDirectory = dir
        p.databasefilename = Path.Combine(dir, "wirefilesdata.xml")
        p.InstallCondition = New DORVINEXSagCalcInstallCondition With {.Sspan = 1000, .Sincline = 0}
        p.Conductor = New DORVINEXSagCalcConductor With {.Name = "Drake 26/7", .ConductorProperty = New ConductorProperty}
        Dim one As New DORVINEXSagCalcConductorOneCaseOfInstallation
        p.Conductor.OneCaseOfInstallation = one
        one.AutoSaggingCriteria = New DORVINEXSagCalcConductorOneCaseOfInstallationAutoSaggingCriteria With {.UseAutoSagging = "Yes",
            .Installation = Criteria(1, 15.6, 0, 0, 0, "Line -1"), .LowTemperature = Criteria(1, 0, 0, 0, 0, "Line -1"),
            .HighTemperature = Criteria(1, 15.6, 0, 0, 0, "Line -1"), .GustLoad = Criteria(1, 0, 0, 0, 0, "Line -1"),
            .IceLoad = Criteria(0.6, -17.8, 39.5, 0.5, 0.31, "Heaviest load (initial)")}
        one.InitialInstallation = New AllCalculationType
        one.StringingChartCalc = New DORVINEXSagCalcConductorOneCaseOfInstallationStringingChartCalc With {.StringingChartInput =
            New DORVINEXSagCalcConductorOneCaseOfInstallationStringingChartCalcStringingChartInput With {
                .StartTemperature = -10, .TemperatuteStep = 5, .EndTemperature = 99, .Iteration = 20, .TempList = temps}}
        one.AfterLoadCalc = New DORVINEXSagCalcConductorOneCaseOfInstallationAfterLoadCalc With {.AfterLoadCalcInput =
            New AfterLoadCalculationTypeAfterLoadCalcInput With {.Iteration = 20, .StartTemperature = -40, .TemperatuteStep = 5, .EndTemperature = 99, .TempList = temps}}
        one.KneePointAfterInitialInstallation = New AllCalculationType With {.Iteration = 20}
        one.WindIceAndColdTSag = New DORVINEXSagCalcConductorOneCaseOfInstallationWindIceAndColdTSag With {.Iteration = 20}
        one.AfterWindIceLoadCalc = New DORVINEXSagCalcConductorOneCaseOfInstallationAfterWindIceLoadCalc With {.AfterLoadCalcInput =
            New AfterLoadCalculationTypeAfterLoadCalcInput With {.Iteration = 20, .StartTemperature = -40, .TemperatuteStep = 5, .EndTemperature = 99, .TempList = temps}}
        one.YearCreepCalc = New DORVINEXSagCalcConductorOneCaseOfInstallationYearCreepCalc With {.Iteration = 20, .CreepTemperature = 21.1D, .CreepA = 0.1, .Creepb = 0.2}
        For Each yr In {30, 10}
            Dim c As New CreepYearType With {.CreepYear = yr, .CreepYearCalcInput = New CreepYearTypeCreepYearCalcInput With {.StartTemperature = -40, .TemperatuteStep = 5, .EndTemperature = 99}}
            If yr = 30 Then one.YearCreepCalc.ThirtyYrCreep = c Else one.YearCreepCalc.TenYrCreep = c
        Next
        one.TemperatureAtMaxSagCalculation = New AllCalculationType With {.Iteration = 20}
        one.TemperatureAtMaxSagCalculation.SagFt.Value = 42.7
        p.DoYearsCreep = False
        Return helper
    End Function

    <Fact>
    Public Sub DrakeTensionFallsAndSagRisesWithTemperatureAndFinalSagsExceedInitial()
        Dim temps = {-20D, 0D, 20D, 40D, 60D, 80D}
        Dim helper = DrakeInput(NewTempDir(), temps)
        helper.CalcParamsOrig = helper.controller.performCalc(helper.CalcParamsOrig)
        Dim one = helper.CalcParamsOrig.Conductor.OneCaseOfInstallation

        Dim initial = one.StringingChartCalc.StringingChartOutout.Take(temps.Length).ToArray()
        Dim final = one.AfterWindIceLoadCalc.AfterLoadCalcOutput.Take(temps.Length).ToArray()
        For i = 1 To temps.Length - 1
            Assert.Equal(CDbl(temps(i)), initial(i).TC, 3)
            Assert.True(initial(i).H.Value < initial(i - 1).H.Value, "initial tension falls at " & temps(i))
            Assert.True(initial(i).SagFt.Value > initial(i - 1).SagFt.Value, "initial sag rises at " & temps(i))
            Assert.True(final(i).H.Value < final(i - 1).H.Value, "final tension falls at " & temps(i))
            Assert.True(final(i).SagFt.Value > final(i - 1).SagFt.Value, "final sag rises at " & temps(i))
        Next
        For i = 0 To temps.Length - 1
            Assert.True(final(i).SagFt.Value > initial(i).SagFt.Value, "final sag exceeds initial at " & temps(i))
        Next
        ' the ice load governs at its 60 % RTS limit, with the NESC loaded weight
        ' sqrt((w + wi)^2 + ww^2) + k: 0.5 in of 57 lb/ft3 ice and 0.00256*39.5^2 lb/ft2 of wind on 2.108 in
        Dim wi = 57 * Math.PI / 4 * (2.108 ^ 2 - 1.108 ^ 2) / 144, ww = 0.00256 * 39.5 ^ 2 * 2.108 / 12
        Assert.Equal(Math.Sqrt((1.094 + wi) ^ 2 + ww ^ 2) + 0.31, one.AfterWindIceLoadCalc.AfterLoadCalcOutput(temps.Length).effectiveWeight.Value, 3)
        Assert.Equal(0.6, one.WindIceAndColdTSag.currentPcentRTS, 3)
        ' a 1000 ft level span: the catenary sag is close to the parabola w S^2 / 8H
        Assert.Equal(1.094 * 1000 ^ 2 / (8 * initial(2).H.Value), initial(2).SagFt.Value, 1)
        ' 10-year creep (reload strain from the roots of the quartic stress-strain curve) sags more
        ' at the installation temperature than the final state after the ice load
        Dim creep = one.YearCreepCalc.TenYrCreep.CreepYearCalcOutput.First(Function(c) Math.Abs(c.TC - 15.6) < 0.01)
        Dim afterIce = one.AfterWindIceLoadCalc.AfterLoadCalcOutput.First(Function(c) Math.Abs(c.TC - 15.6) < 0.01)
        Assert.True(creep.SagFt.Value > afterIce.SagFt.Value, "creep sag " & creep.SagFt.Value & " over " & afterIce.SagFt.Value)
    End Sub
End Class
