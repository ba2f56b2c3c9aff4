' Runs a conductor sag-tension calculation and turns its results into a PDF report and two bound
' grids. CalcAll_Click fills the shared helper's parameters from the conductor property table and
' the named entries in collCases, runs the engine, and may re-run it while adjusting the ice-load
' share of rated tensile strength to meet a final tension limit or a creep condition. It fills
' three private result tables, which SetUpDTs must have given columns first. GeneratePDF then
' calls AddContent, which merges those tables into tblReport, selects the design-point rows and
' sorts them into dtTotalReport for LoadUpResults to display. Module-level fields carry state
' between these calls, including a messenger mode in which a first pass keeps the PDF document
' open and a second pass appends to it and renders it.
Option Compare Text

Imports JalriMex
Imports SagCalcOneInstalation
Imports SagCalcOneInstalation.SagCalcHelper
Imports PnWAPI
Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.Rendering
Imports MigraDoc.DocumentObjectModel.Tables
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Every field below is module-wide, so each call reads whatever the previous call left behind; the
''' order SetUpDTs, CalcAll_Click, LoadUpResults matters.
''' </summary>
Module modClsCT

    ''' <summary>
    ''' Rows are found by ConcantenatedConductorName; only MaxOpTemp_C, TotalRTS_lbf and
    ''' TotalNominalWeight_lbpkft are read from a matched row.
    ''' </summary>
    Friend conductorPopertyDataTable As New DataTable
    Friend Const StdDensity As Single = 56.6563 'in lb/cu.ft.
    ''' <summary>
    ''' Ice density used for the low-temperature and wind-ice cases unless collCases holds an
    ''' adjusted density, and always used for the gust case.
    ''' </summary>
    Friend IceDens As Single 'in lb/cu.ft.
    Friend Const AirDens As Single = 0.00256 'Air density factor (lbF/ft2)/(mph^2) Air Density Factor (2789.886
    Friend Const cCreepa As Single = 0.1 'Default NESC Line Creep Constant
    Friend Const cCreepb As Single = 0.2 'Default NESC Line Creep Constant
    ''' <summary>
    ''' A ruling span shorter than this is raised to it, with a message, before the calculation
    ''' runs.
    ''' </summary>
    Friend Const MinSpanLen As Single = 50.0
    ''' <summary>
    ''' Bound to dtTotalReport; LoadUpResults addresses its cells by column position, so it relies
    ''' on the report column order.
    ''' </summary>
    Friend ResultsGrid As DataGridView
    Friend StrTableGrid As DataGridView
    Friend api As New PnWAPI.clsPnWAPI("test1")
    Friend Structure DesignPts
        Public temp As Single
        Public ice As Single
        Public Wind As Single
        Public K As Single
    End Structure 'DesignPts

    ''' <summary>
    ''' Created on the first initUTSetc call; its CalcParamsOrig is replaced by the result of every
    ''' performCalc call.
    ''' </summary>
    Friend helper As SagCalcOneInstalation.SagCalcHelper
    ''' <summary>
    ''' 21 entries, indexes 0 to 20; handed to the stringing-chart and after-load inputs so their
    ''' output rows cover these temperatures.
    ''' </summary>
    Friend TempList(20) As Decimal 'Holds temperatures for printing a table.
    Friend cntLoadings As Short
    ''' <summary>
    ''' Rows whose "include" column is true are printed in the loading-limits table; column 0 is
    ''' never printed.
    ''' </summary>
    Friend dtLoadings As New DataTable 'Holds the watch points
    Friend dtLoadTemps As New DataTable  ' As Holds a list of temperatures for the table with designs
    Friend ProjName As String
    Private tblAfterLoad As New DataTable
    Private tblAfterIceWindLoad As New DataTable
    Private tblInitial As New DataTable
    Friend tblReport As New DataTable
    ''' <summary>
    ''' Named inputs for every weather case. VB Collection keys are case-insensitive, so "CreepT"
    ''' and "creept" reach the same entry. A missing key throws, and the surrounding Catch reports
    ''' it.
    ''' </summary>
    Friend collCases As New Collection
    ' The following (Creepline.. etc) have index numbers already assigned. Use the to GET the right index value. Do not change them
    Friend Creepline As Short = -1
    Friend INstLine As Short = -1
    Friend lowLine As Short = -1
    Friend windiceline As Short = -1
    Friend windonlyline As Short = -1
    Friend WorstCase As String
    ''' <summary>
    ''' A percentage of rated tensile strength, e.g. 60 for 60%, compared against the engine's
    ''' fractional tension times 100.
    ''' </summary>
    Friend FinalLimit As Single
    Friend time1, time2, time3, time4
    Friend ThereisAfinalLimit As Boolean
    Public TempTens As New Dictionary(Of String, Object)
    Public mXMLcontents As String
    Friend mMES As Single
    Friend mInclinedFt As Single
    Friend mDefCond As String
    Friend mUseForSegment As Boolean
    Friend creepTempr As Decimal
    ''' <summary>
    ''' Printed under the loading limits and tested by LoadUpResults with case-sensitive
    ''' String.Contains, which Option Compare Text does not affect.
    ''' </summary>
    Friend Reportingcase As String
    Friend DontUseCreep As Boolean = False
    Friend second_init_limit As Single
    ''' <summary>
    ''' Lower bound of the bisection run when creep governs, there is no initial worst case, and a
    ''' final limit is set.
    ''' </summary>
    Friend maxinitlimit As Double
    ''' <summary>
    ''' Sorted, distinct copy of tblReport that both the PDF design-point table and the two grids
    ''' show.
    ''' </summary>
    Friend dtTotalReport As New DataTable

    Friend dbname As String
    Friend dsLoadings As New DataSet
    Friend CondBasicParams As String
    ''' <summary>
    ''' When set, the conductor line in the report is followed by "(Twinned pair)".
    ''' </summary>
    Friend Twinned As Boolean = False
    ''' <summary>
    ''' Passed to the stringing-chart input as OrigWeight.
    ''' </summary>
    Friend OriginalWt As Double
    Friend IsMessenger As Boolean
    ''' <summary>
    ''' Horizontal tension of design-point row 2, saved in messenger mode before that row is removed
    ''' from the report.
    ''' </summary>
    Friend MessLoadedTens As Single
    Friend BareLoadedTens As Single
    Friend BareLoadedWt As Single
    ''' <summary>
    ''' Filled on the first messenger pass and written over the first dtTotalReport row on the
    ''' second pass.
    ''' </summary>
    Friend ob() As Object
    Friend hiWt, thisDiam, thisCondWt As Single
    ''' <summary>
    ''' With IsMessenger, chooses between the first pass (new document, header, no rendering) and
    ''' the second (append, render, save).
    ''' </summary>
    Friend FirsttimeThrough As Boolean
    ''' <summary>
    ''' Kept between GeneratePDF calls so a second messenger pass can add its section to the
    ''' document the first pass began.
    ''' </summary>
    Private doc1 As Document
    Private aFile As String

''' <summary>
''' MessNum, MessWt and MessDiam are printed only in the "Below:" line of a second messenger pass.
''' </summary>
Friend MessNum As Single
Friend MessWt As Single
Friend MessDiam As Single

''' <summary>
''' On a second messenger pass, adds a compatibility note under the design-point table.
''' </summary>
Friend Issag10_v2_compatible As Boolean


''' <summary>
''' Names and order follow the final report columns, spelt as those columns are (grid lookups by
''' name are case-sensitive under Mono). colDisplayName pairs with this array by index,
''' so both arrays must keep the same length and order.
''' </summary>
Friend colname() As String =  _
    {"TC", "Wind", "ice", "k", "effectiveWeight", "sagft final", "H final", _
                    "SagFt", "H"}


Friend colDisplayName() As String = _
    {"Temp °F", "Wind", "Ice", "k", "Effective Weight", "Final sag", "Final Tension", "Initial sag", "Initial Tension"}


