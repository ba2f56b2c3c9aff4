' Computes pole tip loads, span geometry and conductor profile heights for a line profile held in
' module-level DataTables, and prints the results as a PDF report. Pole rows live in dt_profpoles,
' the poles each strain section attaches to live in dt_seg_attpt, and ground points live in
' dt_gnd; most geometry helpers look poles up by id in these tables and interpolate ground level
' or position by chainage. GetTipLoad fills the shared Polea and api state, rebuilds tTipTable
' through LoadTipTable and LoadTipRow, flattens it with LoadCCTS and asks api for one result per
' loading case. Printout builds a MigraDoc document from AddContent and AddContent2, whose
' sections and columns follow the labels in DetailstoPrint, and may then append the options report
' pages with PdfSharp before opening the file. Option Compare Text makes every string = and <>
' comparison in the file ignore case.
Option Compare Text

Imports PnWAPI.clsPnWAPI

Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.DocumentObjectModel.Tables
Imports MigraDoc.Rendering
Imports PNWReports.Structures
Imports MigraDoc.DocumentObjectModel.Shapes

Imports System.IO
Imports System.Reflection
Imports PnWAPI

Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO
Imports PNWCommon.Util

Public Module modProfile

    Friend hLcWnd As Integer, hLcDrw As Integer, hLcProp As Integer

    Public sdv As String        'suffix dir var
    Public ProjTitle As String
    Friend ImportFlag As Boolean

    ''' <summary>
    ''' Shared calculation object. GetTipLoad sets its wind, factor, ice, temperature and stay
    ''' properties before every CalcTipLoad call, so its state is whatever the last caller left in
    ''' it.
    ''' </summary>
    Public api As New clsPnWAPI
    ''' <summary>
    ''' Working circuit table for one pole, cleared and refilled by LoadTipTable. LoadTipRow writes
    ''' named columns such as angle, span length and tensvalue, so those columns must already exist
    ''' when it runs.
    ''' </summary>
    Public tTipTable As New Data.DataTable

    ''' <summary>
    ''' Holds the dictionary from the latest api.CalcTipLoad call; GetTipLoad reads its load,
    ''' direction and vert keys and checks whether an overlimit key is present.
    ''' </summary>
    Private dictRes As New Dictionary(Of String, Object)
    Public dRemarks As New Dictionary(Of Integer, String)

    Friend collEnt As New Dictionary(Of Integer, String)
    Friend UndoCollection As New Collection

    '=== DBTables and accompanying structures
    Public dt_gnd As Data.DataTable
    ''' <summary>
    ''' Conductor collection, refilled by LoadDBTables from PNWCommon.
    ''' </summary>
    Public CondsDB As Collection
    ''' <summary>
    ''' Structure parameters keyed by structure code and filled by LoadDBTables; it is declared
    ''' without New, so it must be assigned before LoadDBTables adds to it.
    ''' </summary>
    Public StructuresDB As Collection

    Public dt_profpoles As Data.DataTable
    ''' <summary>
    ''' Segment rows keyed by strainsect; read for conductor, numconds, tension, tensionunits, mes
    ''' and the useconstr flag.
    ''' </summary>
    Public dt_segments As New Data.DataTable
    ''' <summary>
    ''' One row per pole attached to a strain section, with id, strsection, chain (the pole's
    ''' chainage), attht, include and constr; MoveaPole keeps chain in step with the pole's
    ''' distance.
    ''' </summary>
    Public dt_seg_attpt As Data.DataTable
    ''' <summary>
    ''' Temperature cases per strain section (label, temp, include), read by the stress path of
    ''' GetTipLoad and by the Segments table.
    ''' </summary>
    Public dt_seg_temps As Data.DataTable
    ''' <summary>
    ''' Construction rows looked up by their unique number; attachht holds semicolon-separated
    ''' height offsets, one per wire.
    ''' </summary>
    Public dt_constr As Data.DataTable
    Public dt_conds As Data.DataTable
    Public dt_CCTs As Data.DataTable
    Public dt_remarks As Data.DataTable

    Public dt_cctLabels As Data.DataTable
    Public dt_profobject As Data.DataTable
    Friend dtConstrRules As New Data.DataTable

    ''' <summary>
    ''' Items are XMLfilecontents keyed by pole id; GetExternalTipload writes the filecontents of
    ''' the matching item to disk.
    ''' </summary>
    Friend ExternalTiploads As New Collection      'to store attached user tiploads
    ''' <summary>
    ''' Pairs an id with the saved text of an external tipload file.
    ''' </summary>
    Friend Structure XMLfilecontents
        Dim ID As String
        Dim filecontents As String
    End Structure


    Public FormActive As Boolean

    ''' <summary>
    ''' Ground type code; GLHeight treats the values 3 and 4 differently before the first ground
    ''' point.
    ''' </summary>
    Public gndType As Short

    Public ProjRemarks As String
    ''' <summary>
    ''' Labels chosen in frmSpanDetails: section names such as Profile image and Pole details,
    ''' circuit column headers, and the don't show flag checked by SetPrintSpanDetails.
    ''' </summary>
    Friend DetailstoPrint As New List(Of String)

    Public JustDrawing As Boolean

    ''' <summary>
    ''' Pole data handed to api.LoadTipData; GetTipLoad overwrites its height, id, type and shape
    ''' fields for each pole.
    ''' </summary>
    Public Polea As PoleData
    Private ccts() As String
    Public frmGrid0Return As String

    Public Const NotOp As String = "This feature is not enabled in this version"

    ''' <summary>
    ''' Selects the tipload path in GetTipLoad (segment temperature rows instead of the seven
    ''' loading option sets) and the optional column set in CCTTableinReport.
    ''' </summary>
    Friend UseStress As Boolean

    ''' <summary>
    ''' Form captured by Printout so AddContent can read its client size and screenshot it.
    ''' </summary>
    Private m_afrm As frmProfile

    Friend bDisplayUpliftIndicator As Boolean
    Friend UpliftThresh As Single
    Friend ss3 As String
    Friend GndCollDone As Boolean
    Friend Line3rd As Single = 0

    Friend collGLHt As New Collection
    ''' <summary>
    ''' Cached tipload text keyed by pole id; AddContent uses it in preference to a fresh GetTipLoad
    ''' call.
    ''' </summary>
    Friend collTips As New Collection
    Friend USConds As New Collection
    Friend SegXML As New Collection

