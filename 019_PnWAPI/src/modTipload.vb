' Computes the horizontal tip loads and vertical loads on a single pole for every wind direction,
' then finds the worst direction and the stay loads. LoadinCCTS converts each conductor's entries
' from a keyed collection into rows of dt_Tip in metric units. CalcWn_MWL rebuilds loadVec1 and
' adds plant and conductor wind loads per angle, and CalcFt_MWL then adds conductor tension and
' its downward component into the same entries. CalcWorstMWL combines pole wind, span wind, plant
' and tension loads with their factors, applies one or two stays, and publishes the worst
' resultant and its vertical load through module fields. CreateDB must run before the row methods,
' and CalcWn_MWL must run before CalcFt_MWL and CalcWorstMWL because its ReDim clears the vector
' they accumulate into.
Option Compare Text
Option Explicit On
Imports System.Math
Imports PnWAPI.clsPnWAPI
Imports PnWCommon2.PnWCommon2
Module modTipLoad

    ''' <summary>
    ''' Holds dt_Tip once CreateDB has added it.
    ''' </summary>
    Dim ds_Tip As New DataSet
    ''' <summary>
    ''' Shared API instance, used for option lookups, table-to-kN conversion, tension from sag and
    ''' inverse sinh.
    ''' </summary>
    Dim clsAPI As New clsPnWAPI(mSecurityCode)
    ''' <summary>
    ''' One row per conductor entry, filled by LoadinCCTS, with lengths in m and forces in kN; read
    ''' by CalcFt_MWL, CalcWn_MWL and CalcGc.
    ''' </summary>
    Dim dt_Tip As DataTable
#Region "Structures"
    ''' <summary>
    ''' Pair of stay angles in radians, produced by GetAB and consumed by Calc_Twostays.
    ''' </summary>
    Private Structure AlphaBeta
        Dim Alpha As Single
        Dim Beta As Single
    End Structure
    ''' <summary>
    ''' Selects how a conductor's wind or tension contribution is scaled by the angle between wind
    ''' and conductor; compared against mReductionTension and mReductionSide.
    ''' </summary>
    Public Enum ReductionType
        Independent = 1
        SinSquared = 2
        Sin = 3
    End Enum

    ''' <summary>
    ''' Per-stay data for CalcWorstMWL; this module fills only Direction, AttHt, AngletoGnd and
    ''' Wire.
    ''' </summary>
    Structure aStay
        Dim Direction As Single
        Dim Load As Single
        Dim ResAngle As Single
        Dim StayForce As Single
        Dim Actual As Single  'Direction
        Dim AlongWire As Single
        Dim Vert As Single
        Dim AttHt As Single
        Dim AngletoGnd As Single
        Dim Betw As Single
        Dim Wire As String   'MWL Only
    End Structure