''' <summary>
''' The first call only builds the helper, its empty conductor and install objects, and the output
''' XML path in the temp folder; it does not read the conductor. Later calls set condctrName and
''' copy maximum operating temperature, rated tensile strength and per-foot weight from the matching
''' property row. An unknown name leaves Select empty, so data_rows(0) throws and the Catch shows
''' the message.
''' </summary>
Friend Sub initUTSetc(ByVal sCond As String)

    Try
        If IsNothing(helper) Then
                      helper = New SagCalcHelper
            helper.CalcParamsOrig.OutputDirectory = System.IO.Path.GetTempPath()
            ' The file name joins "SagCalcresult.out", a time stamp to the second and ".xml", so
            ' runs in different seconds write different files.
            helper.CalcParamsOrig.OutputDataXMLFileName = helper.CalcParamsOrig.OutputDirectory & System.IO.Path.DirectorySeparatorChar & "SagCalcresult.out" & Date.Now.ToString("MM.dd.yyyy.hh.mm.ss") & ".xml"
            helper.CalcParamsOrig.Conductor = New JalriMex.DORVINEXSagCalcConductor
            helper.CalcParamsOrig.InstallCondition = New JalriMex.DORVINEXSagCalcInstallCondition
            helper.CalcParamsOrig.Conductor.ConductorProperty = New ConductorProperty
            helper.CalcParamsOrig.databasefilename = dbname
        Else
            helper.condctrName = sCond
            Dim data_rows() As DataRow = conductorPopertyDataTable.Select("ConcantenatedConductorName='" & helper.condctrName & "'")
            Dim MaxTemperatureC As Double = data_rows(0)("MaxOpTemp_C")

            Dim RTS_lbF As Double = data_rows(0)("TotalRTS_lbf")
            ' weight per 1000 ft reset to per unit length
            Dim WeightPerFt As Double = data_rows(0)("TotalNominalWeight_lbpkft") / 1000
            helper.CalcParamsOrig.Conductor.ConductorProperty.MaxOperTempr = MaxTemperatureC
            helper.CalcParamsOrig.Conductor.ConductorProperty.RTSUltimateTension = RTS_lbF
            helper.CalcParamsOrig.Conductor.ConductorProperty.wUnitWeight = WeightPerFt

        End If

    Catch ex As Exception
        MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
    End Try

End Sub

''' <summary>
''' Builds the full parameter tree for one conductor and span, runs the engine, then on a first run
''' may search for an ice-load PcntRTS that meets the final limit or the creep condition. It rounds
''' the outputs into the three result tables and produces the PDF. PcntRTS values are fractions, so
''' 1.0 is 100%, as the assignments of 100.0 / 100.0 and the "* 100" comparisons show. With
''' secondRun true, both searches and the creep comparison are skipped.
''' </summary>
Friend Sub CalcAll_Click(aCond As String, RSLEn As Single, showpdf As Boolean, Optional secondRun As Boolean = False)
    Try
    initUTSetc(aCond)

    ' Used only for MaxOpTemp_C, which sets the end temperature of every sweep.
    Dim rows() As DataRow = conductorPopertyDataTable.Select("ConcantenatedConductorName='" & helper.condctrName & "'")
        ' read parameters needed but not entered; must come from SAG file or from user in CollCases

        Dim CreepConstA As Double
        Dim CreepConstB As Double

        Dim SpnFtmp As Double
        Try
            SpnFtmp = Convert.ToDouble(RSLEn)
        Catch ex As System.FormatException
            MsgBox("Span Feet is not double value field take default 1000.0", MsgBoxStyle.OkOnly)
            SpnFtmp = 1000.0
        End Try

        Dim InclineFt As Double = 0.0
        Try
            InclineFt = Convert.ToDouble(mInclinedFt)
        Catch ex As System.FormatException
            MsgBox("Inclined Feet is not double value field take default 1000.0", MsgBoxStyle.OkOnly)
            InclineFt = 0.0
        End Try

        If (SpnFtmp < MinSpanLen) Then
            MsgBox("Span Feet is too small less than " & MinSpanLen.ToString() & " take default " & MinSpanLen.ToString)
            SpnFtmp = MinSpanLen
        End If

        Try
            ' Temperatures in collCases are in °C; C2F converts them wherever they are printed or
            ' compared with grid rows.
            creepTempr = Convert.ToDecimal(collCases("CreepT"))
        Catch ex As System.FormatException
            MsgBox("Creep Temperature set to default 50 C")
            creepTempr = 50
        End Try
        Try
            CreepConstA = Convert.ToDouble(cCreepa)
        Catch ex As System.FormatException
            MsgBox("Creep A set to default 0.1")
            CreepConstA = 0.1
        End Try

        Try
            CreepConstB = Convert.ToDouble(cCreepb)
        Catch ex As System.FormatException
            MsgBox("Creep b set to default 0.20")
            CreepConstB = 0.2
        End Try

        helper.CalcParamsOrig.Conductor.Name = helper.condctrName
        helper.CalcParamsOrig.InstallCondition.Sspan = SpnFtmp
        helper.CalcParamsOrig.InstallCondition.Sincline = InclineFt

        ' End temperature shared by every sweep: one degree below the conductor's maximum
        ' operating temperature, e.g. 99 for a 100 °C conductor, then converted with CShort.
        Dim Line4Length As Double = rows(0)("MaxOpTemp_C") - 1
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation = New DORVINEXSagCalcConductorOneCaseOfInstallation
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria = New DORVINEXSagCalcConductorOneCaseOfInstallationAutoSaggingCriteria
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation = New SingleAutoSaggingCriteriaType
        ' Installation criterion. Ice is forced to zero while temperature, wind, NESC constant and
        ' RTS share come from the Install entries.
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.PcntRTS = Convert.ToDouble(collCases("InstallRTS"))
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.theWeatherCase = New SingleWeatherCaseType

        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.theWeatherCase.WireTempT = Convert.ToDouble(collCases("InstallT"))
        ' for now always assume installation is at 0 ice and 60 deg
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.theWeatherCase.WireIceThickness = 0.0
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.theWeatherCase.WireIceDensity = 0.0
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.theWeatherCase.WindVelocity = Convert.ToDouble(collCases("InstallWindSpeed"))
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.theWeatherCase.AirDensityFactor = AirDens
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.theWeatherCase.NescConstant = Convert.ToDouble(collCases("InstallNesc"))


        If True Then
            ' The installation description comes from collCases and may later appear as WorstCase
            ' if this criterion controls.
            helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.UseAutoSagging = "Yes"
            helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.theWeatherCase.Description = CStr(collCases("installdescription"))
        Else
            ' for future if the user chose not to estimate by sagging program
            helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.UseAutoSagging = "No"
            helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.theWeatherCase.Description = "Installation Default"
        End If

        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature = New SingleAutoSaggingCriteriaType
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.PcntRTS = Convert.ToDouble(collCases("LowTemprRTS"))
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.theWeatherCase = New SingleWeatherCaseType
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.theWeatherCase.WireTempT = Convert.ToDouble(collCases("LowTemprT"))
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.theWeatherCase.WindVelocity = Convert.ToDouble(collCases("LowTempWindSpeed"))
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.theWeatherCase.AirDensityFactor = AirDens
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.theWeatherCase.NescConstant = Convert.ToDouble(collCases("LowTemprNesc"))
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.theWeatherCase.Description = collCases("lowtemprdescription")
        ' The default ice density applies unless collCases has an adjusted low-temperature
        ' density.
        Dim LowDensity As Double = IceDens
        If collCases.Contains("lowtemp adjusted density") Then
            LowDensity = Convert.ToDouble(collCases("lowtemp adjusted density"))
        End If
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.theWeatherCase.WireIceDensity = LowDensity
        ' check that ice thickness units is the same as calcengine
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.theWeatherCase.WireIceThickness = Convert.ToDouble(collCases("lowtempricethickness"))

        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature = New SingleAutoSaggingCriteriaType
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.PcntRTS = Convert.ToDouble(collCases("HighTemprRTS"))
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.theWeatherCase = New SingleWeatherCaseType
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.theWeatherCase.WireTempT = Convert.ToDouble(collCases("HighTemprT"))
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.theWeatherCase.WindVelocity = Convert.ToDouble(collCases("HighTempWindSpeed"))
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.theWeatherCase.NescConstant = Convert.ToDouble(collCases("HighTemprNesc"))
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.theWeatherCase.AirDensityFactor = AirDens
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.theWeatherCase.Description = collCases("hightemprdescription")

        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad = New SingleAutoSaggingCriteriaType
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.PcntRTS = Convert.ToDouble(collCases("WindIceRTS"))

        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.theWeatherCase = New SingleWeatherCaseType
        ' NOTE: All windice case have only 3/4 inch radial thick ice; original value is read in in the .sag file; so check the
        ' value used here with collCases entry
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.theWeatherCase.WireIceThickness = Convert.ToDouble(collCases("WindIceIceThickness"))

        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.theWeatherCase.WindVelocity = Convert.ToDouble(collCases("WindIceWindSpeed"))
        ' Same rule as the low-temperature case, with the key "adjusted density"; the guarded
        ' assignment ends with the same value a plain assignment would.
        Dim ThisDens As Double = IceDens
        If collCases.Contains("adjusted density") Then
            ThisDens = Convert.ToDouble(collCases("adjusted density"))
        End If
        If ThisDens <> helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.theWeatherCase.WireIceDensity Then helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.theWeatherCase.WireIceDensity = ThisDens
        'check that airdens is same as calcengine

        Dim ThisAirDens As Double = AirDens
        If ThisAirDens <> helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.theWeatherCase.AirDensityFactor Then helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.theWeatherCase.AirDensityFactor = ThisAirDens
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.theWeatherCase.WireTempT = Convert.ToDouble(collCases("WindIceT"))
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.theWeatherCase.NescConstant = Convert.ToDouble(collCases("WindIceNesc"))
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.theWeatherCase.Description = collCases("windicedescription")

        ' The gust case is filled from the WindOnly entries and always uses the default ice
        ' density.
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad = New SingleAutoSaggingCriteriaType
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.PcntRTS = Convert.ToDouble(collCases("WindOnlyRTS"))

        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.theWeatherCase = New SingleWeatherCaseType
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.theWeatherCase.WindVelocity = Convert.ToDouble(collCases("WindOnlyWindSpeed"))
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.theWeatherCase.WireTempT = Convert.ToDouble(collCases("WindOnlyT"))
        ThisAirDens = AirDens
        If ThisAirDens <> helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.theWeatherCase.AirDensityFactor Then helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.theWeatherCase.AirDensityFactor = ThisAirDens
        'check that ice thickness units is the same as calcengine
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.theWeatherCase.WireIceThickness = Convert.ToDouble(collCases("WindOnlyIceThickness"))
        ' check that the ice density is the same units as calcengine
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.theWeatherCase.WireIceDensity = IceDens
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.theWeatherCase.NescConstant = Convert.ToDouble(collCases("WindOnlyNesc"))
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.theWeatherCase.Description = collCases("windonlydescription")
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.InitialInstallation = New AllCalculationType

        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.StringingChartCalc = New DORVINEXSagCalcConductorOneCaseOfInstallationStringingChartCalc
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.StringingChartCalc.StringingChartInput = New DORVINEXSagCalcConductorOneCaseOfInstallationStringingChartCalcStringingChartInput
        ' The stringing chart sweeps from -10 in steps of 5 up to the shared end temperature, with
        ' 20 iterations.
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.StringingChartCalc.StringingChartInput.StartTemperature = -10
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.StringingChartCalc.StringingChartInput.TemperatuteStep = 5
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.StringingChartCalc.StringingChartInput.EndTemperature = CShort(CShort(Line4Length))
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.StringingChartCalc.StringingChartInput.Iteration = 20
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.StringingChartCalc.StringingChartInput.TempList = TempList
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.StringingChartCalc.StringingChartInput.OrigWeight = OriginalWt

        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterLoadCalc = New DORVINEXSagCalcConductorOneCaseOfInstallationAfterLoadCalc

        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterLoadCalc.AfterLoadCalcInput = New AfterLoadCalculationTypeAfterLoadCalcInput
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterLoadCalc.AfterLoadCalcInput.Iteration = 20
        ' The after-load sweeps start at -40 in steps of 5.
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterLoadCalc.AfterLoadCalcInput.StartTemperature = -40
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterLoadCalc.AfterLoadCalcInput.TemperatuteStep = 5
        ' Replaced by TempList before the calculation whose outputs are printed.
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterLoadCalc.AfterLoadCalcInput.TempList = {0D}
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterLoadCalc.AfterLoadCalcInput.EndTemperature = CShort(CShort(Line4Length))

        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.KneePointAfterInitialInstallation = New AllCalculationType()
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.KneePointAfterInitialInstallation.Iteration = 20

        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.WindIceAndColdTSag = New DORVINEXSagCalcConductorOneCaseOfInstallationWindIceAndColdTSag
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.WindIceAndColdTSag.Iteration = 20

        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterWindIceLoadCalc = New DORVINEXSagCalcConductorOneCaseOfInstallationAfterWindIceLoadCalc

        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterWindIceLoadCalc.AfterLoadCalcInput = New AfterLoadCalculationTypeAfterLoadCalcInput
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterWindIceLoadCalc.AfterLoadCalcInput.StartTemperature = -40
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterWindIceLoadCalc.AfterLoadCalcInput.EndTemperature = CShort(CShort(Line4Length))
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterWindIceLoadCalc.AfterLoadCalcInput.TemperatuteStep = 5
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterWindIceLoadCalc.AfterLoadCalcInput.Iteration = 20
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterWindIceLoadCalc.AfterLoadCalcInput.TempList = TempList

        ' Six creep horizons of 30, 25, 20, 15, 10 and 5 years share the creep temperature and
        ' constants; only the 10-year output is read in this module.
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc = New DORVINEXSagCalcConductorOneCaseOfInstallationYearCreepCalc
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.Iteration = 20
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.CreepTemperature = creepTempr
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.CreepA = CreepConstA
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.Creepb = CreepConstB

        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.ThirtyYrCreep = New CreepYearType
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.ThirtyYrCreep.CreepYear = 30
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.ThirtyYrCreep.CreepYearCalcInput = New CreepYearTypeCreepYearCalcInput
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.ThirtyYrCreep.CreepYearCalcInput.StartTemperature = -40
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.ThirtyYrCreep.CreepYearCalcInput.TemperatuteStep = 5
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.ThirtyYrCreep.CreepYearCalcInput.EndTemperature = CShort(CShort(Line4Length))

        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.TwentyFiveYrCreep = New CreepYearType
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.TwentyFiveYrCreep.CreepYear = 25
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.TwentyFiveYrCreep.CreepYearCalcInput = New CreepYearTypeCreepYearCalcInput
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.TwentyFiveYrCreep.CreepYearCalcInput.StartTemperature = -40
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.TwentyFiveYrCreep.CreepYearCalcInput.TemperatuteStep = 5
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.TwentyFiveYrCreep.CreepYearCalcInput.EndTemperature = CShort(CShort(Line4Length))

        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.TwentyYrCreep = New CreepYearType
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.TwentyYrCreep.CreepYear = 20
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.TwentyYrCreep.CreepYearCalcInput = New CreepYearTypeCreepYearCalcInput
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.TwentyYrCreep.CreepYearCalcInput.StartTemperature = -40
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.TwentyYrCreep.CreepYearCalcInput.TemperatuteStep = 5
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.TwentyYrCreep.CreepYearCalcInput.EndTemperature = CShort(CShort(Line4Length))

        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.FiftenYrCreep = New CreepYearType
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.FiftenYrCreep.CreepYear = 15
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.FiftenYrCreep.CreepYearCalcInput = New CreepYearTypeCreepYearCalcInput
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.FiftenYrCreep.CreepYearCalcInput.StartTemperature = -40
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.FiftenYrCreep.CreepYearCalcInput.TemperatuteStep = 5
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.FiftenYrCreep.CreepYearCalcInput.EndTemperature = CShort(CShort(Line4Length))


        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.TenYrCreep = New CreepYearType
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.TenYrCreep.CreepYear = 10
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.TenYrCreep.CreepYearCalcInput = New CreepYearTypeCreepYearCalcInput
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.TenYrCreep.CreepYearCalcInput.StartTemperature = -40
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.TenYrCreep.CreepYearCalcInput.TemperatuteStep = 5
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.TenYrCreep.CreepYearCalcInput.EndTemperature = CShort(CShort(Line4Length))

        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.FiveYrCreep = New CreepYearType
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.FiveYrCreep.CreepYear = 5
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.FiveYrCreep.CreepYearCalcInput = New CreepYearTypeCreepYearCalcInput
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.FiveYrCreep.CreepYearCalcInput.StartTemperature = -40
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.FiveYrCreep.CreepYearCalcInput.TemperatuteStep = 5
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.FiveYrCreep.CreepYearCalcInput.EndTemperature = CShort(CShort(Line4Length))

        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.TemperatureAtMaxSagCalculation = New AllCalculationType
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.TemperatureAtMaxSagCalculation.Iteration = 20
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.TemperatureAtMaxSagCalculation.SagFt.Value = 42.7
        helper.CalcParamsOrig.DoYearsCreep = False
        ' performCalc returns the filled parameter object, which replaces CalcParamsOrig, so every
        ' output below is read from the latest run.
        helper.CalcParamsOrig = helper.controller.performCalc(helper.CalcParamsOrig)

        ' Priority among controlling criteria: gust, then ice, then low temperature, then high
        ' temperature. The first with IsControlling above zero names WorstCase.
        If helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.IsControlling > 0 Then
            WorstCase = helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.theWeatherCase.Description
        ElseIf helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.IsControlling > 0 Then
            WorstCase = helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.theWeatherCase.Description
        ElseIf helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.IsControlling > 0 Then
            WorstCase = helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.theWeatherCase.Description
        ElseIf helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.IsControlling > 0 Then
            WorstCase = helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.theWeatherCase.Description
        Else
            WorstCase = "Line 5"
        End If


        ' ignore creepline and instline, since 1/3 PcntRTS or 25% windonly is also specified at TC=60

        ' E2.10.2.2 & related in handout


        Dim ColAftrIceWindLoad() As AllCalculationType = helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterWindIceLoadCalc.AfterLoadCalcOutput
        time1 = Now()
        ' this section is for the final limit
        Dim onecase As AllCalculationType = helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterWindIceLoadCalc.FinalCalc
        ' Fractional tension of the final wind-ice state, e.g. 0.62 means 62%.
        Dim wt As Single = onecase.currentPcentRTS
        Dim cntr As Short = 0
        Dim mPcntRTS As Double

        ' Final-limit search, only on a first run with a limit. If final tension exceeds
        ' FinalLimit, bisect the ice-load PcntRTS between its value plus 0.001 and FinalLimit /
        ' 100 until tension lies within 0.5% of the limit. For example, with PcntRTS 0.5 and a
        ' limit of 60, the bounds are 0.501 and 0.6, the first try is 0.5505, and acceptance is
        ' 59.7 to 60.3.
        If secondRun = False And ThereisAfinalLimit = True Then
            mPcntRTS = helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.PcntRTS + 0.001
            If wt * 100 > FinalLimit Then
                Dim anlow As Double = helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.PcntRTS + 0.001
                Dim anhigh As Double = FinalLimit / 100.0
                Dim aTEMPfinal As Single = 0.005
                Do
                    mPcntRTS = (anlow + anhigh) / 2.0
                    helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.PcntRTS = mPcntRTS
                    helper.CalcParamsOrig = helper.controller.performCalc(helper.CalcParamsOrig)
                    ColAftrIceWindLoad = helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterWindIceLoadCalc.AfterLoadCalcOutput
                    onecase = helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterWindIceLoadCalc.FinalCalc
                    wt = onecase.currentPcentRTS
                    ' After 100 passes the loop stops with a message and keeps the last midpoint
                    ' in the parameters.
                    If cntr >= 100 Then
                        GoTo badn0
                    End If
                    If Math.Abs(wt * 100 - FinalLimit) > FinalLimit * aTEMPfinal Then
                        ' Tension above the limit raises the lower bound to the midpoint; tension
                        ' below lowers the upper bound.
                        If wt * 100 > FinalLimit Then anlow = mPcntRTS Else anhigh = mPcntRTS
                    Else
                        WorstCase = "final limit"
                        Exit Do
                    End If
                    cntr += 1
                Loop
                GoTo afterbadn0