#Region "===Tipload table"
    ''' <summary>
    ''' Returns a text block with one Load line and one Vert load line per active loading case for
    ''' the pole in dr, every line prefixed with vbCrLf, so callers drop the first two characters.
    ''' For example a single case gives vbCrLf, then a name followed by Load 3.2 @ 45°, then vbCrLf
    ''' and Vert load: 1.1. Any exception shows a message and returns an empty string.
    ''' </summary>
    Public Function GetTipLoad(ByVal dr As Data.DataRow) As String
        Try
            Dim sRes As String

            ' A null stayed flag counts as unstayed.
            Dim bStayed As Boolean = If(Not IsDBNull(dr("stayed")) AndAlso dr("stayed"), True, False)
            Dim sDir, stayht, stayangle, plantOrient As Single
            If bStayed Then
                ' A null stay column throws on conversion inside this block and is ignored,
                ' leaving that value and any later ones at 0.
                Try
                    sDir = dr("staydir")
                    stayht = dr("stayht")
                    stayangle = dr("stayangle")

                Catch ex As Exception

                End Try
            End If

            Dim sPlantmounted As String, plantAttachHt As Single

            ' A plant is attached only when poleMountPlant holds a non-empty name; a null height
            ' or orientation is swallowed below and stays 0.
            If Not IsDBNull(dr("poleMountPlant")) AndAlso dr("poleMountPlant") <> "" Then
                sPlantmounted = dr("poleMountPlant")
                Try
                    plantAttachHt = dr("plantAttachHt")
                    plantOrient = dr("plantOrient")
                Catch ex As Exception

                End Try
            Else
                sPlantmounted = ""
            End If

            sRes = ""

            Polea.HtAG = dr("heightag")

            Polea.ID = dr("id")
            Dim sID As String = Polea.ID
            ' Round poles get an average diameter, computed from height and written back into the
            ' row when diam is null; other shapes take their orientation (0 when null) and average
            ' face and side widths from the structure table.
            If IsPoleRound(dr("structure")) Then
                Polea.Round = True
                If IsDBNull(dr("diam")) Then dr("diam") = api.CalcAveDiam(Polea.HtAG)
                Polea.AveDiam = dr("diam")
            Else
                Polea.Round = False
                If IsDBNull(dr("strorient")) Then
                    Polea.Orient = 0
                Else
                    Polea.Orient = dr("strorient")
                End If

                ' StructuresDB_orig must contain the structure code, otherwise the lookup throws
                ' and the outer handler returns an empty string.
                Dim postruc As StructParameters = StructuresDB_orig.Item(dr("structure"))
                Polea.WidthFaceAve = postruc.diamAvLong
                Polea.WidthSideAve = postruc.diamAvTrans
            End If

            If Not IsDBNull(dr("structure")) Then Polea.Type = dr("structure")
            '==== yes need to reload stays etc because load calcs may have changed these values

            api.NumStays = 0

            ' Stay values are reset on every call so a stay from the previous pole never carries
            ' over; NumStays is at most 1 here.
            api.Stay1_attht = 0
            If bStayed Then
                api.Stay1_attht = stayht
                api.Stay1_angle = stayangle
                api.Stay1_dir = sDir
                api.NumStays = 1
            End If

            ' Plant, PlantAttHt, PlantDir and Plant2 are shared values; they are cleared when this
            ' pole has no plant, so a previous pole's plant is not left set.
            If sPlantmounted.Length > 0 Then
                Dim p1 As aPlant = PlantDB(sPlantmounted)
                Plant = p1
                PlantAttHt = plantAttachHt
                PlantDir = plantOrient
                Plant2 = Nothing
            Else
                Plant = Nothing
                Plant2 = Nothing
            End If

            ' Without stressing, the circuit table is built once from segment tensions and each
            ' named, selected option set from loading1 to loading7 is run against it.
            If Not UseStress Then
                LoadTipTable(sID)

                For i As Integer = 1 To 7

                    Dim s As String = "loading" & i.ToString
                    ' Skips option sets with an empty name or a cleared selected flag.
                    If (api.GetPnWOpt(s, "name").ToString.Length = 0) OrElse Not CBool(api.GetPnWOpt(s, "selected")) Then Continue For

                    api.WindPressOnPole = CSng(api.GetPnWOpt(s, "windpole"))
                    api.WindPressOnConductors = CSng(api.GetPnWOpt(s, "windcond"))
                    api.Ftfactor = CSng(api.GetPnWOpt(s, "ftfactor"))
                    api.Wnfactor = CSng(api.GetPnWOpt(s, "wnfactor"))
                    api.Gsfactor = CSng(api.GetPnWOpt(s, "gsfactor"))
                    api.Gcfactor = CSng(api.GetPnWOpt(s, "gcfactor"))

                    api.Loading = CStr(api.GetPnWOpt(s, "ice"))
                    api.Temp = CSng(api.GetPnWOpt(s, "temp"))

                    ' LoadCCTS is evaluated here, so each loading case receives a fresh flattened
                    ' copy of tTipTable.
                    api.LoadTipData(Polea, LoadCCTS)
                    dictRes = api.CalcTipLoad()
                    sRes &= vbCrLf & api.GetPnWOpt(s, "name") & " Load " & dictRes("load").ToString & " @ " & dictRes("direction").ToString & "°"
                    sRes &= vbCrLf & "Vert load: " & dictRes("vert").ToString
                    If dictRes.ContainsKey("overlimit") Then
                        sRes &= vbCrLf & "* Cct over tension limit *"
                    End If

                Next
            Else
                ' With stressing, the loading cases come from the temperature rows of the pole's
                ' first listed strain section; a pole with no attachment rows throws on segs(0)
                ' and ends in the error message.
                Dim segs As Data.DataRow() = dt_seg_attpt.Select("id='" & sID & "'")

                Dim strsection As String = segs(0)("strsection")
                Dim s1 As Data.DataRow() = dt_seg_temps.Select("strsection='" & strsection & "'")

                Dim name As String
                ' Each temperature label is matched to a loading option set by name, ignoring case
                ' under Option Compare Text; if none matches, the For loop leaves j at 8 and
                ' loading8 is queried.
                For i As Short = 1 To s1.Count
                    name = s1(i - 1)("label")
                    Dim j As Short
                    For j = 1 To 7
                        If api.GetPnWOpt("loading" & j.ToString, "name", "") = name Then Exit For
                    Next
                    Dim s As String = "loading" & j.ToString
                    If CBool(api.GetPnWOpt(s, "selected")) Then
                        ' The row's temp column is passed as StressTens, which LoadTipRow writes
                        ' as a tension value, so the circuit table is rebuilt for every
                        ' temperature case.
                        LoadTipTable(sID, s1(i - 1)("temp"))

                        api.WindPressOnPole = CSng(api.GetPnWOpt(s, "windpole"))
                        api.WindPressOnConductors = CSng(api.GetPnWOpt(s, "windcond"))
                        api.Ftfactor = CSng(api.GetPnWOpt(s, "ftfactor"))
                        api.Wnfactor = CSng(api.GetPnWOpt(s, "wnfactor"))
                        api.Gsfactor = CSng(api.GetPnWOpt(s, "gsfactor"))
                        api.Gcfactor = CSng(api.GetPnWOpt(s, "gcfactor"))

                        api.Loading = CStr(api.GetPnWOpt(s, "ice"))
                        Dim Temp As Single = s1(i - 1)("temp")

                        api.LoadTipData(Polea, LoadCCTS)
                        dictRes = api.CalcTipLoad
                        sRes &= vbCrLf & api.GetPnWOpt(s, "name") & " Load " & dictRes("load").ToString & " @ " & dictRes("direction").ToString & "°"

                        sRes &= vbCrLf & "Vert load: " & dictRes("vert").ToString
                    End If
                Next
            End If
            ' Clears the ice setting so later api calls do not inherit the last loading case.
            api.Loading = ""
            Return sRes

        Catch ex As Exception
            MsgBox("Error calculating tipload" & vbCrLf & ex.Message, MsgBoxStyle.Information, "Profile")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Runs the stored external tipload for a pole through a hidden tipload form and returns its
    ''' result text, which AddContent then strips of tags. The pole id must be a key of
    ''' ExternalTiploads, or the lookup throws and an empty string is returned.
    ''' </summary>
    Public Function GetExternalTipload(aPoleID As String) As String
        Try

            ' GetTempFileName creates an empty file; the data goes to that name plus .pnwx, and
            ' both files are deleted after the calculation.
            Dim tmpName As String = Path.GetTempFileName
            Dim tmp As String = tmpName & ".pnwx"

            Dim sw As New StreamWriter(tmp)

            sw.WriteLine(ExternalTiploads(aPoleID).filecontents)

            sw.Close()

            Dim frm As New TipLoadModele.frmTipLoad

            frm.OpenTiploadFile(tmp, False)
            frm.Visible = False

            Dim result As String = frm.DotheTiploadCalc
            File.Delete(tmp)
            File.Delete(tmpName)
            Return result

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Treats a missing, empty or unknown structure code as round; otherwise returns the geometry
    ''' flag of the entry in clsPnWAPI.StructuresDB, not the module's own StructuresDB.
    ''' </summary>
    Public Function IsPoleRound(ByVal stru) As Boolean
        If IsNothing(stru) Then Return True
        If stru.ToString = "" Then Return True
        If clsPnWAPI.StructuresDB.Contains(stru) Then
            Dim sp As StructParameters = clsPnWAPI.StructuresDB.Item(stru)
            If sp.geometry Then
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function

#End Region

    ''' <summary>
    ''' Flattens tTipTable into a Collection keyed by a two-digit row number and the column name,
    ''' for example 01_angle or 02_span length, plus a rowcount item. Rows with a null angle are
    ''' skipped without using up a number, so three rows where the second has no angle give keys 01_
    ''' and 02_ and a rowcount of 2.
    ''' </summary>
    Private Function LoadCCTS() As Collection
        Dim sCCTs As New Collection
        Dim c As Short = 0
        For i As Integer = 0 To tTipTable.Rows.Count - 1
            If IsDBNull(tTipTable.Rows(i)("angle")) Then
                Continue For
            End If
            c += 1

            For j As Integer = 0 To tTipTable.Columns.Count - 1
                sCCTs.Add(tTipTable.Rows(i).Item(j), Format(c, "00") & "_" & tTipTable.Columns(j).ColumnName)
            Next
        Next
        sCCTs.Add(c, "rowcount")
        Return sCCTs
    End Function

    ''' <summary>
    ''' Rebuilds tTipTable for pole id, in every strain section it attaches to, with a row for the
    ''' span to the previous included pole by chain and a row for the span to the next. StressTens
    ''' left at its -10000 default uses each segment's own tension; any higher value is written as
    ''' the tension instead. Errors show a message and leave the table as far as it got.
    ''' </summary>
    Private Sub LoadTipTable(ByVal id As String, Optional ByVal StressTens As Single = -10000)

        Dim Drs As DataRow()
        Dim DrThis As DataRow, DrPole As DataRow
        Dim PoleDrs As DataRow(), Segs As DataRow()

        Try
            Dim bConstr As Boolean = False

            ' Clearing first means the table only ever holds the spans of the current pole.
            tTipTable.Clear()

            Dim s As String

            If id.Length > 0 Then
                PoleDrs = dt_seg_attpt.Select("id='" & id & "'")
            Else
                Exit Sub
            End If
            If PoleDrs.Count > 0 Then
                For Each DrPole In PoleDrs
                    s = DrPole("strsection")
                    Segs = dt_segments.Select("strainsect='" & s & "'")
                    If Segs.Length > 0 Then

                        ' After the inversion on the next line, bConstr ends True only when
                        ' useconstr is non-null and true, and in that case spans are split per
                        ' wire using the construction tables.
                        bConstr = If(Not IsDBNull(Segs(0)("useconstr")) AndAlso Not Not Segs(0)("useconstr"), False, True)
                        If bConstr Then bConstr = False Else bConstr = True

                        '==== get the segs attpts
                        Drs = dt_seg_attpt.Select("strsection='" & s & "' AND include", "chain")
                        For iThis As Short = 0 To Drs.Count - 1
                            DrThis = Drs(iThis)
                            If DrThis("id") = DrPole("id") Then
                                ' Left span: atthts is {previous, this} and iPos 1 selects this
                                ' pole's height; L False makes LoadTipRow take the previous pole's
                                ' height for the vertical difference.
                                If iThis > 0 Then 'do left
                                    If Not bConstr Then
                                        LoadTipRow(Segs(0), {Drs(iThis - 1)("attht"), DrThis("attht")}, DrThis("id"), Drs(iThis - 1)("id"), 1, False, , StressTens)
                                    Else
                                        ' The construction key is the text after the last opening
                                        ' parenthesis with the closing one removed, so a constr
                                        ' value ending in (12) looks up unique 12 in dt_constr.
                                        Dim sConstr As String = DrThis("constr").ToString
                                        sConstr = sConstr.Substring(sConstr.LastIndexOf("(") + 1)
                                        sConstr = sConstr.Replace(")", "").Trim
                                        Dim Drws As DataRow() = dt_constr.Select("unique=" & sConstr)
                                        ' attachht splits into per-wire height offsets and each
                                        ' wire gets its own row with one conductor; the
                                        ' neighbouring construction needs at least as many offsets
                                        ' or indexing ConatR throws. Example: base heights 8 and 9
                                        ' with offsets 0;-0.5 on both ends give rows at {8, 9} and
                                        ' {7.5, 8.5}.
                                        Dim ConatL() As String = Drws(0)("attachht").ToString.Split(";")
                                        sConstr = Drs(iThis - 1)("constr").ToString
                                        sConstr = sConstr.Substring(sConstr.LastIndexOf("(") + 1)
                                        sConstr = sConstr.Replace(")", "").Trim
                                        Drws = dt_constr.Select("unique=" & sConstr)
                                        Dim ConatR() As String = Drws(0)("attachht").ToString.Split(";")
                                        For i As Short = 0 To ConatL.Length - 1
                                            Dim cl As Single = ConatL(i)
                                            Dim cr As Single = ConatR(i)
                                            LoadTipRow(Segs(0), {Drs(iThis - 1)("attht") + cr, DrThis("attht") + cl}, DrThis("id"), Drs(iThis - 1)("id"), 1, False, 1, StressTens)
                                        Next
                                    End If
                                End If
                                ' The right span mirrors the left: atthts is {this, next}, iPos 0
                                ' and L True.
                                If iThis < Drs.Count - 1 Then
                                    If Not bConstr Then
                                        LoadTipRow(Segs(0), {DrThis("attht"), Drs(iThis + 1)("attht")}, DrThis("id"), Drs(iThis + 1)("id"), 0, True, , StressTens)
                                    Else
                                        Dim sConstr As String = DrThis("constr").ToString
                                        sConstr = sConstr.Substring(sConstr.LastIndexOf("(") + 1)
                                        sConstr = sConstr.Replace(")", "").Trim
                                        Dim Drws As DataRow() = dt_constr.Select("unique=" & sConstr)
                                        Dim ConatL() As String = Drws(0)("attachht").ToString.Split(";")
                                        sConstr = Drs(iThis + 1)("constr").ToString
                                        sConstr = sConstr.Substring(sConstr.LastIndexOf("(") + 1)
                                        sConstr = sConstr.Replace(")", "").Trim
                                        Drws = dt_constr.Select("unique=" & sConstr)
                                        Dim ConatR() As String = Drws(0)("attachht").ToString.Split(";")
                                        For i As Short = 0 To ConatL.Length - 1
                                            Dim cl As Single = ConatL(i)
                                            Dim cr As Single = ConatR(i)
                                            LoadTipRow(Segs(0), {DrThis("attht") + cl, Drs(iThis + 1)("attht") + cr}, DrThis("id"), Drs(iThis + 1)("id"), 0, True, 1, StressTens)
                                        Next
                                    End If
                                End If
                                ' Once this pole has been handled, the rest of the section is
                                ' skipped.
                                Exit For
                            End If
                        Next
                    End If
                Next
            Else
                Exit Sub
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "LoadTipTable")
        End Try
    End Sub

    ''' <summary>
    ''' Appends one tTipTable row for the span from pole ID to pole2 in segment row dr3, with the
    ''' bearing from GetAngleEN, span length, section MES and length, and the vertical difference
    ''' between the two attachment points. A missing pole throws before the row is added; an error
    ''' after that leaves a partly filled row in the table.
    ''' </summary>
    Private Sub LoadTipRow(ByVal dr3 As Data.DataRow, ByVal atthts() As String, ByVal ID As String,
                           ByVal pole2 As String, ByVal iPos As Short, ByVal L As Boolean, Optional NumConds As Short = 0, Optional StressTens As Single = -10000)

        '=== iPos is Latt or Ratt in atthts()
        '=== L is true if fwd pole lch < rev pole lch

        Dim exCols() As String
        Try
            Dim spdr As DataRow() = dt_profpoles.Select("id='" & ID & "'")
            Dim deasting1 As Single = spdr(0)("easting")
            Dim dnorthing1 As Single = spdr(0)("northing")
            Dim chainage1 As Single = spdr(0)("distance")

            spdr = dt_profpoles.Select("id='" & pole2 & "'")
            Dim deasting2 As Single = spdr(0)("easting")
            Dim dnorthing2 As Single = spdr(0)("northing")
            Dim chainage2 As Single = spdr(0)("distance")

            Dim angle As Single = GetAngleEN(deasting1, dnorthing1, deasting2, dnorthing2) 'Util
            Dim drt As DataRow = tTipTable.Rows.Add
            drt("angle") = angle
            drt("include") = True
            drt("conductor") = dr3("conductor")
            Dim cc As Short
            If NumConds = 0 Then
                ' NumConds 0 uses the segment's conductor count; construction spans pass 1 for
                ' each wire.
                cc = dr3("numconds")
            Else
                cc = NumConds
            End If
            drt("num conductors") = cc

            drt("attach ht") = atthts(iPos)
            drt("span length") = GetSpanLen(ID, pole2)
            drt("mes") = GetSegMES(dr3("strainsect"))

            drt("strsect") = dr3("strainsect")
            drt("sectlen") = GetSegLen(dr3("strainsect"))
            drt("iceperc") = 1
            If L Then
                ' vertical is the far attachment level minus the near one, each taken as ground
                ' level plus attachment height. Example: this pole at ground 10 with attachment 8
                ' and the next at ground 12 with attachment 9 give (12 + 9) - (10 + 8) = 3.
                drt("vertical") = Math.Round(GLHeight(chainage2) + atthts(iPos + 1) - (GLHeight(chainage1) + atthts(iPos)), 2)
            Else
                drt("vertical") = Math.Round(GLHeight(chainage2) + atthts(iPos - 1) - (GLHeight(chainage1) + atthts(iPos)), 2)
            End If
            If StressTens > -10000 Then
                drt("tenstype") = "tension"
                drt("tensvalue") = StressTens
            Else
                drt("tenstype") = dr3("tensionunits")
                drt("tensvalue") = dr3("tension")
            End If
            'foreach column that we want to blank out, set value to 0
            exCols = {"Circuit ID"}
            ' Each listed column is set to 0 when present; a missing column throws and is ignored.
            For Each ex As String In exCols
                Try
                    drt(ex) = 0
                Catch ex1 As Exception

                End Try
            Next

        Catch ex As Exception
            MsgBox("LoadTipRow" & vbCrLf & ex.Message)
        End Try
    End Sub

#Region "=== general"

    ''' <summary>
    ''' Reads the whole file and returns its bytes as Base64 text for embedding in XML; on any
    ''' failure it shows a message and returns an empty string.
    ''' </summary>
    Public Function FileToBLOB(ByVal sFilePath As String) As String
        Dim data As Byte() = New Byte() {}
        Dim sRet As String = ""
        Try
            Dim fs As New FileStream(sFilePath, FileMode.Open)
            Dim br As New BinaryReader(fs)
            data = br.ReadBytes(CInt(fs.Length))
            br.Close()
            sRet = Convert.ToBase64String(data)
            Return sRet
        Catch ex As Exception
            MsgBox("Error converting file content to XML: " & ex.Message)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Decodes Base64 text and writes the bytes to sFilePath, replacing any existing file; returns
    ''' False after a message if decoding or writing fails.
    ''' </summary>
    Public Function BLOBToFile(ByVal sFileData As String, ByVal sFilePath As String) As Boolean
        Dim data As Byte() = New Byte() {}
        Try
            Dim fs As New FileStream(sFilePath, FileMode.Create)
            Dim bw As New BinaryWriter(fs)
            data = Convert.FromBase64String(sFileData)
            bw.Write(data)
            bw.Close()
        Catch ex As Exception
            MsgBox("Error reconstituting file from the XML data: " & ex.Message)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Maps each strain section that pole id attaches to onto its attachment height. A pole listed
    ''' twice in one section makes Add throw on the duplicate key, which shows the message and
    ''' returns the entries added so far.
    ''' </summary>
    Private Function WhatSegs(ByVal id As String) As Dictionary(Of String, Single)
        Dim Segs As New Dictionary(Of String, Single)

        Try
            Dim Drs As DataRow() = dt_seg_attpt.Select("id='" & id & "'")
            If Drs.Count > 0 Then
                For Each dr In Drs
                    Segs.Add(dr("strsection"), dr("attht"))
                Next
            End If
            Return Segs
        Catch ex As Exception
            MsgBox("Error in Print" & vbCrLf, MsgBoxStyle.Information, "Print")
            Return Segs
        End Try
    End Function
    ''' <summary>
    ''' Marks the pole row deleted, then removes its segment attachments and construction rows; an
    ''' unknown id throws on Drs(0) and only the message is shown.
    ''' </summary>
    Friend Sub DeletePole(ByVal sID As String)
        Try
            Dim Drs As DataRow() = dt_profpoles.Select("id='" & sID & "'")
            Drs(0).Delete()
            DeleteaPoleFromSegs(sID)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Moves a pole to chainage newCh rounded to 2 places, recomputes its easting and northing
    ''' along the ground line with GetPoleEN, then copies the chainage to its attachment rows. The
    ''' last step matters because LoadTipTable, GetSegMES and GetSegLen order spans by the
    ''' attachment chain, not by the pole row.
    ''' </summary>
    Public Sub MoveaPole(ByVal ID As String, ByVal newCh As Single)
        Try
            Dim Drs As DataRow() = dt_profpoles.Select("id='" & ID & "'")
            Dim DrThis As DataRow = Drs(0)

            Dim deasting1 As Single
            Dim dnorthing1 As Single

            DrThis.BeginEdit()
            DrThis("distance") = Math.Round(newCh, 2)
            Dim XY As XY = GetPoleEN(newCh)
            deasting1 = XY.X
            dnorthing1 = XY.Y
            DrThis("easting") = Math.Round(deasting1, 2)
            DrThis("northing") = Math.Round(dnorthing1, 2)

            DrThis.EndEdit()
            UpdateSegmentPoleChainage(ID, DrThis("distance"))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' Writes Ch into the chain column of every attachment row of pole ID; a pole with no
    ''' attachments changes nothing.
    ''' </summary>
    Public Sub UpdateSegmentPoleChainage(ByVal ID As String, ByVal Ch As Single)
        Dim Drs As DataRow()
        Dim DrThis As DataRow
        Try
            Drs = dt_seg_attpt.Select("id='" & ID & "'")
            If Drs.Count > 0 Then
                For Each DrThis In Drs
                    DrThis.BeginEdit()
                    DrThis("chain") = Ch
                    DrThis.EndEdit()

                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)

        End Try
    End Sub


    ''' <summary>
    ''' Returns the id of the first pole in table order whose distance lies within 4 chainage units
    ''' of X, so with poles at 100 and 103 a value of 102 picks whichever row comes first. If none
    ''' is that close, the function ends without a Return and yields Nothing.
    ''' </summary>
    Public Function GetIDfromChainage(ByVal X As Single)
        For Each dr2 As DataRow In dt_profpoles.Rows
            If Math.Abs(dr2("distance") - X) <= 4 Then Return dr2("id")
        Next
    End Function

#End Region

    ''' <summary>
    ''' Unpacks an ARGB integer and returns its red, green and blue bytes as comma-separated text,
    ''' dropping alpha; 16744448 (hex FF8000) gives 255,128,0.
    ''' </summary>
    Public Function GetRGB(ByVal col As Integer) As String
        Dim k As System.Drawing.Color = System.Drawing.Color.FromArgb(col)
        Dim red, green, blue As Byte
        red = k.R
        green = k.G
        blue = k.B
        Return red.ToString & "," & green.ToString & "," & blue.ToString
    End Function

    ''' <summary>
    ''' Returns the ruling span of a strain section: the square root of the sum of cubed spans over
    ''' the sum of spans, taken over included attachments in chain order. Example: spans 100 and 50
    ''' give sqrt((1,000,000 + 125,000) / 150) = sqrt(7500), about 86.6. With fewer than two
    ''' included poles both sums stay 0 and the result is NaN; errors show a message and return 0.
    ''' </summary>
    Public Function GetSegMES(ByVal seg As String) As Single
        Try
            Dim segdt As DataTable
            Dim dv1 As New DataView
            ' get the poles on that segment
            dv1.Table = dt_seg_attpt
            dv1.RowFilter = "strsection='" & seg & "' AND include"
            dv1.Sort = "chain"
            segdt = dv1.ToTable


            ' sp is indexed from 1 to the span count, so at most 1000 spans fit.
            Dim sp(1000) As Single
            Dim rc As Short = segdt.Rows.Count

            Dim sumxcube As Single, sumx As Single
            For i As Short = 1 To rc - 1
                Dim dr As DataRow = segdt.Rows(i)
                sp(i) = GetSpanLen(segdt.Rows(i - 1)("id"), dr("id"))
                sumxcube += sp(i) ^ 3
                sumx += sp(i)

            Next
            GetSegMES = Math.Round(Math.Sqrt(sumxcube / sumx), 2)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "GetSegMES")
        End Try
    End Function

    ''' <summary>
    ''' Plan distance between two poles from their easting and northing, rounded to 2 places;
    ''' Inclined adds the ground-level difference at their chainages, not the attachment heights.
    ''' Example: poles at (0, 0) and (30, 40) give 50. An unknown id shows a message and returns 0.
    ''' </summary>
    Public Function GetSpanLen(ByVal lp As String, ByVal rp As String, Optional ByVal Inclined As Boolean = False) As Single
        '=== return span c/c distance

        Try
            Dim deasting1, deasting2, dnorthing1, dnorthing2 As Single
            Dim glh1, glh2 As Single
            Dim spdr As DataRow() = dt_profpoles.Select("id='" & lp & "'")
            deasting1 = spdr(0)("easting")
            dnorthing1 = spdr(0)("northing")
            glh1 = GLHeight(spdr(0)("distance"))

            spdr = dt_profpoles.Select("id='" & rp & "'")
            deasting2 = spdr(0)("easting")
            dnorthing2 = spdr(0)("northing")
            glh2 = GLHeight(spdr(0)("distance"))
            If Inclined Then
                Return Math.Round(Math.Sqrt(Math.Pow(deasting1 - deasting2, 2) + Math.Pow(dnorthing1 - dnorthing2, 2) + Math.Pow(glh1 - glh2, 2)), 2)
            Else
                Return Math.Round(Math.Sqrt(Math.Pow(deasting1 - deasting2, 2) + Math.Pow(dnorthing1 - dnorthing2, 2)), 2)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "GetSpanLen")
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Sums the plan spans between consecutive attachments of a section in chain order; unlike
    ''' GetSegMES it does not filter on include, so every attachment counts.
    ''' </summary>
    Public Function GetSegLen(ByVal seg As String) As Single
        Dim slen As Single
        Try
            Dim spdr As DataRow() = dt_seg_attpt.Select("strsection='" & seg & "'", "chain")
            slen = 0
            For i As Short = 0 To spdr.Length - 2
                slen += GetSpanLen(spdr(i)("id"), spdr(i + 1)("id"))
            Next
            Return Math.Round(slen, 2)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "GetSegLen")
            Return 0
        End Try
    End Function