#End Region
    ''' <summary>
    ''' Per-degree load accumulator indexed by wind angle; CalcWn_MWL resizes it to 0..365, and
    ''' every stepped angle from 0 to 359 is written.
    ''' </summary>
    Public loadVec1() As CommonDataTables.loadsByWindAngle
    ''' <summary>
    ''' Components of the largest resultant tip load found by CalcWorstMWL; set to 0 when a valid
    ''' two-stay layout takes the load.
    ''' </summary>
    Public xWorstMWL As Single
    Public yWorstMWL As Single
    ''' <summary>
    ''' Wind angle at which that largest resultant occurred, also used to pick the conductor
    ''' download added to MWLVert.
    ''' </summary>
    Public MWLworstDir As Single
    Public MWLangle As Single
    Public FtnowindVert As Single    '  downloads under no wind
    Public xFtnowind As Single
    Public yFtnowind As Single
    Public NoWindAngle As Single
    ''' <summary>
    ''' Text summary of stay loads built at the end of CalcWorstMWL; empty when there are no stays.
    ''' </summary>
    Public MWLStayLoads As String
    ''' <summary>
    ''' Only Type is set, from the pole passed to CalcWn_MWL, and CalcGs uses it to look up the pole
    ''' weight.
    ''' </summary>
    Dim ThePole As clsPnWAPI.PoleData
    ''' <summary>
    ''' Separator used when joining values for the optional load output file.
    ''' </summary>
    Const Sep = ";"
    ''' <summary>
    ''' Total vertical load at the worst angle: factored structure weight plus factored conductor
    ''' weight and download, plus two-stay vertical load when those apply.
    ''' </summary>
    Public MWLVert As Single
    ''' <summary>
    ''' Resultant at MWLangle split onto the pole's face and side axes; only set for non-round
    ''' poles.
    ''' </summary>
    Public faceWorst As Single   'final worst loads used in structural calcs
    Public sideWorst As Single
    ''' <summary>
    ''' Largest face and side projections seen over all wind angles, keeping their sign; compared by
    ''' absolute value.
    ''' </summary>
    Friend faceWorstLoad As Single   '  worst tiploads used in poleload output
    Friend sideWorstLoad As Single
    ''' <summary>
    ''' Wind angle at which each of those largest projections occurred.
    ''' </summary>
    Friend faceWorstLoad_windangle As Single   ' wind angle associated with worst single angle load
    Friend sideWorstLoad_windangle As Single
    Public bUseStress As Boolean
    '*****************************************************************************************************************
    ':Purpose:      calculates the conductor tension load for each wind angle for the overall structure.
    '               Must be run prior to WorstMWL
    '               uses global variables - being discontinued
    '
    '*****************************************************************************************************************
    Public Sub CalcFt_MWL(aPole As PoleData)
        Dim circ As Integer
        Try
            ' Adds each included conductor's tension and downward load into loadVec1 at every
            ' stepped angle, so loadVec1 must already have been reset by CalcWn_MWL or values pile
            ' onto the previous run.
            For circ = 0 To dt_Tip.Rows.Count - 1
                '
                '****   Get Load from Tip Loads for 1 conductor
                '
                Dim row As DataRow = dt_Tip.Rows(circ)
                Dim NumCCTS As Integer = row.Item("num conductors")
                ' Rows with no conductors or not flagged for inclusion contribute nothing.
                If NumCCTS > 0 And row.Item("include") Then

                    ' Attachment height measured on the same basis as HtAG + Flex so the ratio
                    ' below scales the tension to an equivalent tip load.
                    Dim cndht As Single = row.Item("attach ht") + aPole.Flex
                    Dim cndcode As String = row.Item("conductor")
                    ' Sets the module-wide partial ice fraction for this span, a missing value
                    ' meaning full ice; it is put back to 1 after the loop.
                    If IsDBNull(row.Item("iceperc")) Then ThisSpanPartialIce = 1 Else ThisSpanPartialIce = row.Item("iceperc")
                    Dim cndstats As CondParameters = mCondParams(cndcode)
                    Dim cndDiam As Single = cndstats.Diam
                    Dim CBL As Single = cndstats.CBL
                    Dim cndWt As Single = cndstats.Mass
                    Dim ElmoE As Single = cndstats.ModElast
                    Dim CSA As Single = cndstats.CSA
                    Dim ExpoC As Single = cndstats.ExpCoeff
                    ' Also global: the drag factor of the conductor currently being processed,
                    ' read by other load routines.
                    mDragFactorCond = cndstats.Drag

                    Dim Tens As Single = row.Item("std tens")
                    Dim tdif As Single = row.Item("mes")
                    Dim SpanL As Single = row.Item("span length")
                    Dim vert As Single = row.Item("vertical")
                    Dim strsect As String = row.Item("strsect") & ""
                    Dim lsec As Single = row.Item("sectlen")
                    ' With no section length given, the span itself is used as the tension
                    ' section.
                    If lsec = 0 Then lsec = SpanL
                    Dim qwni As Single
                    Dim DenNew As Single
                    Dim Den As Single
                    Dim wanna As Single
                    ' Den and qwni are the conductor weight per unit length in N (mass times g);
                    ' DenNew keeps the mass.
                    DenNew = cndWt
                    Den = cndWt * 9.80665
                    qwni = DenNew * 9.80665

                    Dim QwyI As Single
                    wanna = row.Item("angle")
                    ' Angles are stepped by mStep, so only multiples of mStep from 0 to 359
                    ' receive loads.
                    For windangle As Integer = 0 To 359 Step mStep
                        Dim WireReturnAngle As Single
                        ' Smallest angle between wind and conductor, 0 to 180; e.g. wind 350 and
                        ' conductor 10 gives 340, folded to 20.
                        WireReturnAngle = Abs(windangle - wanna)
                        If WireReturnAngle > 180 Then WireReturnAngle = 360 - WireReturnAngle

                        Dim wfact As Single
                        ' Independent uses full pressure; with SinSquared, 20 degrees gives about
                        ' 0.117 of it, and Sin gives about 0.342.
                        Select Case CType(mReductionTension, ReductionType)
                            Case ReductionType.Independent : wfact = 1
                            Case ReductionType.SinSquared : wfact = Sind(WireReturnAngle) ^ 2
                            Case ReductionType.Sin : wfact = Sind(WireReturnAngle)
                        End Select
                        ' Reduced wind pressure on this conductor, passed as the transverse load
                        ' to the tension calculation.
                        QwyI = mWindPressOnConds * wfact


                        Dim modTens As Single
                        ' Under the stress-strain option the stored tension is used unchanged;
                        ' otherwise tension is recomputed for temperature, wind and section
                        ' length.
                        If StressStrain Then
                            modTens = Tens
                        Else
                            modTens = mActTensCalc(Tens, tdif, mTemp, cndcode, QwyI, lsec, 0)
                        End If


                        ' Flags the angle when tension as a percent of breaking load exceeds the
                        ' configured warning limit.
                        If TensionHigh(modTens / CBL * 100, cndstats.Bundled) Then
                            loadVec1(windangle).bOvertension = True

                            ' Records which conductor is overtensioned; a later conductor at the
                            ' same angle replaces the earlier one.
                            Dim col As New Collection
                            col.Add(cndcode, "condcode")
                            col.Add(row.Item("attach ht"), "attht")
                            col.Add(row.Item("angle"), "direction")
                            loadVec1(windangle).OverTensioned = col
                        End If

                        Dim dragI As Single
                        ' Moment-equivalent tip load: e.g. 10 kN tension at 8 m on a pole of 10 m
                        ' (HtAG + Flex) with 2 conductors gives 10 x 8 / 10 x 2 = 16 kN.
                        dragI = modTens * cndht / (aPole.HtAG + aPole.Flex) * NumCCTS
                        ' The tension acts along the conductor direction, so it is resolved on
                        ' that angle, not on the wind angle.
                        loadVec1(windangle).xFtMWL = loadVec1(windangle).xFtMWL + dragI * Cosd(wanna)
                        loadVec1(windangle).yFtMWL = loadVec1(windangle).yFtMWL + dragI * Sind(wanna)
                        If row.Item("include") Then
                            Dim Hor As Single
                            ' Catenary parameter H/w in m: tension in N over weight in N/m; e.g.
                            ' 10 kN on 1 kg/m gives about 1019.7 m.
                            Hor = modTens * 1000 / (cndWt * 9.80665)
                            Dim TipDown As Single
                            Dim newx, a As Single
                            ' a shifts the catenary low point for a height difference between span
                            ' ends; a level span keeps it at mid-span.
                            If vert = 0 Then
                                a = 0
                            Else
                                a = vert * Sqrt(Exp(SpanL / Hor)) / (Hor * (1 - Exp(SpanL / Hor)))
                            End If

                            ' newx is the horizontal distance from the low point to the pole;
                            ' level spans give SpanL / 2.
                            newx = SpanL / 2 + Hor * Log(a + Sqrt(1 + (a ^ 2)))
                            ' Vertical component of tension, T x sinh(x/H), in kN; e.g. 10 kN, 100
                            ' m level span, H 1019.7 m gives about 0.49 kN, close to half the span
                            ' weight.
                            TipDown = modTens * 1000 * Sinh(-(newx) / Hor)
                            TipDown = TipDown * (-1) / 1000

                            ' Summed per angle and later factored into MWLVert at the worst angle.
                            loadVec1(windangle).downloadCond_MWL = loadVec1(windangle).downloadCond_MWL + NumCCTS * TipDown
                        End If
                    Next
                End If
            Next

            ' Restores full ice so later calculations do not inherit the last row's fraction.
            ThisSpanPartialIce = 1
        Catch ex As Exception
            ' Errors are shown in a message box and the sub returns with loadVec1 only partly
            ' filled.
            MsgBox(ex.Message & vbCrLf & "circ=" & circ & "  windangle=", MsgBoxStyle.Critical, "calcFt_MWL")
        End Try
    End Sub
    ''' <summary>
    ''' Compares a percent-of-breaking-load value with the warning level from the sagten options,
    ''' using a separate limit for bundled conductors and 100 when no option is set; on error it
    ''' reports and returns False.
    ''' </summary>
    Private Function TensionHigh(ByVal aPer As Single, bBundled As Boolean) As Boolean
        Try
            Dim t1 As Single
            If bBundled Then t1 = clsAPI.GetPnWOpt("sagten", "warn-bund", 100) Else t1 = clsAPI.GetPnWOpt("sagten", "warning1", 100)
            If aPer > t1 Then
                TensionHigh = True
            Else
                TensionHigh = False
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds dt_Tip from the shared tip table plus a "std tens" column; calling it again would try
    ''' to add that column a second time, which DataTable rejects.
    ''' </summary>
    Public Sub CreateDB()
        dt_Tip = New DataTable
        dt_Tip = CommonDataTables.TipTable
        dt_Tip.Columns.Add("std tens", GetType(Single))
        ds_Tip.Tables.Add(dt_Tip)
    End Sub
    '*****************************************************************************************************************
    ':Purpose:   Loads in sagten entries dimensioned in m
    '
    ':Inputs:    collVertCCTs as collection of loads for an individual conductor including attachment ht etc.
    '
    '*****************************************************************************************************************
    Public Sub LoadinCCTS(collCCTs As Collection)
        ' Each conductor's values are stored under keys prefixed by its two-digit number, e.g.
        ' "01_attach ht", and "rowcount" gives how many conductors follow.
        Dim conds As Short
        Dim cond As Short
        Dim col As Short
        Try
            conds = collCCTs.Item("rowcount")
            For cond = 1 To conds
                ' Conductor 3 gives the prefix "03_".
                Dim ccID As String = Format(cond, "00") & "_"
                Dim row As DataRow = dt_Tip.NewRow
                Dim vTemp As Object
                For col = 0 To dt_Tip.Columns.Count - 1
                    Try
                        ' A column without a matching key is filled with 0 instead of failing.
                        vTemp = collCCTs.Item(ccID & dt_Tip.Columns(col).ColumnName)
                    Catch ex As Exception
                        vTemp = 0
                    End Try

                    ' Option Compare Text makes these name matches case-insensitive, so "Attach
                    ' Ht" matches a column named "attach ht".
                    Select Case dt_Tip.Columns(col).ColumnName
                        Case "Attach Ht", "Dist from Top", "Span Length", "Sag", "MES", "vertical", "sectlen"
                            ' Lengths are converted from feet to metres and forces from lbs to kN,
                            ' so all later calculations work in metric.
                            row.Item(col) = Conv_ft2m(vTemp, True)
                            '
                            '*****  temperature input is to be in deg C
                        Case "Temperature"
                            row.Item(col) = Conv_F2C(vTemp)
                        Case "No Wind Tens", "Max Wind Tens", "Trans Wind Force", "vertTensNW", "vertTensW", "Ult Wind Tens", "vertTensU", "Ult Trans Wind Force", "verttensfail", "verttensmaint", "windtensfail", "windtensmaint", "failtranswind"
                            row.Item(col) = Conv_lbs2kN(vTemp, True)
                        Case "std tens"
                            ' Standard tension is derived from the tension type; under
                            ' stress-strain the value is always read as a force.
                            If StressStrain Then
                                row.Item(col) = Conv_lbs2kN(collCCTs(ccID & "tensvalue"), True)
                            Else
                                Select Case collCCTs(ccID & "tenstype")
                                    Case "tension"
                                        row.Item(col) = Conv_lbs2kN(collCCTs(ccID & "tensvalue"), True)
                                    ' Percent of breaking load: e.g. 20 with a CBL of 50 kN gives
                                    ' 10 kN.
                                    Case "%cbl"
                                        Dim strCond As String = collCCTs.Item(ccID & "conductor")
                                        Dim condP As clsPnWAPI.CondParameters
                                        condP = CondDB(strCond)

                                        Dim tens As Single = condP.CBL
                                        row.Item(col) = collCCTs(ccID & "tensvalue") / 100 * tens
                                    ' Table entries are converted to kN by the API for the named
                                    ' conductor.
                                    Case "table"
                                        row.Item(col) = clsAPI.TabletokN(collCCTs(ccID & "tensvalue"), collCCTs(ccID & "conductor"))
                                    Case "% span length"
                                        ' Sag is a percentage of span, e.g. 2 on a 50 span gives
                                        ' 1, and tension is solved back from it; the raw
                                        ' collection values are passed, not the converted row
                                        ' values.
                                        Dim Sag As Single = collCCTs(ccID & "tensvalue") / 100 * collCCTs(ccID & "span length")
                                        Dim str As Single = clsAPI.StrTensfromSag(Sag, mTemp, collCCTs.Item(ccID & "span length"), collCCTs(ccID & "conductor"), collCCTs(ccID & "span length"), collCCTs(ccID & "vertical"))
                                        row.Item(col) = str
                                End Select
                            End If
                        Case Else
                            row.Item(col) = vTemp
                    End Select
                Next
                ' Any unrecognised tension type leaves "std tens" unset in the added row.
                dt_Tip.Rows.Add(row)
            Next cond
        Catch ex As Exception
            ' The message reports the conductor and column reached when the error occurred.
            MsgBox(ex.Message & vbCrLf & " row " & cond & " col " & dt_Tip.Columns(col).ColumnName)
        End Try
    End Sub
    ''' <summary>
    ''' Removes all conductor rows while keeping the table's columns.
    ''' </summary>
    Public Sub ClearDB()
        dt_Tip.Rows.Clear()
    End Sub
    ''' <summary>
    ''' Combines the per-angle loads into factored tip loads, applies stays, tracks the worst
    ''' resultant and face/side loads, and optionally writes a per-angle breakdown file; returns
    ''' loadVec1.
    ''' </summary>
    Public Function CalcWorstMWL(aPole As PoleData, Optional outfile As String = "", Optional loadname As String = "") As CommonDataTables.loadsByWindAngle()
        Dim SW As System.IO.StreamWriter
        Dim ps As String
        Dim TipOutputFile As Boolean
        Dim result As Single
        Dim WindOnStr As Single
        Dim InitialGuyDownLoad As Single
        Dim cond As clsPnWAPI.CondParameters
        Dim stayarray(2) As aStay
        Dim stayvec As Boolean
        Dim NoStays As Boolean
        Dim NumStays As Short = 0
        Dim angleVertForce As Single
        Dim mwlvvector As New Collection
        Dim TotswerMWL As Single
        Dim StayPercent As Single
        Try

            If clsPnWAPI.Metric Then
                ps = "kN"
            Else
                ps = "lbs"
            End If

            ' A non-empty outfile name turns on the breakdown file written to the temp folder.
            If outfile <> "" Then TipOutputFile = True

            Dim MoveX As Single = 0

            ' Fraction of pole height at which wind on the pole acts; 0.5 unless a tapered
            ' centroid can be worked out.
            Dim centroid As Single = GetCentroid(aPole)
            Randomize()   ' starts a random number series

            If TipOutputFile Then
                SW = New System.IO.StreamWriter(IO.Path.GetTempPath & "\" & outfile & ".csv")
                SW.WriteLine("pole ," & aPole.ID)
                SW.WriteLine("Load name," & loadname)
                SW.WriteLine("")
                SW.WriteLine("height," & aPole.HtAG)
            End If
            ' Clears results from any previous run before the angle loop compares against them.
            Dim maxmwl As Single = 0.0
            xWorstMWL = 0
            yWorstMWL = 0
            MWLworstDir = 0
            MWLStayLoads = ""
            faceWorstLoad = 0
            sideWorstLoad = 0

            If aPole.Round Then

                ' Wind on a round pole: exposed height times average diameter in m times pressure
                ' and centroid, scaled by the pole-top and terrain factors; it is the same for
                ' every angle.
                WindOnStr = (aPole.HtAG + aPole.Flex) * (aPole.AveDiam / 1000) * mWindPressOnPole * centroid / 1000 * mPoleTop * mTerrainFactor

            End If
            If TipOutputFile Then SW.WriteLine("wind on pole," & WindOnStr)

            If TipOutputFile Then SW.WriteLine("wind dir,wind load x pole only,,wind load y pole only,wind span x,wind span y,,ft x,ft y,mwl")

            ' With no wind on conductors only angle 0 is evaluated; otherwise every stepped angle
            ' up to 359.
            Dim windStart As Short
            If mWindPressOnConds = 0 Then
                windStart = 0
            Else
                windStart = 359
            End If

            ' Stays with no attachment height are ignored, and counted stays fill stayarray from
            ' index 1.
            If mNumstays > 0 Then
                stayvec = True
                If mStay1_attht > 0 Then
                    NumStays = NumStays + 1
                    stayarray(NumStays).Direction = mStay1_dir
                    stayarray(NumStays).AttHt = mStay1_attht
                    stayarray(NumStays).AngletoGnd = mStay1_angle
                    stayarray(NumStays).Wire = mStayWire1
                End If
                If mStay2_attht > 0 Then
                    NumStays = NumStays + 1
                    stayarray(NumStays).Direction = mStay2_dir
                    stayarray(NumStays).AttHt = mStay2_attht
                    stayarray(NumStays).AngletoGnd = mStay2_angle
                    stayarray(NumStays).Wire = mStayWire2
                End If
            End If
            ' mNumstays is replaced by the number of stays actually set up, which drives the
            ' one-stay and two-stay branches.
            mNumstays = NumStays
            For wind_angle As Integer = 0 To windStart Step mStep

                If aPole.Round Then
                    '  the wind on a round pole does not vary with the wind angle
                Else
                    Dim relAngle As Single = wind_angle - aPole.Orient
                    ' Rectangular pole: face width at 0 degrees relative to orientation, side
                    ' width at 90, blended by cos² and sin²; widths and height product is divided
                    ' by 1,000,000.
                    WindOnStr = mWindPressOnPole * (aPole.WidthFaceAve * Cosd(relAngle) ^ 2 + aPole.WidthSideAve * Sind(relAngle) ^ 2) * centroid * (aPole.HtAG + aPole.Flex) / 1000000 * mPoleTop * mTerrainFactor
                End If

                ' The load vector points opposite the wind angle; wind at 0 gives x = -WindOnStr,
                ' y = 0.
                Dim polewindx As Single = WindOnStr * Cosd(wind_angle + 180)
                Dim polewindy As Single = WindOnStr * Sind(wind_angle + 180)
                With loadVec1(wind_angle)
                    ' these are wind loads for this wind angle

                    .xWindOnStructure = WindOnStr * Cosd(wind_angle + 180)
                    .yWindOnStructure = WindOnStr * Sind(wind_angle + 180)
                End With
                If TipOutputFile Then SW.Write(Join(New Object() {wind_angle, polewindx, polewindy}, Sep))

                ' Span wind and plant loads for this angle are added before the wind factor so
                ' that all wind parts share mWnfactor.
                polewindx = polewindx + loadVec1(wind_angle).xWindSpan_MWL
                polewindy = polewindy + loadVec1(wind_angle).yWindSpan_MWL
                If TipOutputFile Then SW.Write(Join(New String() {Sep, CStr(loadVec1(wind_angle).xWindSpan_MWL), CStr(loadVec1(wind_angle).yWindSpan_MWL)}, Sep))
                polewindx = polewindx + loadVec1(wind_angle).xPlantLoad_MWL
                polewindy = polewindy + loadVec1(wind_angle).yPlantLoad_MWL

                polewindx = polewindx * mWnfactor
                polewindy = polewindy * mWnfactor
                '*******  Add in Ft_MWL
                polewindx = polewindx + loadVec1(wind_angle).xFtMWL * mFtfactor
                polewindy = polewindy + loadVec1(wind_angle).yFtMWL * mFtfactor
                If TipOutputFile Then SW.Write(Join(New String() {Sep, CStr(loadVec1(wind_angle).xFtMWL), CStr(loadVec1(wind_angle).yFtMWL)}, Sep))
                ' A fixed plant load acts along PlantDir, scaled by its height over pole height,
                ' and is not multiplied by either factor.
                If Plant1FixedLoad > 0 Then
                    polewindx = polewindx + Plant1FixedLoad * Cosd(PlantDir) * PlantAttHt / (aPole.HtAG + aPole.Flex)
                    polewindy = polewindy + Plant1FixedLoad * Sind(PlantDir) * PlantAttHt / (aPole.HtAG + aPole.Flex)
                End If
                ' A single stay is applied angle by angle; two stays are handled after the loop
                ' from the worst resultant only.
                Select Case mNumstays

                    Case 1

                        Dim RowStay1 As Single = stayarray(1).Direction
                        ' Angle between the stay direction and the current resultant, folded to
                        ' 0..180.
                        Dim StayAngleDiff As Single = Abs(RowStay1 - mReturnResultAngle(polewindx, polewindy))
                        If StayAngleDiff > 180 Then StayAngleDiff = 360 - StayAngleDiff
                        ' Only a resultant pointing more than 90 degrees away from the stay
                        ' direction puts load into the stay.
                        If StayAngleDiff > 90 Then
                            Dim ftddResult As Single = Sqrt(polewindx ^ 2 + polewindy ^ 2)
                            ' Component of the resultant along the stay line; e.g. resultant 10 at
                            ' 0 and stay at 180 give MoveX 10, and adding it along 180 removes the
                            ' x load.
                            MoveX = ftddResult * Cosd(180 - StayAngleDiff)
                            polewindx = polewindx + MoveX * Cosd(RowStay1)
                            polewindy = polewindy + MoveX * Sind(RowStay1)
                            ' Stay force at the tip scaled to the stay's attachment height; e.g.
                            ' 10 at a 10 m tip with a 5 m attachment gives 20.
                            StayPercent = MoveX * (aPole.HtAG + aPole.Flex) / (stayarray(1).AttHt + aPole.Flex)
                            If 0 <= stayarray(1).AngletoGnd AndAlso stayarray(1).AngletoGnd < 90 Then
                                ' Converted to tension along the wire and its vertical part; at 45
                                ' degrees to ground, 20 becomes about 28.3 in the wire with 20
                                ' downward.
                                StayPercent = StayPercent / Cosd(stayarray(1).AngletoGnd)
                                InitialGuyDownLoad = StayPercent * Sind(stayarray(1).AngletoGnd)

                            End If
                            ' The stay's vertical component adds to this angle's download.
                            loadVec1(wind_angle).downloadCond_MWL = loadVec1(wind_angle).downloadCond_MWL + InitialGuyDownLoad
                            NoStays = True
                        Else
                            NoStays = False
                            StayPercent = 0
                        End If

                        If stayvec Then
                            ' result keeps the highest stay tension over all angles, reported
                            ' later in MWLStayLoads.
                            If StayPercent > result Then result = StayPercent
                        End If


                        angleVertForce = 0

                    Case Else

                End Select

                ' Factored tip load for this angle after any single stay.
                loadVec1(wind_angle).xMWL1 = polewindx
                loadVec1(wind_angle).yMWL1 = polewindy

                TotswerMWL = Sqrt(polewindx ^ 2 + polewindy ^ 2)
                If TipOutputFile Then SW.WriteLine(Sep & TotswerMWL)
                ' Strictly greater, so when two angles tie the first one found stays worst.
                If TotswerMWL > maxmwl Then
                    maxmwl = TotswerMWL

                    xWorstMWL = polewindx
                    yWorstMWL = polewindy
                    MWLworstDir = wind_angle

                End If

                If aPole.Round = False Then
                    Dim working As Single
                    Dim worst As Single
                    ' get the worst load on the face here and now to make the voltacon results match those from the office version
                    working = mReturnResultAngle(polewindx, polewindy)
                    ' Projects the resultant on the pole axes; e.g. 10 at 30 degrees from
                    ' orientation gives face 8.66 and side 5.
                    worst = TotswerMWL * Cosd(working - aPole.Orient)
                    If Math.Abs(worst) > Math.Abs(faceWorstLoad) Then
                        faceWorstLoad = worst
                        faceWorstLoad_windangle = wind_angle
                    End If
                    worst = TotswerMWL * Sind(working - aPole.Orient)
                    If Math.Abs(worst) > Math.Abs(sideWorstLoad) Then
                        sideWorstLoad = worst
                        sideWorstLoad_windangle = wind_angle
                    End If
                End If
            Next
            ' Direction of the worst resultant in whole degrees.
            MWLangle = mReturnResultAngle(xWorstMWL, yWorstMWL)

            Dim windtotswer As Single = Sqrt(xWorstMWL ^ 2 + yWorstMWL ^ 2)
            Dim units As String
            If clsPnWAPI.Metric Then units = " kN" Else units = " lbs"
            ' Structure and conductor weights take their own factors, and the worst angle's
            ' download takes the tension factor.
            MWLVert = CalcGs() * mGsfactor + CalcGc() * mGcfactor
            MWLVert = MWLVert + loadVec1(MWLworstDir).downloadCond_MWL * mFtfactor
            mwlvvector = New Collection
            ' One stay: reports the highest stay tension found over all angles and, when a stay
            ' wire is named, its percent of breaking load.
            If mNumstays = 1 Then
                MWLStayLoads = "Stay @ " & stayarray(1).Direction & "°: " & Math.Round(Conv_kN2lbs(result), 2) & units
                If stayarray(1).Wire.Length > 0 Then
                    cond = CondDB(stayarray(1).Wire)

                    MWLStayLoads = MWLStayLoads & vbCrLf & Math.Round(result / cond.CBL * 100, 0) & "% loaded"
                End If
            Else
                Dim worksum As Single
                If mNumstays = 2 Then
                    ' Each stay must be more than 90 degrees from the load direction, otherwise
                    ' both stays are ignored.
                    If GetDiff(MWLangle, stayarray(1).Direction) < 90 Then
                        MWLStayLoads = "Stay configuration is not valid; stays have been disregarded"
                    ElseIf GetDiff(MWLangle, stayarray(2).Direction) < 90 Then
                        MWLStayLoads = "Stay configuration is not valid; stays have been disregarded"
                    Else
                        ' Direction opposite the load; e.g. 350 gives 530, wrapped to 170.
                        worksum = MWLangle + 180
                        If worksum > 360 Then worksum = worksum - 360
                        If ValidAngles(worksum, stayarray(1).Direction, stayarray(2).Direction) Then
                            ' Stay tensions and vertical load are solved for the worst resultant
                            ' only.
                            mwlvvector = Calc_Twostays(windtotswer, aPole.HtAG + aPole.Flex, MWLangle, stayarray(1).Direction, stayarray(1).AttHt, stayarray(1).AngletoGnd, stayarray(2).Direction, stayarray(2).AttHt, stayarray(2).AngletoGnd)
                            ' With the stays carrying the horizontal load, the worst resultant is
                            ' zeroed, so faceWorst and sideWorst below become 0.
                            xWorstMWL = 0 : yWorstMWL = 0 : windtotswer = 0
                            MWLStayLoads = "Stay @ " & stayarray(1).Direction & "°: " & Math.Round(Conv_kN2lbs(mwlvvector("stay1")), 2) & units & vbCrLf
                            If stayarray(1).Wire.Length > 0 Then
                                cond = CondDB(stayarray(1).Wire)

                                MWLStayLoads = MWLStayLoads & Math.Round(mwlvvector("stay1") / cond.CBL * 100, 0) & "% loaded" & vbCrLf
                            End If
                            MWLStayLoads = MWLStayLoads & "Stay @ " & stayarray(2).Direction & "°: " & Math.Round(Conv_kN2lbs(mwlvvector("stay2")), 2) & units
                            If stayarray(2).Wire.Length > 0 Then
                                cond = CondDB(stayarray(2).Wire)

                                MWLStayLoads = MWLStayLoads & vbCrLf & Math.Round(mwlvvector("stay2") / cond.CBL * 100, 0) & "% loaded"
                            End If
                            ' The stays' vertical components add to the vertical load.
                            MWLVert = MWLVert + mwlvvector("vert")
                        Else
                            MWLStayLoads = "Stay configuration is not valid; stays have been disregarded"
                        End If
                    End If
                Else 'no stays
                    MWLStayLoads = ""
                End If
            End If

            ' Face and side split of the worst resultant; round poles leave these from any earlier
            ' run.
            If aPole.Round = False Then
                faceWorst = windtotswer * Cosd(MWLangle - aPole.Orient)
                sideWorst = windtotswer * Sind(MWLangle - aPole.Orient)
            End If

            If TipOutputFile Then SW.Close()
            If clsPnWAPI.Metric Then
                Return loadVec1
            Else
                Return loadVec1
            End If

        Catch ex As Exception
            ' The output file is closed on error, and the function then returns Nothing after the
            ' message.
            If SW IsNot Nothing Then SW.Close()
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "CalcWorst")
        End Try
    End Function
    ':Purpose:   return the value of Gs mwl for the worst tension load angle - accounts for line downloads of conductors and plant
    '
    ':Outputs:  gs in kN
    '
    '
    Private Function CalcGs() As Single
        ' Returns the weight of included plant and of the pole type in kN, converting kg with g /
        ' 1000; e.g. a 1000 kg pole gives about 9.81 kN.
        Dim gs As Single = 0
        Dim gp As Single = 0

        '
        '**** add plant loads
        '
        If Plant1Include And Not IsNothing(Plant) Then
            gp = Plant.weight * 9.80665 / 1000
        End If
        If Plant2Include Then gp = gp + Plant2.weight * 9.80665 / 1000
        Dim p1Weight As Single
        '
        '***** Get highest pole weight
        Dim pole As StructParameters
        ' An unset or unknown pole type adds no pole weight instead of failing.
        If IsNothing(ThePole.Type) OrElse Not StructuresDB.Contains(ThePole.Type) Then
            p1Weight = 0
        Else
            pole = StructuresDB(ThePole.Type)
            p1Weight = pole.weightTotal * 9.80665 / 1000
        End If
        gs = gs + p1Weight + gp
        Return gs
    End Function
    ':Purpose:  return the vertical load of the conductors in kN
    '
    Private Function CalcGc() As Single
        ' Sums in kN the weight of conductor hung on the pole side of each span's low point, under
        ' no-wind tension at the current temperature.
        Try
            Dim condcode As String
            Dim tension As Single
            Dim SpanLength As Single
            Dim Mass As Single
            Dim SagI As Single
            Dim LenAtSag As Single
            Dim elev1 As Single
            Dim condTangent As Single
            Dim consta As Single
            Dim newx As Single
            Dim Win As Single
            Dim sumcondwt As Single = 0
            For circ As Integer = 0 To dt_Tip.Rows.Count - 1
                '
                '****   Get Load from Tip Loads for 1 conductor
                '
                Dim row As DataRow = dt_Tip.Rows(circ)
                Dim NumCCTS As Integer = row.Item("num conductors")
                If NumCCTS > 0 And row.Item("include") Then

                    condcode = row.Item("conductor")
                    Dim cnd As New clsPnWAPI.CondParameters
                    cnd = mCondParams(condcode)
                    Mass = cnd.Mass
                    SpanLength = row.Item("span length")
                    elev1 = row.Item("vertical")

                    ' Tension and load are taken with no transverse wind so the sag is the
                    ' still-air sag.
                    tension = mActTensCalc(row.Item("std tens"), row.Item("mes"), mTemp, condcode, 0, row.Item("sectlen"), 0)
                    Win = mCondLoad(row.Item("conductor"), 0, row.Item("sectlen"), 0)
                    ' Sag from tension, unit load, span and height difference, then converted to a
                    ' catenary parameter.
                    SagI = mSagCalc(tension, Win, SpanLength, elev1)

                    LenAtSag = Sqrt(SpanLength ^ 2 + elev1 ^ 2)

                    consta = mCalcCatConst(SagI, elev1, SpanLength)

                    'derivation   x = a * LN([elev/2/a + SQRT((elev/2/a)^2+1)])-span/2
                    condTangent = consta * clsAPI.InvSinh(elev1 / (2 * consta * Sinh(SpanLength / (2 * consta)))) - SpanLength / 2

                    ' consta is used as the catenary parameter: a x sinh(x/a) is the arc length
                    ' from the low point, negated to make it positive for the pole side.
                    newx = -1 * consta * Sinh(condTangent / consta)

                    ' Conductor length times mass times g, per conductor, converted to kN.
                    sumcondwt = sumcondwt + Mass * newx * 9.80665 * NumCCTS / 1000
                End If
            Next
            Return sumcondwt
        Catch ex As Exception
            ' On error a message is shown and the function returns 0.
            MsgBox(Err.Description, MsgBoxStyle.OkOnly, "calcGc")
        End Try
    End Function
    '*****************************************************************************************************************
    ':Purpose:   return the overall quadrant between two directions.  Used to evaluate a 2 stay configuration
    '
    ':Inputs:    Dir1 represents the leading direction  (Dir2=Dir1 + 90 = quad 1)
    '
    ':Outputs:  overall quadrant (1,2,3,or 4)
    '
    '
    '*****************************************************************************************************************
    Private Function WhatQuad(Dir1 As Single, ByVal Dir2 As Single) As Short
        Dim diff As Single
        Const circ As Single = 360
        Dim temp1 As Single
        Dim temp2 As Single
        temp1 = Dir1
        temp2 = Dir2
        ' VB Mod keeps the sign of the dividend, so a negative difference stays negative until 360
        ' is added.
        diff = (temp2 - temp1) Mod circ
        ' e.g. Dir1 300, Dir2 30 gives -270, plus 360 is 90, quadrant 2.
        If temp1 > temp2 Then diff = diff + 360
        Select Case True
            Case diff >= 0 And diff < 90 : Return 1
            Case diff >= 90 And diff < 180 : Return 2
            Case diff >= 180 And diff < 270 : Return 3
            Case diff >= 270 And diff < 360 : Return 4
            ' A difference outside 0..360 returns 0.
            Case Else
        End Select
    End Function
    '*****************************************************************************************************************
    ':Purpose:      calculates mean wind load for each wind angle for the overall structure.
    '               Must be run prior to WorstMWL
    '
    '*****************************************************************************************************************

    Public Sub CalcWn_MWL(aPole As PoleData)
        Dim othercirc As Integer
        Dim windangle As Integer
        Try

            Dim stre As Single
            Dim cleng As Single
            Dim condcode As String
            Dim sg As Single
            Dim TIP As Single
            Dim CondDiam As Single
            Dim curr_windl As Single
            Dim SpanLength As Single
            Dim vert As Single
            Dim wang As Single
            Dim w1 As Single

            Dim cw As Single
            Dim windfact As Single
            Dim deg As Single

            Dim ccdeg As Single
            Dim thePlant1 As aPlant
            Dim thePlant2 As aPlant

            ' Sets plant wind pressure, keeps the pole type for CalcGs, and starts loadVec1 afresh
            ' for this run.
            cw = mWindPressPlant
            ThePole.Type = aPole.Type
            ' Replaces loadVec1 with a new zeroed array of 366 entries, so every later
            ' accumulation starts from 0.
            ReDim loadVec1(365)

            ' Plant loads are computed only when at least one plant item has a code.
            If Not IsNothing(Plant.code) Or Not IsNothing(Plant2.code) Then
                thePlant1 = Plant
                thePlant2 = Plant2
                For windangle = 0 To 359 Step mStep
                    '
                    '  determine the X and Y Loads exerted by Plant in each direction - follows the same theory as for the conductor drag
                    '
                    If Not IsNothing(Plant.code) Then
                        deg = windangle - PlantDir
                        ' Plant wind: face area at 0 degrees relative to the plant direction, side
                        ' area at 90, blended by cos² and sin², scaled by its height over pole
                        ' height.
                        Dim t2 As Single = cw * (thePlant1.areaFace * Cosd(deg) ^ 2 + thePlant1.areaSide * Sind(deg) ^ 2) * (PlantAttHt + aPole.Flex) / (aPole.HtAG + aPole.Flex) / 1000
                        ' The plant's offset weight adds a moment-equivalent tip load along the
                        ' plant direction, the same at every wind angle.
                        loadVec1(windangle).xPlantLoad_MWL = t2 * Cosd(windangle + 180) + thePlant1.Offset * thePlant1.weight * 9.80665 / (aPole.HtAG + aPole.Flex) * Cosd(PlantDir) / 1000
                        loadVec1(windangle).yPlantLoad_MWL = t2 * Sind(windangle + 180) + thePlant1.Offset * thePlant1.weight * 9.80665 / (aPole.HtAG + aPole.Flex) * Sind(PlantDir) / 1000
                    End If
                    'plant 2
                    If Not IsNothing(Plant2.code) Then
                        deg = windangle - PlantDir2
                        Dim t2 As Single = cw * (thePlant2.areaFace * Cosd(deg) ^ 2 + thePlant2.areaSide * Sind(deg) ^ 2) * (PlantAttHt2 + aPole.Flex) / (aPole.HtAG + aPole.Flex) / 1000
                        ' Plant 2 is added onto whatever plant 1 wrote for this angle.
                        loadVec1(windangle).xPlantLoad_MWL = loadVec1(windangle).xPlantLoad_MWL + t2 * Cosd(windangle + 180) + thePlant2.Offset * thePlant2.weight * 9.80665 / (aPole.HtAG + aPole.Flex) * Cosd(PlantDir2) / 1000
                        loadVec1(windangle).yPlantLoad_MWL = loadVec1(windangle).yPlantLoad_MWL + t2 * Sind(windangle + 180) + thePlant2.Offset * thePlant2.weight * 9.80665 / (aPole.HtAG + aPole.Flex) * Sind(PlantDir2) / 1000
                    End If
                Next
            End If

            windfact = mWindPressOnConds
            ' Iterates numCircs rows, so numCircs must not exceed the rows in dt_Tip.
            For othercirc = 0 To numCircs - 1
                Dim row As DataRow = dt_Tip.Rows(othercirc)
                Dim NumCCTS As Short = row.Item("num conductors")
                If NumCCTS > 0 And row.Item("include") Then
                    '*****   This code is the same as used to find global vertical loads - need to attach ht
                    cleng = row.Item("attach ht") + aPole.Flex
                    condcode = row.Item("conductor")
                    If IsDBNull(row.Item("iceperc")) Then ThisSpanPartialIce = 1 Else ThisSpanPartialIce = row.Item("iceperc")
                    Dim cnd As CondParameters = mCondParams(condcode)
                    CondDiam = cnd.Diam
                    mDragFactorCond = cnd.Drag

                    SpanLength = row.Item("span length")
                    vert = row.Item("vertical")
                    ' sg becomes the conductor length used for wind area: the span under
                    ' stress-strain, otherwise the catenary length at the no-wind sag.
                    If StressStrain Then
                        sg = SpanLength
                    Else

                        stre = mActTensCalc(row.Item("std tens"), row.Item("mes"), mTemp, condcode, 0, row.Item("sectlen"), 0)
                        w1 = mCondLoad(row.Item("conductor"), 0, row.Item("sectlen"), 0)


                        sg = mSagCalc(stre, w1, row.Item("span length"), row.Item("vertical"))

                        '*************************************************************calculate length at sag here
                        TIP = mCalcCatConst(sg, vert, SpanLength)
                        sg = mCalcCondLen(TIP, SpanLength, vert)

                    End If
                    wang = row.Item("angle")
                    '
                    '    **** The wind load on each conductor is reduced according to the angle between the conductor
                    '           and the wind direction being considered.

                    For windangle = 0 To 359 Step mStep

                        Dim windI As Single
                        Dim wfact As Single
                        ' Same folding as in CalcFt_MWL, 0..180 degrees between wind and
                        ' conductor.
                        deg = Abs(windangle - wang)
                        If deg > 180 Then deg = 360 - deg
                        Select Case CType(mReductionSide, ReductionType)
                            Case ReductionType.Independent : wfact = 1
                            Case ReductionType.SinSquared : wfact = Sind(deg) ^ 2
                            Case ReductionType.Sin : wfact = Sind(deg)
                        End Select

                        curr_windl = windfact * wfact
                        ' Wind per unit length: span-adjusted pressure times diameter in m.
                        windI = ModWindPress(curr_windl, SpanLength, False) * CondDiam / 1000
                        ' The pole takes half the conductor length, scaled by attachment height
                        ' over pole height and by the number of conductors.
                        windI = windI * 0.5 * sg / 1000 * cleng / (aPole.HtAG + aPole.Flex) * NumCCTS
                        '*****  For ft.  Ft should be in m since cleng is used in m
                        ccdeg = CalcCctNormalAngle(wang, windangle)
                        ' The span wind acts normal to the conductor, on the side the wind pushes
                        ' towards.
                        loadVec1(windangle).xWindSpan_MWL = loadVec1(windangle).xWindSpan_MWL + windI * Cosd(ccdeg)
                        loadVec1(windangle).yWindSpan_MWL = loadVec1(windangle).yWindSpan_MWL + windI * Sind(ccdeg)

                    Next