badn0:
                MsgBox("Error calculating limit 1", MsgBoxStyle.Information, "Calc")
afterbadn0:
            End If
        Else         'end from limit = 0 to continue the constraint on tension at 100% final 
        End If

        time2 = Now()
        ' All three sweeps get the print temperatures before this run. Its outputs fill the tables
        ' except where a creep branch below reads them again.
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.StringingChartCalc.StringingChartInput.TempList = TempList
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterLoadCalc.AfterLoadCalcInput.TempList = TempList
        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterWindIceLoadCalc.AfterLoadCalcInput.TempList = TempList
        helper.CalcParamsOrig = helper.controller.performCalc(helper.CalcParamsOrig)

        ColAftrIceWindLoad = helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterWindIceLoadCalc.AfterLoadCalcOutput
        Dim myinitial() As AllCalculationType = helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.StringingChartCalc.StringingChartOutout
        Dim Afterload() As AllCalculationType = helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterLoadCalc.AfterLoadCalcOutput
        If Not secondRun Then
            If DontUseCreep Then
                Reportingcase = "Creep is not considered"
            Else

                ' Sets the other four criteria to 100% RTS and restores the ice-load share to
                ' WindIceRTS, which drops any value from the final-limit search.
                helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.Installation.PcntRTS = 100.0 / 100.0
                helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.LowTemperature.PcntRTS = 100.0 / 100.0
                helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.HighTemperature.PcntRTS = 100.0 / 100.0
                helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.GustLoad.PcntRTS = 100.0 / 100.0
                helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.PcntRTS = Convert.ToDouble(collCases("WindIceRTS"))
                helper.CalcParamsOrig = helper.controller.performCalc(helper.CalcParamsOrig)


                Dim ColAftrLoad() As AllCalculationType = helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterWindIceLoadCalc.AfterLoadCalcOutput
                ' Count - 2 takes the second-to-last row; an output with fewer than two rows
                ' throws and ends the method through the Catch.
                Dim colend As AllCalculationType = ColAftrLoad(ColAftrLoad.Count - 2)

                Dim results() As CreepYearTypeCreepYearCalcOutput = helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.TenYrCreep.CreepYearCalcOutput
                Dim colyr As CreepYearTypeCreepYearCalcOutput = results(results.Count - 2)
                time3 = Now()
                ' ToUpper makes this test ignore case. If the worst case names an initial
                ' condition and the final loaded sag is below the 10-year creep sag, the ice-load
                ' share drops by 0.001 per run until loaded sag passes that creep sag or the share
                ' reaches zero, then goes back one step. Example: from 0.5, if sag first passes
                ' the baseline at 0.470, the share used is 0.471.
                If WorstCase.ToUpper.Contains("INITIAL") AndAlso colend.SagFt.Value < colyr.SagFt.Value Then
                    ' replaces testfortensile
                    ' check to see whether max tension is during 100% RTS windice line (max final tension) 

                    Reportingcase = "Creep governs the final sag"
                    Dim baset As Single = colyr.SagFt.Value
                    Dim TEMPfinal As Single = 0.001
                    mPcntRTS = CDbl(collCases("WindIceRTS"))


                    Do
                        mPcntRTS = mPcntRTS - TEMPfinal
                        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.PcntRTS = mPcntRTS
                        helper.CalcParamsOrig = helper.controller.performCalc(helper.CalcParamsOrig)

                        ColAftrLoad = helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterWindIceLoadCalc.AfterLoadCalcOutput
                        colend = ColAftrLoad(ColAftrLoad.Count - 2)
                        results = helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.TenYrCreep.CreepYearCalcOutput
                        colyr = results(results.Count - 2)

                    Loop Until colend.SagFt.Value > baset Or mPcntRTS <= 0.0

                    mPcntRTS = mPcntRTS + TEMPfinal

                    helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.PcntRTS = mPcntRTS
                    helper.CalcParamsOrig = helper.controller.performCalc(helper.CalcParamsOrig)
                    ColAftrIceWindLoad = helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AfterWindIceLoadCalc.AfterLoadCalcOutput

                ElseIf colend.SagFt.Value > colyr.SagFt.Value Then
                    Reportingcase = "Loading conditions govern the final sag"
                ElseIf Not ThereisAfinalLimit Then
                    Reportingcase = "Creep governs the final sag"
                Else
                    Reportingcase = "Creep governs the final sag"
                    Dim found As Boolean = False
                    ' This branch runs when creep governs without an initial worst case and a final limit is set. It
                    ' bisects the ice-load PcntRTS between maxinitlimit and highstartT until the
                    ' tension in the last 10-year creep row is within 1% of FinalLimit, e.g. 60 ±
                    ' 0.6 percent. If the creep tension is above the limit, the lower bound rises
                    ' to the midpoint; otherwise the upper bound drops. After 150 passes the loop
                    ' jumps to bad, which falls through to the same code as after, so the last
                    ' midpoint is applied either way.
                    Dim lowstartT As Double = maxinitlimit
                    ' highstartT takes whatever mPcntRTS the final-limit step left behind. That is
                    ' the ice-load PcntRTS plus 0.001 or the bisection midpoint.
                    Dim highstartT As Double = mPcntRTS
                    Dim cntr1 As Int16 = 0
                    Do
                        mPcntRTS = (lowstartT + highstartT) / 2.0
                        helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.PcntRTS = mPcntRTS
                        helper.CalcParamsOrig = helper.controller.performCalc(helper.CalcParamsOrig)

                        results = helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.YearCreepCalc.TenYrCreep.CreepYearCalcOutput
                        ' This branch tests the last creep row, while the comparison above used
                        ' the second-to-last.
                        colyr = results.Last
                        If cntr1 >= 150 Then
                            GoTo bad
                        Else
                            If Math.Abs(colyr.currentPcentRTS * 100 - FinalLimit) >= (FinalLimit * 0.01) Then
                                If colyr.currentPcentRTS * 100 > FinalLimit Then lowstartT = mPcntRTS Else highstartT = mPcntRTS
                            Else
                                Exit Do
                            End If
                        End If

                        ' Debug.Print writes only in debug builds.
                        Debug.Print("perc {0}  % {1} cnt {2}", mPcntRTS, colyr.currentPcentRTS, cntr1)
                        cntr1 += 1
                    Loop

                    GoTo after
