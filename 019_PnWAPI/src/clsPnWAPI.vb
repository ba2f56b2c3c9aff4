Option Compare Text
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Data.OleDb

Imports System.Reflection
Imports System.Math
Imports System.Web.Script.Serialization


''' <summary>
''' Public entry point of the pole and wire calculation API: most public methods take US customary
''' units, hand converted values to m-prefixed routines, and convert the result back; the rest read
''' and write a JSON options file or call types found by name in DLLs beside the application. The
''' databases and settings sit in shared fields, so every instance sees the same data.
''' </summary>
Public Class clsPnWAPI

    'Tipload calcs: mass/area = psf
    '               mass/length = plf
    '               psf * area = lbs
    '               plf * length = lbs

    '<!------API variables------>
    Public Shared CondDB As Collection = New Collection

    Public Shared StructuresDB As Collection = New Collection
    Public Shared CondDB_orig As Collection = New Collection
    ''' <summary>
    ''' Looked up by pole type code in CalcAveDiam, where each item is read back as a PoleData.
    ''' </summary>
    Public Shared StructuresDB_orig As Collection = New Collection
    '!!!!main DBs

    Public Shared SpeciesDB As Collection = New Collection
    Public Shared ConstrDB As Collection = New Collection
    Public Shared PlantDB As Collection = New Collection

    Public Shared StandardTemperature As Single
    ''' <summary>
    ''' Database path behind pPnWDB; assigning it through that property also reloads the databases,
    ''' while writing this shared field directly does not.
    ''' </summary>
    Public Shared PnWDB As String

    Public Shared Poles_table As DataTable
    Public Shared Constructions_table As DataTable
    Public Shared Soil_table As DataTable
    Public Shared WireFiles As DataTable
    ''' <summary>
    ''' Selects the unit system for GG, CalcAveDiam and Conv_inmm2ftm: metres and millimetres when
    ''' True, feet and inches otherwise.
    ''' </summary>
    Public Shared Metric As Boolean
    Public Shared StressStrain As Boolean

    Public Shared PolesTableExists As Boolean = False
    ''' <summary>
    ''' Path settings whose keys ignore case; LoadOpts, GetPnWOpt_0 and SetPnWOpt take the options
    ''' file from "polesnwiresinipath", while OptDelSection takes it from "OptionsIniPath".
    ''' </summary>
    Public Shared Options As New Dictionary(Of String, Object)(StringComparer.CurrentCultureIgnoreCase)

    ''' <summary>
    ''' Conductor properties as returned by GetCondParams for a conductor code.
    ''' </summary>
    Public Structure CondParameters
        Dim CSA As Single
        Dim ExpCoeff As Single
        Dim ModElast As Single
        Dim Mass As Single
        Dim Diam As Single
        Dim CBL As Single
        Dim Code As String
        Dim Name1 As String
        Dim Name2 As String
        Dim Material As String
        Dim Insulation As String
        Dim NumStrands As Short
        Dim StrandDiam As Single
        Dim Drag As Single
        Dim InitMass As Single
        Dim InitDiam As Single
        Dim Staywire As Boolean
        Dim TempCoeff As Single
        Dim Resistance As Single
        Dim SetName As String
        Dim Bundled As Boolean
    End Structure

    ''' <summary>
    ''' Pole geometry as callers pass it to LoadTipData, in feet and inches; the private Pole1 copy
    ''' holds the same fields after conversion.
    ''' </summary>
    Public Structure PoleData
        Dim ID As String
        Dim HtAG As Single
        Dim Length As Single
        Dim Sinking As Single
        Dim AveDiam As Single
        Dim Type As String
        Dim Orient As Single
        Dim WidthSideAve As Single
        Dim WidthFaceAve As Single
        Dim Round As Boolean
        Dim Flex As Single
    End Structure
    ''' <summary>
    ''' Converted copy of the pole filled by LoadTipData and read by CalcTipLoad, so LoadTipData
    ''' must run first on the same instance.
    ''' </summary>
    Private Pole1 As PoleData

    Public Structure StructParameters
        Dim code As String
        Dim description As String
        Dim defLength As Single
        Dim defSunk1 As Single
        Dim defHeight As Single
        Dim material As String
        Dim weightTotal As Single
        Dim diamTipLong As Single
        Dim diamTipTrans As Single
        Dim diamAvLong As Single
        Dim diamAvTrans As Single
        Dim diamGLLong As Single
        Dim diamGLTrans As Single
        Dim diamButtLong As Single
        Dim diamButtTrans As Single
        Dim limitTrans As Single
        Dim remarks As String
        Dim Favourite As Boolean
        Dim setName As String
        Dim geometry As Boolean
        Dim limitnowind As Single
        Dim limitwind1 As Single
        Dim limitwind2 As Single
        Dim limitultimate As Single
        Dim limitdownult As Single
    End Structure

    Public Structure aSpecies
        Dim Code As String
        Dim MOR As Single
        Dim Desc As String
        Dim MSF_no_wind As Single
        Dim MSF_wind As Single
        Dim fc As Single
        Dim fb As Single
        Dim gammat As Single
        Dim rhoc As Single
        Dim diamtaper As Single
        Dim midtaper As Single
        Dim fs As Single
    End Structure

    Public Structure aConstr
        Dim code As String
        Dim description As String
        Dim strain As Boolean
        Dim refDefault As Single
        Dim refDBT As Single
        Dim refDBSCct As Single
        Dim refDNomHt As Single
        Dim nomVoltLL As Single
        Dim nomVoltLG As Single
        Dim suspenInsu As Boolean
        Dim insuLength As Single
        Dim insuWeight As Single
        Dim limitMaxWindSpan As Single
        Dim limitMaxWeightSpan As Single
        Dim limitMaxTorsionalForce As Single
        Dim limitMinDevAngle As Single
        Dim limitMaxDevAngle As Single
        Dim numAttachPts As Short
        Dim attachHt As String
        Dim attachOutreach As String
        Dim weight As Single
        Dim Favourite As Boolean
        Dim setName As String
        Dim filename As String
    End Structure

    Public Structure aPlant
        Dim code As String
        Dim weight As Single
        Dim attachHt As Single
        Dim Offset As Single
        Dim orientation As Single
        Dim areaFace As Single
        Dim areaSide As Single
        Dim force As Single
        Dim calcType As Single
        Dim setName As String
        Dim force1 As Single
        Dim nwforce As Single
        Dim dforce As Single
    End Structure

    '<!------API variables------>
    Public Structure PlantonPole
        Dim Code As String
        Dim Include As Boolean
        Dim AttHt As Single
        Dim Dir As Single
    End Structure

    ''' <summary>
    ''' Two plant slots, each with attachment height, direction and an include flag; as shared
    ''' fields they form one set for the whole process.
    ''' </summary>
    Public Shared Plant As aPlant
    Public Shared PlantAttHt As Single
    Public Shared PlantDir As Single
    Public Shared Plant1Include As Boolean
    Public Shared Plant1FixedLoad As Single
    Public Shared Plant2 As aPlant
    Public Shared PlantAttHt2 As Single
    Public Shared PlantDir2 As Single
    Public Shared Plant2Include As Boolean


    ''' <summary>
    ''' Setting the path calls modCommonAPI.LoadDBs at once, so a new path takes effect without a
    ''' separate reload call.
    ''' </summary>
    Public Property pPnWDB As String
        Get
            pPnWDB = PnWDB
        End Get
        Set(value As String)
            PnWDB = value
            modCommonAPI.LoadDBs()
        End Set
    End Property

    Public Property ReductionTension As Short
        Get
            ReductionTension = mReductionTension
        End Get
        Set(value As Short)
            mReductionTension = value
        End Set
    End Property

    Public Property ReductionSide As Short
        Get
            ReductionSide = mReductionSide
        End Get
        Set(value As Short)
            mReductionSide = value
        End Set
    End Property

    Public Property iStep As Short
        Get
            iStep = mStep
        End Get
        Set(value As Short)
            mStep = value
        End Set
    End Property

    ''' <summary>
    ''' Presented in pounds per square foot but held in the backing field after Conv_lbsft22pa; the
    ''' getter passes it back through Conv_pa2lbsft2, so a set followed by a get returns the value
    ''' given, up to Single rounding.
    ''' </summary>
    Public Property WindPressOnPole As Single
        Get
            WindPressOnPole = Conv_pa2lbsft2(mWindPressOnPole)
        End Get
        Set(value As Single)
            mWindPressOnPole = Conv_lbsft22pa(value)
        End Set
    End Property

    ''' <summary>
    ''' Same pair of conversions as WindPressOnPole, on its own backing field.
    ''' </summary>
    Public Property WindPressOnConductors As Single
        Get
            WindPressOnConductors = Conv_pa2lbsft2(mWindPressOnConds)
        End Get
        Set(value As Single)
            mWindPressOnConds = Conv_lbsft22pa(value)
        End Set
    End Property


    ''' <summary>
    ''' Same pair of conversions as WindPressOnPole, on its own backing field.
    ''' </summary>
    Public Property WindPressPlant As Single
        Get
            WindPressPlant = Conv_pa2lbsft2(mWindPressPlant)
        End Get
        Set(value As Single)
            mWindPressPlant = Conv_lbsft22pa(value)
        End Set
    End Property

    Public Property PoleTopFactor As Single
        Get
            PoleTopFactor = mPoleTop
        End Get
        Set(ByVal Value As Single)
            mPoleTop = Value
        End Set
    End Property

    Public Property TerrainFactor As Single
        Get
            TerrainFactor = mTerrainFactor
        End Get
        Set(ByVal Value As Single)
            mTerrainFactor = Value
        End Set
    End Property

    Public Property DragFactorCond As Single
        Get
            DragFactorCond = mDragFactorCond
        End Get
        Set(ByVal Value As Single)
            mDragFactorCond = Value
        End Set
    End Property

    Public Property DragFactorPole As Single
        Get
            DragFactorPole = mDragFactorPole
        End Get
        Set(ByVal Value As Single)
            mDragFactorPole = Value
        End Set
    End Property


    Public Property SRF As String
        Get
            SRF = mSRF
        End Get
        Set(ByVal Value As String)
            mSRF = Value
        End Set
    End Property

    Public Property Loading As String
        Get
            Loading = mLoading
        End Get
        Set(ByVal Value As String)
            mLoading = Value
        End Set
    End Property

    Public Property PartialIce As Single
        Get
            PartialIce = ThisSpanPartialIce
        End Get
        Set(ByVal Value As Single)
            ThisSpanPartialIce = Value
        End Set
    End Property

    ''' <summary>
    ''' Standard gravity in the current unit system, 9.80665 m/s² when Metric and 32.174 ft/s²
    ''' otherwise, chosen again on each read so it follows later changes to Metric.
    ''' </summary>
    Public ReadOnly Property GG As Single
        Get
            If Metric Then
                GG = 9.80665
            Else
                GG = 32.174
            End If
        End Get
    End Property

    Public Property Ftfactor As Single
        Get
            Ftfactor = mFtfactor
        End Get
        Set(ByVal Value As Single)
            mFtfactor = Value
        End Set
    End Property

    Public Property Wnfactor As Single
        Get
            Wnfactor = mWnfactor
        End Get
        Set(ByVal Value As Single)
            mWnfactor = Value
        End Set
    End Property

    Public Property Gcfactor As Single
        Get
            Gcfactor = mGcfactor
        End Get
        Set(ByVal Value As Single)
            mGcfactor = Value
        End Set
    End Property

    Public Property Gsfactor As Single
        Get
            Gsfactor = mGsfactor
        End Get
        Set(ByVal Value As Single)
            mGsfactor = Value
        End Set
    End Property

    Public Property StressStrainData As Collection
        Get
            StressStrainData = mStressStrainData
        End Get
        Set(ByVal Value As Collection)
            mStressStrainData = Value
        End Set
    End Property

    Public Property NumStays As Short
        Get
            NumStays = mNumstays
        End Get
        Set(ByVal Value As Short)
            mNumstays = Value
        End Set
    End Property

    Public Property Stay1_dir As Single
        Get
            Stay1_dir = mStay1_dir
        End Get
        Set(ByVal Value As Single)
            mStay1_dir = Value
        End Set
    End Property

    Public Property Stay1_angle As Single
        Get
            Stay1_angle = mStay1_angle
        End Get
        Set(ByVal Value As Single)
            mStay1_angle = Value
        End Set
    End Property

    ''' <summary>
    ''' Given and returned in feet but held after Conv_ft2m and read back through Conv_m2ft,
    ''' matching the other converted inputs.
    ''' </summary>
    Public Property Stay1_attht As Single
        Get
            Stay1_attht = Conv_m2ft(mStay1_attht)
        End Get
        Set(ByVal Value As Single)
            mStay1_attht = Conv_ft2m(Value, True)
        End Set
    End Property

    Public Property Stay1Wire As String
        Get
            Stay1Wire = mStayWire1
        End Get
        Set(ByVal Value As String)
            mStayWire1 = Value
        End Set
    End Property

    Public Property Stay2_dir As Single
        Get
            Stay2_dir = mStay2_dir
        End Get
        Set(ByVal Value As Single)
            mStay2_dir = Value
        End Set
    End Property

    Public Property Stay2_angle As Single
        Get
            Stay2_angle = mStay2_angle
        End Get
        Set(ByVal Value As Single)
            mStay2_angle = Value
        End Set
    End Property

    ''' <summary>
    ''' Same conversions as Stay1_attht, on the second stay's field.
    ''' </summary>
    Public Property Stay2_attht As Single
        Get
            Stay2_attht = Conv_m2ft(mStay2_attht)
        End Get
        Set(ByVal Value As Single)
            mStay2_attht = Conv_ft2m(Value, True)
        End Set
    End Property

    Public Property Stay2Wire As String
        Get
            Stay2Wire = mStayWire2
        End Get
        Set(ByVal Value As String)
            mStayWire2 = Value
        End Set
    End Property

    ''' <summary>
    ''' The stressstrain option decides the unit: when it is set, the value is stored and returned
    ''' as given; otherwise Conv_F2C is applied on set and Conv_C2F on get, so switching the option
    ''' between a set and a get changes what is read back.
    ''' </summary>
    Public Property Temp As Single
        Get
            ' The Boolean default is passed as the string "False" under Option Strict Off, and a
            ' stored "False" or a missing setting converts back to False in the If.
            If GetPnWOpt("misc", "stressstrain", False) Then
                Temp = mTemp
            Else
                Temp = Conv_C2F(mTemp)
            End If
        End Get
        Set(value As Single)
            If GetPnWOpt("misc", "stressstrain", False) Then
                mTemp = value
            Else
                mTemp = Conv_F2C(value)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Takes the activation code, runs the setup under a temporarily adjusted culture, then sets
    ''' bUseStress from the options just loaded.
    ''' </summary>
    Sub New(ByVal sCode As String)
        mSecurityCode = sCode

        ' Change current culture to culture that parses data in dd/MM/yyyy format.
        '
        Dim temp_culture As New System.Globalization.CultureInfo(System.Globalization.CultureInfo.CurrentCulture.ToString())
        ' Keeps the thread's original culture so it can be put back once setup is done; the copy
        ' built above changes only the short date pattern, so number formats stay as the user's
        ' culture has them.
        Dim tempculture2 As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        temp_culture.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        System.Threading.Thread.CurrentThread.CurrentCulture = temp_culture

        Dim s As String = ""
        Try
            ' Any decryption failure is swallowed here, leaving s as an empty string.
            s = modEncry.Decrypt(sCode)
        Catch ex As Exception
        End Try

        s = Trim(s)

        If True Then
            mSecurityOK = True
            ' CreateDB, then LoadDefaults, then LoadOpts; LoadDefaults reads cOptions before
            ' LoadOpts refills it, so the terrain and pole top factors take their "1" fallbacks
            ' unless cOptions already holds those keys.
            CreateDB()
            LoadDefaults()
            LoadOpts()
        Else
            MsgBox("Invalid activation code", MsgBoxStyle.Critical, "API")
            mSecurityOK = False
        End If


        ' Set culture back to original
        '  
        System.Threading.Thread.CurrentThread.CurrentCulture = tempculture2

        ' Read after the culture is restored and after LoadOpts, so it reflects the options just
        ' loaded; CalcTipLoad repeats this check before each calculation.
        If GetPnWOpt("misc", "stressstrain", False) Then
            bUseStress = True
        Else
            bUseStress = False
        End If

    End Sub

    ''' <summary>
    ''' Runs none of the setup above: no database creation, defaults or option loading, and
    ''' mSecurityOK is not set here.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' Flattens the two-level JSON options file into cOptions, one entry per setting keyed
    ''' "section_key"; for example {"tiploads":{"TerrainFactor":1.2}} becomes key
    ''' "tiploads_TerrainFactor", which GetPnWOpt then reads.
    ''' </summary>
    Public Sub LoadOpts()

        Dim row As Dictionary(Of String, Object)

        Dim key, val, objType As String
        Dim IniFile As String
        Dim sr As StreamReader
        Dim rowcount, colcount As Short

        Try
            ' Cleared first so a reload replaces earlier settings instead of colliding with them,
            ' since Collection.Add throws on a key already present.
            cOptions.Clear()

            ' Any failure from here on, such as a missing path entry or an unreadable file, lands
            ' in the Catch below and leaves cOptions holding only what was added before the
            ' failure.
            IniFile = Options("polesnwiresinipath")

            sr = New StreamReader(IniFile)
            objType = sr.ReadToEnd()
            sr.Close()

            ' Each top-level member must itself be a JSON object; a section holding a plain value
            ' fails the conversion to Dictionary and stops the load at that point, keeping entries
            ' already added.
            Dim jsonTable As Dictionary(Of String, Object) = New JavaScriptSerializer().DeserializeObject(objType)
            Dim colname As String

            For rowcount = 0 To jsonTable.Keys.Count - 1
                colname = jsonTable.Keys(rowcount)

                row = jsonTable(colname)

                For colcount = 0 To row.Keys.Count - 1
                    key = row.Keys(colcount)

                    ' val is declared String, so numbers and booleans from the JSON are stored in
                    ' cOptions as text under Option Strict Off.
                    val = row(key)
                    ' Collection.Add takes the item first and the key second; keys are compared
                    ' without regard to case, so two settings differing only in case collide and
                    ' end the load.
                    cOptions.Add(val, colname + "_" + key)
                Next
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Load options")

        End Try
    End Sub

    ''' <summary>
    ''' Sets starting values for the tip-load factors; the two read from options come back as
    ''' strings and are converted to Single on assignment, so the fallback "1" gives 1.0.
    ''' </summary>
    Private Sub LoadDefaults()

        mDragFactorPole = 1
        mTerrainFactor = GetPnWOpt("tiploads", "TerrainFactor", "1")
        mSRF = ""
        mPoleTop = GetPnWOpt("tiploads", "poletopfactor", "1")
    End Sub

    'BEGIN CONDUCTOR TENSION CALCULATIONS==================================================================

    Public Function ActTensCalc(ByVal StdTens As Single, ByVal MES As Single, ByVal Temperature As Single, ByVal CSA As Single, ByVal ExpCoeff As Single, ByVal ModElast As Single, ByVal mass As Single, ByVal diam As Single, ByVal InitMass As Single, ByVal WindPress As Single, ByVal SpanforSRF As Single) As Single

        'convert to metric

        ActTensCalc = Conv_kN2lbs(mActTensCalc(Conv_lbs2kN(StdTens, True), Conv_ft2m(MES, True), Conv_F2C(Temperature), Conv_in22mm2(CSA), Conv_perF2perC(ExpCoeff), Conv_psi2pa(ModElast), Conv_lbsp10002kgpm(mass), Conv_lbsp10002kgpm(InitMass), Conv_in2mm(diam, True), Conv_lbsft22pa(WindPress), Conv_ft2m(SpanforSRF, True), 0))

    End Function

    ''' <summary>
    ''' Same calculation as the overload above, but with conductor properties looked up from the
    ''' conductor code; k, in pounds per foot, is converted and passed through, whereas the other
    ''' overload always passes 0.
    ''' </summary>
    Public Function ActTensCalc(ByVal StdTens As Single, ByVal MES As Single, ByVal Temperature As Single, ByVal Conductor As String, ByVal WindPress As Single, ByVal SpanforSRF As Single, Optional ByVal k As Single = 0) As Single

        'convert to metric

        ActTensCalc = Conv_kN2lbs(mActTensCalc(Conv_lbs2kN(StdTens, True), Conv_ft2m(MES, True), Conv_F2C(Temperature), Conductor, Conv_lbsft22pa(WindPress), Conv_ft2m(SpanforSRF, True), Conv_lbpft2Npm(k)))
    End Function


    'exposed functions:
    'convert to metric for calculations

    Public Function HorCondLoad(ByVal SpanforSRF As Single, ByVal Conductor As String, ByVal WindPress As Single) As Single

        ' Span and pressure are converted before mHorCondLoad runs and the result comes back
        ' through Conv_kN2lbs, so callers work in feet, psf and pounds throughout.
        HorCondLoad = Conv_kN2lbs(mHorCondLoad(Conv_ft2m(SpanforSRF, True), Conductor, Conv_lbsft22pa(WindPress)))
    End Function

    Public Function SagCalc(ByVal ActTens As Single, ByVal CondLoad As Single, ByVal Span As Single, ByVal VertDiff As Single) As Single

        ' Tension in pounds, load per foot and lengths in feet go in, and the sag comes back in
        ' feet; TensCalc below takes the same argument list with sag in place of tension.
        SagCalc = Conv_m2ft(mSagCalc(Conv_lbs2kN(ActTens, True), Conv_lbpft2Npm(CondLoad), Conv_ft2m(Span, True), Conv_ft2m(VertDiff, True)))
    End Function

    Public Function TensCalc(ByVal Sag As Single, ByVal CondLoad As Single, ByVal Span As Single, ByVal VertDiff As Single) As Single

        TensCalc = Conv_kN2lbs(mTensCalc(Conv_ft2m(Sag, True), Conv_lbpft2Npm(CondLoad), Conv_ft2m(Span, True), Conv_ft2m(VertDiff, True)))
    End Function

    Public Function CondLoad(ByVal Cond As String, ByVal WindPress As Single, ByVal SpanforSRF As Single, Optional ByVal k As Single = 0) As Single

        ' Returns a load per unit length, converted back with Conv_Npm2lbpft; k is optional and
        ' defaults to 0.
        CondLoad = Conv_Npm2lbpft(mCondLoad(Cond, Conv_lbsft22pa(WindPress), Conv_ft2m(SpanforSRF, True), Conv_lbpft2Npm(k)))
    End Function


    'END OF CONDUCTOR TENSION CALCULATIONS==================================================================

    Public Function CalcBlowout(ByVal Vertical As Single, ByVal Span As Single, ByVal Temperature As Single, ByVal StdTens As Single, ByVal MES As Single, ByVal Conductor As String, ByVal BlowWindPress As Single) As Single

        ' Every length and the tension are converted, Temperature goes through Conv_F2C, and the
        ' blowout comes back in feet.
        CalcBlowout = Conv_m2ft(mBlowout(Conv_ft2m(Vertical, True), Conv_ft2m(Span, True), Conv_F2C(Temperature), Conv_lbs2kN(StdTens, True), Conv_ft2m(MES, True), Conductor, Conv_lbsft22pa(BlowWindPress)))

    End Function

    Public Function CalcUplift(ByVal Span As Single, ByVal Vertical As Single, ByVal Sag As Single, ByVal ActTens As Single, ByVal CondMass As Single) As List(Of Single)

        ' ConvertAll applies Conv_kN2lbs to each element, so the list keeps its length and order
        ' while every value is converted.
        Return mCalcUplift(Conv_ft2m(Span, True), Conv_ft2m(Vertical, True), Conv_ft2m(Sag, True), Conv_lbs2kN(ActTens, True), Conv_lbsp10002kgpm(CondMass)).ConvertAll(Function(v) Conv_kN2lbs(v))
    End Function

    Public Function Sag2Time(ByVal sSag As Single, ByVal Num As Short) As Single
        ' Only the sag is converted; Num and the result pass through unchanged, so the returned
        ' value is in whatever unit mSag2Time gives.
        Sag2Time = mSag2Time(Conv_ft2m(sSag, True), Num)
    End Function


    'exposed functions:
    'convert to metric for calculations

    Public Function StdTensCalc(ByVal ActTens As Single, ByVal MES As Single, ByVal Temperature As Single, ByVal CSA As Single, ByVal ExpCoeff As Single, ByVal ModElast As Single, ByVal Mass As Single, ByVal InitMass As Single, ByVal CBL As Single, ByVal Diam As Single) As Single

        ' CBL is a force and goes through Conv_lbs2kN like the tension, while mass and initial
        ' mass go through Conv_lbsp10002kgpm.
        StdTensCalc = Conv_kN2lbs(mStdTensCalc(Conv_lbs2kN(ActTens, True), Conv_ft2m(MES, True), Conv_F2C(Temperature), Conv_in22mm2(CSA), Conv_perF2perC(ExpCoeff), Conv_psi2pa(ModElast), Conv_lbsp10002kgpm(Mass), Conv_lbsp10002kgpm(InitMass), Conv_lbs2kN(CBL, True), Conv_in2mm(Diam, True)))

    End Function

    Public Function StdTensCalc(ByVal ActTens As Single, ByVal MES As Single, ByVal Temperature As Single, ByVal Conductor As String) As Single

        'convert to metric

        StdTensCalc = Conv_kN2lbs(mStdTensCalc(Conv_lbs2kN(ActTens, True), Conv_ft2m(MES, True), Conv_F2C(Temperature), Conductor))

    End Function

    Public Function SagFromMeas(ByVal Pole1Ht As Single, ByVal Pole2Ht As Single, ByVal DistP1 As Single, ByVal InSpan As Single, ByVal Span As Single, ByVal GndOffset As Single) As Single


        ' Form for a measurement taken at distance DistP1 along the span; the four-argument
        ' overload below takes a single mid-span value instead, and both convert every length from
        ' feet and return feet.
        SagFromMeas = Conv_m2ft(mSagFromMeas(Conv_ft2m(Pole1Ht, True), Conv_ft2m(Pole2Ht, True), Conv_ft2m(DistP1, True), Conv_ft2m(InSpan, True), Conv_ft2m(Span, True), Conv_ft2m(GndOffset, True)))
    End Function

    Public Function SagFromMeas(ByVal Pole1Ht As Single, ByVal Pole2Ht As Single, ByVal MidSpan As Single, ByVal Span As Single) As Single


        'convert to metric

        SagFromMeas = Conv_m2ft(mSagFromMeas(Conv_ft2m(Pole1Ht, True), Conv_ft2m(Pole2Ht, True), Conv_ft2m(MidSpan, True), Conv_ft2m(Span, True)))
    End Function

    Public Sub LoadTipData(ByVal aPole As PoleData, ByVal collCcts As Collection)


        'convert to metric

        Try
            ' Without mSecurityOK the call does nothing and shows no message.
            If mSecurityOK Then

                ClearDB()

                ' collCcts must hold a "rowcount" item; without it the Collection lookup throws,
                ' the message box shows, and Pole1 keeps its previous values because the pole copy
                ' below has not run.
                numCircs = collCcts("rowcount")
                LoadinCCTS(collCcts)


                ' Diameters and widths go through Conv_in2mm and lengths and heights through
                ' Conv_ft2m; ID, Type, Orient and Round are copied as given.
                Pole1.AveDiam = Conv_in2mm(aPole.AveDiam, True)
                Pole1.Flex = Conv_ft2m(aPole.Flex, True)
                Pole1.HtAG = Conv_ft2m(aPole.HtAG, True)
                Pole1.ID = aPole.ID
                Pole1.Length = Conv_ft2m(aPole.Length, True)
                Pole1.Orient = aPole.Orient
                Pole1.Round = aPole.Round
                Pole1.Sinking = Conv_ft2m(aPole.Sinking, True)
                Pole1.Type = aPole.Type
                Pole1.WidthFaceAve = Conv_in2mm(aPole.WidthFaceAve, True)
                Pole1.WidthSideAve = Conv_in2mm(aPole.WidthSideAve, True)

            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "LoadTipData")
        End Try

    End Sub
    ''' <summary>
    ''' Needs LoadTipData first. Returns Nothing when mSecurityOK is False or when any step throws,
    ''' so callers must check for Nothing before reading keys.
    ''' </summary>
    Public Function CalcTipLoad(Optional ByVal outf As String = "", Optional ByVal loadname As String = "") As Dictionary(Of String, Object)

        Dim tipResult As New Dictionary(Of String, Object)


        If mSecurityOK Then

            Try
                If GetPnWOpt("misc", "stressstrain", False) Then
                    bUseStress = True
                Else
                    bUseStress = False
                End If
                CalcWn_MWL(Pole1)
                CalcFt_MWL(Pole1)

                Dim results() As loadsByWindAngle


                ' outf and loadname pass straight through to CalcWorstMWL; the array it returns is
                ' indexed by MWLworstDir below.
                results = CalcWorstMWL(Pole1, outf, loadname)
                With tipResult

                    ' Resultant of the two worst components: 3 and 4 kN give Sqrt(9 + 16) = 5 kN,
                    ' which is then converted to pounds and rounded to two places.
                    .Add("load", Round(Conv_kN2lbs(Sqrt(xWorstMWL ^ 2 + yWorstMWL ^ 2)), 2))
                    .Add("direction", MWLangle)
                    .Add("stayloads", MWLStayLoads)
                    .Add("vert", Round(Conv_kN2lbs(MWLVert), 2))
                    .Add("worst-face", Round(Conv_kN2lbs(faceWorst), 2))
                    .Add("worst-side", Round(Conv_kN2lbs(sideWorst), 2))
                    .Add("array", results)
                    .Add("worst dir", MWLworstDir)
                    .Add("worst-tip-on-face", Round(Conv_kN2lbs(faceWorstLoad), 2))
                    .Add("worst-tip-on-side", Round(Conv_kN2lbs(sideWorstLoad), 2))
                    ' The wind angles are returned as they are, without unit conversion or
                    ' rounding.
                    .Add("worst-tip-on-face-windangle", faceWorstLoad_windangle)
                    .Add("worst-tip-on-side-windangle", sideWorstLoad_windangle)

                    ' The "overlimit" key is present only when the worst direction is
                    ' over-tensioned, so callers should test for it with ContainsKey.
                    If results(MWLworstDir).bOvertension Then
                        .Add("overlimit", results(MWLworstDir).OverTensioned)
                    End If
                End With

                CalcTipLoad = tipResult

            Catch ex As Exception
                CalcTipLoad = Nothing
            End Try
        Else
        End If


    End Function

    Public Function TipTable() As DataTable

        ' Returns a copy, so callers can change the table without altering the shared one.
        Return CommonDataTables.TipTable.Copy
    End Function

    Public Function CalcAveDiam(ByVal Length As Single, Optional ByVal PoleType As String = "") As Single
        Dim def As Single
        Dim defdiam As Single
        Dim pd As PoleData

        If PoleType.Length = 0 Then
            ' With no pole type, the default diameter ratio from options ("2.5" if unset) is
            ' divided by 100, giving 0.025 per unit length.
            defdiam = GetPnWOpt("poles", "defpolediam", "2.5") / 100

            def = defdiam * Length 'metres
            ' Example: Length 10 gives def 0.25; Metric returns 250, rounded to a whole number,
            ' otherwise 0.25 × 12 = 3, rounded to one decimal.
            If Metric Then
                CalcAveDiam = Round(def * 1000, 0)
            Else
                CalcAveDiam = Round(def * 12, 1)
            End If
        Else
            ' With a type, the stored AveDiam comes back as held in StructuresDB_orig, without
            ' conversion or rounding; an unknown type gives 0.
            If StructuresDB_orig.Contains(PoleType) Then
                pd = StructuresDB_orig(PoleType)
                CalcAveDiam = pd.AveDiam
            Else
                CalcAveDiam = 0
            End If
        End If
    End Function


    Public Function ReturnResultAngle(ByVal Load1 As Single, ByVal Load2 As Single) As Single
        ReturnResultAngle = mReturnResultAngle(Load1, Load2)
    End Function

    '----------------------used for strain structure calculations

    Public Function StrTensfromSag(ByVal Sag As Single, ByVal Temperature As Single, ByVal Span As Single, ByVal Mass As Single, ByVal InitMass As Single, ByVal CSA As Single, ByVal ExpCoeff As Single, ByVal ModElast As Single, ByVal CBL As Single, ByVal Diam As Single, ByVal MES As Single, ByVal VertDiff As Single) As Single
        StrTensfromSag = Conv_kN2lbs(mStrTensfromSag(Conv_ft2m(Sag, True), Conv_F2C(Temperature), Conv_ft2m(Span, True), Conv_lbsp10002kgpm(Mass), Conv_lbsp10002kgpm(InitMass), Conv_in22mm2(CSA), Conv_perF2perC(ExpCoeff), Conv_psi2pa(ModElast), Conv_lbs2kN(CBL, True), Conv_in2mm(Diam, True), Conv_ft2m(MES, True), Conv_ft2m(VertDiff, True)))

    End Function

    Public Function StrTensfromSag(ByVal Sag As Single, ByVal Temperature As Single, ByVal Span As Single, ByVal Conductor As String, ByVal MES As Single, ByVal VertDiff As Single) As Single
        Dim res As Single
        ' Unlike the overload above, conductor properties come from the code, so only geometry,
        ' temperature and MES are converted.
        res = mStrTensfromSag(Conv_ft2m(Sag, True), Conv_F2C(Temperature), Conv_ft2m(Span, True), Conductor, Conv_ft2m(MES, True), Conv_ft2m(VertDiff, True))
        StrTensfromSag = Conv_kN2lbs(res)
    End Function

    Public Function CalcCatConst(ByVal Sag As Single, ByVal VertDiff As Single, ByVal Span As Single) As Single

        ' Sag, height difference and span go in as feet and the catenary constant comes back in
        ' feet, which is the unit CalcCondLen below takes it in.
        CalcCatConst = Conv_m2ft(mCalcCatConst(Conv_ft2m(Sag, True), Conv_ft2m(VertDiff, True), Conv_ft2m(Span, True)))


    End Function

    Public Function CalcCondLen(ByVal CatConst As Single, ByVal Span As Single, ByVal Vertdiff As Single) As Single

        CalcCondLen = Conv_m2ft(mCalcCondLen(Conv_ft2m(CatConst, True), Conv_ft2m(Span, True), Conv_ft2m(Vertdiff, True)))
    End Function

    Public Sub ConductorLibrary()
        ' The library form opens non-modally, and only when mSecurityOK is set.
        If mSecurityOK Then
            Dim cl As frmCondLibrary = New frmCondLibrary()
            cl.Show()
        End If
    End Sub

    Public Function SelCond() As String
        ' ShowDialog blocks until the form closes; the answer is then read from SelectedCond, so
        ' it is whatever the form left there.
        Dim f As New frmFindCond
        f.ShowDialog()
        SelCond = SelectedCond
    End Function

    '======================================================================================================================

    Public Function GetCondParams(ByVal cond As String) As CondParameters


        GetCondParams = mCondParams(cond)

    End Function

    '======================================================================================================================

    Public Sub ImporttoDatabase(ByVal aFile As String)
        CommonDataTables.mImporttoDatabase(aFile)
    End Sub

    Public Sub AddCond2DB(ByVal aColl As Collection)
        CommonDataTables.mAddCond2DB(aColl)
    End Sub


    '======================================================================================================================

    Public Function AddPole2DB(ByVal aColl As Dictionary(Of String, String), Optional ByVal permanent As Boolean = True) As Boolean
        Return CommonDataTables.mAddPole2DB(aColl, permanent)
    End Function

    '======================================================================================================================

    Public Function WorkingSetList() As List(Of String)
        Return CommonDataTables.mWorkingSetList
    End Function
    ''' <summary>
    ''' Dynamically load an external DLL from the main program's location
    ''' Return a list of valid SRFs
    ''' </summary>
    ''' <returns>List of SRFs</returns>

    ''' <example> To create an instance of a class in DynamicLoadAssembly:
    ''' GetSRF_list
    ''' </example>
    Public Function GetSRF_list() As Object

        ' srf.dll is loaded from the application folder on each call, and the first type whose
        ' full name contains "clsSRF", ignoring case, is the one used.
        Dim dll = My.Application.Info.DirectoryPath + "\srf.dll"
        Dim asm As Reflection.Assembly = Reflection.Assembly.LoadFile(dll)
        Dim srf As Type
        Dim methname As String

        For Each srf In asm.GetTypes

            If InStr(srf.FullName, "clsSRF", vbTextCompare) > 0 Then 'get the class inside
                methname = srf.FullName
                Exit For
            End If

        Next

        'create an instance of the class
        Dim srfClass As Type = asm.GetType(methname)
        ' Activator.CreateInstance needs a public parameterless constructor on that type.
        Dim o As Object = Activator.CreateInstance(srfClass)

        ' Get the function   
        Dim srfList As Object = CType(srfClass.GetMethod("GetSRFlist").Invoke(o, Nothing), Array)

        ' GetSRFlist's result must be an array, or the CType conversion above throws.
        Return srfList
    End Function


    ''' <summary>
    ''' Dynamically load an external DLL from the main program's location
    ''' Calculate SRF for given span, Pnw region
    ''' </summary>
    ''' <param name="reg"></param> Region string
    ''' <param name="spanLen"></param> span length in current units (ft or m)
    ''' <returns>
    ''' SRF
    ''' </returns>
    ''' <example> To create an instance of a class in DynamicLoadAssembly:
    ''' getSRF("Region1", 102.5)
    ''' </example>
    Public Function GetSRF(ByVal reg As String, ByVal spanLen As Single, Optional ByVal spare As String = "", Optional ByVal spare2 As String = "") As Single
        Dim dll = My.Application.Info.DirectoryPath + "\srf.dll"
        Dim asm As Reflection.Assembly = Reflection.Assembly.LoadFile(dll)

        Dim srf As Type
        Dim methname As String
        Dim result As Single

        For Each srf In asm.GetTypes

            If InStr(srf.FullName, "clsSRF", vbTextCompare) > 0 Then 'get the class inside
                methname = srf.FullName
                Exit For
            End If

        Next


        'create an instance of the class
        Dim srfClass As Type = asm.GetType(methname)
        Dim o As Object = Activator.CreateInstance(srfClass)

        ' Get the function
        Dim mInfoMethod As MethodInfo = srfClass.GetMethod("getSRF")
        ' Arguments go as region, span and two spare strings; spanLen is passed with no unit
        ' conversion, and DirectCast needs getSRF to return exactly a Single, since a boxed Double
        ' would throw rather than convert.
        result = DirectCast(mInfoMethod.Invoke(o, New Object() {reg, spanLen, spare, spare2}), Single)

        Return result

    End Function


    ''' <summary>
    ''' Pass value in kN and conductor name
    ''' functions calls tension table dll
    ''' </summary>
    ''' <param name="valu">value in kN</param>
    ''' <param name="Cond">conductor name</param>
    ''' <returns> string representing the table value</returns>
    Public Function kN2Table(ByVal valu As Single, ByVal Cond As String) As String
        Dim dll = My.Application.Info.DirectoryPath + "\tensiontable.dll"
        Dim asm As Reflection.Assembly = Reflection.Assembly.LoadFile(dll)

        Dim srf As Type
        Dim methname As String
        Dim result As Object

        For Each srf In asm.GetTypes

            ' Matches "tensiontable" anywhere in the full type name, ignoring case, and takes the
            ' first match.
            If InStr(srf.FullName, "tensiontable", vbTextCompare) > 0 Then 'get the class inside
                methname = srf.FullName
                Exit For
            End If

        Next


        'create an instance of the class
        Dim srfClass As Type = asm.GetType(methname)
        Dim o As Object = Activator.CreateInstance(srfClass)

        ' Get the function
        Dim mInfoMethod As MethodInfo = srfClass.GetMethod("kN2Table")
        ' valu goes to the DLL as given, so callers holding pounds must convert first, for example
        ' with Convlbs2kN.
        result = DirectCast(mInfoMethod.Invoke(o, New Object() {valu, Cond}), String)

        Return result.ToString              'result should be a string, so we get error if they change it to a single or double

    End Function

    ''' <summary>
    ''' Pass string representing the table value
    ''' functions calls tension table dll
    ''' </summary>
    ''' <param name="valu">string representing the table value</param>
    ''' <param name="Cond">conductor name</param>
    ''' <returns> value in kN</returns>
    Public Function TabletokN(ByVal valu As String, ByVal Cond As String) As Single
        Dim dll = My.Application.Info.DirectoryPath + "\tensiontable.dll"
        Dim asm As Reflection.Assembly = Reflection.Assembly.LoadFile(dll)

        Dim srf As Type
        Dim methname As String
        Dim result As Object

        For Each srf In asm.GetTypes

            If InStr(srf.FullName, "tensiontable", vbTextCompare) > 0 Then 'get the class inside
                methname = srf.FullName
                Exit For
            End If

        Next

        'create an instance of the class
        Dim srfClass As Type = asm.GetType(methname)
        Dim o As Object = Activator.CreateInstance(srfClass)

        ' Get the function
        Dim mInfoMethod As MethodInfo = srfClass.GetMethod("Table2kN")
        ' The DLL method is named "Table2kN"; its result must be exactly a Single for DirectCast
        ' and is then returned through Object with an implicit conversion.
        result = DirectCast(mInfoMethod.Invoke(o, New Object() {valu, Cond}), Single)

        Return result

    End Function
    ''' <summary>
    ''' Dynamically load an external DLL from the main program's location
    ''' Call  to the Tensiontable.dll
    ''' Checks if a table value is valid
    ''' </summary>
    ''' <param name="valu">value as a string</param>
    ''' <returns>
    ''' True/false
    ''' </returns>
    ''' <example> To create an instance of a class in DynamicLoadAssembly:
    ''' TableVAlid("175")
    ''' </example>
    Public Function TableValid(ByVal valu As String) As Boolean
        Dim dll = My.Application.Info.DirectoryPath + "\tensiontable.dll"
        Dim asm As Reflection.Assembly = Reflection.Assembly.LoadFile(dll)

        Dim srf As Type
        Dim methname As String
        Dim result As Object

        For Each srf In asm.GetTypes

            If InStr(srf.FullName, "tensiontable", vbTextCompare) > 0 Then 'get the class inside
                methname = srf.FullName
                Exit For
            End If

        Next

        'create an instance of the class
        Dim srfClass As Type = asm.GetType(methname)
        Dim o As Object = Activator.CreateInstance(srfClass)

        ' Get the function
        Dim mInfoMethod As MethodInfo = srfClass.GetMethod("Valid")
        ' The DLL method is named "Valid" and must return a Boolean for DirectCast to succeed.
        result = DirectCast(mInfoMethod.Invoke(o, New Object() {valu}), Boolean)

        Return result

    End Function

    'convert from US to current Units

    Public Function Convin2mm(ByVal what As Single) As Single
        ' These wrappers expose the shared conversion helpers to callers; those taking a second
        ' argument pass True, as the calculation wrappers above do.
        Return Conv_in2mm(what, True)
    End Function

    Public Function Convlbft32kgm3(ByVal what As Single) As Single
        Return Conv_lbpft32kgpm3(what)
    End Function

    Public Function Convft2m(ByVal what As Single) As Single
        Return Conv_ft2m(what, True)
    End Function

    Public Function Convm2ft(ByVal what As Single) As Single
        Return Conv_m2ft(what)
    End Function

    Public Function Convlb10002kgm(ByVal what As Single) As Single
        Return Conv_lbsp10002kgpm(what)
    End Function

    Public Function Convmm2in(ByVal what As Single) As Single
        Return Conv_mm2in(what)
    End Function

    Public Function Convlb2kN(ByVal what As Single) As Single
        Return Conv_lbs2kN(what, True)
    End Function

    Public Function Convin22mm2(ByVal what As Single) As Single
        Convin22mm2 = Conv_in22mm2(what)
    End Function

    Public Function ConvperF2perC(ByVal what As Single) As Single
        ConvperF2perC = Conv_perF2perC(what)
    End Function

    Public Function Convpsi2pa(ByVal what As Single) As Single
        Convpsi2pa = Conv_psi2pa(what)
    End Function

    Public Function Convlbsp10002kgpm(ByVal what As Single) As Single
        Convlbsp10002kgpm = Conv_lbsp10002kgpm(what)
    End Function

    Public Function Convlbs2kN(ByVal what As Single) As Single
        Convlbs2kN = Conv_lbs2kN(what, True)
    End Function

    ''' <summary>
    ''' Scales by the current system: 300 gives 0.3 when Metric (dividing by 1000) and 25 otherwise
    ''' (dividing by 12).
    ''' </summary>
    Public Function Conv_inmm2ftm(ByVal what As Single) As Single
        If Metric Then
            Conv_inmm2ftm = what / 1000
        Else
            Conv_inmm2ftm = what / 12
        End If


    End Function

    Public Function CalcMES(ByVal SpanLens As Single()) As Single
        ' The span lengths go to mCalcMES without unit conversion, unlike most wrappers in this
        ' class.
        Return mCalcMES(SpanLens)

    End Function

    Public Function IceList() As List(Of String)
        Dim result As New List(Of String)

        Try
            Dim dll = My.Application.Info.DirectoryPath + "\ice.dll"

            Dim asm As Reflection.Assembly = Reflection.Assembly.LoadFile(dll)
            Dim methType, thetype As Type, tyArray As Type()
            Dim methname As String

            tyArray = asm.GetTypes

            For Each methType In tyArray
                ' Takes the first type whose full name contains "IceLoading.IceLoading", ignoring
                ' case.
                If InStr(methType.FullName, "IceLoading.IceLoading", vbTextCompare) > 0 Then 'get the class inside
                    methname = methType.FullName
                    Exit For
                End If
            Next

            thetype = asm.GetType(methname)
            Dim o As Object = Activator.CreateInstance(thetype)
            ' LoadingList is invoked with no arguments, and its result is assigned to a List(Of
            ' String) through Option Strict Off conversion; a result of another type throws into
            ' the Catch.
            result = thetype.GetMethod("LoadingList").Invoke(o, New Object() {})
            Return result
        Catch ex As Exception
            MsgBox("error in IceList" + vbCrLf + ex.Message)

        End Try
        ' After any failure the message has shown and the empty list created above is returned, so
        ' callers get an empty list rather than Nothing.
        Return result


    End Function
    ''' <summary>
    ''' Inverse hyperbolic sine as ln(x + √(x² + 1)): x = 0.75 gives √1.5625 = 1.25 and ln 2 ≈
    ''' 0.693, and x = 0 gives 0; the work is done in Double and narrowed to Single on assignment.
    ''' </summary>
    Public Function InvSinh(ByVal x As Single) As Single
        Dim y As Single

        y = Log(x + Sqrt(x ^ 2 + 1))
        Return y
    End Function

    Public Function FormIcon() As Object
        Return mFormIcon
    End Function
    Public Sub OptDelSection(ByVal sect As String)
        Dim IniFile As String
        Dim aData As Object
        Dim objType As Object
        Dim sr As StreamReader
        Dim sw As StreamWriter
        Dim s1 As String

        ' Unlike the other option methods this uses the "OptionsIniPath" file, and with no error
        ' handling a missing path entry or file throws to the caller; cOptions is not changed.
        IniFile = Options("OptionsIniPath")

        sr = New StreamReader(IniFile)
        s1 = sr.ReadToEnd()
        sr.Close()

        objType = New JavaScriptSerializer().DeserializeObject(s1)

        ' Setting the section to Nothing keeps its key in the dictionary, so it is written back as
        ' null rather than removed.
        objType(sect) = Nothing
        aData = New JavaScriptSerializer().Serialize(objType)

        sw = New StreamWriter(IniFile, False) 'param2 -> false for overwrite, true for append

        sw.Write(aData)
        sw.Close()

    End Sub
    Public Function GetPnWOpt(ByVal sect As String, ByVal key As String) As Object
        ' Falls back to "0" when the setting is absent.
        Return GetPnWOpt(sect, key, "0")

    End Function

    ''' <summary>
    ''' Reads only the in-memory cOptions filled by LoadOpts or SetPnWOpt, never the file; a missing
    ''' key or any error gives Def. Values come back as strings, so callers rely on Option Strict
    ''' Off conversion, such as "1.5" to a Single or "False" to a Boolean.
    ''' </summary>
    Public Function GetPnWOpt(ByVal sect As String, ByVal key As String, ByVal Def As String) As Object

        Try

            If cOptions.Contains(sect + "_" + key) Then
                GetPnWOpt = cOptions(sect + "_" + key)
            Else
                GetPnWOpt = Def
            End If

        Catch ex As Exception
            GetPnWOpt = Def
        End Try

    End Function

    ''' <summary>
    ''' Reads the setting straight from the file on every call instead of from cOptions; only a
    ''' missing section or key returns Def, while a missing file or path entry throws to the caller.
    ''' </summary>
    Public Function GetPnWOpt_0(ByVal sect As String, ByVal key As String, ByVal Def As String) As Object
        Dim IniFile As String
        Dim aData As Object
        Dim objType As String
        Dim sr As StreamReader
        Dim aworkingSet As Object

        Try
            IniFile = Options("polesnwiresinipath")

            sr = New StreamReader(IniFile)
            objType = sr.ReadToEnd()
            sr.Close()

            aData = New JavaScriptSerializer().DeserializeObject(objType)

            aworkingSet = aData(sect)(key)

            GetPnWOpt_0 = aworkingSet

        Catch ex As Collections.Generic.KeyNotFoundException
            GetPnWOpt_0 = Def
        End Try

    End Function

    Public Function SetPnWOpt(ByVal sect As String, ByVal key As String, ByVal value As String) As Boolean
        Dim IniFile As String
        Dim aData As Object
        Dim objType As Object
        Dim sr As StreamReader
        Dim sw As StreamWriter
        Dim s1 As String

        Try
            IniFile = Options("polesnwiresinipath")

            sr = New StreamReader(IniFile)
            s1 = sr.ReadToEnd()
            sr.Close()

            objType = New JavaScriptSerializer().DeserializeObject(s1)

            ' A missing section is created empty so the key assignment below has a dictionary to
            ' write into.
            If Not objType.containskey(sect) Then
                objType(sect) = New Dictionary(Of String, String)
            End If

            ' The value is stored as a string, so a setting that was a number or boolean in the
            ' file becomes text there.
            objType(sect)(key) = value
            aData = New JavaScriptSerializer().Serialize(objType)

            sw = New StreamWriter(IniFile, False) 'param2 -> false for overwrite, true for append

            sw.Write(aData)
            sw.Close()
            ' cOptions is updated after the file write, so GetPnWOpt returns the new value at once
            ' without a reload; Remove comes before Add because Collection.Add throws on an
            ' existing key.
            If cOptions.Contains(sect + "_" + key) Then
                cOptions.Remove(sect + "_" + key)
            End If
            cOptions.Add(value, sect + "_" + key)
            SetPnWOpt = True

        Catch ex As Collections.Generic.KeyNotFoundException

        Catch ex As Exception
            ' Reached for errors other than KeyNotFoundException; that one is ignored and also
            ' leaves the result at its default, False.
            MsgBox("Set PnW Option error" + vbCrLf + ex.Message, vbInformation, "Poles 'n' Wires")
            SetPnWOpt = False

        End Try

    End Function
End Class