#Region "=== Profilepoint"
    '=== to find profile point for linear cct; catenary
    'I guess this could be done with c/w coords as well
    '=======================================================================

    Public Function ProfilePoint0(ByVal XL As Single, ByVal YL As Single,
                                 ByVal XR As Single, ByVal YR As Single,
ByVal DistfromXL As Single, ByVal MaxSag As Single) As Single


        ' Returns vertical coordinate (metres) of a point on the LHS of a catenary of a conductor

        ' XL, YL = easting, vertical coordinate of the left-hand attachment
        ' XR, YR = easting, vertical coordinate of the right-hand  attachment
        ' DistfromXL = horizontal distance (on the catenary) from XL
        ' MaxSagFromStraightLine = Maximum sag from the straight line joining XL and XR

        ' NB: This function borrows heavily from that in catenary.bas

        Dim Conductor_Length As Single      ' Horizontal distance between yattachments (metres)
        Dim xxDist As Single                ' Horizontal distance from low point
        Dim a As Single                     ' IE Het
        Dim element3 As Single
        Dim Dy As Single                    ' Height difference between attachments (metres)
        Dim ParaConstant As Single          ' Parabolic constant

        ' Every input goes through api.Convft2m and the result through api.Convm2ft, so the
        ' catenary is solved in the converted units and the answer returns in the caller's units.
        XL = api.Convft2m(XL)
        XR = api.Convft2m(XR)
        YL = api.Convft2m(YL)
        YR = api.Convft2m(YR)
        DistfromXL = api.Convft2m(DistfromXL)
        MaxSag = api.Convft2m(MaxSag)

        ' A sag under 0.01 is treated as a straight chord and the height is interpolated linearly:
        ' XL 0, YL 10, XR 100, YR 20 and distance 25 give 12.5.
        If MaxSag < 0.01 Then
            Return api.Convm2ft(DistfromXL / (XR - XL) * (YR - YL) + YL)
        End If

        Conductor_Length = Math.Abs(XR - XL)
        ' Parabolic approximation of the catenary constant, the span squared over eight times the
        ' sag; span 100 and sag 2 give 625.
        ParaConstant = Conductor_Length * Conductor_Length / (8 * MaxSag)
        Dy = Math.Abs(YR - YL)
        ' The low point lies C·asinh(a) from mid-span towards the lower attachment, and the branch
        ' below picks the side from the sign of YR - YL.
        a = Dy / (2 * ParaConstant * Math.Sinh(0.5 * Conductor_Length / ParaConstant))

        If (YR >= YL) Then
            xxDist = Conductor_Length / 2 - ParaConstant * InvSinh(a)
        Else
            xxDist = Conductor_Length / 2 + ParaConstant * InvSinh(a)
        End If

        ' element3 is the catenary rise from the low point to the left attachment, so the result
        ' drops YL to the low point and then rises again to the requested distance.
        element3 = ParaConstant * (Math.Cosh((xxDist / ParaConstant)) - 1.0#)

        Return api.Convm2ft(YL - element3 + ParaConstant * (Math.Cosh(((DistfromXL - xxDist) / ParaConstant)) - 1.0#))

    End Function

    ''' <summary>
    ''' Solves the same catenary as ProfilePoint0 but takes the constant from api.CalcCatConst and
    ''' keeps the signed height difference, so it needs no branch on which end is higher.
    ''' </summary>
    Public Function ProfilePoint(ByVal XL As Single, ByVal YL As Single,
                                 ByVal XR As Single, ByVal YR As Single,
ByVal DistfromXL As Single, ByVal MaxSag As Single) As Single


        ' Returns vertical coordinate (metres) of a point on the LHS of a catenary of a conductor

        ' XL, YL = easting, vertical coordinate of the left-hand attachment
        ' XR, YR = easting, vertical coordinate of the right-hand  attachment
        ' DistfromXL = horizontal distance (on the catenary) from XL
        ' MaxSagFromStraightLine = Maximum sag from the straight line joining XL and XR

        ' NB: This function borrows heavily from that in catenary.bas

        Dim Conductor_Length As Single      ' Horizontal distance between attachments (metres)
        Dim xxDist As Single                ' Horizontal distance from left attachment at which the minimum clearances occurs (metres)
        Dim Dy As Single                    ' Height difference between attachments (metres)
        Dim ParaConstant As Single          ' Parabolic constant
        Dim def As Single                     ' IE Het
        Dim part1, part2 As Single ' horizontal distance between each attachment and low point

        XL = api.Convft2m(XL)
        XR = api.Convft2m(XR)
        YL = api.Convft2m(YL)
        YR = api.Convft2m(YR)
        DistfromXL = api.Convft2m(DistfromXL)
        MaxSag = api.Convft2m(MaxSag)

        If MaxSag < 0.01 Then
            Return api.Convm2ft(DistfromXL / (XR - XL) * (YR - YL) + YL)
        End If

        Conductor_Length = Math.Abs(XR - XL)
        ParaConstant = api.CalcCatConst(MaxSag, YR - YL, Conductor_Length)

        ' The result is YL plus 2C times the difference of two squared sinh terms, from cosh(u) -
        ' 1 = 2·sinh²(u/2) at the requested point and at the left attachment. With level
        ' attachments part1 starts at 0, so at mid-span part2 is 0 and the result is YL -
        ' 2C·sinh²(L/4C), the lowest point.
        def = Conductor_Length / (2 * ParaConstant)
        part1 = (YR - YL) / (2 * ParaConstant * Math.Sinh(def))
        part2 = DistfromXL - Conductor_Length / 2 + ParaConstant * Arsh(part1)
        part2 /= 2 * ParaConstant
        part2 = Math.Sinh(part2) ^ 2
        part1 = Conductor_Length / (2 * ParaConstant) - Arsh(part1)
        part1 /= 2
        part1 = Math.Sinh(part1) ^ 2
        part2 -= part1
        Return api.Convm2ft(2 * ParaConstant * part2 + YL)

    End Function

    ''' <summary>
    ''' Inverse hyperbolic sine, ln(x + sqrt(x² + 1)), the same formula as InvSinh.
    ''' </summary>
    Private Function Arsh(ByVal x As Single) As Single
        Return Math.Log(x + Math.Sqrt(Math.Pow(x, 2) + 1))
    End Function

    ''' <summary>
    ''' Places a chainage on the ground line by interpolating easting and northing between the
    ''' ground points on either side. Example: points at chainage 0 (1000, 2000) and 100 (1100,
    ''' 2000) put chainage 40 at (1040, 2000). Past the last point the easting grows one for one
    ''' with chainage and the northing stays; before the first point it shrinks the same way. No
    ''' ground rows, or any error, give (Ch, 0).
    ''' </summary>
    Public Function GetPoleEN(ByVal dChain As Single) As XY
        Dim X, Y As Double
        Dim Ch As Single
        Dim chText, dc As Single
        Dim deText, dnText, de, dn As Double
        Dim Drs As DataRow()
        Try
            Ch = dChain
            If dt_gnd.Rows.Count > 0 Then
                ' The chainage is formatted with the invariant culture so the Select filter reads
                ' a decimal point under any locale.
                Drs = dt_gnd.Select("chainage>=" & Ch.ToString(System.Globalization.CultureInfo.InvariantCulture), "chainage")
                If Drs.Count = 0 Then
                    Drs = dt_gnd.Select("chainage<" & Ch.ToString(System.Globalization.CultureInfo.InvariantCulture), "chainage")
                    de = Drs(Drs.Count - 1)("easting")
                    dn = Drs(Drs.Count - 1)("northing")

                    dc = Drs(Drs.Count - 1)("chainage")
                    Y = dn
                    X = de + (Ch - dc)
                Else
                    deText = Drs(0)("easting")
                    dnText = Drs(0)("northing")
                    chText = Drs(0)("chainage")
                    Drs = dt_gnd.Select("chainage<" & Ch.ToString(System.Globalization.CultureInfo.InvariantCulture), "chainage")
                    If Drs.Count > 0 Then
                        de = Drs(Drs.Count - 1)("easting")
                        dn = Drs(Drs.Count - 1)("northing")

                        dc = Drs(Drs.Count - 1)("chainage")
                        ' Equal chainages on both sides would divide by zero, so the ground point
                        ' itself is used.
                        If chText = dc Then
                            X = Math.Round(deText, 3)
                            Y = Math.Round(dnText, 3)
                        Else
                            X = Math.Round(de + (Ch - dc) / (chText - dc) * (deText - de), 3)
                            Y = Math.Round(dn + (Ch - dc) / (chText - dc) * (dnText - dn), 3)
                        End If
                    Else
                        Y = dnText
                        X = deText - (chText - Ch)
                    End If
                End If
            Else
                X = Ch
                Y = 0
            End If

            Return New XY With {.X = Math.Round(X, 2),
                                 .Y = Math.Round(Y, 2)}

        Catch ex As Exception
            X = Ch : Y = 0
            Return New XY With {.X = Math.Round(X, 2),
                                 .Y = Math.Round(Y, 2)}
        End Try
    End Function

    ''' <summary>
    ''' Returns a pole's distance, or 0 for an unknown id.
    ''' </summary>
    Public Function GetPoleCh(ByVal ID As String) As Single
        Dim Dr() As DataRow = dt_profpoles.Select("id='" & ID & "'")

        If Dr.Length > 0 Then
            Return Dr(0)("distance")
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' ProfilePoint0 uses this to place the catenary low point.
    ''' </summary>
    Public Function InvSinh(ByVal X As Single) As Single
        Return Math.Log(X + Math.Sqrt(X * X + 1))
    End Function
    ''' <summary>
    ''' Sin and Cos take degrees, not radians.
    ''' </summary>
    Public Function Sin(ByVal deg As Single) As Single
        Return Math.Sin(deg * Math.PI / 180)
    End Function
    Public Function Cos(ByVal deg As Single) As Single
        Return Math.Cos(deg * Math.PI / 180)
    End Function


    ''' <summary>
    ''' Ground level at a chainage by linear interpolation between ground points sorted by chainage:
    ''' points (0, 10) and (50, 20) give 14 at chainage 20. Past the last point the last level
    ''' holds. Before the first point the first level holds, unless gndType is 3 or 4, where the
    ''' level scales from 0 at chainage 0, so a first point (10, 5) gives 2 at chainage 4. No ground
    ''' rows give 0.
    ''' </summary>
    Public Function GLHeight(ByVal DistStart As Single) As Single


        Dim ht As Single
        Dim Drs As DataRow()
        Dim cnt As Short
        Dim i As Integer


        Try
            Drs = dt_gnd.Select(Nothing, "chainage")
            cnt = Drs.Count

            If cnt > 0 Then
                If DistStart >= Drs(cnt - 1)("chainage") Then
                    Return Drs(cnt - 1)("level")
                End If
                If DistStart <= Drs(0)("chainage") And (Not gndType = 4 And Not gndType = 3) Then
                    Return Drs(0)("level")
                End If
                If DistStart <= Drs(0)("chainage") And (gndType = 4 Or gndType = 3) Then
                    Return DistStart / Drs(0)("chainage") * Drs(0)("level")
                End If

                For i = 0 To cnt - 2
                    If DistStart <= Drs(i + 1)("chainage") Then
                        Return Drs(i)("level") +
                    (DistStart - Drs(i)("chainage")) / (Drs(i + 1)("chainage") - Drs(i)("chainage")) * (Drs(i + 1)("level") - Drs(i)("level"))
                    End If
                Next

            Else
                ht = 0
                Return ht
            End If
        Catch ex As Exception
            MsgBox("error: " & ex.Message & "has occurred in GL Height")
            Return 0
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Refreshes CondsDB and, when the poles table exists, adds one StructParameters entry per
    ''' pole-table row to StructuresDB keyed by code. Any failure, including a code already in the
    ''' collection, shows a message and returns False.
    ''' </summary>
    Public Function LoadDBTables() As Boolean
        Try

            CondsDB = PNWCommon.modVarious.ExtractCondsInfoFromCollection()

            If PolesTableExists Then

                For Each dr As DataRow In Poles_table.Rows
                    Dim param As New StructParameters
                    param.defLength = dr("deflength")

                    param.defSunk1 = dr("defsunk1")
                    param.defHeight = dr("defheight")
                    param.code = dr("code")
                    param.geometry = dr("geometry")
                    If Not IsDBNull(dr("diamavlong")) Then
                        param.diamAvLong = dr("diamavlong")
                    Else
                        param.diamAvLong = 0
                    End If
                    ' setname is read inside its own Try so a table without that column still
                    ' loads, with an empty set name.
                    Try
                        If Not IsDBNull(dr("setname")) Then
                            param.setName = dr("setname")
                        Else
                            param.setName = ""
                        End If
                    Catch ex As Exception
                        param.setName = ""
                    End Try
                    StructuresDB.Add(param, dr("code"))
                Next

            End If

            Return True

        Catch ex As Exception
            LoadDBTables = False
            MsgBox("Error on Loadconds" & vbCrLf & ex.Message)
        End Try
    End Function

#Region "======= Print Routines"

    Public Sub ErrMess(inwhat As String, ex As Exception)
        MsgBox("Error in " & inwhat & vbCrLf & ex.Message, MsgBoxStyle.Information, "Profile")
    End Sub

    ''' <summary>
    ''' Builds the report in two MigraDoc sections, the portrait A4 pole and segment tables from
    ''' AddContent and then the landscape circuit table from AddContent2, renders them to a
    ''' temporary PDF and opens it. m_afrm is set before AddContent because that routine screenshots
    ''' the form.
    ''' </summary>
    Public Sub Printout(ByVal afrm As Form)
        Dim doc As New Document
        Dim doc2 As New Document

        Dim wholefilename, allfname As String

        Dim PDFDoc1 As PdfDocument
        Dim PDFDoc2 As PdfDocument
        Dim PDFDoc3 As PdfDocument

        Dim pg As Short

        Try


            Dim MainSection As New Section
            Dim SegSection As New Section


            wholefilename = System.IO.Path.GetTempFileName & ".pdf"

            m_afrm = afrm

            With doc.Info
                .Author = "SylaVia"
                .Title = "Profile Report"
            End With

            PnWCommon2.modMisc.DefineStyles(doc)

            ' The cloned setup is cloned again for each section so the landscape change on the
            ' second section does not alter the first.
            Dim pageSetup As PageSetup = doc.DefaultPageSetup.Clone()
            pageSetup.PageFormat = PageFormat.A4

            pageSetup.LeftMargin = Unit.FromCentimeter(2)
            pageSetup.RightMargin = "1cm"

            MainSection = doc.AddSection
            MainSection.PageSetup = pageSetup.Clone()
            AddContent(MainSection)

            SegSection = doc.AddSection
            With SegSection
                .PageSetup = pageSetup.Clone()
                .PageSetup.Orientation = MigraDoc.DocumentObjectModel.Orientation.Landscape
            End With
            AddContent2(SegSection)


            Const unicode As Boolean = True

            ' An instance of the PdfDocumentRenderer is used to render the document.
            Dim renderer As New PdfDocumentRenderer()

            renderer.Document = doc

            ' Layout and render document to PDF.
            renderer.RenderDocument()

            renderer.PdfDocument.Save(wholefilename)

            'Now add in the options stuff
            If api.GetPnWOpt("misc", "printoptions") Then
                Dim opts As New PNWDocument("")
                Dim afile As String = System.IO.Path.GetTempFileName & ".pdf"

                opts.Add(OptionsWPF.API.Report(False))
                opts.Render(afile)

                PDFDoc1 = PdfReader.Open(wholefilename, PdfDocumentOpenMode.Import)
                PDFDoc2 = PdfReader.Open(afile, PdfDocumentOpenMode.Import)
                PDFDoc3 = New PdfDocument()
                '== first doc
                For pg = 0 To PDFDoc1.PageCount - 1
                    Dim p As PdfPage = PDFDoc1.Pages(pg)
                    PDFDoc3.AddPage(p)
                Next

                For pg = 0 To PDFDoc2.PageCount - 1
                    Dim p As PdfPage = PDFDoc2.Pages(pg)
                    PDFDoc3.AddPage(p)
                Next
                allfname = wholefilename + ".options.pdf"
                PDFDoc3.Save(allfname)
            Else
                allfname = wholefilename
            End If

            ' Process.Start on a file path opens it with the program associated with .pdf.
            System.Diagnostics.Process.Start(allfname)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Print report")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the portrait section with a footer, an optional screenshot of the profile, an optional
    ''' pole table with tiploads, and the segment table, which is always printed.
    ''' </summary>
    Private Sub AddContent(ByVal asec As Section)
        Try
            With asec
                Dim segcct As clsPnWAPI.CondParameters
                Dim s As String = ""

                Dim stitle As String = "Profile Report"
                .AddParagraph(stitle, "Title")
                ' The version comes from the shared Options dictionary and the serial from
                ' LicColl; both must hold those keys or the section falls into the error message.
                Dim sv As String = "v" & CType(Options, Dictionary(Of String, Object))("version").ToString
                Dim para As Paragraph = New Paragraph
                para.AddText(Now.ToShortDateString & " " & Now.ToShortTimeString)
                para.AddTab()
                para.AddPageField()
                para.AddTab()
                para.AddText("Report by " & "Poles 'n' Wires " & sv & " #" & LicColl("serial"))


                ' The logo resource is written to a temporary PNG because MigraDoc adds images
                ' from a file path.
                Dim logoimage As New Bitmap(My.Resources.logo30mm600dpi)
                Dim fil As String = System.IO.Path.GetTempFileName & ".png"
                logoimage.Save(fil, System.Drawing.Imaging.ImageFormat.Png)
                logoimage.Dispose()
                Dim image As Shapes.Image = para.AddImage(fil)
                image.LockAspectRatio = True
                image.Height = "12mm"
                ' The footer paragraph holds the date and time, page number, version line and
                ' logo, separated by tabs.
                .Footers.Primary.Add(para)

                If DetailstoPrint.Contains("Profile image") Then

                    Dim drawbit As String
                    ' The captured area excludes the menu strip at the top and the info label's
                    ' width.
                    Dim hh As Integer = m_afrm.ClientSize.Height - m_afrm.MenuStrip1.Height
                    Dim ww As Integer = m_afrm.ClientSize.Width - m_afrm.lblInfo.Width

                    drawbit = PNWCommon.modVarious.CopyScreen(m_afrm, hh, ww, 0, m_afrm.MenuStrip1.Height)
                    Dim vertbit As String
                    ' A landscape capture is turned 90 degrees to fit the portrait page; at 22 cm
                    ' high it is 22·min/max wide, and Left centres it on the 21 cm page width.
                    ' Example: 1000 by 500 pixels give 11 cm wide and a 5 cm offset.
                    If ww > hh Then
                        Dim bit As New Bitmap(drawbit)
                        bit.RotateFlip(RotateFlipType.Rotate90FlipNone)
                        vertbit = System.IO.Path.GetTempFileName & ".png"
                        bit.Save(vertbit, System.Drawing.Imaging.ImageFormat.Png)
                        bit.Dispose()
                    Else
                        vertbit = drawbit
                    End If

                    Dim image2 As Shapes.Image = .AddImage(vertbit)
                    image2.LockAspectRatio = True
                    image2.Height = 22.ToString & "cm"

                    image2.Left = Unit.FromCentimeter(((21 - (22 * Math.Min(hh, ww)) / Math.Max(hh, ww)) / 2))

                    .AddPageBreak()
                End If

                If DetailstoPrint.Contains("Pole details") Then
                    '===== poles details

                    .AddParagraph("Poles", "heading2")
                    Dim tableP As Table = .AddTable
                    tableP.BottomPadding = Unit.FromMillimeter(2)

                    tableP.AddColumn("6cm")
                    tableP.AddColumn("5cm")
                    tableP.AddColumn("7cm")

                    AddHeaderRow(tableP, False, "Pole details", "Segments: Att Ht", "Tipload")

                    Dim pDataview As New DataView
                    pDataview.Table = dt_profpoles
                    pDataview.Sort = "distance"
                    Dim pDataTable As DataTable = pDataview.ToTable


                    ' Rows are read from the distance-sorted copy, so poles print in chainage
                    ' order.
                    For i As Short = 0 To dt_profpoles.Rows.Count - 1
                        Dim poledat As String = ""
                        Dim pdat As String = ""
                        Dim tipdat As String = ""
                        Dim dr3 As DataRow = pDataTable.Rows(i)
                        Dim id As String = dr3("id")
                        poledat = "ID: " & id & vbCrLf
                        poledat &= "Chainage: " & dr3("distance") & vbCrLf
                        poledat &= "Height: " & dr3("HeightAG")

                        ' Segment attachment heights are listed highest first.
                        Dim drs As DataRow() = dt_seg_attpt.Select("id='" & id & "'", "attht DESC")
                        For k As Short = 0 To drs.Count - 1
                            pdat &= drs(k)("strsection") & ": " & drs(k)("attht") & vbCrLf
                        Next

                        ' External tiploads come back as tagged text: breaks become line breaks,
                        ' doubled breaks collapse, and the listed tags and the Resultant loads:
                        ' heading are removed.
                        If dr3("externaltiploadcalc") Then
                            tipdat = GetExternalTipload(id)
                            tipdat = tipdat.Replace("<br>", vbCrLf)
                            tipdat = tipdat.Replace(vbCrLf & vbCrLf, vbCrLf)
                            For Each ex As String In {"<i>", "</i>", "<B>", "</b>", "Resultant loads:", "<font style='font-size:x-small'>", "</font>"}
                                tipdat = tipdat.Replace(ex, "")
                            Next

                            tipdat = "(Tipload calculated externally)" & vbCrLf & tipdat
                        Else

                            If collTips.Contains(id) Then
                                tipdat = collTips(id)
                            Else
                                tipdat = GetTipLoad(dr3)
                            End If

                            ' Drops the leading vbCrLf that GetTipLoad puts before its first line.
                            If tipdat.Length >= 2 Then tipdat = tipdat.Substring(2)

                        End If

                        AddaRow(tableP, False, poledat, pdat, tipdat)
                    Next i
                    ' The border spans every pole row plus the header row.
                    tableP.SetEdge(0, 0, 3, dt_profpoles.Rows.Count + 1, Edge.Box Or Edge.Interior, MigraDoc.DocumentObjectModel.BorderStyle.Single, Unit.FromMillimeter(0.1))

                    .AddPageBreak()
                End If

                ' ===== info from segments
                .AddParagraph("Segments", "heading2")
                Dim tableSegs As Table = .AddTable

                tableSegs.BottomPadding = Unit.FromMillimeter(2)

                tableSegs.AddColumn("2cm")
                tableSegs.AddColumn("2cm")
                tableSegs.AddColumn("1.5cm")
                tableSegs.AddColumn("2cm")
                tableSegs.AddColumn("3cm")
                tableSegs.AddColumn("6cm")

                AddHeaderRow(tableSegs, False, "ID", "Conductor", "RS", "Tension", "Temps", "Poles")
                Dim drs2 As DataRow()
                drs2 = dt_segments.Select(Nothing, "strainsect")
                For k As Short = 0 To dt_segments.Rows.Count - 1
                    Dim dr As DataRow = drs2(k)

                    Dim id, condt, sagt, tenst, templist, poleslist As String
                    id = "" : condt = "" : sagt = "" : tenst = " " : templist = " " : poleslist = ""

                    ' Add cells to the row


                    id = dr("strainsect")
                    condt = dr("conductor")
                    segcct = CondDB.Item(condt)

                    Dim numc As Short
                    Dim attht As String

                    ' For construction segments the conductor count is the number of outreach
                    ' entries of the construction named before the first parenthesis of the first
                    ' attachment's constr text.
                    If Not IsDBNull(dr("useconstr")) AndAlso dr("useconstr") Then
                        Dim ads() As DataRow = dt_seg_attpt.Select("strsection='" & id & "'")
                        attht = ads(0)("constr")
                        Dim dp() As String = attht.Split("(")
                        Dim cts As String
                        cts = dp(0).Trim
                        numc = NumWiresConstr(cts)
                        attht = numc.ToString
                    Else
                        attht = dr("numconds")
                    End If
                    condt = attht & " x " & condt
                    If segcct.Name1.Length > 0 Then condt &= vbCrLf & segcct.Name1

                    ' An MES of -2 or any positive value prints as is; any other value prints as
                    ' Independent spans.
                    If dr("mes") = -2 Or dr("mes") > 0 Then sagt = dr("mes").ToString Else sagt = "Independent spans"

                    tenst = dr("tension") & " (" & dr("tensionunits") & ")"

                    ' Only included temperature cases are listed, in rising temp order.
                    Dim tempsegs As DataRow() = dt_seg_temps.Select("strsection='" & id & "' AND include", "temp")
                    If tempsegs.Count > 0 Then
                        For iTempThis As Short = 0 To tempsegs.Count - 1
                            ' templist starts with a space, so the first label is indented by one;
                            ' the final vbCrLf is cut off after the loop.
                            templist &= tempsegs(iTempThis)("label") & " (" & tempsegs(iTempThis)("temp") & "°)" & vbCrLf
                        Next
                        templist = templist.Substring(0, templist.Length - 2)
                    Else
                        templist = ""
                    End If

                    ' Every attachment, included or not, appears in the poles list in chain order.
                    Dim drstemp2 As DataRow() = dt_seg_attpt.Select("strsection='" & id & "'", "chain")
                    For Each dr2 As DataRow In drstemp2
                        poleslist &= dr2("id") & ", "
                    Next
                    If poleslist.Length > 0 Then poleslist = poleslist.Substring(0, poleslist.Length - 2)

                    AddaRow(tableSegs, False, id, condt, sagt, tenst, templist, poleslist)
                Next
                tableSegs.SetEdge(0, 0, 6, dt_segments.Rows.Count + 1, Edge.Box Or Edge.Interior, MigraDoc.DocumentObjectModel.BorderStyle.Single, Unit.FromMillimeter(0.1))

            End With


            '==========================================================
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Print report; content")
        End Try
    End Sub


    ''' <summary>
    ''' Fills the landscape section with the circuit table from CCTTableinReport, one column per
    ''' kept header, each 1.6 cm wide except the last at 3 cm, which always holds the minimum
    ''' clearance.
    ''' </summary>
    Private Sub AddContent2(ByVal asec As Section)
        Try
            Dim tableT As New DataTable

            Dim bcct As CondParameters

            Dim s As String = ""

            Dim drTip As DataRow
            Dim drs As DataRow()

            Dim dv As New DataView
            Dim np As Short = 0
            Dim vals(), firstrow() As String

            With asec
                .AddParagraph("Circuits", "heading2")
                Dim tableC As Table = .AddTable

                tableC.BottomPadding = Unit.FromMillimeter(1)
                tableC.TopPadding = Unit.FromMillimeter(1)


                Dim rpt As CCTReportData = CCTTableinReport()
                tableT = rpt.dt.Copy
                ReDim firstrow(rpt.Cnt - 1)
                rpt.Heads.CopyTo(firstrow, 0)

                For i As Integer = 1 To firstrow.Length - 1
                    tableC.AddColumn("1.6cm")
                Next
                tableC.AddColumn("3cm")

                AddHeaderRow(tableC, True, firstrow)

                For Each dr As DataRow In tableT.Rows
                    ReDim vals(firstrow.Length - 1)
                    For vv As Short = 0 To firstrow.Length - 1
                        ' Values are copied by column position, so rows and headers must line up
                        ' as CCTTableinReport builds them.
                        vals(vv) = dr.Item(vv)
                    Next
                    AddaRow(tableC, True, vals)
                Next

                ' The border covers CCTsegs.Count data rows plus the header, matching the one row
                ' per circuit that CCTTableinReport adds.
                tableC.SetEdge(0, 0, firstrow.Length, CCTsegs.Count + 1, Edge.Box Or Edge.Interior, MigraDoc.DocumentObjectModel.BorderStyle.Single, Unit.FromMillimeter(0.1))

            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Print report; content2")
        End Try
    End Sub

    ''' <summary>
    ''' Result of CCTTableinReport: the table, its header texts and the column count.
    ''' </summary>
    Friend Structure CCTReportData
        Dim dt As DataTable
        Dim Heads() As String
        Dim Cnt As Short
    End Structure

    ''' <summary>
    ''' Builds the report's circuit table from CCTsegs. Each optional header for the current mode
    ''' (headsNoStress with UseStress, headsStressFull without) that is missing from DetailstoPrint
    ''' is removed from headsFull; the pole and attachment columns, Units, Segment and Min clearance
    ''' always stay. Example: without UseStress and with only Sag unticked, headsFull loses Sag and
    ''' keeps 14 columns.
    ''' </summary>
    Friend Function CCTTableinReport() As CCTReportData
        '=== temp, mes and tension are for no stressing; else just rs
        Dim headsFull() As String = {"Circuit ID", "L pole", "L att ht", "R pole", "R att ht", "Cond", "Sag", "Span",
                                     "Temp", "MES/RS", "Tension", "Units", "Segment", "Act no wind tens", "Min clearance @ Ch"}
        Dim headsStressFull() As String = {"Circuit ID", "Cond", "Sag", "Span", "Temp", "MES/RS", "Tension", "Act no wind tens"}
        Dim headsNoStress() As String = {"Circuit ID", "Cond", "Sag", "Span", "Temp", "MES/RS"}
        Dim rptData As CCTReportData

        Try
            Dim cctTIR As New DataTable

            Dim s As String

            Dim ss As String()

            If UseStress Then
                ReDim ss(headsNoStress.Length - 1)
                Array.Copy(headsNoStress, ss, headsNoStress.Length)
            Else
                ReDim ss(headsStressFull.Length - 1)
                Array.Copy(headsStressFull, ss, headsStressFull.Length)
            End If

            For Each s In ss
                If Not DetailstoPrint.Contains(s) Then
                    ' Removal shifts later entries left and shrinks the array by one; scanning
                    ' from the end keeps the shift from skipping a match.
                    For i As Integer = headsFull.Length - 1 To 0 Step -1
                        If headsFull(i) = s Then
                            For j As Short = i To headsFull.Length - 2
                                headsFull(j) = headsFull(j + 1)
                            Next
                            ReDim Preserve headsFull(headsFull.Length - 2)
                        End If
                    Next
                End If
            Next

            For Each s In headsFull
                cctTIR.Columns.Add(s)
            Next

            rptData.Cnt = headsFull.Length

            For Each cct As CCTDetails In CCTsegs
                Dim values() As String
                ' values starts with 26 slots and is trimmed to the number filled before the row
                ' is added.
                ReDim values(25)

                Dim i As Short = 0 ' determines index of next data to be entered

                'CCT
                Dim seg As String = cct.Segment
                Dim drs() As DataRow = dt_segments.Select("strainsect='" & seg & "'")
                cct.Latt = Math.Round(cct.Latt, 2)
                cct.Ratt = Math.Round(cct.Ratt, 2)

                ' Each optional value is written only under the same condition that kept its
                ' header, so column positions agree with the headers.
                If DetailstoPrint.Contains("Circuit ID") Then
                    values(i) = cct.Label.ToString
                    i += 1
                End If

                For Each s In {cct.LPole.ToString, cct.Latt.ToString, cct.rPole.ToString, cct.Ratt.ToString}
                    values(i) = s
                    i += 1
                Next

                If DetailstoPrint.Contains("Cond") Then
                    values(i) = cct.Cond.ToString
                    i += 1
                End If

                If DetailstoPrint.Contains("Sag") Then
                    values(i) = cct.Sag.ToString
                    i += 1
                End If

                If DetailstoPrint.Contains("Span") Then
                    ' The span is the chainage difference of the two ends, rounded to 2 places.
                    values(i) = Math.Round(cct.Rch - cct.Lch, 2).ToString
                    i += 1
                End If

                If DetailstoPrint.Contains("Temp") Then
                    values(i) = cct.Temp.ToString
                    i += 1
                End If
                If DetailstoPrint.Contains("MES/RS") Then
                    values(i) = drs(0)("mes").ToString
                    i += 1
                End If
                If UseStress OrElse DetailstoPrint.Contains("Tension") Then
                    values(i) = drs(0)("tension").ToString
                    i += 1
                End If
                For Each s In {drs(0)("tensionunits").ToString, cct.Segment.ToString}
                    values(i) = s
                    i += 1
                Next
                If UseStress OrElse DetailstoPrint.Contains("Act no wind tens") Then
                    values(i) = cct.ActTens.ToString
                    i += 1
                End If

                If cct.MinClearance.X.ToString = "" Then
                    values(i) = ""
                Else
                    values(i) = cct.MinClearance.Y.ToString & " @ " & cct.MinClearance.X.ToString
                End If


                i += 1

                ReDim Preserve values(i - 1)
                cctTIR.Rows.Add(values)
            Next
            rptData.dt = cctTIR.Copy
            ReDim rptData.Heads(rptData.Cnt - 1)
            headsFull.CopyTo(rptData.Heads, 0)

            Return rptData

        Catch ex As Exception
            ' After the message the function ends without a Return, giving an empty CCTReportData.
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Function
    ''' <summary>
    ''' Single-precision pair; GetClosest puts the chainage in X and the clearance in Y.
    ''' </summary>
    Public Structure XYs
        Dim X, Y As Single
    End Structure
    ''' <summary>
    ''' Double pair for the easting (X) and northing (Y) from GetPoleEN.
    ''' </summary>
    Public Structure XY
        Dim X, Y As Double
    End Structure
    ''' <summary>
    ''' Walks the span in whole chainage steps from Lch and keeps the step where the height from
    ''' ProfilePoint is nearest GLHeight. Example: Lch 100.5 and Rch 103 sample 100.5, 101.5 and
    ''' 102.5, so Rch itself is checked only when the span length is whole. The search starts at
    ''' 100, so if every difference is 100 or more the result is chainage 0 and clearance 100.
    ''' </summary>
    Friend Function GetClosest(ByVal aCCT As CCTDetails) As XYs
        Dim MinClearance, ChMinClearance, chx, x, y As Single
        Try
            MinClearance = 100 : ChMinClearance = 0

            For chx = aCCT.Lch To aCCT.Rch
                x = ProfilePoint(aCCT.Lch, aCCT.Latt, aCCT.Rch, aCCT.Ratt, chx - aCCT.Lch, aCCT.Sag)
                y = GLHeight(chx)
                If Math.Abs(y - x) < MinClearance Then

                    MinClearance = Math.Abs(y - x)
                    ChMinClearance = chx
                End If
            Next
            MinClearance = Math.Round(MinClearance, 2)
            Return New XYs With {.X = ChMinClearance, .Y = MinClearance}
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Function

    ''' <summary>
    ''' Adds one body row with one cell per value in order, so the table needs at least as many
    ''' columns as values. Appending an empty string turns Nothing into empty text; bSmall applies
    ''' the norm-sml style, which the document must define.
    ''' </summary>
    Private Sub AddaRow(ByRef tabl As Table, ByVal bSmall As Boolean, ByVal ParamArray things() As String)
        Try
            Dim arow As Row

            arow = tabl.AddRow

            For icell As Short = 0 To things.Length - 1
                If Not IsDBNull(things(icell)) Then
                    Dim lcell As Cell = arow.Cells(icell)

                    lcell.AddParagraph(things(icell) & "")
                    If bSmall Then lcell.Style = "norm-sml"
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' Works like AddaRow but shades the row pale green and marks it as a heading row, which
    ''' MigraDoc repeats at the top of each page the table spans.
    ''' </summary>
    Private Sub AddHeaderRow(ByRef tabl As Table, ByVal bSmall As Boolean, ByVal ParamArray things() As String)
        Try
            Dim arow As Row

            arow = tabl.AddRow
            arow.Shading.Color = Colors.PaleGreen
            arow.HeadingFormat = True

            For icell As Short = 0 To things.Length - 1
                If Not IsDBNull(things(icell)) Then
                    Dim lcell As Cell = arow.Cells(icell)

                    lcell.AddParagraph(things(icell) & "")
                    If bSmall Then lcell.Style = "norm-c-sml" Else lcell.Style = "norm-c"
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Shows the span details dialog and replaces DetailstoPrint with its choices, unless the
    ''' current list holds don't show and bShow is False.
    ''' </summary>
    Public Sub SetPrintSpanDetails(Optional ByVal bShow As Boolean = False)
        Try
            If Not bShow AndAlso DetailstoPrint.Contains("don't show") Then Exit Sub
            Dim frm As New frmSpanDetails
            frm.ShowDialog()
            DetailstoPrint = frm.ReturnValue
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    Friend Sub DeleteaPoleFromSegs(ByVal ID As String)
        '======= delete the pole and from any segments
        Try
            Dim cctlist As New Collection
            ' Rows are marked deleted from the end of each selection; construction rows are
            ' matched on their pole column.
            Dim Drs As DataRow() = dt_seg_attpt.Select("id='" & ID & "'")
            For i As Short = Drs.Count - 1 To 0 Step -1
                Drs(i).Delete()
            Next
            Drs = dt_constr.Select("pole='" & ID & "'")

            For i As Short = Drs.Count - 1 To 0 Step -1
                Drs(i).Delete()
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Delete pole")
        End Try
    End Sub

    ''' <summary>
    ''' Counts the semicolon-separated outreach entries of the named construction, so 0.3;0;-0.3
    ''' gives 3; an unknown name or any other failure returns 0.
    ''' </summary>
    Friend Function NumWiresConstr(ByRef Constr As String) As Short 'in aseg constr in formatted in name= k x size@poles format
        Try
            Dim ctspec As aConstr = ConstrDB(Constr)
            Return (ctspec.attachOutreach.Split(";").Count)
        Catch
            Return 0
        End Try
    End Function

End Module