bad:
after:
                    ' Runs with the last midpoint and re-reads only the initial output; the
                    ' after-load and wind-ice rows keep the values read earlier.
                    helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.AutoSaggingCriteria.IceLoad.PcntRTS = mPcntRTS
                    helper.CalcParamsOrig = helper.controller.performCalc(helper.CalcParamsOrig)
                    myinitial = helper.CalcParamsOrig.Conductor.OneCaseOfInstallation.StringingChartCalc.StringingChartOutout


                End If
            End If
        End If


        ' Only rows are cleared; the columns from SetUpDTs stay, and without them the row
        ' assignments below throw.
        tblInitial.Rows.Clear()
        tblAfterLoad.Rows.Clear()
        tblAfterIceWindLoad.Rows.Clear()

        Dim tbls() As DataTable = {tblInitial, tblAfterLoad, tblAfterIceWindLoad}


        Dim dr As DataRow

        ' Temperature is converted to whole °F, tensions to whole pounds, sag to 2 decimals and
        ' weight to 3 decimals. The fractional RTS share is shown as a percent with one decimal,
        ' e.g. 0.2351 becomes 23.5.
        For Each line In myinitial
            dr = tblInitial.NewRow()
            dr("TC") = Math.Round(C2F(line.TC), 0)
            dr("TlTsn") = Math.Round(line.TlTsn.Value, 0)
            dr("H") = Math.Round(line.H.Value, 0)
            dr("SagFt") = Math.Round(line.SagFt.Value, 2)
            dr("effectiveWeight") = Math.Round(line.effectiveWeight.Value, 3)
            dr("currentPcentRTS") = Math.Round(line.currentPcentRTS * 100, 1)
            tblInitial.Rows.Add(dr)
        Next
        tblInitial.TableName = "init"

        For Each line In Afterload
            dr = tblAfterLoad.NewRow()
            dr("TC") = Math.Round(C2F(line.TC), 0)
            dr("TlTsn") = Math.Round(line.TlTsn.Value, 0)
            dr("H") = Math.Round(line.H.Value, 0)
            dr("SagFt") = Math.Round(line.SagFt.Value, 2)
            dr("effectiveWeight") = Math.Round(line.effectiveWeight.Value, 3)
            dr("currentPcentRTS") = Math.Round(line.currentPcentRTS * 100, 1)
            tblAfterLoad.Rows.Add(dr)
        Next

        For Each line In ColAftrIceWindLoad
            dr = tblAfterIceWindLoad.NewRow()
            dr("TC") = Math.Round(C2F(line.TC), 0)
            dr("TlTsn") = Math.Round(line.TlTsn.Value, 0)
            dr("H") = Math.Round(line.H.Value, 0)
            dr("SagFt") = Math.Round(line.SagFt.Value, 2)
            dr("effectiveWeight") = Math.Round(line.effectiveWeight.Value, 3)
            dr("currentPcentRTS") = Math.Round(line.currentPcentRTS * 100, 1)
            tblAfterIceWindLoad.Rows.Add(dr)
        Next
        time3 = Now()

        ' The PDF step also rebuilds tblReport and dtTotalReport, so LoadUpResults should follow
        ' this call.
        GeneratePDF(showpdf)
        time4 = Now()
    Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub


