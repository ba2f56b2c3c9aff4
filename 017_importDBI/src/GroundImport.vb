' Reads survey shots from the "groundline" sheet of an Excel workbook and turns each row's
' distance, bearing and inclination into easting, northing and height, building up a 3D chainage
' as it goes. GndImp first calls CreateDB to rebuild the tables and reads the two clearance
' options. It then fills the ground table through Putin, starting with a zero origin row, and
' fills the pole table through PutinPole for rows that carry a pole ID and a positive height. The
' shared RelOne and HorAngle settings control how each shot is converted. The tables are returned
' as a Collection in the order ground, pole, segment.
Option Compare Text

Imports PnWAPI

Public Class GroundImport : Implements PnWAPI.Interfaces.GroundImport

    Private api As New clsPnWAPI

    ''' <summary>
    ''' Read from the profiler options in GndImp and copied unchanged into every ground row by
    ''' Putin.
    ''' </summary>
    Dim Clear1 As Single
    Dim Clear2 As Single

    ''' <summary>
    ''' CreateDB replaces these on every GndImp call, so a retry after an error starts with empty
    ''' tables.
    ''' </summary>
    Dim dt_ground As New DataTable
    Dim dt_pole As New DataTable
    Dim dt_segs As New DataTable

    Dim iCnt As Integer  ' line on spreadsheet being imported
    Dim f1 As IO.StreamReader
    Dim sValue As String, sCode As String
    Dim sEntType As String  'point, line, poly etc
    Dim lnCnt As Integer

    ''' <summary>
    ''' Returns Nothing if the inclination check fails or an exception is caught, because the return
    ''' value is only set after the loop ends.
    ''' </summary>
    Function GndImp() As Collection Implements PnWAPI.Interfaces.GroundImport.GndImp
        Dim formDBI As New frmDBI
        Dim i As Integer
        Dim excelconn As OleDb.OleDbConnection = Nothing

        Try   'maybe needed if user tries to retry after unfixing error
            CreateDB()
            Dim CntGnd As Integer = 0
            Clear1 = api.GetPnWOpt("profiler", "clear1")
            Clear2 = api.GetPnWOpt("profiler", "clear2")
            Dim lastE, lastN As Double
            lastE = 0 : lastN = 0
            ' If the dialog is cancelled, FileName stays empty and the extension test below fails,
            ' so empty tables with only columns are returned.
            With formDBI.OpenFileDialog1
                .Filter = "Excel file (*.xls,*.xlsx)|*.xls;*.xlsx"
                .FileName = ""
                .CheckFileExists = True
                .ShowDialog()
            End With
            Dim strFileName As String = formDBI.OpenFileDialog1.FileName
            ' progress bar 
            formDBI.ShowDialog()
            formDBI.Close()
            formDBI.Dispose()
            'max number of columns that will be read from spreadsheet
            Dim lastCol As Short = 2  'default two columns
            ' Option Compare Text makes this test case-insensitive, so ".XLSX" is also accepted.
            If IO.Path.GetExtension(strFileName) = ".xls" Or IO.Path.GetExtension(strFileName) = ".xlsx" Then
                ' HDR=NO reads the first sheet row as data, which is why the loop below starts at
                ' index 1.
                excelconn = New OleDb.OleDbConnection("Provider=Microsoft.ace.OLEDB.12.0;Data Source=" & strFileName & _
                ";Extended Properties='Excel 12.0;HDR=NO;'") : excelconn.Open()
                ' The workbook must contain a sheet named groundline, otherwise Fill throws and
                ' the Catch reports the error.
                Dim adapter As New OleDb.OleDbDataAdapter("select * from [groundline$]", excelconn)
                Dim ds As New DataSet
                adapter.Fill(ds)
                ' lastCol is always 2 here, so the origin row (chainage 0, level 0 at 0,0) is
                ' always the first ground row.
                If lastCol = 2 Then
                    Putin(dt_ground, 0.0, 0.0, 0.0, 0.0)
                End If
                Dim PtsE, PtsN, Ht, Ch, cumCh As Double
                cumCh = 0
                For i = 1 To ds.Tables(0).Rows.Count - 1 : Dim col As DataRow = ds.Tables(0).Rows(i)
                    ' Rows with an empty distance cell are skipped without moving the previous
                    ' point.
                    If col(0) IsNot DBNull.Value Then
                        Dim numparams As Integer = col.Table.Columns.Count
                        CntGnd += 1
                        Dim dCh, dLvl, PlantHt As Double
                        dCh = col(1)
                        ' Wraps the bearing into 0..360, for example 370 becomes 10 and -30
                        ' becomes 330.
                        While dCh > 360 : dCh -= 360 : End While : While dCh < 0 : dCh += 360 : End While
                        Dim Distance As Double = col(0)
                        Dim inc As Single = col(2)
                        ' The accepted range is centred on HorAngle: 0 allows -90..90 and 90
                        ' allows 0..180; exiting here still runs Finally, which closes the
                        ' connection.
                        If inc < HorAngle - 90 Or inc > HorAngle + 90 Then
                            MsgBox("Inclination angle must be between " & HorAngle - 90 & " and " & HorAngle + 90 & " degrees",
                                   MsgBoxStyle.Critical, "Importing")
                            Exit Function
                        End If
                        ' Moves a reading taken with 90 as horizontal onto the 0-horizontal scale,
                        ' for example 100 becomes 10 degrees up.
                        If HorAngle = 90 Then inc -= 90
                        ' Bearing is measured from the east axis toward north: distance 10,
                        ' bearing 90, inclination 0 gives E 0, N 10, height 0; in this branch the
                        ' shot is not added to the previous point.
                        If RelOne = True Then   'distance measured from previous point
                            PtsE = Distance * Math.Cos(dCh * Math.PI / 180) * Math.Cos(inc * Math.PI / 180)
                            PtsN = Distance * Math.Sin(dCh * Math.PI / 180) * Math.Cos(inc * Math.PI / 180)
                            Ht = Distance * Math.Sin(inc * Math.PI / 180)
                        Else
                            ' In this branch the shot is offset from the previous point and
                            ' previous height, so the coordinates accumulate along the traverse.
                            PtsE = Distance * Math.Cos(dCh * Math.PI / 180) * Math.Cos(inc * Math.PI / 180) + lastE
                            PtsN = Distance * Math.Sin(dCh * Math.PI / 180) * Math.Cos(inc * Math.PI / 180) + lastN
                            Ht = Distance * Math.Sin(inc * Math.PI / 180) + PlantHt
                        End If
                        Dim dx, dy, dsq As Double
                        dx = PtsE - lastE
                        dy = PtsN - lastN
                        ' PlantHt still holds the previous height here, so this is the slope
                        ' length of the step: moving from (0,0,0) to (3,4,0) adds 5 to the
                        ' chainage.
                        dsq = dx * dx + dy * dy + (Ht - PlantHt) * (Ht - PlantHt)
                        Ch += Math.Sqrt(dsq)
                        lastE = PtsE
                        lastN = PtsN
                        PlantHt = Ht
                        cumCh = Ch
                        Putin(dt_ground, Ch, Ht, PtsE, PtsN)
                        Dim PoleHt, PoleLength, plantAttachHt As Single
                        PoleHt = 0.0 : PoleLength = 0.0
                        plantAttachHt = 0.0
                        ' Optional columns 4, 5 and 6 hold height above ground, overall length and
                        ' plant attachment height; the column-count checks allow shorter sheets,
                        ' and blank cells leave the value at 0.
                        If numparams > 4 Then
                            If col(4) IsNot DBNull.Value Then
                                If Len(col(4) & "") > 0 Then PoleHt = col(4)
                            End If
                        End If
                        If numparams > 5 Then
                            If col(5) IsNot DBNull.Value Then
                                If Len(col(5) & "") > 0 Then PoleLength = col(5)
                            End If
                        End If
                        If numparams > 6 Then
                            If col(6) IsNot DBNull.Value Then
                                If Len(col(6) & "") > 0 Then plantAttachHt = col(6)
                            End If
                        End If
                        ' Derives whichever value is missing: height 9 with length 11 gives
                        ' attachment 2, and height 9 with attachment 2 gives length 11; if both
                        ' are 0, length equals height, so Sunk becomes 0.
                        If PoleLength <> 0 And plantAttachHt = 0 Then plantAttachHt = PoleLength - PoleHt
                        If plantAttachHt <> 0 And PoleLength = 0 Then PoleLength = PoleHt + plantAttachHt
                        If PoleLength = 0 And plantAttachHt = 0 Then PoleLength = PoleHt
                        If numparams > 3 Then
                            If col(3) IsNot DBNull.Value Then
                                If col(3).ToString() <> "" Then
                                    Dim Pole As String = col(3)
                                    ' A pole row is only written when column 3 has an ID and the
                                    ' height above ground is positive; its distance is the
                                    ' chainage just reached.
                                    If Val(PoleHt) > 0 Then PutinPole(dt_pole, cumCh, PtsE, PtsN, Pole, PoleHt, PoleLength)
                                End If
                            End If
                        End If
                    End If
                Next
                excelconn.Close()
            End If  'not Excel
            ' Collection is 1-based, so callers find ground at 1, poles at 2 and segments at 3.
            Dim col1 As New Collection
            col1.Add(dt_ground)
            col1.Add(dt_pole)
            col1.Add(dt_segs)
            GndImp = col1
        Catch ex As Exception
            ' Reports the loop index at the time of failure; it stays 0 if the error happened
            ' before the loop.
            MsgBox("Error loading groundline/profilepole data" & vbNewLine _
                   & "Error: " & ex.Message & vbNewLine _
                   & "Data being processed: row " & i.ToString, MsgBoxStyle.Critical, "Importing")
        Finally
            ' Runs on every exit path, including the early Exit Function after a bad inclination.
            If excelconn IsNot Nothing Then excelconn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Sets only the identity, position and length columns; the stay columns take the defaults from
    ''' CreateDB, and Sunk is length minus height, for example 11 - 9 = 2.
    ''' </summary>
    Private Sub PutinPole(ByRef dt_p As DataTable, ByVal ch As Single, ByVal E As Double, ByVal N As Double, ByVal stuID As String,
                              ByVal PoleHt As Single, ByVal PoleLength As Single)
        Dim dr As DataRow = dt_p.NewRow
        dr("ID") = stuID
        dr("Distance") = Math.Round(ch, 2)
        dr("HeightAG") = PoleHt
        dr("Length") = PoleLength
        dr("Sunk") = Math.Round((PoleLength - PoleHt), 2)
        dr("Easting") = Math.Round(E, 2)
        dr("Northing") = Math.Round(N, 2)
        dt_p.Rows.Add(dr)
    End Sub

    ''' <summary>
    ''' The lowercase names still resolve because DataTable column lookup falls back to a
    ''' case-insensitive match; Distance, Slope and Comment are left null.
    ''' </summary>
    Private Sub Putin(ByRef dt_gnd As DataTable, ByVal Ch As Single, ByVal level As Single, _
                       ByVal E As Double, ByVal N As Double)
        Dim dr As DataRow
        dr = dt_gnd.NewRow
        dr("chainage") = Math.Round(Ch, 2)
        dr("level") = Math.Round(level, 2)
        dr("easting") = Math.Round(E, 2)
        dr("northing") = Math.Round(N, 2)
        dr("clearance1") = Clear1
        dr("clearance2") = Clear2
        dt_gnd.Rows.Add(dr)
    End Sub

    ''' <summary>
    ''' Text shown to the host application to describe this importer.
    ''' </summary>
    Function Desc() As String Implements PnWAPI.Interfaces.GroundImport.Desc
        Desc = "Import distance/bearing/inclination/pole data"
    End Function

    'create the output format tables (ground and poles)
    Private Sub CreateDB()
        ' Errors are only shown in a message and not rethrown, so GndImp carries on with whatever
        ' tables exist.
        Try
            Dim col1() As DataColumn = { _
                                  New DataColumn("Distance", System.Type.GetType("System.Single")), _
                                  New DataColumn("Slope", System.Type.GetType("System.Single")), _
                                  New DataColumn("Chainage", System.Type.GetType("System.Single")), _
                                  New DataColumn("Level", System.Type.GetType("System.Single")), _
                                  New DataColumn("Clearance1", System.Type.GetType("System.Single")), _
                                  New DataColumn("Clearance2", System.Type.GetType("System.Single")), _
                                  New DataColumn("Easting", System.Type.GetType("System.Double")), _
                                  New DataColumn("Northing", System.Type.GetType("System.Double")), _
                                New DataColumn("Comment", System.Type.GetType("System.String"))}
            'for clearance
            dt_ground = New DataTable  'ground and conductors
            For Each dr1 As DataColumn In col1
                dt_ground.Columns.Add(dr1)
            Next
            Dim col2() As DataColumn = {
                New DataColumn("ID", GetType(String)),
                New DataColumn("Distance", GetType(Single)),
                New DataColumn("HeightAG", GetType(Single)),
                New DataColumn("Length", GetType(Single)),
                New DataColumn("Sunk", GetType(Single)),
                New DataColumn("Easting", GetType(Double)),
                New DataColumn("Northing", GetType(Double)),
                New DataColumn("structure", GetType(String)),
                New DataColumn("strOrient", GetType(Single)),
                    New DataColumn("foundationCode", GetType(String)),
                    New DataColumn("soilCode", GetType(String)),
                    New DataColumn("glDiameter", GetType(Single)),
                    New DataColumn("poleMountPlant", GetType(String)),
                    New DataColumn("numConstructions", GetType(Long)),
                    New DataColumn("constrCode", GetType(String)),
                    New DataColumn("attachHt", GetType(String)),
                    New DataColumn("constrOrient", GetType(String)),
                    New DataColumn("constrVoltage", GetType(String)),
                    New DataColumn("remarks", GetType(String)),
                    New DataColumn("plantAttachHt", GetType(Single)),
                    New DataColumn("plantOrient", GetType(Single)),
                    New DataColumn("colour", GetType(Long)),
                    New DataColumn("dwghdl", GetType(Integer)),
                    New DataColumn("photo", GetType(String)),
                    New DataColumn("stayed", GetType(Boolean)),
                    New DataColumn("staydir", GetType(Single)),
                    New DataColumn("stayht", GetType(Single)),
                           New DataColumn("stayangle", GetType(Single)),
                           New DataColumn("diam", GetType(Single))}
            ' Shares the Distance, Easting and Northing column names with the ground table, but
            ' Distance here is the chainage at the pole.
            dt_pole = New DataTable 'poles
            For Each dr2 As DataColumn In col2
                Dim Name As String = dr2.ColumnName
                ' Under Option Compare Text, "id" matches "ID", so the ID column is unique and a
                ' repeated pole ID makes PutinPole throw, which ends up in GndImp's Catch.
                Select Case Name
                    Case "stayht", "stayangle", "staydir"
                        ' Defaults mean pole rows added without stay data hold 0 and False instead
                        ' of DBNull.
                        dr2.DefaultValue = 0
                    Case "stayed"
                        dr2.DefaultValue = False
                    Case "id"
                        dr2.Unique = True
                End Select
                dt_pole.Columns.Add(dr2)
            Next
        Catch ex As Exception
            MsgBox(ex.Message, , "CreateDB")

        End Try
    End Sub

End Class
