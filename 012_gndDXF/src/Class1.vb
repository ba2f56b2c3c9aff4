' Imports ground-profile points and pole positions from a DXF drawing into DataTables for the
' PnWAPI ground-import interface. GndImp first builds empty tables through CreateDB and shows
' frmMain. It then checks the header version and reads the ENTITIES section twice with GetNextEnt,
' which loads each entity's group-code/value pairs into the shared sEnt array. The first pass
' keeps LINE, VERTEX and LWPOLYLINE entities on the ground layer and writes them through PutIn,
' shifted so the first point becomes the origin. The second pass reads the pole layer: it stores
' TEXT labels and turns vertical lines into pole rows through PutInPole, using that same origin.
' The file name, layer names and scale divisors are module fields read after the dialog closes.
Imports PnWAPI.Interfaces

Public Class GroundImport : Implements PnWAPI.Interfaces.GroundImport
    ''' <summary>
    ''' Holds one pole label from a TEXT entity on the pole layer: its string and its x shifted by
    ''' the ground origin, so PutInPole can match it against a pole line's x.
    ''' </summary>
    Private Structure PolesID
        Dim ID As String
        Dim X As Single
    End Structure

    Public dbName As String
    Public sIni As String

    Public Function GndImp() As Collection Implements PnWAPI.Interfaces.GroundImport.GndImp
        Dim retcoll As Collection
        Dim ds As DataSet = New DataSet()
        Dim frmMain As frmMain = New frmMain

        Dim Chain As Single
        Dim Lev As Single
        Dim Ea As Single
        Dim No As Single

        Try

            ' The tables are rebuilt on each call, so rows from an earlier import are dropped
            ' before reading.
            Call CreateDB()

            Dim Uid As Integer
            Dim i As Integer
            Dim ffrr As Short
            Dim cont As Boolean

            Uid = 0
            Clear1 = api.GetPnWOpt("profiler", "clear1")
            Clear2 = api.GetPnWOpt("profiler", "clear2")

            ' Mode 2 makes PutIn write chainage and level for every point with no forward-only
            ' filter; it is set just before the dialog is shown.
            gl = 2
            lastX = 0 : lastY = 0

            frmMain.ShowDialog()

            Dim sQuote As String = Chr(34)
            ' Poles runs from 0 to 500 and labels are stored from index 1, so at most 500 labels
            ' fit; a 501st raises an error that ends the import through the Catch below.
            Dim maxPole = 500
            ReDim Poles(maxPole)

            i = 0
            lastX = 0 : lastY = 0
            poleID = 0

            Dim sLine As String
            Dim acadVer As String

            cont = False

            lnCnt = 0
            objReader = New IO.StreamReader(sFile)

            While Not objReader.EndOfStream
                sLine = objReader.ReadLine
                lnCnt += 1
                ' In the header, the $ACADVER line is followed by a group-code line and then the
                ' version string, so the second of the next two lines is the value. A file with no
                ' $ACADVER leaves acadVer unset, and the LWPOLYLINE case treats that like any
                ' version other than AC1009.
                If sLine = "$ACADVER" Then
                    sLine = objReader.ReadLine
                    lnCnt += 1
                    sLine = objReader.ReadLine
                    lnCnt += 1
                    acadVer = sLine
                    ' Versions in the list pass with nothing done; any other ends the import, and
                    ' GndImp returns Nothing.
                    Select Case acadVer
                        Case "AC1009", "AC1010", "AC1012", "AC1014", "AC1015", "AC1018", "AC1021", "AC1024"
                        Case Else
                            MsgBox("Not a valid DXF version. Please convert to ACAD 2007 DXF or earlier.", MsgBoxStyle.Exclamation, "Import DXF")
                            objReader.Close()
                            Exit Function
                    End Select
                End If

                If sLine = "ENTITIES" Then
                    Exit While
                End If
            End While

            ' The loop also ends at end of file, so sLine is tested again to tell a real ENTITIES
            ' match from running out of lines.
            If sLine <> "ENTITIES" Then
                MsgBox("Not a valid DXF file", MsgBoxStyle.Exclamation, "Import DXF")
                objReader.Close()
                Exit Function
            End If

            Dim eastS As Single
            Dim northS As Single
            Dim eastE As Single
            Dim northE As Single

            Dim prevX As Single
            Dim prevY As Single

            ' Each GetNextEnt call loads the pairs of the entity whose name the previous call left
            ' in sValue, so sEntType is updated at the bottom of the loop. The first call reads
            ' only the 0 line after ENTITIES and returns 0 pairs, which no layer check passes.
            Do
                iCnt = GetNextEnt()
                If (OnGnd()) Then
                    Select Case sEntType
                        Case "LINE"
                            For ffrr = 1 To iCnt
                                ' Codes 10/20/30 are start x, y, z and 11/21/31 are end x, y, z;
                                ' Chain and Lev hold x and y, while No and Ea take the two z
                                ' values.
                                Select Case csng2(sEnt(1, ffrr))
                                    Case 10 : Chain = csng2(sEnt(2, ffrr))
                                    Case 20 : Lev = csng2(sEnt(2, ffrr))
                                    Case 30 : No = csng2(sEnt(2, ffrr))
                                    Case 11 : eastE = csng2(sEnt(2, ffrr))
                                    Case 21 : northE = csng2(sEnt(2, ffrr))
                                    Case 31 : Ea = csng2(sEnt(2, ffrr))
                                    Case Else
                                End Select
                            Next
                            ' cont is shared by all three entity cases, so the origin comes from
                            ' the first point of whichever ground entity appears first, and every
                            ' later point is shifted by it. Example: a first LINE from (1000, 50)
                            ' to (1010, 52) sets eastS 1000 and northS 50 and gives points (0, 0)
                            ' and (10, 2).
                            If Not cont Then
                                eastS = Chain
                                northS = Lev
                                prevX = -1
                                prevY = 0
                            End If

                            Chain -= eastS
                            Lev -= northS
                            eastE -= eastS
                            northE -= northS

                            ' Each LINE adds both of its ends, so a chain of joined lines adds
                            ' each shared vertex twice, and mode 2 keeps both rows. The shifted x
                            ' is passed as the easting argument and the z value as the northing.
                            Call PutIn(Chain, Lev, Chain, No)
                            Call PutIn(eastE, northE, eastE, Ea)
                            cont = True
                            prevX = eastE : prevY = northE
                        Case "VERTEX"
                            For ffrr = 1 To iCnt
                                Select Case csng2(sEnt(1, ffrr))
                                    Case 10 : Chain = csng2(sEnt(2, ffrr))
                                    Case 20 : Lev = csng2(sEnt(2, ffrr))
                                    Case 30 : No = csng2(sEnt(2, ffrr))
                                    Case Else
                                End Select
                            Next
                            ' A POLYLINE vertex carries one point; the first ground point is set
                            ' to (0, 0) directly rather than by subtracting.
                            If Not cont Then
                                eastS = Chain
                                Chain = 0
                                northS = Lev
                                Lev = 0
                                cont = True

                            Else
                                Chain -= eastS
                                Lev -= northS
                            End If
                            Call PutIn(Chain, Lev, Chain, No)
                        Case "LWPOLYLINE"
                            For ffrr = 1 To iCnt
                                Select Case csng2(sEnt(1, ffrr))
                                    ' y is taken from the entry right after code 10, which assumes
                                    ' code 20 always follows it; z is read two entries on only for
                                    ' AC1009 and is stored as 0 otherwise.
                                    Case 10
                                        Chain = csng2(sEnt(2, ffrr))
                                        Lev = csng2(sEnt(2, ffrr + 1))
                                        Select Case acadVer
                                            Case "AC1009"
                                                No = csng2(sEnt(2, ffrr + 2))
                                            Case Else
                                                No = 0
                                        End Select
                                        If Not cont Then
                                            eastS = Chain
                                            Chain = 0
                                            northS = Lev
                                            Lev = 0
                                            cont = True
                                        Else
                                            Chain -= eastS
                                            Lev -= northS
                                        End If
                                        Call PutIn(Chain, Lev, Chain, No)
                                        ' Steps past the code 20 entry, so the loop's own
                                        ' increment lands on the next pair.
                                        ffrr += 1
                                    Case Else
                                End Select
                            Next
                        Case Else
                    End Select
                End If

                sEntType = sValue

            Loop Until sEntType = "ENDSEC" Or objReader.EndOfStream

            ' The second pass reopens the file from the start, and pole lines and labels are
            ' shifted by the origin found in the first pass; with no ground entity, eastS and
            ' northS stay 0. lnCnt is not reset, so during this pass it keeps counting on from the
            ' first pass's total.
            objReader.Close()
            objReader = New IO.StreamReader(sFile)
            While Not objReader.EndOfStream
                sLine = objReader.ReadLine
                lnCnt += 1
                If sLine = "ENTITIES" Then
                    Exit While
                End If
            End While

            If sLine <> "ENTITIES" Then
                MsgBox("Not a valid DXF file", MsgBoxStyle.Exclamation, "Import DXF")
                FileClose()
                Exit Function
            End If

            Do
                iCnt = GetNextEnt()
                If (isPole()) Then
                    Select Case sEntType
                        Case "LINE"
                            For ffrr = 1 To iCnt
                                Select Case csng2(sEnt(1, ffrr))
                                    Case 10 : Chain = csng2(sEnt(2, ffrr))
                                    Case 20 : Lev = csng2(sEnt(2, ffrr))
                                    Case 11 : eastE = csng2(sEnt(2, ffrr))
                                    Case 21 : northE = csng2(sEnt(2, ffrr))
                                    Case Else
                                End Select
                            Next
                            Chain -= eastS
                            eastE -= eastS
                            Lev -= northS
                            northE -= northS
                            ' Only a line whose start and end x are equal (a vertical line)
                            ' becomes a pole. Its height is end y minus start y, so a line drawn
                            ' downward gives a negative height.
                            If Chain = eastE Then Call PutInPole(Chain, Lev, northE)
                        Case "TEXT"
                            Dim Pole As String

                            ' Code 10 is the text's insertion x and code 1 its string; the y of
                            ' the text is not used.
                            For ffrr = 1 To iCnt
                                Select Case csng2(sEnt(1, ffrr))
                                    Case 10 : Chain = csng2(sEnt(2, ffrr))
                                    Case 1 : Pole = sEnt(2, ffrr)
                                    Case Else
                                End Select
                            Next
                            Chain -= eastS
                            ' i counts labels from 1 across the whole second pass.
                            i += 1
                            Poles(i).ID = Pole
                            Poles(i).X = Chain
                    End Select

                End If
                sEntType = sValue
            Loop Until sEntType = "ENDSEC" Or objReader.EndOfStream

            objReader.Close()
            frmMain.Close()

            ' Items are added in the fixed order ground, pole, segments; dt_segs is the table
            ' created in Module2 and gets no columns or rows here.
            retcoll = New Collection
            retcoll.Add(dt_ground)
            retcoll.Add(dt_pole)
            retcoll.Add(dt_segs)

            GndImp = retcoll

        Catch ex As Exception
            ' Chain and Lev show the last coordinates read, and lnCnt the lines read so far across
            ' both passes; after this message the function returns Nothing.
            MsgBox("Error loading groundline/profilepole data" & vbCrLf & _
                   "Error " & Err.Number & vbCrLf & Err.Description & vbCrLf & _
                   "x/y=" & Chain & "/" & Lev & vbCrLf & _
                   "line number " & lnCnt, MsgBoxStyle.Critical, "gndDXF.exe")
            frmMain.Close()
            Exit Function
        End Try

    End Function

    Public Function Desc() As String Implements PnWAPI.Interfaces.GroundImport.Desc
        Desc = "Import chainage/level from DXF file"
    End Function

    ''' <summary>
    ''' Assigns new, empty dt_ground (9 columns) and dt_pole (29 columns) tables to the module
    ''' fields. A failure here is only shown in a message box, and GndImp carries on.
    ''' </summary>
    Private Sub CreateDB()
        Try

            Dim aryDataColumn As DataColumn()
            aryDataColumn = New DataColumn(8) {}
            aryDataColumn(0) = New DataColumn("Distance", Type.GetType("System.Single"))
            aryDataColumn(1) = New DataColumn("Slope", Type.GetType("System.Single"))
            aryDataColumn(2) = New DataColumn("Chainage", Type.GetType("System.Single"))
            aryDataColumn(3) = New DataColumn("Level", Type.GetType("System.Single"))
            aryDataColumn(4) = New DataColumn("Clearance1", Type.GetType("System.Single"))
            aryDataColumn(5) = New DataColumn("Clearance2", Type.GetType("System.Single"))
            aryDataColumn(6) = New DataColumn("Easting", Type.GetType("System.Single"))
            aryDataColumn(7) = New DataColumn("Northing", Type.GetType("System.Single"))
            aryDataColumn(8) = New DataColumn("Comment", Type.GetType("System.String"))
            dt_ground = New DataTable
            For Each col In aryDataColumn
                dt_ground.Columns.Add(col)
            Next

            aryDataColumn = New DataColumn(28) {}
            aryDataColumn(0) = New DataColumn("ID", Type.GetType("System.String"))
            aryDataColumn(1) = New DataColumn("Distance", Type.GetType("System.Single"))
            aryDataColumn(2) = New DataColumn("HeightAG", Type.GetType("System.Single"))
            aryDataColumn(3) = New DataColumn("Length", Type.GetType("System.Single"))
            aryDataColumn(4) = New DataColumn("Sunk", Type.GetType("System.Single"))
            aryDataColumn(5) = New DataColumn("Easting", Type.GetType("System.Single"))
            aryDataColumn(6) = New DataColumn("Northing", Type.GetType("System.Single"))
            aryDataColumn(7) = New DataColumn("structure", Type.GetType("System.String"))
            aryDataColumn(8) = New DataColumn("strOrient", Type.GetType("System.Single"))
            aryDataColumn(9) = New DataColumn("foundationCode", Type.GetType("System.String"))
            aryDataColumn(10) = New DataColumn("soilCode", Type.GetType("System.String"))
            aryDataColumn(11) = New DataColumn("glDiameter", Type.GetType("System.Single"))
            aryDataColumn(12) = New DataColumn("poleMountPlant", Type.GetType("System.String"))
            aryDataColumn(13) = New DataColumn("numConstructions", Type.GetType("System.Int64"))
            aryDataColumn(14) = New DataColumn("constrCode", Type.GetType("System.String"))
            aryDataColumn(15) = New DataColumn("attachHt", Type.GetType("System.String"))
            aryDataColumn(16) = New DataColumn("constrOrient", Type.GetType("System.String"))
            aryDataColumn(17) = New DataColumn("constrVoltage", Type.GetType("System.String"))
            aryDataColumn(18) = New DataColumn("remarks", Type.GetType("System.String"))
            aryDataColumn(19) = New DataColumn("plantAttachHt", Type.GetType("System.Single"))
            aryDataColumn(20) = New DataColumn("plantOrient", Type.GetType("System.Single"))
            aryDataColumn(21) = New DataColumn("colour", Type.GetType("System.Int64"))
            aryDataColumn(22) = New DataColumn("dwghdl", Type.GetType("System.Int32"))
            aryDataColumn(23) = New DataColumn("photo", Type.GetType("System.String"))
            aryDataColumn(24) = New DataColumn("stayed", Type.GetType("System.Boolean"))
            aryDataColumn(25) = New DataColumn("staydir", Type.GetType("System.Single"))
            aryDataColumn(26) = New DataColumn("stayht", Type.GetType("System.Single"))
            aryDataColumn(27) = New DataColumn("stayangle", Type.GetType("System.Single"))
            aryDataColumn(28) = New DataColumn("diam", Type.GetType("System.Single"))

            dt_pole = New DataTable
            For Each col In aryDataColumn
                Select Case col.ColumnName
                    ' The stay columns get defaults because PutInPole never sets them, so its rows
                    ' hold 0 and False instead of DBNull.
                    Case "stayht", "stayangle", "staydir"
                        col.DefaultValue = 0
                    Case "stayed"
                        col.DefaultValue = False
                    Case "id"
                        col.Unique = True
                End Select
                dt_pole.Columns.Add(col)
            Next

        Catch ex As Exception
            MsgBox(ex.Message, , "CreateDB")
        End Try
    End Sub

    Dim sValue, sCode As String
    Dim sEntType As String
    Dim sEnt(2, 5000) As String
    Dim iCnt As Integer
    Dim ffrr As Short
    Dim lnCnt As Integer
    Public gl As Short
    Dim lastX, lastY As Single
    Dim poleID As Short
    Public sLength As Short
    Dim objReader As IO.StreamReader
    Dim Poles() As PolesID


    ''' <summary>
    ''' Reads code/value line pairs until a code of 0, storing codes in sEnt(1, n) and trimmed
    ''' values in sEnt(2, n) from n = 1. It returns the pair count and leaves the following entity's
    ''' name in sValue. Index 0 is unused, and more than 5000 pairs in one entity runs past the
    ''' array.
    ''' </summary>
    Private Function GetNextEnt() As Short
        Dim i As Short = 0
        Do
            sCode = objReader.ReadLine
            lnCnt += 1
            sValue = objReader.ReadLine
            lnCnt += 1
            If Val(sCode) = 0 Then
                GetNextEnt = i
                Exit Do
            Else
                i += 1
                sEnt(1, i) = sCode
                sEnt(2, i) = Trim(sValue)
            End If
        Loop
    End Function

    ''' <summary>
    ''' True when a pair with group code 8 (the layer name) has an upper-cased value equal to
    ''' sGndLayer, so sGndLayer must be held in upper case to match. Only the first iCnt entries are
    ''' checked, which skips values left over from longer earlier entities.
    ''' </summary>
    Private Function OnGnd() As Boolean
        Dim l As Short
        OnGnd = False
        For l = 1 To iCnt
            If CShort(sEnt(1, l)) = 8 And UCase(sEnt(2, l)) = sGndLayer Then
                OnGnd = True
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' The same layer test against sPoleLayer, reading the code with Val instead of CShort.
    ''' </summary>
    Private Function isPole() As Boolean
        Dim l As Short
        isPole = False
        For l = 1 To iCnt
            If Val(sEnt(1, l)) = 8 And UCase(sEnt(2, l)) = sPoleLayer Then
                isPole = True
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Writes one dt_ground row for a shifted point, in the form chosen by gl; Ea and No are
    ''' divided by RelX and RelY like the coordinates. In modes 0 and 1 a point is added only when
    ''' its x is greater than the last kept x, and lastX/lastY carry over between calls.
    ''' </summary>
    Private Sub PutIn(ByRef Ch As Single, ByRef Le As Single, ByRef Ea As Single, ByRef No As Single)
        On Error GoTo L0
        Dim Dist, Slope As Single
        Dim Angle As Single
        Select Case gl
            Case 0 ' Distance, Slope
                ' Example: with lastX 0, lastY 0, Ch 3, Le 4 and RelX, RelY both 1, Dist is 5 and
                ' Slope is atan(4/3) in degrees, about 53.13. Dividing by pi/180 turns the radians
                ' into degrees.
                If Ch - lastX > 0 Then
                    If Ch > 0 Then
                        Dist = (((Ch - lastX) / RelX) ^ 2 + ((Le - lastY) / RelY) ^ 2) ^ 0.5
                    Else
                        Dist = 0
                    End If
                    If Ch > 0 Then
                        Angle = Math.Atan((((Le - lastY) / RelY) / ((Ch - lastX) / RelX)))
                        Slope = Angle / 0.0174532925199433
                    Else
                        Slope = 0
                    End If

                    lastY = Le : lastX = Ch
                    Dim newRow As DataRow
                    newRow = dt_ground.NewRow
                    newRow("Distance") = Dist
                    newRow("Slope") = Slope
                    newRow("easting") = Ea / RelX
                    newRow("northing") = No / RelY
                    newRow("clearance1") = Clear1
                    newRow("clearance2") = Clear2
                    dt_ground.Rows.Add(newRow)
                End If
            Case 1 ' distance only
                If Ch - lastX > 0 Then
                    ' Horizontal distance only: with Ch 3 after lastX 0 and RelX 1, Dist is 3.
                    Dist = (Ch - lastX) / RelX
                    If Ch > 0 Then
                        Slope = Math.Atan(((Le - lastY) / RelY) / ((Ch - lastX) / RelX)) / 0.0174532925199433
                    Else
                        Slope = 0 : lastY = 0
                    End If

                    lastY = Le : lastX = Ch
                    Dim newRow As DataRow
                    newRow = dt_ground.NewRow
                    newRow("Distance") = Dist
                    newRow("Slope") = Slope
                    newRow("easting") = Ea / RelX
                    newRow("northing") = No / RelY
                    newRow("clearance1") = Clear1
                    newRow("clearance2") = Clear2
                    dt_ground.Rows.Add(newRow)
                End If
            Case 2 ' chainage, level
                Dim newRow As DataRow
                newRow = dt_ground.NewRow
                ' There is no forward check in this mode, so repeated or backward points are all
                ' kept.
                newRow("chainage") = Ch / RelX
                newRow("level") = Le / RelY
                newRow("easting") = Ea / RelX
                newRow("northing") = No / RelY
                newRow("clearance1") = Clear1
                newRow("clearance2") = Clear2
                dt_ground.Rows.Add(newRow)
            Case Else
                MsgBox("Invalid GL Type")
                Exit Sub
        End Select
        Exit Sub
L0:
        MsgBox("error " & Err.Description, "putin")
    End Sub
    ''' <summary>
    ''' x1 is the pole's shifted x; y1 and y2 are the start and end y of its vertical line.
    ''' </summary>
    Private Sub PutInPole(ByRef x1 As Single, ByRef y1 As Single, ByRef y2 As Single)
        On Error GoTo L0
        Dim id As String
        Dim newrow As DataRow
        poleID += 1
        id = "Auto" & poleID.ToString
        ' Labels are looked up at the moment a pole line is read. A TEXT entity that comes later
        ' in the file than its line is not found, and the pole keeps its Auto id. A match also
        ' needs exactly the same x as the line. Empty label slots (x 0) are passed over.
        For Each p In Poles
            If p.ID IsNot Nothing AndAlso p.X = x1 Then
                id = p.ID
                Exit For
            End If
        Next

        newrow = dt_pole.NewRow
        newrow("ID") = id
        ' Distance and Easting both get the x scaled by RelX and rounded to one decimal; HeightAG
        ' and Length both get the scaled height rounded to three.
        newrow("Distance") = Math.Round(x1 / RelX, 1)
        newrow("HeightAG") = Math.Round((y2 - y1) / RelY, 3)
        newrow("Length") = Math.Round((y2 - y1) / RelY, 3)
        newrow("Sunk") = 0
        newrow("Easting") = Math.Round(x1 / RelX, 1)
        newrow("Northing") = 0
        dt_pole.Rows.Add(newrow)
        Exit Sub
L0:
        MsgBox(Err.Description, , "putinPole")
    End Sub
    ''' <summary>
    ''' An empty string gives 0; anything else is converted implicitly, so non-numeric text raises
    ''' an error that reaches GndImp's handler.
    ''' </summary>
    Function csng2(ByVal vVar As Object) As Single
        If vVar = "" Then
            csng2 = 0
        Else
            csng2 = vVar
        End If
    End Function
End Class

''' <summary>
''' Module-wide state used by GroundImport; sFile, the layer names and RelX/RelY are only read in
''' the class, never set there.
''' </summary>
Module Module2
    Public api As New PnWAPI.clsPnWAPI
    Public Clear1 As Single
    Public Clear2 As Single
    Public dt_ground As New DataTable ' distance, slope, chainage, level
    Public dt_pole As New DataTable
    Public dt_segs As New DataTable
    ''' <summary>
    ''' RelX and RelY divide every x and y written; Single division by zero gives infinity or NaN
    ''' rather than an error.
    ''' </summary>
    Public RelX As Single
    Public RelY As Single
    ''' <summary>
    ''' Compared against upper-cased layer names from the drawing.
    ''' </summary>
    Public sGndLayer As String
    Public sPoleLayer As String
    Public sFile As String
End Module