''' <summary>
''' Gives tblInitial six columns with no declared type, so they hold strings, and clones that layout
''' into new after-load and wind-ice tables, dropping their old rows. Must run before CalcAll_Click.
''' </summary>
Public Sub SetUpDTs()

        tblInitial.Columns.Clear()
        tblInitial.Columns.Add("TC")
        tblInitial.Columns.Add("TlTsn")
        tblInitial.Columns.Add("H")
        tblInitial.Columns.Add("SagFt")
        tblInitial.Columns.Add("effectiveWeight")
        tblInitial.Columns.Add("currentPcentRTS")

        tblAfterLoad = tblInitial.Clone
        tblAfterIceWindLoad = tblInitial.Clone

        ' tblReport is built from tblInitial's columns, so it must be set up after them.
        SetUptblReports()

    End Sub


    ''' <summary>
    ''' Recreates tblReport with the columns of tblInitial plus "H final" and "sagft final", then
    ''' reorders them to TC, effectiveWeight, sagft final, H final, SagFt, H, TlTsn,
    ''' currentPcentRTS. Name lookups such as "h" and "effectiveweight" find their columns because
    ''' DataColumnCollection matches names without regard to case when only one column fits.
    ''' </summary>
    Public Sub SetUptblReports()
    Try
        Dim newCO As DataColumn
        tblReport = Nothing
        tblReport = New DataTable
        ' reconstruct columns
        tblReport.TableName = "reports"

        For Each c As DataColumn In tblInitial.Columns
            newCO = New DataColumn
            newCO.ColumnName = c.ColumnName
            newCO.DataType = c.DataType
            tblReport.Columns.Add(newCO)
        Next

            newCO = New DataColumn
        newCO.ColumnName = "H final"
        newCO.DataType = tblAfterIceWindLoad.Columns("h").DataType
        tblReport.Columns.Add(newCO)

        newCO = New DataColumn
        newCO.ColumnName = "sagft final"
        newCO.DataType = tblAfterIceWindLoad.Columns("sagft").DataType
        tblReport.Columns.Add(newCO)
        ' Each SetOrdinal places a column right after the one moved before it, building the final
        ' order one step at a time.
        tblReport.Columns("effectiveweight").SetOrdinal(1)
        tblReport.Columns("sagft final").SetOrdinal(tblReport.Columns("effectiveweight").Ordinal + 1)
        tblReport.Columns("h final").SetOrdinal(tblReport.Columns("sagft final").Ordinal + 1)
        tblReport.Columns("sagft").SetOrdinal(tblReport.Columns("h final").Ordinal + 1)
        tblReport.Columns("h").SetOrdinal(tblReport.Columns("sagft").Ordinal + 1)

        ' Setting TC to Single lets the DataView sort temperatures numerically; a column type can
        ' change only while the table has no rows.
        tblReport.Columns("tc").DataType = GetType(Single)


    Catch ex As Exception
        MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
    End Try

  End Sub

    ''' <summary>
    ''' F2C(60) gives 15.6 and C2F(15) gives 59; C2F rounds to whole degrees, F2C to one decimal.
    ''' </summary>
    Public Function F2C(what As Single) As Single
        Return Math.Round(((what - 32) * 5 / 9), 1)
    End Function
    Public Function C2F(what As Single) As Single
        Return Math.Round(((what * 9 / 5) + 32), 0)
    End Function
    ''' <summary>
    ''' Inverse of mph2lbft: 4.096 gives 40.0. The factor is the same 0.00256 as AirDens.
    ''' </summary>
    Public Function lbft2mph(what As Single) As Single
        ' Accept value in lbsft and convert to mph
        Return Math.Round(Math.Sqrt(what / 0.00256), 2)
    End Function
    ''' <summary>
    ''' Wind speed to pressure: 40 mph gives 0.00256 × 1600 = 4.096, rounded to 4.1.
    ''' </summary>
    Public Function mph2lbft(what As Single) As Single
        ' Accept value in mph and convert to lbsft
        Return Math.Round(0.00256 * (what ^ 2), 2)
    End Function


    ''' <summary>
    ''' Without messenger mode, or on the first messenger pass, a new document and output path are
    ''' created. Each call adds one A4 section. Rendering and saving happen without messenger mode
    ''' or on the second messenger pass, so a first messenger pass leaves the document open for the
    ''' second call to append to.
    ''' </summary>
    Private Sub GeneratePDF(ShowPDF As Boolean)
    Try

            If Not IsMessenger Or (IsMessenger And FirsttimeThrough) Then
                doc1 = New Document()
                ' GetTempFileName creates an empty file; the PDF is written to that name with
                ' ".pdf" appended.
                aFile = System.IO.Path.GetTempFileName & ".pdf"

                With doc1.Info
                    .Author = "SylaVia"
                    .Title = "Sag Tension Report"
                End With

                ' AddContent later uses style names such as "Title", "norm-bold" and "norm-c" on
                ' this document.
                PnWCommon2.modMisc.DefineStyles(doc1)
            End If

            ' Add a section.
            Dim sec As Section = New Section
            sec = doc1.AddSection()
            sec.PageSetup = doc1.DefaultPageSetup.Clone()
            sec.PageSetup.PageFormat = PageFormat.A4
            sec.PageSetup.LeftMargin = Unit.FromCentimeter(2)
            sec.PageSetup.RightMargin = "1cm"

        AddContent(sec)

            If (IsMessenger And Not FirsttimeThrough) Or Not IsMessenger Then
                Dim rend As PdfDocumentRenderer = New PdfDocumentRenderer()
                rend.Document = doc1
                rend.RenderDocument()
                rend.PdfDocument.Save(aFile)
                If ShowPDF Then
                    ' Process.Start with a file path opens the PDF in the program registered for
                    ' that file type.
                    Process.Start(aFile)
                Else
                End If

            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' Binds both grids to dtTotalReport and sets header text and width for each name in colname; a
    ''' missing column gives Nothing and ends the method in the Catch. It then shades the cell
    ''' matching the governing case, may open two columns for editing, and in trial mode zeroes
    ''' random result pairs.
    ''' </summary>
    Friend Sub LoadUpResults()
    Try

            Dim col As DataGridViewColumn
            ResultsGrid.DataSource = dtTotalReport
            StrTableGrid.DataSource = dtTotalReport
            Dim XX As DataGridView()
            XX = {ResultsGrid, StrTableGrid}

            For Each G As DataGridView In XX
                For ctr = 0 To colname.Count - 1
                    col = G.Columns(colname(ctr))
                    col.HeaderText = colDisplayName(ctr)
                    col.Width = 60
                Next
            Next
            For w As Short = 0 To ResultsGrid.Columns.Count - 1
                ResultsGrid.Columns(w).ReadOnly = True
            Next

            ' With the nine report columns, W1 - 1 is H (initial tension) and W1 - 3 is H final.
            Dim W1 As Short = ResultsGrid.ColumnCount

            Dim blu As System.Drawing.Color = System.Drawing.Color.LightBlue

            ' Worst case initial with loading governing: shade the initial tension in the first
            ' row.
            If Reportingcase.Contains("Loading") AndAlso WorstCase.Contains("initial") Then    ' condition for case 2 * initial condition
                ResultsGrid(W1 - 1, 0).Style.BackColor = blu
            ElseIf Reportingcase.Contains("Loading") AndAlso WorstCase.Contains("final") Then  ' condition for case 1
                For i As Short = 0 To ResultsGrid.RowCount - 1
                    ' The row whose °F temperature matches the installation temperature and whose
                    ' k is 0 has its final tension shaded.
                    If (ResultsGrid(0, i).Value = C2F(CSng(collCases("installT"))) And ResultsGrid(3, i).Value = 0) Then
                        ResultsGrid(W1 - 3, i).Style.BackColor = blu : Exit For
                    End If
                Next i
            ElseIf Reportingcase.Contains("Creep governs") AndAlso WorstCase.Contains("initial") Then
                For row = 0 To ResultsGrid.RowCount - 1
                    ' Creep cases look for the creep temperature row with no wind, ice or k; the
                    ' first match is shaded and the search stops.
                    If ResultsGrid(0, row).Value = C2F(CSng(collCases("creept"))) And ResultsGrid(1, row).Value = 0 And _
                        ResultsGrid(2, row).Value = 0 And ResultsGrid(3, row).Value = 0 Then
                        ResultsGrid(W1 - 1, row).Style.BackColor = blu : Exit For
                    End If
                Next row
            ElseIf Reportingcase.Contains("Creep governs") AndAlso WorstCase.Contains("final") Then
                For row = 0 To ResultsGrid.RowCount - 1
                    If ResultsGrid(0, row).Value = C2F(CSng(collCases("creept"))) And ResultsGrid(1, row).Value = 0 And _
                        ResultsGrid(2, row).Value = 0 And ResultsGrid(3, row).Value = 0 Then
                        ResultsGrid(W1 - 3, row).Style.BackColor = blu : Exit For
                    End If
                Next row
            End If
        If mUseForSegment Then
                ' the first and second column are editable and the label holds the temperature
                ResultsGrid.Columns(0).ReadOnly = False
                ResultsGrid.Columns(1).ReadOnly = False
                For ctr As Short = 0 To ResultsGrid.Rows.Count - 1
                    ' Each label becomes the temperature followed by "d", e.g. "59d".
                    ResultsGrid("label", ctr).Value = ResultsGrid("TC", ctr).Value.ToString & "d"
                Next
        Else
        End If

        If PNWCommon.modVarious.TrialMode Then
                Dim Gen As New Random
                Dim I, cntr As Int16

                ' With nine columns the outer loop runs over 5 and 7, so each row has a 60% chance
                ' of zeroed final sag and tension, and separately a 60% chance of zeroed initial
                ' sag and tension.
                For cntr = ResultsGrid.Columns.Count - 4 To (ResultsGrid.Columns.Count - 1) Step 2
                    For I = 0 To ResultsGrid.Rows.Count - 1
                        If Gen.NextDouble < 0.6 Then
                            ResultsGrid(cntr, I).Value = 0
                            ResultsGrid(cntr + 1, I).Value = 0
                        End If
                    Next
                Next

            End If

            Exit Sub

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the title and footer, then on non-messenger or first messenger passes the project,
    ''' conductor, span and loading-limits table. It merges the initial and wind-ice rows into
    ''' tblReport, moves the five design points to the top, sets their wind, ice and k, drops unused
    ''' ones and writes the sorted result as the design-point table. ob, MessLoadedTens,
    ''' BareLoadedTens and BareLoadedWt are set here as side effects.
    ''' </summary>
    Private Sub AddContent(ByVal asec As Section)
        'Paragraph
    Try

            Dim col1 As String = ""
            Dim Row As Row
            Dim aCell As Cell
            Dim dr1, dr2 As DataRow
            Dim idx, idx1, idx2 As Int16
            Dim pdfTable As Table


            With asec
                Dim textPargrph As String = "Sag Tension Report"
                .AddParagraph(textPargrph, "Title")

                Dim defText As String = "v[v]"


                'use a textframe here.
                Dim para As Paragraph = New Paragraph()
                para.AddText(Now.ToShortDateString & " " & Now.ToShortTimeString)
                para.AddTab()
                para.AddTab()
                para.AddText("Report by Poles 'n' Wires")

                ' The logo resource is saved as a temporary PNG because AddImage takes a file
                ' path.
                Dim bm As New Bitmap(My.Resources.logo30mm600dpi)
                Dim afileIco As String = System.IO.Path.GetTempFileName & ".png"
                bm.Save(afileIco, System.Drawing.Imaging.ImageFormat.Png)
                bm.Dispose()
                Dim img2 As Shapes.Image = para.AddImage(afileIco)
                img2.LockAspectRatio = True
            img2.Height = "12mm"
            ' Each section gets its own footer holding the date, time, text and logo.
            .Footers.Primary.Add(para)


                If Not IsMessenger Or (IsMessenger And FirsttimeThrough) Then
                    .AddParagraph("Project name: " & ProjName, "norm-bold")
                    afileIco = "Conductor: " & helper.condctrName
                    If Twinned Then afileIco &= " (Twinned pair)"
                    .AddParagraph(afileIco)
                    .AddParagraph(CondBasicParams)
                    .AddParagraph("RS: " & helper.CalcParamsOrig.InstallCondition.Sspan.ToString("0.00") & " feet")
                    .AddParagraph("Vertical distance: " & helper.CalcParamsOrig.InstallCondition.Sincline.ToString("0.00") & " feet")
                    .AddParagraph(" ", "title")
                    .AddParagraph("Loading limits") : If Not IsNothing(Reportingcase) Then .AddParagraph(Reportingcase)
                    .AddParagraph("")

                    

                    ' One 2 cm column per dtLoadings column after the first. The six header cells
                    ' need at least seven dtLoadings columns, or Cells(idx) throws.
                    pdfTable = .AddTable()
                    pdfTable.BottomPadding = Unit.FromMillimeter(2)

                    For idx = 1 To dtLoadings.Columns.Count - 1
                        pdfTable.AddColumn(Unit.FromCentimeter(2)) : Next
                    Row = pdfTable.AddRow()
                    Row.Shading.Color = Colors.PaleGreen
                    Dim hdrs As String() = {"Usage", "Temp F", "Ice", "Wind", "k", "% limit"}

                    For idx = 0 To 5
                        aCell = Row.Cells(idx)
                        aCell.Style = "norm-c"
                        aCell.AddParagraph(hdrs(idx))
                    Next
                    idx1 = 0
                    For idx = 0 To dtLoadings.Rows.Count - 1
                        If CBool(dtLoadings.Rows(idx)("include")) Then
                            Row = pdfTable.AddRow()
                            ' Column 0 is skipped, so data column n lands in table column n - 1;
                            ' DBNull cells are left empty.
                            For idx2 = 1 To dtLoadings.Columns.Count - 1
                                If Not IsDBNull(dtLoadings.Rows(idx)(idx2)) Then
                                    aCell = Row.Cells(idx2 - 1)
                                    aCell.AddParagraph(CStr(dtLoadings.Rows(idx)(idx2)))
                                End If
                            Next
                            idx1 += 1
                        End If
                    Next

                    ' Borders cover the header row plus one row per included loading.
                    pdfTable.SetEdge(0, 0, dtLoadings.Columns.Count - 1, idx1 + 1, Edge.Cross, MigraDoc.DocumentObjectModel.BorderStyle.Single, Unit.FromMillimeter(0.1))

                    .AddParagraph("Limiting load case: " & WorstCase)


                    ' The creep temperature is printed in °F; with creep turned off the line is
                    ' left out.
                    If Not DontUseCreep Then .AddParagraph("Creep temperature: " & C2F(CSng(collCases("creept"))).ToString)
                    .AddParagraph(" ", "title")

                End If
                .AddParagraph("Design Points")
                If IsMessenger And Not FirsttimeThrough Then .AddParagraph( _
                    "Below: " & MessNum.ToString & " non-supporting cables added, diam " & _
                                    MessDiam.ToString & " in, wt " & MessWt.ToString & " lb/ft")

                ' *** IMPORANT: AddParagraph adds an EMPTY paragraph not a text one if the string is empty

                'set up report table.
                ' use tablereport rather than the other two
                SetUptblReports()

                ' Row n of the initial table is paired with row n of the wind-ice table. If the
                ' wind-ice table is shorter, the exception is swallowed and the final columns stay
                ' null, which later become 0.
                For idx = 0 To tblInitial.Rows.Count - 1
                    dr1 = tblReport.NewRow
                    For idx2 = 0 To tblInitial.Columns.Count - 1
                        dr1(tblInitial.Columns(idx2).ColumnName) = tblInitial.Rows(idx)(tblInitial.Columns(idx2).ColumnName)
                    Next
                    Try
                        dr1("h final") = tblAfterIceWindLoad.Rows(idx)("h")
                        dr1("sagft final") = tblAfterIceWindLoad.Rows(idx)("sagft")
                    Catch ex As Exception

                    End Try
                        tblReport.Rows.Add(dr1)
                Next

                'flip it.
                For idx1 = 1 To 5
                    ' Each pass moves the current last row to the top, so after five passes the
                    ' last five rows lead in their original order: [a..g] becomes [c,d,e,f,g,a,b].
                    ' At least five rows are needed.
                    dr1 = tblReport.NewRow
                    dr1.ItemArray = tblReport.Rows(tblReport.Rows.Count - 1).ItemArray
                    tblReport.Rows.Remove(tblReport.Rows(tblReport.Rows.Count - 1))
                    tblReport.Rows.InsertAt(dr1, 0)
                Next

                ' remove unneeded column; just to check whether they are calculated
                tblReport.Columns.Remove("currentPcentRTS")
                tblReport.Columns.Remove("TlTsn")
                tblReport.Columns.Add("Wind")
                tblReport.Columns("wind").SetOrdinal(1)
                tblReport.Columns.Add("ice")
                tblReport.Columns("ice").SetOrdinal(2)
                tblReport.Columns.Add("k")
                tblReport.Columns("k").SetOrdinal(3)
                ' Fixed row positions: 0 wind-ice, 1 wind-only, 2 low temperature, 4 installation.
                ' Row 3 gets no wind, ice or k here, so those cells become 0 later. Wind is stored
                ' as pressure via mph2lbft.
                If windiceline >= 0 Then

                    dr2 = tblReport.Rows(0)
                    dr2.BeginEdit()
                    dr2("wind") = mph2lbft(CSng(collCases("WindiceWindspeed")))
                    dr2("ice") = collCases("windiceiceThickness")
                    dr2("k") = collCases("windiceNesc")
                    dr2.EndEdit()
                End If

                If windonlyline >= 0 Then
                    dr2 = tblReport.Rows(1)
                    dr2.BeginEdit()
                    dr2("wind") = mph2lbft(CSng(collCases("WindonlyWindspeed")))
                    dr2("ice") = collCases("windonlyiceThickness")
                    dr2("k") = collCases("windonlyNesc")
                    dr2.EndEdit()
                End If

                If CBool(collCases("uselow")) Then
                    dr2 = tblReport.Rows(2)
                    dr2.BeginEdit()
                    dr2("wind") = mph2lbft(CSng(collCases("lowtempWindspeed")))
                    dr2("ice") = collCases("lowtempriceThickness")
                    dr2("k") = collCases("lowtemprNesc")
                    dr2.EndEdit()
                End If

                If INstLine >= 0 Then
                    dr2 = tblReport.Rows(4)
                    dr2.BeginEdit()
                    dr2("wind") = mph2lbft(CSng(collCases("installWindspeed")))
                    dr2("ice") = collCases("installiceThickness")
                    dr2("k") = collCases("installNesc")
                    dr2.EndEdit()
                End If

                ' This saves the designpt values into an array allowing them to be retrieved later

                Dim drs(4) As DataRow
                ' References are taken before any removal, so later removals do not shift which
                ' row each entry means.
                For i As Short = 0 To 4
                    drs(i) = tblReport.Rows(i)
                Next
                If Not collCases("useinstall") Then tblReport.Rows.Remove(drs(4))
                If Not collCases("usehigh") Then tblReport.Rows.Remove(drs(3))
                ' First messenger pass: ob takes TC, Wind, ice and k from the wind-ice row and the
                ' remaining columns from row 2.
                If IsMessenger AndAlso FirsttimeThrough Then
                    ReDim ob(tblReport.Columns.Count - 1)
                    For idx = 4 To tblReport.Columns.Count - 1
                        ob(idx) = drs(2)(idx)
                    Next
                    For idx = 0 To 3
                        ob(idx) = drs(0)(idx)
                    Next
                End If

                If IsMessenger Then
                    '2 could be either lowt or highwind
                    MessLoadedTens = drs(2).Item("h")
                    tblReport.Rows.Remove(drs(2))
                Else
                    If Not collCases("uselow") Then tblReport.Rows.Remove(drs(2))
                End If
                If Not collCases("usewindonly") Then tblReport.Rows.Remove(drs(1))
                ' Taken from the wind-ice row whether or not that row stays in the report.
                BareLoadedTens = drs(0).Item("h")
                BareLoadedWt = drs(0).Item("effectiveWeight")
                If Not collCases("usewindice") Then tblReport.Rows.Remove(drs(0))


                For Each dRow As DataRow In tblReport.Rows
                    For Each c As DataColumn In tblReport.Columns
                        ' Empty cells, such as wind, ice and k on unfilled rows, become 0 so the
                        ' sort and the PDF see a value.
                        If IsDBNull(dRow(c)) Then : dRow(c) = 0 : End If
                    Next
                Next
                'http://stackoverflow.com/questions/6329504/how-do-i-sort-a-datatable-on-two-columns
                Dim dv As DataView = New DataView()
                dv.Table = tblReport
                ' Sorted by wind, ice and k descending, then temperature ascending. ToTable(True)
                ' keeps only distinct rows, so identical design rows merge into one.
                dv.Sort = "wind desc,ice desc,k desc,tc"
                dtTotalReport = dv.ToTable(True)

                Dim showFinal As Boolean = ThereisAfinalLimit
                showFinal = True
                If Not showFinal Then
                    For idx = 0 To dtTotalReport.Rows.Count - 1
                        dtTotalReport.Rows(idx)("h final") = 0
                        dtTotalReport.Rows(idx)("sagft final") = 0
                    Next
                End If
                pdfTable = .AddTable()
                pdfTable.BottomPadding = Unit.FromMillimeter(2)
                ' One 1.8 cm column per report column.
                For idx = 1 To dtTotalReport.Columns.Count
                    pdfTable.AddColumn(Unit.FromCentimeter(1.8))
                Next
                ' Headers found in this map are renamed; any other column keeps its own name.
                Dim dict As New Dictionary(Of String, String)
                dict.Add("TC", "Temp F")
                dict.Add("effectiveWeight", "Wt")
                dict.Add("sagft final", "Sag (final)")
                dict.Add("SagFt", "Sag (initial)")

                Row = pdfTable.AddRow()
                Row.Shading.Color = Colors.PaleGreen
                For idx = 0 To dtTotalReport.Columns.Count - 1
                    aCell = Row.Cells(idx)
                    aCell.Style = "norm-c"
                    If dict.Keys.Contains(dtTotalReport.Columns(idx).ColumnName) Then
                        aCell.AddParagraph(dict.Item(dtTotalReport.Columns(idx).ColumnName))
                    Else
                        aCell.AddParagraph(dtTotalReport.Columns(idx).ColumnName)
                    End If

                Next

                ' Second messenger pass: the first-pass values in ob replace the first sorted row,
                ' so the report shows them alongside the loaded values.
                If IsMessenger And Not FirsttimeThrough Then
                    For idx = 0 To tblReport.Columns.Count - 1
                        dtTotalReport.Rows(0)(idx) = ob(idx)
                    Next
                End If
                idx1 = 0
                For idx = 0 To dtTotalReport.Rows.Count - 1
                    Row = pdfTable.AddRow()
                    For idx2 = 0 To dtTotalReport.Columns.Count - 1
                        If Not IsDBNull(dtTotalReport.Rows(idx)(idx2)) Then
                            aCell = Row.Cells(idx2)
                            aCell.AddParagraph(CStr(dtTotalReport.Rows(idx)(idx2)))
                        Else  'This is strictly for msg window; tblreport has empty cells so dttotalreport has dbnull ?but has extra column?
                            aCell = Row.Cells(idx2)
                            aCell.AddParagraph("0")
                        End If
                    Next
                    idx1 += 1
                Next

                pdfTable.SetEdge(0, 0, dtTotalReport.Columns.Count, idx1 + 1, Edge.Cross, MigraDoc.DocumentObjectModel.BorderStyle.Single, Unit.FromMillimeter(0.1))
                ' A first messenger pass marks its table as the state before cables are added; a
                ' second pass may add the compatibility note.
                If IsMessenger And FirsttimeThrough Then .AddParagraph("Above: data before non-supporting cables are installed") _
                    Else If (IsMessenger And Not FirsttimeThrough) Then If Issag10_v2_compatible Then _
                    .AddParagraph("(Compatible with sag10® version 2)")

            End With
            Exit Sub

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub


End Module
