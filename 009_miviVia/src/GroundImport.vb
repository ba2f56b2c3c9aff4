' Reads a user-chosen Excel workbook into six DataTables: ground profile points, poles, pole
' constructions, segments, segment attachment points and segment temperature conditions. GndImp
' drives the whole import: CreateDB and CreateSegTables build the empty schemas, the groundline
' sheet fills the ground, pole and construction tables through Putin, PutinPole and PutinConstru,
' and then the segments sheet is grouped into segments that PutInSegment writes out. The helpers
' share state through class fields: the tables, the two clearances, the last pole ID and the
' segment counter. Poles must be loaded before segments, because segment checks and pole
' separations look poles up by ID. Most problems are reported in message boxes rather than thrown
' to the caller.
Option Compare Text
Option Explicit On

Imports PnWAPI



Public Class GroundImport
    Implements Interfaces.GroundImport

    ''' <summary>
    ''' Supplies the option values, conductor, construction and structure catalogues, and the span
    ''' calculation used during import.
    ''' </summary>
    Dim api As New clsPnWAPI
    ''' <summary>
    ''' Read once per import and copied into every ground row as its clearance1 and clearance2
    ''' values.
    ''' </summary>
    Dim Clear1, Clear2 As Single
    Dim dt_ground As New DataTable
    Dim dt_pole As New DataTable
    Dim dt_segs As New DataTable
    Dim dt_seg_attpt As New DataTable
    Dim dt_seg_temps As New DataTable
    Dim dt_constr As New DataTable
    Dim iCnt As Integer
    Dim f1 As System.IO.StreamReader
    Dim sValue As String
    Dim sCode As String
    Dim sEntType As String
    Dim lnCnt As Integer
    ''' <summary>
    ''' Running counter behind the "SS1", "SS2" strain-section IDs; only PutInSegment changes it, by
    ''' incrementing it.
    ''' </summary>
    Dim segCnt As Int16 = 0
    ''' <summary>
    ''' ID of the most recent pole row read from the groundline sheet; PutinConstru attaches
    ''' constructions to whichever pole this holds at the time.
    ''' </summary>
    Dim stuID As String

    ''' <summary>
    ''' Returns the six tables in a fixed order, or Nothing if the file type is rejected or an
    ''' exception reaches the outer catch.
    ''' </summary>
    Function GndImp() As Collection Implements Interfaces.GroundImport.GndImp
        Dim i As Integer
        Dim pList As New List(Of String)
        Try
            ' Rebuilds all tables from scratch, so rows from an earlier call on this instance are
            ' discarded.
            CreateDB()
            Dim i2 As Integer = 0

            Clear1 = api.GetPnWOpt("profiler", "clear1")
            Clear2 = api.GetPnWOpt("profiler", "clear2")

            Dim x1 As Double = 0
            Dim y1 As Double = 0

            '   segment values carried from row to row
            Dim conductor As String
            ' These hold the segment currently being collected; each is written out only when the
            ' next segment's first row, or the sheet's last row, is reached.
            Dim numConds As String
            Dim tension As Object
            Dim tensionStr As String
            Dim conditionStr As String
            Dim numconditions As String
            Dim poles As String
            Dim numPoles As String
            Dim attHts As String
            Dim construct As String

            '1. Open file selector so we can pick the Excel file
            Dim f1 As New Form1
            ' CheckFileExists only constrains what the dialog accepts; if the user cancels,
            ' FileName stays empty and the extension test below rejects it.
            With f1.OpenFileDialog1
                .Filter = "Excel file (*.xls,*.xlsx)|*.xls;*.xlsx"
                .FileName = ""
                .CheckFileExists = True
                .ShowDialog()
            End With
            Dim fName As String = f1.OpenFileDialog1.FileName
            f1.Close()
            ' Option Compare Text makes the extension test case-insensitive, so ".XLSX" is
            ' accepted as well.
            Dim extension As String = System.IO.Path.GetExtension(fName)

            ''####################################################################################
            ''2. First we retrieve all the coords into the ground and poles tables
            ''####################################################################################
            If extension = ".xls" OrElse extension = ".xlsx" Then
                ' HDR=NO makes the sheet's first row data row 0, which is why both sheet loops
                ' start at index 1 and skip it.
                Using excelConnection As New Data.OleDb.OleDbConnection("Provider=Microsoft.ace.OLEDB.12.0;Data Source=" & fName & ";Extended Properties='Excel 12.0;HDR=NO;'")
                    excelConnection.Open()
                    Dim dAdapterGnd As New Data.OleDb.OleDbDataAdapter("select * from [groundline$]", excelConnection)
                    Dim ds_GndLine As New DataSet
                    dAdapterGnd.Fill(ds_GndLine)
                    Dim distX As Single = 0
                    '   we're getting easting, northing, ground level and any pole ID...
                    For i = 1 To ds_GndLine.Tables(0).Rows.Count - 1
                        ' Column 0 holds the easting; a row with no easting is not a ground point
                        ' but may still carry a construction for the current pole.
                        Dim drow As DataRow = ds_GndLine.Tables(0).Rows(i)
                        If Not IsDBNull(drow(0)) Then
                            '2a. Populate ground profile
                            Dim cols As Integer = drow.Table.Columns.Count
                            Dim Easting As Double = drow(0)
                            Dim Northing As Double = drow(1)
                            Dim GndElev As Single = drow(2)
                            ' The first data row sets chainage 0; each later point adds its
                            ' straight-line plan distance from the previous point.
                            If i = 1 Then
                                Putin(dt_ground, 0, GndElev, Easting, Northing)
                            Else
                                ' Example: from (100, 200) to (103, 204) the step is sqrt(9 + 16)
                                ' = 5, so a running chainage of 10 becomes 15.
                                Dim dist As Single = ((Easting - x1) ^ 2 + (Northing - y1) ^ 2) ^ 0.5
                                distX += dist
                                Putin(dt_ground, distX, GndElev, Easting, Northing)
                            End If
                            ' Kept as the previous point for the next row's distance; rows without
                            ' an easting do not update it.
                            x1 = Easting
                            y1 = Northing
                            '2b. Populate poles
                            If cols > 3 Then
                                Dim PoleHt As Single = 0
                                Dim PoleDia As Single = 0
                                Dim Sunk As Single = 0
                                Dim StuctCode As String = ""
                                ' Columns 4 and 7 are read only when the sheet is wide enough and
                                ' the cell is neither null nor empty; otherwise the structure code
                                ' stays empty and the sunk depth stays 0.
                                If cols > 4 Then
                                    If drow(4) IsNot DBNull.Value Then
                                        If Len(drow(4).ToString & "") > 0 Then StuctCode = drow(4)
                                    End If
                                End If
                                ' A sunk depth of 0 later tells PutinPole to use the structure's
                                ' default height and sinking.
                                If cols > 7 AndAlso drow(7) IsNot DBNull.Value Then
                                    If Len(drow(7).ToString & "") > 0 Then Sunk = drow(7)
                                End If

                                ' Only rows with a structure code create a pole, and only those
                                ' rows move stuID to a new pole ID.
                                If StuctCode.Length > 0 Then
                                    stuID = drow(3)
                                    ' PutinPole swallows its own errors, such as a duplicate ID or
                                    ' a failed structure lookup, so the row count before and after
                                    ' is the only sign that the pole was added; segment validation
                                    ' relies on pList holding only added poles.
                                    Dim nPoles As Integer = dt_pole.Rows.Count
                                    PutinPole(dt_pole, distX, Easting, Northing, stuID, Sunk, StuctCode)
                                    If dt_pole.Rows.Count > nPoles Then pList.Add(stuID)
                                End If

                                ''2c. Populate poles' constructions
                                '      drow   0 Easting  1 Northing  2 elevation 3 pole id  4 structure code  5 general remarks  6 height  7 ground line code 8 constr name 9 constr ht 10 constr outreach 11 constr outward orientation
                                If cols > 8 AndAlso Not IsDBNull(drow(8)) Then PutinConstru(drow)
                            End If
                        Else    '   probably a construction for a pole in the column D of a new coord row...
                            ' Construction-only rows go to the pole most recently named in stuID,
                            ' so they must come after that pole's row in the sheet.
                            If drow.Table.Columns.Count > 8 AndAlso Not IsDBNull(drow(8)) Then PutinConstru(drow)
                        End If
                    Next

                    ''#############################################################################
                    ''3. loop through the segments tab and process
                    ''#############################################################################
                    Dim ss As DataTable = excelConnection.GetOleDbSchemaTable(Data.OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, Nothing})
                    ' The segments sheet is found by scanning the workbook's schema rather than
                    ' being opened by name directly.
                    For j As Int16 = 0 To ss.Rows.Count - 1 '   loop through the tabs in the spreadsheet 
                        ' Option Compare Text makes this name test case-insensitive.
                        If ss.Rows(j)("TABLE_TYPE").ToString = "TABLE" AndAlso ss.Rows(j)("TABLE_NAME").ToString = "segments$" Then
                            Dim ds_Segments As New DataSet
                            Dim dAdapterSeg As New Data.OleDb.OleDbDataAdapter("select * from [" & ss.Rows(j)("TABLE_NAME").ToString & "]", excelConnection)
                            dAdapterSeg.Fill(ds_Segments)
                            Dim numrows As Int16 = ds_Segments.Tables(0).Rows.Count
                            Dim cols As Int32 = ds_Segments.Tables(0).Columns.Count

                            '3a. loop down the rows...
                            For i = 1 To numrows - 1
                                ' Rows start at 1 to skip the header; i is the same variable used
                                ' by the groundline loop, so the catch message reports whichever
                                ' loop ran last.
                                Dim drow As DataRow = ds_Segments.Tables(0).Rows(i)
                                '3b. populate the segments table
                                If drow(0) & "" <> "" Then
                                    ' At row 1 nothing has been collected yet; at any later
                                    ' new-segment row the segment built so far is checked and
                                    ' written before the variables are overwritten.
                                    If i > 1 Then '   Process the previous segment then work on the new segment
                                        Dim badint As Integer = 0
                                        ' A conductor code missing from the catalogue drops the
                                        ' whole pending segment, not just the row.
                                        If Not clsPnWAPI.CondDB.Contains(conductor) Then
                                            MsgBox("Couldn't locate a Conductor code matching: " & conductor, MsgBoxStyle.Information, "Import")
                                            GoTo SkipSeg
                                        End If
                                        ' numPoles is the upper bound of the split pole list, so 0
                                        ' means a single pole; it is only recounted on
                                        ' continuation rows, so a segment needs at least one
                                        ' continuation row to pass this check.
                                        If numPoles = 0 Then
                                            MsgBox("Ensure all Segments contain at least 2 poles.", MsgBoxStyle.Information, "Import")
                                            GoTo SkipSeg
                                        End If  '   extract pole id's from the sequence...
                                        ' Every pole ID in the sequence must be among the poles
                                        ' actually added from the groundline sheet, otherwise the
                                        ' segment is skipped.
                                        Dim sPoles() As String = Split(poles, ",")
                                        For ii As Int16 = 0 To numPoles
                                            If Not pList.Contains(sPoles(ii)) Then
                                                MsgBox("Couldn't locate a Pole matching " & sPoles(ii), MsgBoxStyle.Information, "Import")
                                                GoTo SkipSeg
                                            End If
                                        Next
                                        ' Values are passed positionally; numConds and
                                        ' numconditions are narrowed to Int16 by PutInSegment's
                                        ' parameter types.
                                        PutInSegment(conductor, numConds, tension, tensionStr, conditionStr, numconditions, poles, numPoles, attHts, construct)
                                    End If
    ' Both the success path and every skip land here, so the new segment always starts from this
    ' row's values.
    SkipSeg:
                                    ' initialise the segment variables
                                    conductor = drow(0)
                                    numConds = drow(1)
                                    ' Tension is chosen from the first filled column: column 2 is
                                    ' a percentage of breaking load, column 3 a direct tension,
                                    ' otherwise column 4 names a table. Example: empty column 2
                                    ' and 12.5 in column 3 gives tension 12.5 and units "tension".
                                    If drow(2).ToString.Length > 0 Then
                                        tension = drow(2)
                                        tensionStr = "%CBL"
                                    ElseIf drow(3).ToString.Length > 0 Then
                                        tension = drow(3)
                                        tensionStr = "tension"
                                    Else
                                        ' The table name is wrapped in single quotes, and that
                                        ' quoted text is what is stored in the segment's tension
                                        ' column.
                                        tension = "'" & drow(4) & "'"
                                        tensionStr = "table"
                                    End If
                                    Dim tmp As String = drow(5) & ""
                                    Dim aTmp() As String = Split(tmp, ",")
                                    ' Stores the index of the last condition, one less than the
                                    ' count: "5,15,75" gives 2.
                                    numconditions = UBound(aTmp)
                                    conditionStr = tmp
                                    poles = drow(6) & ""
                                    ' The first row's pole cell is usually a single ID;
                                    ' continuation rows append further IDs, constructions and
                                    ' heights, in step, one per pole.
                                    numPoles = 0
                                    construct = drow(7) & ""
                                    attHts = drow(8) & ""
                                Else    '   it's probably a continuation line for the previous attribute...
                                    ' Example: first row pole "P1", then continuation rows "P2"
                                    ' and "P3" give poles "P1,P2,P3" and numPoles 2, with the
                                    ' construction and height lists growing the same way.
                                    poles = poles & "," & drow(6) & ""
                                    Dim tmp() As String = Split(poles, ",")
                                    numPoles = UBound(tmp)
                                    construct = construct & "," & drow(7) & ""
                                    attHts = attHts & "," & drow(8) & ""
                                End If
                                ' The sheet's last row has no following row to trigger a flush, so
                                ' the pending segment is checked and written here with the same
                                ' tests as above.
                                If i = numrows - 1 Then '   last row
                                    Dim badint As Integer = 0
                                    If Not clsPnWAPI.CondDB.Contains(conductor) Then
                                        MsgBox("Couldn't locate a Conductor matching: " & conductor, MsgBoxStyle.OkOnly)
                                        GoTo NextSd
                                    End If
                                    If numPoles = 0 Then
                                        MsgBox("Please ensure all Segments contain at least 2 poles.", MsgBoxStyle.OkOnly)
                                        GoTo NextSd
                                    End If  '   extract pole id's from the sequence...
                                    Dim sPoles() As String = Split(poles, ",")
                                    For ii As Int16 = 0 To numPoles
                                        If Not pList.Contains(sPoles(ii)) Then
                                            MsgBox("Couldn't locate a Pole matching: " & sPoles(ii), MsgBoxStyle.OkOnly)
                                            GoTo NextSd
                                        End If
                                    Next
                                    PutInSegment(conductor, numConds, tension, tensionStr, conditionStr, numconditions, poles, numPoles, attHts, construct)
                                End If
    ' Reached after a flush, a skip or a normal row; the loop simply moves to the next row.
    NextSd:
                            Next
                            excelConnection.Close()

                        End If
                    Next
                End Using
            Else
                MsgBox("That is not a valid import file", MsgBoxStyle.Information, "Import")
                Return Nothing
            End If

            ''#####################################################
            ''4. Return collection of tables
            ''#####################################################
            Dim c As New Collection
            ' Items are added without keys, so callers must read them by position in this order:
            ' ground, poles, segments, attachment points, temperatures, constructions.
            c.Add(dt_ground)
            c.Add(dt_pole)
            c.Add(dt_segs)
            c.Add(dt_seg_attpt)
            c.Add(dt_seg_temps)
            c.Add(dt_constr)
            Return c
        Catch ex As Exception
            ' After this message the function ends without a Return, so the caller gets Nothing.
            MsgBox("Error loading groundline/profilepole data" & vbCrLf & _
                   "Error: " & ex.Message & vbCrLf & _
                   "Data being processed: row " & i _
           , vbOKOnly + vbCritical, "Importing")
        End Try
    End Function

    ''' <summary>
    ''' Builds one construction row for the current pole from columns 8 and 9, enriched with
    ''' catalogue values; unknown codes are reported and left out.
    ''' </summary>
    Private Sub PutinConstru(ByVal drow As DataRow)
        Try
            Dim drowDtGndNew As DataRow = dt_constr.NewRow
            ' Uses the class field, not the row, so the construction belongs to whichever pole row
            ' came before it.
            drowDtGndNew("pole") = stuID
            drowDtGndNew("code") = drow(8)
            drowDtGndNew("attht") = drow(9)
            ' The unique column auto-increments when NewRow runs, so the description becomes, for
            ' example, "CODE (0)", then "CODE (1)" for the next construction with the same code.
            ' PutInSegment later copies this text into attachment rows.
            drowDtGndNew("descr") = drow(8) & " (" & drowDtGndNew("unique").ToString & ")"
            ' The row is only added when the code exists in the construction catalogue, so later
            ' lookups by code always find catalogue values filled in.
            If clsPnWAPI.ConstrDB.Contains(drow(8)) Then
                Dim constr As clsPnWAPI.aConstr = clsPnWAPI.ConstrDB(drow(8))
                drowDtGndNew("attachht") = constr.attachHt
                drowDtGndNew("attachoutreach") = constr.attachOutreach
                drowDtGndNew("voltage") = constr.nomVoltLL
                dt_constr.Rows.Add(drowDtGndNew)
            Else
                MsgBox(drow(8) & " is not a valid construction", MsgBoxStyle.Information, "Import")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one ground point; chainage and coordinates are rounded to 2 decimals, while the
    ''' level is stored as read.
    ''' </summary>
    Private Sub Putin(ByRef dt_gnd As DataTable, ByVal Ch As Single, level As Single, ByVal E As Double, ByVal N As Double)
        Dim drowDtGndNew As System.Data.DataRow = dt_gnd.NewRow
        drowDtGndNew("chainage") = Math.Round(Ch, 2)
        drowDtGndNew("level") = level
        drowDtGndNew("easting") = Math.Round(E, 2)
        drowDtGndNew("northing") = Math.Round(N, 2)
        drowDtGndNew("clearance1") = Clear1
        drowDtGndNew("clearance2") = Clear2
        dt_gnd.Rows.Add(drowDtGndNew)

    End Sub

    Private Sub PutInStID(ByVal ch As Single, ByVal elevation As Single, stuID As String)

    End Sub

    ''' <summary>
    ''' Adds one pole using the structure catalogue for length and defaults; any failure, including
    ''' a duplicate ID on the unique ID column, shows a message and leaves the table unchanged.
    ''' </summary>
    Private Sub PutinPole(ByRef dt_p As DataTable, ByVal ch As Single, ByVal E As Double, ByVal N As Double, stuID As String, ByVal Sinking As Single, ByVal Struct As String)
        Try
            Dim drowPoles As System.Data.DataRow = dt_p.NewRow
            drowPoles("ID") = stuID
            drowPoles("Distance") = Math.Round(ch, 2)
            ' The structure code is looked up without a membership check; a failed lookup ends up
            ' in the catch below.
            Dim st As clsPnWAPI.StructParameters = clsPnWAPI.StructuresDB_orig.Item(Struct)
            drowPoles("Length") = st.defLength
            ' A positive sunk depth from the sheet overrides the catalogue: length 11 with 1.8
            ' sunk gives a height above ground of 9.2. Otherwise the catalogue's default height
            ' and sinking are used.
            If Sinking > 0 Then
                drowPoles("HeightAG") = st.defLength - Sinking
                drowPoles("Sunk") = Sinking
            Else
                drowPoles("HeightAG") = st.defHeight
                drowPoles("Sunk") = st.defSunk1
            End If
            drowPoles("Easting") = Math.Round(E, 2)
            drowPoles("Northing") = Math.Round(N, 2)
            drowPoles("structure") = Struct
            dt_p.Rows.Add(drowPoles)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one segment row, one attachment row per pole and one temperature row per condition,
    ''' all tied together by a generated "SSn" ID; a failure part way through removes every row
    ''' already written for that ID.
    ''' </summary>
    Private Sub PutInSegment(ByVal Conductor As String, ByVal numConductors As Int16, ByVal Tens As String, ByVal TensStr As String, _
                             ByVal Conditions As String, ByVal NumConditions As Int16, ByVal polesStr As String, numPoles As Int16, ByVal attachHtStr As String, ByVal ConstructStr As String)
        Try
            Dim drowSEGS As System.Data.DataRow = dt_segs.NewRow
            ' The counter moves before any rows are written, so the catch below can rebuild the
            ' same ID when cleaning up.
            segCnt += 1
            Dim CCTid As String = "SS" + segCnt.ToString
            drowSEGS("strainsect") = CCTid
            drowSEGS("conductor") = Conductor
            drowSEGS("numconds") = numConductors
            drowSEGS("tension") = Tens
            drowSEGS("tensionunits") = TensStr
            ' Column lookups by name are case-insensitive in a DataTable, so "strainsect" and
            ' "mestype" reach the StrainSect and MEStype columns.
            drowSEGS("mestype") = -2
            ' the attachment rows below use their constructions; the segment window's box shows it
            drowSEGS("useconstr") = True
            Dim edist As Single
            Dim Pdist As Single
            Dim newSep As Single
            ' Unused slots stay 0 in the array passed to CalcMES.
            Dim seps(500) As Single  '   room for up to 501 pole separations in a segment

            '****************************************************************************
            '   calculate MES on segment here; 
            '       -all tension data should be in kN
            '****************************************************************************
            '***   and only use poles that have a current equiv tension; (for the mes calc, get the separation to be the difference between each pole after
            '           removing the deleted poles...
            Dim drows() As DataRow
            Dim currpole As String, nextpole As String
            Dim poleAr() = polesStr.Split(",")
            ' Each separation is the chainage difference between consecutive poles: poles at 0,
            ' 85.3 and 170 give 85.3 and 84.7. A missing pole ID makes drows empty, and indexing
            ' it throws into the rollback.
            For i As Int16 = 0 To poleAr.Length - 2   '   get the separations between poles for the MES calc
                currpole = poleAr(i)
                nextpole = poleAr(i + 1)
                drows = dt_pole.Select("id='" & currpole & "'")
                Pdist = drows(0)("distance")
                drows = dt_pole.Select("id='" & nextpole & "'")
                edist = drows(0)("distance")
                seps(i) = edist - Pdist
            Next
            ' The segment row is only added after the separations are computed, so a failure in
            ' that step leaves no segment row behind.
            drowSEGS("mes") = api.CalcMES(seps)
            dt_segs.Rows.Add(drowSEGS)
            Dim attheight() As String
            Dim attachCode() As String

            attheight = attachHtStr.Split(",")
            attachCode = ConstructStr.Split(",")

            '   Loop through poles and record edist etc in dt_seg_attpt so M5 knows what poles, and heights and constructions are attached...
            For i As Int16 = 0 To poleAr.Length - 1
                ' Height and construction entries are taken by the pole's position, so the sheet's
                ' height and construction lists must line up one-to-one with the pole list.
                Dim drowAttPt As System.Data.DataRow = dt_seg_attpt.NewRow
                currpole = poleAr(i)
                drows = dt_pole.Select("id='" & currpole & "'")
                Pdist = drows(0)("distance")
                seps(i) = edist - Pdist

                drowAttPt("id") = poleAr(i)
                drowAttPt("strsection") = CCTid
                drowAttPt("include") = True
                ' The attachment point stores the pole's chainage from the pole table, not a value
                ' from the segments sheet.
                drowAttPt("chain") = Pdist
                drowAttPt("useconstr") = True
                drowAttPt("attht") = attheight(i)
                ' Finds the construction row for this pole with the same code and attachment
                ' height; if none exists, drows(0) throws and the catch removes the segment.
                ' Example: pole P2, code X, height 9.5 must match a construction row read from
                ' P2's groundline rows.
                drows = dt_constr.Select("pole='" & currpole & "' AND code='" & attachCode(i) & "' AND attht=" & CSng(attheight(i)))
                drowAttPt("constr") = drows(0)("descr")
                dt_seg_attpt.Rows.Add(drowAttPt)
            Next

            '   Loop through conditions and record details of temps in dt_seg_temps for use in M5 temp calculations
            Dim Temps() As String = Conditions.Split(",")
            ' Conditions are one-based in their labels: "5,15" gives Temp1 at 5 and Temp2 at 15,
            ' with colours read from options colour1 and colour2.
            For i As Int16 = 0 To Temps.Length - 1
                Dim drowCond As System.Data.DataRow = dt_seg_temps.NewRow
                drowCond("label") = "Temp" & (i + 1).ToString
                drowCond("strsection") = CCTid
                drowCond("include") = True
                drowCond("temp") = CSng(Temps(i))
                drowCond("colour") = api.GetPnWOpt("profilerccttemp", "colour" & (i + 1).ToString)
                dt_seg_temps.Rows.Add(drowCond)
            Next

        Catch ex As Exception
            ' Rebuilds the ID from segCnt, which has already been incremented for this segment,
            ' and deletes that segment's rows from all three tables; the counter is not rolled
            ' back, so the next segment takes the next number.
            Dim sect As String = "SS" + segCnt.ToString
            For Each r As DataRow In dt_segs.Select("strainsect='" & sect & "'") : dt_segs.Rows.Remove(r) : Next
            For Each r As DataRow In dt_seg_attpt.Select("strsection='" & sect & "'") : dt_seg_attpt.Rows.Remove(r) : Next
            For Each r As DataRow In dt_seg_temps.Select("strsection='" & sect & "'") : dt_seg_temps.Rows.Remove(r) : Next
            MsgBox(ex.Message, MsgBoxStyle.Information, "Put in segment")
        End Try
    End Sub

    ''' <summary>
    ''' Supplies the label shown for this import option through the interface.
    ''' </summary>
    Function Desc() As String Implements Interfaces.GroundImport.Desc
        Return "Import easting/northing/elevation, poles with constructions"
    End Function

    ''' <summary>
    ''' Builds fresh, empty schemas for the ground, pole, segment and construction tables, then
    ''' calls CreateSegTables for the attachment and temperature tables; the import helpers write by
    ''' these column names.
    ''' </summary>
    Private Sub CreateDB()
        Try
            Dim c() As DataColumn = {New DataColumn("Distance", System.Type.GetType("System.Single")), New DataColumn("Slope", System.Type.GetType("System.Single")), _
                                         New DataColumn("Chainage", System.Type.GetType("System.Single")), New DataColumn("Level", System.Type.GetType("System.Single")), _
                                         New DataColumn("Clearance1", System.Type.GetType("System.Single")), New DataColumn("Clearance2", System.Type.GetType("System.Single")), _
                                         New DataColumn("Easting", System.Type.GetType("System.Double")), New DataColumn("Northing", System.Type.GetType("System.Double")), _
                                         New DataColumn("Comment", System.Type.GetType("System.String"))}
            ' A new table replaces the one created with the field, so each import starts from an
            ' empty table.
            dt_ground = New DataTable
            For Each d In c
                dt_ground.Columns.Add(d)
            Next

            c = {New DataColumn("ID", System.Type.GetType("System.String")), New DataColumn("Distance", System.Type.GetType("System.Single")), _
                 New DataColumn("HeightAG", System.Type.GetType("System.Single")), New DataColumn("Length", System.Type.GetType("System.Single")), _
                 New DataColumn("Sunk", System.Type.GetType("System.Single")), New DataColumn("Easting", System.Type.GetType("System.Double")), _
                 New DataColumn("Northing", System.Type.GetType("System.Double")), New DataColumn("structure", System.Type.GetType("System.String")), _
                 New DataColumn("strOrient", System.Type.GetType("System.Single")), New DataColumn("foundationCode", System.Type.GetType("System.String")), _
                 New DataColumn("soilCode", System.Type.GetType("System.String")), _
                 New DataColumn("glDiameter", System.Type.GetType("System.Single")), New DataColumn("poleMountPlant", System.Type.GetType("System.String")), _
                 New DataColumn("numConstructions", System.Type.GetType("System.Int64")), New DataColumn("constrCode", System.Type.GetType("System.String")), _
                 New DataColumn("attachHt", System.Type.GetType("System.String")), New DataColumn("constrOrient", System.Type.GetType("System.String")), _
                 New DataColumn("constrVoltage", System.Type.GetType("System.String")), New DataColumn("remarks", System.Type.GetType("System.String")), _
                 New DataColumn("plantAttachHt", System.Type.GetType("System.Single")), New DataColumn("plantOrient", System.Type.GetType("System.Single")), _
                 New DataColumn("colour", System.Type.GetType("System.Int64")), _
                 New DataColumn("dwghdl", System.Type.GetType("System.Int32")), _
                 New DataColumn("photo", System.Type.GetType("System.String")), _
                 New DataColumn("stayed", System.Type.GetType("System.Boolean")), New DataColumn("staydir", System.Type.GetType("System.Single")), _
                 New DataColumn("stayht", System.Type.GetType("System.Single")), New DataColumn("stayangle", System.Type.GetType("System.Single")), _
                 New DataColumn("diam", System.Type.GetType("System.Single"))}
            dt_pole = New DataTable
            For Each d In c
                With d
                    ' Stay columns default to 0 and False, so poles added without stay data still
                    ' have values.
                    Select Case d.ColumnName
                        Case "stayht", "stayangle", "staydir"
                            d.DefaultValue = 0
                        Case "stayed"
                            d.DefaultValue = False
                        ' Option Compare Text makes this case match the column named "ID", so the
                        ' pole ID column is unique and PutinPole rejects duplicates.
                        Case "id"
                            d.Unique = True '   no duplicate ID's allowed!!!
                    End Select
                    dt_pole.Columns.Add(d)
                End With
            Next
            '   segments table
            c = {New DataColumn("ID", System.Type.GetType("System.Int32")), New DataColumn("poles", System.Type.GetType("System.String")), _
                 New DataColumn("NumPoles", System.Type.GetType("System.Int32")), New DataColumn("StrainType", System.Type.GetType("System.Int32")), _
                 New DataColumn("MES", System.Type.GetType("System.Single")), New DataColumn("StrainSect", System.Type.GetType("System.String")), _
                 New DataColumn("Conductor", System.Type.GetType("System.String")), New DataColumn("CBL", System.Type.GetType("System.Single")), _
                 New DataColumn("kN", System.Type.GetType("System.Single")), New DataColumn("Table", System.Type.GetType("System.String")), _
                 New DataColumn("Conditions", System.Type.GetType("System.String")), New DataColumn("NumConditions", System.Type.GetType("System.Int16")), _
                 New DataColumn("AttachDetails", System.Type.GetType("System.String")), _
                 New DataColumn("Attach1", System.Type.GetType("System.Single")), New DataColumn("Attach2", System.Type.GetType("System.Single")), _
                 New DataColumn("Wind1", System.Type.GetType("System.Single")), New DataColumn("Wind2", System.Type.GetType("System.Single")), _
                 New DataColumn("Modify", System.Type.GetType("System.Single")), New DataColumn("SagType", System.Type.GetType("System.Single")), _
                 New DataColumn("SagValue", System.Type.GetType("System.Single")), New DataColumn("numconds", System.Type.GetType("System.Single")), _
                 New DataColumn("useConstr", System.Type.GetType("System.Boolean")), New DataColumn("condMappings", System.Type.GetType("System.String")), _
                 New DataColumn("Wind3", System.Type.GetType("System.Single")), New DataColumn("atthts", System.Type.GetType("System.String")), _
                 New DataColumn("Tension", System.Type.GetType("System.String")), New DataColumn("TensionUnits", System.Type.GetType("System.String")), _
                 New DataColumn("MEStype", System.Type.GetType("System.Int16"))}
            dt_segs = New DataTable
            For Each d In c
                dt_segs.Columns.Add(d)
            Next
            ' Unique strain-section IDs keep the "SSn" values that link segment, attachment and
            ' temperature rows one-to-one.
            dt_segs.Columns("strainsect").Unique = True
            CreateSegTables()

            c = {New DataColumn("unique", System.Type.GetType("System.Int16")), New DataColumn("code", System.Type.GetType("System.String")), _
                 New DataColumn("attht", System.Type.GetType("System.Single")), New DataColumn("pole", System.Type.GetType("System.String")), _
                 New DataColumn("segment", System.Type.GetType("System.String")), New DataColumn("label", System.Type.GetType("System.String")), _
                 New DataColumn("voltage", System.Type.GetType("System.Single")), _
                 New DataColumn("descr", System.Type.GetType("System.String")), _
                 New DataColumn("attachHt", System.Type.GetType("System.String")), New DataColumn("attachOutreach", System.Type.GetType("System.String"))}
            dt_constr = New DataTable
            For Each d In c
                dt_constr.Columns.Add(d)
            Next
            ' Auto-increment starts at 0 by default and gives each construction row the number
            ' PutinConstru puts in its description.
            dt_constr.Columns("unique").AutoIncrement = True

        Catch ex As Exception
            MsgBox(ex.Message, , "CreateDB")
        End Try
    End Sub

    ''' <summary>
    ''' Creates the attachment-point and temperature tables; both carry a strsection column holding
    ''' the segment's "SSn" ID, which PutInSegment uses to link and to roll back rows.
    ''' </summary>
    Private Sub CreateSegTables()
        Try
            '   Pole Attachment and temperatures tables allowing the user to change construction for each pole attachment
            Dim c() As DataColumn = {New DataColumn("strsection", System.Type.GetType("System.String")), New DataColumn("include", System.Type.GetType("System.Boolean")), _
                                     New DataColumn("id", System.Type.GetType("System.String")), _
                                     New DataColumn("chain", System.Type.GetType("System.Single")), New DataColumn("attht", System.Type.GetType("System.Single")), _
                                      New DataColumn("constr", System.Type.GetType("System.String")), _
                                     New DataColumn("useconstr", System.Type.GetType("System.Boolean"))}
            ' Attachment rows record pole ID, chainage, height and construction description, with
            ' include and useconstr set to True by PutInSegment.
            dt_seg_attpt = New DataTable
            For Each d In c
                dt_seg_attpt.Columns.Add(d)
            Next

            c = {New DataColumn("strsection", System.Type.GetType("System.String")), New DataColumn("include", System.Type.GetType("System.Boolean")), _
                 New DataColumn("label", System.Type.GetType("System.String")), New DataColumn("temp", System.Type.GetType("System.Single")), _
                 New DataColumn("colour", System.Type.GetType("System.Int32"))}
            ' Temperature rows store one labelled temperature and colour per segment condition.
            dt_seg_temps = New DataTable
            For Each d In c
                dt_seg_temps.Columns.Add(d)
            Next
        Catch ex As Exception
            MsgBox(ex.Message, , "Create SegTables")
        End Try
    End Sub


End Class