112:
                End If

            Next     '  do the next circuit
            ' Restores full ice for later calculations.
            ThisSpanPartialIce = 1
        Catch ex As Exception
            ' Errors are reported with the row and angle reached; loadVec1 keeps what was added so
            ' far.
            MsgBox("Error " & Err.Description & " in CalcWn_MWL" & vbCrLf & "circ=" & othercirc & "  windangle=" & windangle, MsgBoxStyle.Critical, "Limit State Tipload")
        End Try

    End Sub
    Private Function GetCentroid(ThePole As PoleData) As Single
        Try
            Dim holeAdjust As Single
            ' Option value 1, or a missing pole type, keeps the wind on the pole at mid-height.
            Dim defaultIsOK As Short = clsAPI.GetPnWOpt("tiploads", "polewindpt", "1")
            If defaultIsOK = 1 Or (ThePole.Type = Nothing OrElse ThePole.Type.Length = 0) Then
                Return 0.5
            End If

            Dim structP As StructParameters
            structP = StructuresDB(ThePole.Type)

            If structP.diamTipLong > 0 Then
                If structP.diamGLLong > 0 Then
                    Return mCentr(ThePole.HtAG, structP.diamTipLong, structP.diamGLLong)
                ElseIf structP.diamButtLong > 0 Then
                    ' Interpolates the diameter at ground line from the butt by the sinking depth;
                    ' e.g. butt 300, tip 200, length 10, sinking 2 gives 280.
                    holeAdjust = structP.diamButtLong - (ThePole.Sinking / structP.defLength * (structP.diamButtLong - structP.diamTipLong))
                    Return mCentr(ThePole.HtAG, structP.diamTipLong, holeAdjust)
                Else
                    Return 0.5
                End If
            Else
                Return 0.5
            End If
        Catch ex As Exception
            ' Any lookup failure falls back to mid-height.
            Return 0.5
        End Try
    End Function
    Private Function mCentr(ht As Single, stip As Single, sgnd As Single) As Single
        Try
            Dim answer As Single
            If Metric Then
                ' Trapezoid centroid from the ground, h/3 x (2 tip + ground) / (tip + ground);
                ' unit scaling cancels in the ratio.
                answer = ht / 3 * ((2 * stip / 1000 + sgnd / 1000) / (stip / 1000 + sgnd / 1000))
            Else
                answer = ht / 3 * ((2 * stip / 12 + sgnd / 12) / (stip / 12 + sgnd / 12))
            End If
            ' Returned as a fraction of height; e.g. tip 200 and ground 300 give 0.467, rounded to
            ' 0.47.
            Return Math.Round(answer / ht, 2)
        Catch ex As Exception
            Return 0.5
        End Try
    End Function
    Public Function mReturnResultAngle(forceInX As Single, forceInY As Single) As Single
        Dim cangle As Single = 0
        ' Handles vertical vectors without dividing by zero; a zero vector returns 0.
        If forceInX = 0 Then
            If forceInY < 0 Then
                cangle = 270
            ElseIf forceInY = 0 Then
                cangle = 0
            Else
                cangle = 90
            End If
        Else
            ' Reference angle from the x axis moved into the correct quadrant; e.g. (-1, 1) gives
            ' 45 then 135, and (1, -1) gives 315.
            cangle = Math.Abs(Math.Atan(forceInY / forceInX)) * 180 / Math.PI
            If forceInX < 0 Then
                If forceInY < 0 Then
                    cangle = cangle + 180
                Else
                    cangle = 180 - cangle
                End If
            Else
                If forceInY < 0 Then
                    cangle = 360 - cangle
                End If
            End If

        End If
        ' Keeps the angle below 360 before rounding to whole degrees.
        Do While cangle >= 360
            cangle = cangle - 360
        Loop

        Return Math.Round(cangle, 0)

    End Function


    '
    '  convenience functions to handle degree/radian problem
    '
    Public Function Sind(deg As Single) As Single
        ' Sind, Cosd and Tand take degrees and convert to radians for System.Math.
        Return Math.Sin(deg * Math.PI / 180)
    End Function
    Public Function Cosd(deg As Single) As Single
        Return Math.Cos(deg * Math.PI / 180)
    End Function
    Private Function Tand(S1 As Single) As Single
        Return Math.Tan(S1 * Math.PI / 180)
    End Function
    '*****************************************************************************************************************
    ':Purpose:  Take the conductor angle and the wind angle to return the angle at which the wind passes normal to the cct
    '              This is important when the wind is not directly perpendicular to a conductor line
    '
    ':Inputs:    CctAngle   is the direction of the tension from this tip to the farther tip (pole to span end)
    '                 Tipangle is the direction of the wind load on pole
    '
    ':Outputs:  normal dragangle is the wind angle that the conductor drag is considered to be perpendicular to.
    '           this is different because the conductor drag is relevant in each of the 4 quadrants around the conductor
    '           since the drag works in opposition to motion (depending on which row is examined)
    '
    Private Function CalcCctNormalAngle(CctAngle, WindAngle) As Single
        Dim revcctang As Single
        ' Reverse of the conductor direction, kept in 0..359.
        revcctang = CctAngle + 180
        If revcctang >= 360 Then revcctang = revcctang - 360
        Dim normdeg As Single
        ' Picks the perpendicular on the side the wind blows; e.g. conductor 30 and wind 100 lie
        ' in 30..210, giving -60, wrapped to 300.
        If CctAngle < 180 Then
            If WindAngle >= CctAngle And WindAngle < revcctang Then
                normdeg = CctAngle - 90
            Else
                normdeg = CctAngle + 90
            End If
        Else
            If WindAngle >= revcctang And WindAngle < CctAngle Then
                normdeg = CctAngle + 90
            Else
                normdeg = CctAngle - 90
            End If
        End If
        ' Wraps the result into 0..359.
        If normdeg >= 360 Then normdeg = normdeg - 360
        If normdeg < 0 Then normdeg = normdeg + 360
        Return normdeg
    End Function

    ''' <summary>
    ''' Solves the tensions in two stays that together resist the tip load Tipld at height TipHt in
    ''' direction TipDir, and returns them with their total vertical load under keys "stay1",
    ''' "stay2" and "vert".
    ''' </summary>
    Private Function Calc_Twostays(ByVal Tipld As Single, ByVal TipHt As Single, ByVal TipDir As Single, ByVal Dir1 As Single, ByVal Att1 As Single, ByVal Ang1 As Single, ByVal Dir2 As Single, ByVal Att2 As Single, ByVal Ang2 As Single) As Collection
        Try

            Dim AC As AlphaBeta
            Dim BD As AlphaBeta
            Dim vert As Single
            Dim TipDir1 As Single

            ' Stays resist the load, so their angles are measured against the direction opposite
            ' the load.
            TipDir1 = TipDir + 180
            If TipDir1 > 360 Then TipDir1 = TipDir1 - 360

            AC = GetAB(Dir1, Att1, Ang1, TipDir1)

            BD = GetAB(Dir2, Att2, Ang2, TipDir1)
            Dim cP1 As Single
            Dim cp2 As Single
            ' Cos, Sin and Tan here are System.Math on the radian angles from GetAB, not the
            ' degree helpers.
            cP1 = Tipld * TipHt * Cos(BD.Alpha) * Sin(BD.Beta) / (Att1 * (Cos(AC.Alpha) * Sin(BD.Alpha) * Sin(AC.Beta) + Cos(BD.Alpha) * Sin(AC.Alpha) * Sin(BD.Beta)))

            cp2 = Tipld * TipHt * Cos(AC.Alpha) / Sin(BD.Alpha) * Sin(AC.Beta) / (Att2 * (Cos(AC.Alpha) * Sin(AC.Beta) + Sin(AC.Alpha) / Tan(BD.Alpha) * Sin(BD.Beta)))


            ' Vertical part of each stay's tension from its angle to ground in degrees.
            vert = cP1 * Sind(Ang1) + cp2 * Sind(Ang2)
            Dim newc As New Collection
            newc.Add(cP1, "stay1")
            newc.Add(cp2, "stay2")
            newc.Add(vert, "vert")
            Return newc

        Catch ex As Exception
            ' On error a message is shown and Nothing is returned.
            MsgBox("Error in calc1 function." & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Two Stays")
        End Try
    End Function
    Private Function GetAB(StayDir As Single, AttHt As Single, AngleG As Single, Dir180 As Single) As AlphaBeta
        Try
            Dim ab As AlphaBeta

            Dim diffA As Single

            diffA = GetDiff(StayDir, Dir180)
            Dim temp As Single
            ' Horizontal distance from pole to stay anchor; e.g. attached at 8 at 45 degrees gives
            ' 8.
            temp = AttHt / Tand(AngleG)
            ' Alpha and Beta describe the stay's slope and sideways offset relative to the
            ' opposing load direction, both in radians.
            ab.Alpha = Math.Atan(temp * Cosd(diffA) / Math.Sqrt(AttHt ^ 2 + (temp * (Sind(diffA))) ^ 2))

            ab.Beta = Math.Atan(Sind(diffA) / Tand(AngleG))
            Return ab
        Catch ex As Exception
            MsgBox("Error in GetAB" & vbCrLf & ex.Message, MsgBoxStyle.Information, "Stays")
        End Try
    End Function
    Private Function GetDiff(dir1 As Single, dir2 As Single) As Single
        '
        '  returns the difference between two angles...max is 180
        '
        Dim diff As Single
        ' e.g. 350 and 10 give 340, folded to 20.
        diff = Math.Abs(dir1 - dir2)
        If diff > 180 Then
            diff = 360 - diff
        End If
        Return diff
    End Function

End Module
