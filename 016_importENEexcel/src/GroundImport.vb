' Builds ground-profile, pole and strain-section tables from a user-chosen Excel workbook,
' delimited text file or DXF drawing, and hands them to the host through the GroundImport
' interface. GndImp first creates empty tables with CreateDB and shows the open-file dialog, then
' branches on the file extension. In each of the three file branches, points become ground rows
' via Putin, with chainage accumulated as the straight-line distance from the previous point. The
' Excel and text branches also add poles via PutinPole at the current chainage. Only the Excel
' branch reads segments, which PutInSegment turns into segment, attachment-point and temperature
' rows by looking up pole distances already in the pole table. The DXF branch shares the reader f1
' and the code/value fields with GetNextEnt and OnGnd, and Option Compare Text makes every string
' comparison here case-insensitive.
Option Compare Text
Imports PnWAPI
Public Class GroundImport
    Implements PnWAPI.Interfaces.GroundImport

    ''' <summary>
    ''' Host API object; it supplies option values (clearances, temperature colours) and the MES
    ''' calculation used in PutInSegment.
    ''' </summary>
    Dim api As New clsPnWAPI
    ''' <summary>
    ''' Clearance values read from the "profiler" options at the start of GndImp; Putin copies them
    ''' into every ground row.
    ''' </summary>
    Dim Clear1 As Single
    Dim Clear2 As Single

    ''' <summary>
    ''' CreateDB replaces these with freshly typed tables on each GndImp call, and all five are
    ''' returned in this order.
    ''' </summary>
    Dim dt_ground, dt_pole, dt_segs, dt_seg_attpt, dt_seg_temps As New DataTable
    ''' <summary>
    ''' Group-code/value pairs of the DXF entity being parsed. Row 1 holds the codes and row 2 the
    ''' trimmed values, at indexes 1 to iCnt; index 0 is never filled.
    ''' </summary>
    Dim sEnt(2, 5000) As String
    ''' <summary>
    ''' Number of pairs GetNextEnt stored in sEnt for the current entity; OnGnd and the DXF loops
    ''' read only up to this index.
    ''' </summary>
    Dim iCnt As Integer
    ''' <summary>
    ''' Compared with DXF layer values (group 8) in OnGnd; under Option Compare Text the match
    ''' ignores case.
    ''' </summary>
    Dim sGndLayer As String = "pnwground" 'hard coded ground layer name
    ''' <summary>
    ''' Shared reader: the text branch opens and closes it at once, while the DXF branch keeps it
    ''' open for GetNextEnt to read from.
    ''' </summary>
    Dim f1 As System.IO.StreamReader

    ''' <summary>
    ''' GetNextEnt leaves the last pair read here, which is the code-0 pair naming the next entity.
    ''' GndImp copies sValue into sEntType so that it labels the pairs read on the following pass.
    ''' </summary>
    Dim sValue, sCode, sEntType As String
    ''' <summary>
    ''' Incremented on every line read in the DXF branch and in GetNextEnt.
    ''' </summary>
    Dim lnCnt As Integer
    ''' <summary>
    ''' Counter behind the generated strain-section IDs (SS1, SS2, ...). CreateDB does not reset it,
    ''' so repeated imports on the same instance keep counting up.
    ''' </summary>
    Dim segCnt As Int16 = 0


    ''' <summary>
    ''' Returns a Collection of the five tables, or Nothing when the dialog is cancelled, the
    ''' extension is not recognised, the DXF is rejected or an exception is caught.
    ''' </summary>
    Public Function GndImp() As Microsoft.VisualBasic.Collection Implements PnWAPI.Interfaces.GroundImport.GndImp
        ' Serves as both loop index and the row number shown in the error message.
        Dim cnt As Integer = 0
        Try
            'standard dialog to open/select file
            CreateDB() 'creates ground + pole datatables
            ' CreateDB must already have run, because Putin and PutinPole write into named columns
            ' of the tables it builds.
            Clear1 = api.GetPnWOpt("profiler", "clear1")
            Clear2 = api.GetPnWOpt("profiler", "clear2")
            Dim lastX_coord As Double = 0
            Dim lastY_coord As Double = 0
            Dim frm As New Form1
            With frm.OpenFileDialog1
                .Filter = "Excel file (*.xls,*.xlsx)|*.xls;*.xlsx|Text file (*.txt,*.csv)|*.txt;*.csv|DXF file (*.dxf)|*.dxf"
                ' Cancelling leaves FileName empty; GetExtension then returns an empty string, and
                ' the Case Else branch reports an invalid file.
                .FileName = ""
                .CheckFileExists = True
                .ShowDialog()
            End With
            Dim sPath As String = frm.OpenFileDialog1.FileName
            frm.Close()

            Select Case IO.Path.GetExtension(sPath)
                Case ".xls", ".xlsx"
                    ' HDR=NO makes the ACE provider return the first sheet row as data, so row 0
                    ' is the header line and both sheet loops start at index 1.
                    Dim strconnection As String = "Provider=Microsoft.ace.OLEDB.12.0;Data Source=" & sPath & ";Extended Properties='Excel 12.0;HDR=NO;'"
                    Using Conn As New OleDb.OleDbConnection(strconnection)
                        Dim olecmd As System.Data.OleDb.OleDbDataAdapter
                        Dim olecmd_segs As System.Data.OleDb.OleDbDataAdapter
                        Dim dsn As String
                        Dim dsc As Object
                        Dim ds As DataSet
                        Dim ds_segs As DataSet
                        Dim dr As DataRow()
                        Conn.Open()

                        ' Ground sheet columns by position: 0 X, 1 Y, 2 level, 3 pole ID, 4 height
                        ' above ground, 5 total length, 6 sunk depth.
                        olecmd = New OleDb.OleDbDataAdapter("select * from [groundline$]", Conn)
                        ds = New DataSet
                        olecmd.Fill(ds)

                        Dim rw As DataRow


                        Dim ch As Single
                        Dim slope As Single
                        Dim X, Y, Xclone, Yclone As Double
                        Dim Level As Single
                        Dim Value As Integer
                        Dim XTemp, YTemp As Double
                        Dim ch_cum As Single = 0
                        Dim StuID As String
                        Dim stID As List(Of String) = New List(Of String)
                        Dim myColumns As Integer
                        Dim segID, segTypeIn As String
                        Dim attHts As String
                        Dim numPole, numAtPts, polesList, numConds As String
                        Dim segTension As Object
                        Dim arrayVal As Object
                        Dim j, p As Int16
                        Dim txtCondition As String
                        Dim sTensUnits As String
                        Dim condCode As String
                        Dim criticalMapping As String
                        Dim condMap As String
                        ' The row at index 1 is taken as the first point at chainage 0. Rows whose
                        ' first cell is null add nothing, and the next distance is measured from
                        ' the last accepted point.
                        For cnt = 1 To ds.Tables(0).Rows.Count - 1
                            rw = ds.Tables(0).Rows(cnt)
                            If Not IsDBNull(rw(0)) Then
                                myColumns = rw.Table.Columns.Count
                                X = rw(0)
                                Y = rw(1)
                                Level = rw(2)
                                If cnt = 1 Then
                                    Putin(dt_ground, 0, Level, X, Y) 'setup first entry at chainage 0...we base all else on this
                                Else
                                    ' Worked example: points (100,200), (103,204) and (109,212)
                                    ' give chainages 0, 5 and 15.
                                    ch = ((X - Xclone) ^ 2 + (Y - Yclone) ^ 2) ^ 0.5 'ch = delta from previous 
                                    ch_cum += ch
                                    Putin(dt_ground, ch_cum, Level, X, Y)
                                End If
                                Xclone = X
                                Yclone = Y
                                ' More than three columns means the pole ID column exists.
                                If myColumns > 3 Then 'have at least a pole
                                    Dim PoleHTAG As Single = 0
                                    Dim sPoleUG As Single = 0
                                    Dim sPoleLength As Single = 0
                                    ' Each optional value stays 0 unless its column exists, is not
                                    ' DBNull and has non-empty text.
                                    If myColumns > 4 Then If Not rw(4) Is DBNull.Value Then If Len(rw(4).ToString & "") > 0 Then PoleHTAG = rw(4)
                                    If myColumns > 5 Then If Not rw(5) Is DBNull.Value Then If Len(rw(5).ToString & "") > 0 Then sPoleUG = rw(5)
                                    If myColumns > 6 Then If Not rw(6) Is DBNull.Value Then If Len(rw(6).ToString & "") > 0 Then sPoleLength = rw(6)
                                    ' sPoleUG ends up as the total length passed to PutinPole, and
                                    ' sPoleLength as the sunk depth. With height 10 and length 12,
                                    ' sunk becomes 2. With height 10 and sunk 2, length becomes
                                    ' 12. With height alone, length is 10.
                                    If sPoleUG <> 0 And sPoleLength = 0 Then sPoleLength = sPoleUG - PoleHTAG
                                    If sPoleLength <> 0 And sPoleUG = 0 Then sPoleUG = PoleHTAG + sPoleLength
                                    If sPoleUG = 0 And sPoleLength = 0 Then sPoleUG = PoleHTAG 'sunk=0
                                    If Not rw(3) Is DBNull.Value Then
                                        If CStr(rw(3)) <> "" Then
                                            StuID = CType(rw(3), String)
                                            ' Only poles with a positive height get a dt_pole row.
                                            If PoleHTAG > 0 Then
                                                PutinPole(dt_pole, ch_cum, X, Y, StuID, PoleHTAG, sPoleUG)
                                            End If
                                            ' stID collects every non-empty ID whatever its
                                            ' height; segment validation checks pole names against
                                            ' this list.
                                            stID.Add(StuID)
                                        End If
                                    End If

                                End If
                            End If
                        Next
                        ' Lists the workbook's tables to see whether a segments sheet exists;
                        ' without one, the three segment tables are returned empty.
                        Dim schemaTable As DataTable = Conn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, Nothing})

                        ' Go through each table in the database
                        For j = 0 To schemaTable.Rows.Count - 1
                            If schemaTable.Rows(j).Item("TABLE_TYPE").ToString = "TABLE" Then
                                ' The sheet name match ignores case under Option Compare Text.
                                If schemaTable.Rows(j).Item("TABLE_NAME").ToString = "segments$" Then
                                    ' Load the data from the table to DataSet
                                    ds_segs = New DataSet()
                                    ' Segments sheet columns: 0 conductor code, 1 segment ID, 2
                                    ' %CBL tension, 3 tension, 4 table name, 5 comma list, 6 pole
                                    ' ID, 7 comma list. A row with an empty column 0 continues the
                                    ' segment above it.
                                    olecmd_segs = New OleDb.OleDbDataAdapter("select * from [" & schemaTable.Rows(j).Item("TABLE_NAME").ToString & "]", Conn)
                                    olecmd_segs.Fill(ds_segs)
                                    Dim numOnConds As Int16
                                    numOnConds = ds_segs.Tables(0).Rows.Count

                                    myColumns = ds_segs.Tables(0).Columns.Count
                                    ' A segment is written only when the next segment starts or
                                    ' the last row is reached, so each write uses values gathered
                                    ' from earlier rows.
                                    For cnt = 1 To numOnConds - 1
                                        rw = ds_segs.Tables(0).Rows(cnt)
                                        ' A non-empty column 0 starts a new segment. From the
                                        ' second data row on, the segment pending from the rows
                                        ' above is first checked and written.
                                        If rw(0) & "" <> "" Then
                                            'should do all but the top row
                                            If cnt > 1 Then
                                                Value = 0

                                                'start off by checking the poles of the previous segment are all declared in dt_pole 
                                                If clsPnWAPI.CondDB.Contains(condCode) = False Then
                                                    MsgBox("Couldn't locate a Conductor code matching: " & condCode, MsgBoxStyle.Information, "Import")
                                                    GoTo skipseg
                                                End If
                                                ' criticalMapping is the last index of the pole
                                                ' list, so 0 means a single pole. It is reset on a
                                                ' segment's first row and raised only by
                                                ' continuation rows. For example, "P1" followed by a
                                                ' continuation row "P2" gives "P1,P2" and 1.
                                                If criticalMapping = 0 Then
                                                    MsgBox("Ensure all Segments contain at least 2 poles.", MsgBoxStyle.Information, "Import")
                                                    GoTo skipseg
                                                End If

                                                ' Every pole named in the segment must appear in
                                                ' stID.
                                                arrayVal = Split(polesList, ",")
                                                For p = 0 To criticalMapping
                                                    If (stID.Contains(arrayVal(p)) = False) Then
                                                        MsgBox("Couldn't locate a Pole matching " & arrayVal(p), MsgBoxStyle.Information, "Import")
                                                        GoTo skipseg
                                                    End If
                                                Next
                                                ' Arguments bind by position: condCode to conductor,
                                                ' column 1 to numconds, then tension and its type.
                                                ' Next come the column 5 list, used as temperatures,
                                                ' and the pole list. Last comes the column 7 list,
                                                ' used as one attachment height per pole.
                                                PutInSegment(condCode, segID, segTension, segTypeIn, attHts, numAtPts, polesList, criticalMapping, condMap)

                                            End If
                                            condCode = rw(0)
                                            segID = rw(1)
                                            ' The first non-empty column among 2, 3 and 4 decides
                                            ' the tension. A table name from column 4 is wrapped
                                            ' in single quotes.
                                            If rw(2).ToString.Length > 0 Then
                                                segTension = rw(2)
                                                segTypeIn = "%CBL"
                                            ElseIf rw(3).ToString.Length > 0 Then
                                                segTension = rw(3)
                                                segTypeIn = "tension"
                                            Else
                                                segTension = "'" & rw(4) & "'"
                                                segTypeIn = "table"
                                            End If
                                            attHts = rw(5) & ""
                                            arrayVal = Split(attHts, ",")
                                            ' Last index of the column 5 list; for example,
                                            ' "15,20,25" gives 2.
                                            numAtPts = UBound(arrayVal)
                                            polesList = rw(6) & ""
                                            criticalMapping = 0
                                            condMap = rw(7) & ""
    skipseg:
                                        Else
                                            ' Continuation rows append their column 6 pole and
                                            ' column 7 value with commas. For example, "P1", then
                                            ' "P2", then "P3" gives "P1,P2,P3" and criticalMapping
                                            ' 2.
                                            polesList = polesList & "," & rw(6) & "" 'concatenate next line
                                            arrayVal = Split(polesList, ",")
                                            criticalMapping = UBound(arrayVal)
                                            condMap = condMap & "," & rw(7) & "" 'concatenate next line
                                        End If
                                        ' The final sheet row writes the still-pending segment
                                        ' after the same checks. A segment that begins on this row
                                        ' still has criticalMapping 0, so it gets the two-pole
                                        ' message.
                                        If cnt = numOnConds - 1 Then 'last row
                                            Value = 0
                                            If clsPnWAPI.CondDB.Contains(condCode) = False Then
                                                MsgBox("Couldn't locate a Conductor matching: " & condCode)
                                            ElseIf criticalMapping = 0 Then
                                                MsgBox("Please ensure all Segments contain at least 2 poles.")
                                            Else
                                                arrayVal = Split(polesList, ",")
                                                For p = 0 To criticalMapping
                                                    If (stID.Contains(arrayVal(p)) = False) Then
                                                        MsgBox("Couldn't locate a Pole matching: " & arrayVal(p))
                                                        ' Jumps to the loop end; since this is the last row,
                                                        ' the loop then finishes.
                                                        GoTo nextseg
                                                    End If
                                                Next
                                                PutInSegment(condCode, segID, segTension, segTypeIn, attHts, numAtPts, polesList, criticalMapping, condMap)
                                            End If
                                        End If
    nextseg:
                                    Next
                                    ' The Using block disposes the connection as well, so this
                                    ' close only ends it earlier.
                                    Conn.Close()
                                End If
                            End If
                        Next
                    End Using



                    '#########################################################################
                    'Text file
                    '#########################################################################
                Case ".txt", ".csv"
                    'import from x,y,elevation[,pole id,height,length] format
                    'For each new file imported start length at 0
                    f1 = New System.IO.StreamReader(sPath)
                    ' Counts the lines processed so the error message can report a position.
                    cnt = 0
                    Dim tmp As String
                    tmp = f1.ReadToEnd
                    f1.Close()
                    Dim rows() As String = Split(tmp.Trim, vbCrLf)
                    Dim vals() As String
                    Dim X, Y, X1, Y1 As Double
                    Dim X1D As Single
                    Dim StuID As String
                    Dim PoleHt, PoleLength As Single
                    X1D = 0
                    Dim elevation As Single
                    For v = 1 To rows.Length - 1
                        cnt += 1
                        If rows(v).Length > 0 Then
                            ' A line is tab-separated if it contains a tab, otherwise
                            ' comma-separated.
                            If rows(v).Contains(vbTab) Then
                                vals = rows(v).Split(vbTab)
                            Else : vals = rows(v).Split(",")
                            End If
                            ' Implicit string-to-number conversion: non-numeric text raises, and
                            ' the outer handler reports cnt.
                            X = vals(0).Trim
                            Y = vals(1).Trim
                            elevation = vals(2).Trim

                            If v = 1 Then
                                Putin(dt_ground, 0, elevation, X, Y)
                            Else
                                ' Same accumulation as the Excel branch: (0,0), (3,4), (6,8) give
                                ' chainages 0, 5 and 10.
                                X1D = X1D + Math.Sqrt((X - X1) ^ 2 + (Y - Y1) ^ 2) 'chainage from previous
                                Putin(dt_ground, X1D, elevation, X, Y)
                            End If
                            X1 = X
                            Y1 = Y

                            ' Optional pole columns: 3 ID, 4 height, 5 total length. An empty
                            ' length makes length equal height, so sunk is 0; height 9 with length
                            ' 11 gives sunk 2.
                            If vals.Length > 3 Then
                                If vals(3).Length > 0 Then
                                    StuID = vals(3)
                                    If vals(4).Length > 0 Then

                                        PoleHt = vals(4)
                                        If vals(5).Length > 0 Then
                                            PoleLength = vals(5)
                                        Else
                                            PoleLength = PoleHt
                                        End If
                                    Else
                                        'Not interested 
                                    End If
                                    ' The pole takes the chainage of the point on the same line.
                                    PutinPole(dt_pole, X1D, X, Y, StuID, PoleHt, PoleLength)
                                End If
                            End If
                        End If
                    Next

                Case ".dxf"
                    Dim strCondition As String = "pnwground"
                    Dim xPos As Double
                    Dim yPos As Double
                    Dim elevation, ch_base As Single
                    Dim i, iLayer1 As Int16

                    iLayer1 = 2
                    Dim fst As Boolean = False
                    lnCnt = 0

                    f1 = New System.IO.StreamReader(sPath)
                    ' Reads line by line through the header until the ENTITIES section name.
                    Do Until f1.EndOfStream = True
                        Dim line As String = f1.ReadLine
                        lnCnt += 1
                        ' The version string follows its own group-code line, hence one read for
                        ' the code and one for the value.
                        If line = "$ACADVER" Then
                            line = f1.ReadLine
                            lnCnt += 1
                            line = f1.ReadLine
                            lnCnt += 1
                            Dim sDxfVer As String = line
                            Select Case sDxfVer
                                ' Only these version strings are accepted; any other shows a
                                ' message and returns Nothing.
                                Case "AC1009", "AC1010", "AC1012", "AC1014", "AC1015", "AC1018", "AC1021", "AC1024"
                                Case Else
                                    MsgBox("Not a valid DXF version. Convert to ACAD 2007 DXF or earlier.", MsgBoxStyle.Exclamation, "Import DXF")
                                    f1.Close()
                                    Exit Function
                            End Select
                        End If


                        If line = "ENTITIES" Then
                            Exit Do
                        End If
                    Loop
                    ' Reaching the end without finding ENTITIES means the file has no entity
                    ' section.
                    If f1.EndOfStream = True Then
                        MsgBox("Not a valid DXF file", MsgBoxStyle.Exclamation, "Import DXF")
                        f1.Close()
                        Exit Function
                    End If

                    Do
                        ' On the first pass after ENTITIES, the next pair is already a code 0, so
                        ' iCnt is 0 and only the first entity's type is captured.
                        iCnt = GetNextEnt()

                        ' Only entities whose layer matches sGndLayer contribute points.
                        If OnGnd() Then
                            Select Case sEntType
                                Case "VERTEX"
                                    Dim keyCode As Double
                                    ' DXF group codes 10, 20 and 30 carry x, y and z. A code
                                    ' missing from this entity leaves the previous vertex's value
                                    ' in place.
                                    For i = 1 To iCnt
                                        keyCode = cdbl2(sEnt(1, i))
                                        If keyCode = 10 Then 'x
                                            xPos = cdbl2(sEnt(2, i))
                                        ElseIf keyCode = 20 Then 'y
                                            yPos = cdbl2(sEnt(2, i))
                                        ElseIf keyCode = 30 Then 'elevation
                                            elevation = CSng(cdbl2(sEnt(2, i)))
                                        End If
                                    Next
                                    ' fst and the last coordinates persist across entities, so
                                    ' every ground-layer vertex in file order forms one chain.
                                    ' Chainage therefore continues across separate polylines.
                                    If fst = False Then
                                        lastX_coord = xPos
                                        lastY_coord = yPos
                                        ch_base = 0
                                        Putin(dt_ground, 0, elevation, xPos, yPos)
                                        fst = True
                                    Else
                                        ch_base += Math.Sqrt((xPos - lastX_coord) ^ 2 + (yPos - lastY_coord) ^ 2)
                                        Putin(dt_ground, ch_base, elevation, xPos, yPos)
                                        lastX_coord = xPos
                                        lastY_coord = yPos
                                    End If
                                Case "LWPOLYLINE"
                                    Dim keyCode As Double

                                    For i = 1 To iCnt
                                        keyCode = cdbl2(sEnt(1, i))
                                        ' Each code 10 starts a vertex, and the values in the next
                                        ' two pairs are taken as y and elevation.
                                        If keyCode = 10 Then
                                            'get X, Y and elevation
                                            xPos = cdbl2(sEnt(2, i))
                                            yPos = cdbl2(sEnt(2, i + 1))
                                            elevation = CSng(cdbl2(sEnt(2, i + 2)))
                                            If fst = False Then
                                                lastX_coord = xPos
                                                lastY_coord = yPos
                                                ch_base = 0
                                                Putin(dt_ground, 0, elevation, xPos, yPos)
                                                fst = True
                                            Else
                                                ch_base += Math.Sqrt((xPos - lastX_coord) ^ 2 + (yPos - lastY_coord) ^ 2)
                                                Putin(dt_ground, ch_base, elevation, xPos, yPos)
                                                lastX_coord = xPos
                                                lastY_coord = yPos
                                            End If
                                            ' Moves past the pair just used as y; the For step
                                            ' then advances once more.
                                            i += 1
                                        End If
                                    Next
                            End Select

                        End If
                        sEntType = sValue
                        ' Stops at the end of the section or the file, closing the reader in both
                        ' cases.
                        If sEntType = "ENDSEC" Or f1.EndOfStream Then
                            f1.Close()
                            Exit Do
                        End If

                    Loop


                Case Else

                    ' Also reached when the dialog was cancelled.
                    MsgBox("That is not a valid import file", MsgBoxStyle.Information, "Import")
                    Return Nothing

            End Select
    
        'return the tables
        Dim coll As New Microsoft.VisualBasic.Collection
        ' The items are added without keys, so a caller reaches each table only by its 1-based
        ' position: 1 ground, 2 poles, 3 segments, 4 attachment points, 5 temperatures.
        coll.Add(dt_ground)
        coll.Add(dt_pole)
        coll.Add(dt_segs)
        coll.Add(dt_seg_attpt)
        coll.Add(dt_seg_temps)

        Return coll
    Catch ex As Exception
            ' The function then ends without a Return, so the caller receives Nothing. For the
            ' Excel branch, cnt is the sheet row index counting the header as 0.
            MsgBox("Error loading groundline/profilepole data" & vbNewLine & _
                    "Error: " & ex.Message & vbNewLine & _
                    "Data being processed: row " & cnt, MsgBoxStyle.Critical, "Importing")
    End Try

    End Function

    ''' <summary>
    ''' True as soon as any layer pair (code 8) names the ground layer. UCase together with Option
    ''' Compare Text makes any letter case match.
    ''' </summary>
    Private Function OnGnd() As Boolean

        'Loops through the entity codes and identifies if the entity is on the ground layer
        OnGnd = False
        For i As Int16 = 1 To iCnt
            ' CShort expects each stored group code to be numeric text; surrounding spaces are
            ' accepted by the conversion.
            If CShort(sEnt(1, i)) = 8 And UCase(sEnt(2, i)) = sGndLayer Then
                OnGnd = True
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' An empty value becomes 0; any other text is converted implicitly and raises if it is not
    ''' numeric.
    ''' </summary>
    Private Function cdbl2(ByVal vVar As Object) As Double
        If vVar = "" Then cdbl2 = 0 Else cdbl2 = vVar
    End Function


    ''' <summary>
    ''' Rounds chainage, easting and northing to two decimals and keeps the level as given.
    ''' Distance, Slope and Comment stay null; column names match case-insensitively.
    ''' </summary>
    Private Sub Putin(ByRef dt_gnd As DataTable, ByVal Ch As Single, ByVal level As Single, ByVal E As Double, ByVal N As Double)

        Dim row As DataRow = dt_gnd.NewRow

        row("chainage") = Math.Round(Ch, 2)
        row("level") = level
        row("easting") = Math.Round(E, 2)
        row("northing") = Math.Round(N, 2)
        row("clearance1") = Clear1
        row("clearance2") = Clear2
        dt_gnd.Rows.Add(row)
    End Sub
    Private Sub PutInStID(ByVal ch As Single, ByVal elevation As Single, ByVal stuID As String)

    End Sub
    ''' <summary>
    ''' Sunk is length minus height, rounded to two decimals: length 12 and height 10 store 2.
    ''' </summary>
    Private Sub PutinPole(ByRef dt_p As DataTable, ByVal ch As Single, ByVal E As Double, ByVal N As Double, ByVal stuID As String, ByVal PoleHt As Single, ByVal PoleLength As Single)

        Dim row As DataRow = dt_p.NewRow
        row("ID") = stuID
        row("Distance") = Math.Round(ch, 2)
        row("HeightAG") = PoleHt
        row("Length") = PoleLength
        row("Sunk") = Math.Round(PoleLength - PoleHt, 2)
        row("Easting") = Math.Round(E, 2)
        row("Northing") = Math.Round(N, 2)

        dt_p.Rows.Add(row)
    End Sub
    ''' <summary>
    ''' Parameters are untyped, so calls such as polesString.split run through late binding. Each
    ''' successful call adds one dt_segs row, one attachment row per pole and one temperature row
    ''' per entry in Conditions.
    ''' </summary>
    Private Sub PutInSegment(Conductor, numConductors, Tens, TensStr, Conditions, NumConditions, polesString, numPoles, attachHtString)
        Try
            Dim row As DataRow = dt_segs.NewRow
            segCnt += 1
            ' The stored ID comes from the running counter, not from the sheet's segment ID.
            Dim segId As String = "SS" & segCnt.ToString
            row("strainsect") = segId
            row("conductor") = Conductor
            row("numconds") = numConductors
            row("tension") = Tens
            row("tensionunits") = TensStr
            row("mestype") = -2

            Dim pArr(), aArr() As String
            Dim rw As DataRow()
            Dim idxP, idxI As Int16
            Dim P1, p2 As String
            Dim chPt2 As Single
            ' Fixed 501 slots; entries past the last span stay 0 when passed to CalcMES. Poles at
            ' distances 0, 50 and 120 give spans 50 and 70.
            Dim spans(500) As Single
            'get all the poles in order so the mes (a function of total span) can be optionally computed!!
            pArr = polesString.split(",")
            For idxP = 0 To pArr.Length - 2
                P1 = pArr(idxP)
                p2 = pArr(idxP + 1)
                ' Single quotes are doubled for the DataTable filter syntax. A pole with no
                ' dt_pole row leaves rw empty, so rw(0) raises and the handler removes this
                ' segment's rows.
                rw = dt_pole.Select("id='" & P1.Replace("'", "''") & "'")
                Dim chPt1 As Single = rw(0)("distance")
                rw = dt_pole.Select("id='" & p2.Replace("'", "''") & "'")
                chPt2 = rw(0)("distance")
                spans(idxP) = chPt2 - chPt1
            Next
            row("mes") = api.CalcMES(spans) ' maybe not a compulsory field to populate from ENE

            ' The segment row is committed before its attachment and temperature rows. An error
            ' after this point is undone by the handler below, which removes the segment's rows.
            dt_segs.Rows.Add(row)
            'and now the attachment points
            aArr = attachHtString.split(",")
            ' One attachment row per pole, using the attachment height at the same index. A
            ' shorter height list raises at CSng or indexing, and the segment is rolled back.
            For idxP = 0 To pArr.Length - 1
                row = dt_seg_attpt.NewRow
                P1 = pArr(idxP)
                rw = dt_pole.Select("id='" & P1.Replace("'", "''") & "'")
                Dim chPt1 As Single = rw(0)("distance")
                spans(idxP) = chPt2 - chPt1
                row("id") = pArr(idxP)
                row("strsection") = segId
                row("include") = True
                row("chain") = chPt1
                row("attht") = CSng(aArr(idxP))
                dt_seg_attpt.Rows.Add(row)
            Next

            'and last of all the temperatures
            Dim condArr() As String = Conditions.split(",")
            ' Each comma entry becomes a row labelled Temp1, Temp2, and so on. Its colour is read
            ' from the matching "colourN" option.
            For idxI = 0 To condArr.Length - 1
                row = dt_seg_temps.NewRow
                row("label") = "Temp" & (idxI + 1).ToString
                row("strsection") = segId
                row("include") = True
                row("temp") = CSng(condArr(idxI))
                row("colour") = api.GetPnWOpt("profilerccttemp", "colour" & (idxI + 1).ToString)

                dt_seg_temps.Rows.Add(row)
            Next
        Catch ex As Exception
            ' segCnt was already incremented for this call, so this rebuilds the failing section's
            ' ID. The counter is not decremented, so the next segment's number moves past it.
            Dim sect As String = "SS" + segCnt.ToString
            For Each r As DataRow In dt_segs.Select("strainsect='" & sect & "'") : dt_segs.Rows.Remove(r) : Next
            For Each r As DataRow In dt_seg_attpt.Select("strsection='" & sect & "'") : dt_seg_attpt.Rows.Remove(r) : Next
            For Each r As DataRow In dt_seg_temps.Select("strsection='" & sect & "'") : dt_seg_temps.Rows.Remove(r) : Next
            MsgBox(ex.Message, MsgBoxStyle.Information, "Put in segment")
        End Try

    End Sub


    Public Function Desc() As String Implements PnWAPI.Interfaces.GroundImport.Desc
        Desc = "Import easting/northing/elevation/pole/segments data"
    End Function

    ''' <summary>
    ''' Builds the typed schemas that Putin, PutinPole and PutInSegment write into. Errors are
    ''' shown, not rethrown, so GndImp carries on regardless.
    ''' </summary>
    Private Sub CreateDB() 'groundtabl, poletable in pnw file
        Try
            Dim colGnd(8) As DataColumn
            colGnd(0) = New DataColumn("Distance", Type.GetType("System.Single"))
            colGnd(1) = New DataColumn("Slope", Type.GetType("System.Single"))
            colGnd(2) = New DataColumn("Chainage", Type.GetType("System.Single"))
            colGnd(3) = New DataColumn("Level", Type.GetType("System.Single"))
            colGnd(4) = New DataColumn("Clearance1", Type.GetType("System.Single"))
            colGnd(5) = New DataColumn("Clearance2", Type.GetType("System.Single"))
            colGnd(6) = New DataColumn("Easting", Type.GetType("System.Double"))
            colGnd(7) = New DataColumn("Northing", Type.GetType("System.Double"))
            colGnd(8) = New DataColumn("Comment", Type.GetType("System.String"))

            dt_ground = New DataTable
            For Each c As DataColumn In colGnd
                dt_ground.Columns.Add(c)
            Next

            Dim colPole(28) As DataColumn
            colPole(0) = New DataColumn("ID", Type.GetType("System.String")) ' defaults as a string
            colPole(1) = New DataColumn("Distance", Type.GetType("System.Single")) 'defaults as a Single'
            colPole(2) = New DataColumn("HeightAG", Type.GetType("System.Single"))
            colPole(3) = New DataColumn("Length", Type.GetType("System.Single"))
            colPole(4) = New DataColumn("Sunk", Type.GetType("System.Single"))
            colPole(5) = New DataColumn("Easting", Type.GetType("System.Double"))
            colPole(6) = New DataColumn("Northing", Type.GetType("System.Double"))
            colPole(7) = New DataColumn("structure", Type.GetType("System.String"))
            colPole(8) = New DataColumn("strOrient", Type.GetType("System.Single"))
            colPole(9) = New DataColumn("foundationCode", Type.GetType("System.String"))
            colPole(10) = New DataColumn("soilCode", Type.GetType("System.String"))
            colPole(11) = New DataColumn("glDiameter", Type.GetType("System.Single"))
            colPole(12) = New DataColumn("poleMountPlant", Type.GetType("System.String"))
            colPole(13) = New DataColumn("numConstructions", Type.GetType("System.Int64"))
            colPole(14) = New DataColumn("constrCode", Type.GetType("System.String"))
            colPole(15) = New DataColumn("attachHt", Type.GetType("System.String"))
            colPole(16) = New DataColumn("constrOrient", Type.GetType("System.String"))
            colPole(17) = New DataColumn("constrVoltage", Type.GetType("System.String"))
            colPole(18) = New DataColumn("remarks", Type.GetType("System.String"))
            colPole(19) = New DataColumn("plantAttachHt", Type.GetType("System.Single"))
            colPole(20) = New DataColumn("plantOrient", Type.GetType("System.Single"))
            colPole(21) = New DataColumn("colour", Type.GetType("System.Int64"))
            colPole(22) = New DataColumn("dwghdl", Type.GetType("System.Int32"))
            colPole(23) = New DataColumn("photo", Type.GetType("System.String"))
            colPole(24) = New DataColumn("stayed", Type.GetType("System.Boolean"))
            colPole(25) = New DataColumn("staydir", Type.GetType("System.Single"))
            colPole(26) = New DataColumn("stayht", Type.GetType("System.Single"))
            colPole(27) = New DataColumn("stayangle", Type.GetType("System.Single"))
            colPole(28) = New DataColumn("diam", Type.GetType("System.Single"))
            dt_pole = New DataTable
            For Each c As DataColumn In colPole
                ' Under Option Compare Text, "id" matches "ID", so pole IDs must be unique. A
                ' duplicate raises a ConstraintException at Rows.Add, which GndImp's handler
                ' catches.
                Select Case c.ColumnName
                    Case "stayht", "stayangle", "staydir"
                        c.DefaultValue = 0
                    Case "stayed"
                        c.DefaultValue = False
                    Case "id"
                        c.Unique = True
                End Select
                dt_pole.Columns.Add(c)
            Next

            'we want the dt_segs datatable here as these methods are called when intially importing
            'dt_segs
            Dim colSegs(27) As DataColumn
            colSegs(0) = New DataColumn("ID", Type.GetType("System.Int32"))
            colSegs(1) = New DataColumn("poles", Type.GetType("System.String")) 'delimited list
            colSegs(2) = New DataColumn("NumPoles", Type.GetType("System.Int32")) 
            colSegs(3) = New DataColumn("StrainType", Type.GetType("System.Int32"))
            colSegs(4) = New DataColumn("MES", Type.GetType("System.Single"))
            colSegs(5) = New DataColumn("StrainSect", Type.GetType("System.String"))
            colSegs(6) = New DataColumn("Conductor", Type.GetType("System.String"))
            colSegs(7) = New DataColumn("CBL", Type.GetType("System.Single"))
            colSegs(8) = New DataColumn("kN", Type.GetType("System.Single"))
            colSegs(9) = New DataColumn("Table", Type.GetType("System.String"))
            colSegs(10) = New DataColumn("Conditions", Type.GetType("System.String"))
            colSegs(11) = New DataColumn("NumConditions", Type.GetType("System.Int16"))
            colSegs(12) = New DataColumn("AttachDetails", Type.GetType("System.String"))
            colSegs(13) = New DataColumn("Attach1", Type.GetType("System.Single"))
            colSegs(14) = New DataColumn("Attach2", Type.GetType("System.Single"))
            colSegs(15) = New DataColumn("Wind1", Type.GetType("System.Single"))
            colSegs(16) = New DataColumn("Wind2", Type.GetType("System.Single"))
            colSegs(17) = New DataColumn("Modify", Type.GetType("System.Single"))
            colSegs(18) = New DataColumn("SagType", Type.GetType("System.Single"))
            colSegs(19) = New DataColumn("SagValue", Type.GetType("System.Single"))
            colSegs(20) = New DataColumn("numconds", Type.GetType("System.Single"))
            colSegs(21) = New DataColumn("useConstr", Type.GetType("System.Boolean"))
            colSegs(22) = New DataColumn("condMappings", Type.GetType("System.String"))
            colSegs(23) = New DataColumn("Wind3", Type.GetType("System.Single"))
            colSegs(24) = New DataColumn("atthts", Type.GetType("System.String"))
            colSegs(25) = New DataColumn("Tension", Type.GetType("System.String"))
            colSegs(26) = New DataColumn("TensionUnits", Type.GetType("System.String"))
            colSegs(27) = New DataColumn("MEStype", Type.GetType("System.Int16"))

            dt_segs = New DataTable
            For Each c As DataColumn In colSegs
                dt_segs.Columns.Add(c)
            Next
            ' Each generated SS section ID may appear only once.
            dt_segs.Columns.Item("strainsect").Unique = True

            CreateSegTables()
        Catch ex As Exception
            MsgBox(ex.Message, , "CreateDB")
        End Try
    End Sub

    'find the complete entity block/defn...
    Private Function GetNextEnt() As Int16

        ' Reads group-code/value line pairs into sEnt until a code equal to 0 and returns the
        ' number stored. That code-0 pair is not stored but is left in sCode and sValue.
        Dim tCnts As Int16 = 0

        Do 'loop until we have a new entity...or the end of section
            sCode = f1.ReadLine
            lnCnt += 1 ' keep track of line count in case of error
            sValue = f1.ReadLine
            lnCnt += 1 ' keep track of line count in case of error

            ' Val also returns 0 for non-numeric text, which likewise ends the entity.
            If Val(sCode) = 0 Then
                GetNextEnt = tCnts
                Exit Do
            End If

            tCnts += 1
            sEnt(1, tCnts) = sCode
            sEnt(2, tCnts) = Trim(sValue)
        Loop

    End Function
    ''' <summary>
    ''' Builds the attachment-point and temperature tables keyed by section name; PutInSegment
    ''' leaves constr and useconstr null.
    ''' </summary>
    Private Sub CreateSegTables()
        Try
            Dim colAtts(6) As DataColumn
            colAtts(0) = New DataColumn("strsection", Type.GetType("System.String"))
            colAtts(1) = New DataColumn("include", Type.GetType("System.Boolean"))
            colAtts(2) = New DataColumn("id", Type.GetType("System.String"))
            colAtts(3) = New DataColumn("chain", Type.GetType("System.Single"))
            colAtts(4) = New DataColumn("attht", Type.GetType("System.Single"))
            colAtts(5) = New DataColumn("constr", Type.GetType("System.String"))
            colAtts(6) = New DataColumn("useconstr", Type.GetType("System.Boolean"))

            dt_seg_attpt = New DataTable
            For Each c As DataColumn In colAtts
                dt_seg_attpt.Columns.Add(c)
            Next

            Dim coltemps(4) As DataColumn
            coltemps(0) = New DataColumn("strsection", Type.GetType("System.String"))
            coltemps(1) = New DataColumn("include", Type.GetType("System.Boolean"))
            coltemps(2) = New DataColumn("label", Type.GetType("System.String"))
            coltemps(3) = New DataColumn("temp", Type.GetType("System.Single"))
            coltemps(4) = New DataColumn("colour", Type.GetType("System.Int32"))

            dt_seg_temps = New DataTable
            For Each c As DataColumn In coltemps
                dt_seg_temps.Columns.Add(c)
            Next
        Catch ex As Exception
            MsgBox(ex.Message, , "Create SegTables")
        End Try

    End Sub

End Class
