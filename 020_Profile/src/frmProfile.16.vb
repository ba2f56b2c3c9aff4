' Exports pole data from the profile form into an Excel .xls workbook through the ACE OLE DB
' provider, treating a worksheet named Poles as a SQL table. Poles2Excel first flattens the poles
' in dt_profpoles, and their constructions from dt_constr, into a staging DataTable. It then drops
' and recreates the sheet, or clears it, and inserts one row per staging row followed by three
' footer rows. PolesPositions2Excel follows the same sequence but writes only ID, easting,
' northing and elevation. The conductor schedule menu item hands off to Conds2Excel.
Option Compare Text

Imports PNWCommon
Imports CustomControls
Imports CrossSectionX
Imports PNWReports
Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.DocumentObjectModel.Tables
Imports MigraDoc.Rendering

Partial Public Class frmProfile
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes a pole schedule in which each construction gets its own spreadsheet row. For example,
    ''' pole P1 with heightag 12 and constructions at attht 11.5 and 9.8 yields two rows. The first
    ''' is P1's own row with the 11.5 construction and disttip 0.5. The second has a null id and
    ''' carries only the 9.8 construction with disttip 2.2.
    ''' </summary>
    Private Sub Poles2Excel()
        Try

            ' The .xls filter matches the Excel 8.0 format named in the connection string below.
            With SaveFileDialog1
                .Filter = "Excel file (*.xls)|*.xls"
                .FileName = ""
                .ShowDialog()
            End With

            Dim fname As String = SaveFileDialog1.FileName

            ' Staging table whose typed columns convert the source values as they are assigned.
            Dim PoleLayers As DataTable = New DataTable
            With PoleLayers
                .Columns.Add("id", GetType(String))
                .Columns.Add("ht", GetType(Single))
                .Columns.Add("len", GetType(Single))
                .Columns.Add("sunk", GetType(Single))
                .Columns.Add("poletype", GetType(String))
                .Columns.Add("chainage", GetType(Single))
                .Columns.Add("orientation", GetType(Single))
                .Columns.Add("construction", GetType(String))
                .Columns.Add("attht", GetType(Single))
                .Columns.Add("disttip", GetType(Single))
                .Columns.Add("easting", GetType(Double))
                .Columns.Add("northing", GetType(Double))
                .Columns.Add("elevation", GetType(Single))

                .TableName = "poles"

            End With

            Dim drow As DataRow
            Dim dr As DataRow
            Dim DataRows() As DataRow


            For j As Int16 = 0 To dt_profpoles.Rows.Count - 1
                dr = dt_profpoles.Rows(j)
                drow = PoleLayers.NewRow
                'find first line of pole
                drow("id") = dr("id")

                drow("ht") = dr("heightag")
                drow("len") = dr("length")
                drow("sunk") = dr("sunk")
                drow("poletype") = dr("structure")
                drow("chainage") = dr("distance")
                drow("orientation") = dr("strorient")
                drow("easting") = dr("easting")
                drow("northing") = dr("northing")
                ' Elevation is read from GLHeight at the pole's distance along the profile, not
                ' from a stored column.
                drow("elevation") = GLHeight(dr("distance"))

                ' Single quotes in the id are doubled so the filter expression still parses.
                ' Sorting by attht descending puts the highest attachment at index 0.
                DataRows = dt_constr.Select("pole='" & dr("id").ToString.Replace("'", "''") & "'", "attht DESC")
                If DataRows.Count > 0 Then
                    ' The topmost construction shares the pole's own row.
                    drow("construction") = DataRows(0)("code")
                    drow("attht") = DataRows(0)("attht")
                    ' disttip is the height above ground minus the attachment height, rounded to
                    ' two decimals.
                    drow("disttip") = System.Math.Round(dr("heightag") - DataRows(0)("attht"), 2)
                    PoleLayers.Rows.Add(drow)
                    ' Further constructions get rows whose id is left null, which the insert loop
                    ' uses to write only the construction columns.
                    For i As Int16 = 1 To DataRows.Count - 1
                        drow = PoleLayers.NewRow
                        drow("construction") = DataRows(i)("code")
                        drow("attht") = DataRows(i)("attht")
                        drow("disttip") = System.Math.Round(dr("heightag") - DataRows(i)("attht"), 2)
                        PoleLayers.Rows.Add(drow)
                    Next
                Else
                    ' Set to an empty string rather than left null so the Length test in the
                    ' insert loop picks the no-construction insert.
                    drow("construction") = ""
                    PoleLayers.Rows.Add(drow)
                End If

            Next

            ' HDR=YES makes the first sheet row hold the column names that CREATE TABLE defines.
            Dim cnstring As String = "Provider=Microsoft.ace.OLEDB.12.0;" & "Data Source=" & fname & ";Extended Properties='Excel 8.0;HDR=YES;'"
            Dim sqlstring As String
            Dim values() As Object

            Using con As OleDb.OleDbConnection = New OleDb.OleDbConnection(cnstring)
                con.Open()

                Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand
                cmd.Connection = con

                ' Failure here is ignored, so a workbook without a Poles sheet still proceeds to
                ' CREATE.
                Try
                    cmd.CommandText = "DROP TABLE Poles;"
                    cmd.ExecuteNonQuery()
                Catch ex As Exception

                End Try

                ' If creation fails, the existing Poles table is emptied instead, so the inserts
                ' below still have a target.
                Try
                    cmd.CommandText = "CREATE TABLE Poles (ID VARCHAR(50) ,[Pole Type] varchar(100), Chainage single,Height single, Length single,Sunk single,Construction varchar(50),[Attach Ht] single,[Distance from Tip] single,Easting double,Northing double,Elevation single);"
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    cmd.CommandText = "DELETE FROM  Poles;"
                    cmd.ExecuteNonQuery()
                End Try

                For i As Short = 0 To PoleLayers.Rows.Count - 1
                    dr = PoleLayers.Rows(i)
                    ' Three row shapes are written: a pole with a construction, a pole without one
                    ' (construction columns omitted), and a continuation row carrying only
                    ' construction data.
                    If Not IsDBNull(dr("id")) Then
                        If dr("construction").ToString.Length > 0 Then
                            sqlstring = "INSERT INTO  Poles (ID ,[pole type],chainage,Height , Length , Sunk,construction,[attach ht],[distance from tip],easting,northing,elevation) VALUES (?,?,?,?,?,?,?,?,?,?,?,?);"
                            values = New Object() {dr("id"), dr("poletype"), dr("chainage"), dr("ht"), dr("len"), dr("sunk"), dr("construction"), dr("attht"), dr("disttip"), dr("easting"), dr("northing"), dr("elevation")}
                        Else
                            sqlstring = "INSERT INTO  Poles (ID ,[pole type],chainage,Height , Length , Sunk,easting,northing,elevation) VALUES (?,?,?,?,?,?,?,?,?);"
                            values = New Object() {dr("id"), dr("poletype"), dr("chainage"), dr("ht"), dr("len"), dr("sunk"), dr("easting"), dr("northing"), dr("elevation")}
                        End If
                    Else
                        sqlstring = "INSERT INTO  Poles (construction,[attach ht],[distance from tip]) VALUES (?,?,?);"
                        values = New Object() {dr("construction"), dr("attht"), dr("disttip")}
                    End If
                    cmd.CommandText = sqlstring
                    ' OLE DB parameters are positional, so the order of values must match the ?
                    ' placeholders. The parameters are cleared each time so earlier rows' values
                    ' do not accumulate.
                    cmd.Parameters.Clear()
                    For Each value As Object In values
                        cmd.Parameters.AddWithValue("?", value)
                    Next
                    cmd.ExecuteNonQuery()
                Next
                ' Footer rows go into the ID column: a blank separator, the project title, then a
                ' stamp with the current time and the serial from LicColl. Parameters are cleared
                ' because this statement has no placeholders.
                cmd.Parameters.Clear()
                cmd.CommandText = "INSERT INTO  Poles (ID  ) VALUES ('');"
                cmd.ExecuteNonQuery()

                cmd.CommandText = "INSERT INTO  Poles (ID  ) VALUES (?);"
                cmd.Parameters.AddWithValue("?", "Pole schedule for project: " & ProjTitle)
                cmd.ExecuteNonQuery()

                ' Cleared again so the stamp statement gets exactly one parameter.
                cmd.Parameters.Clear()
                cmd.CommandText = "INSERT INTO  Poles (ID  ) VALUES (?);"
                cmd.Parameters.AddWithValue("?", "Created by Poles n Wires. " & Now() & ". Serial No. " & LicColl("serial"))
                cmd.ExecuteNonQuery()
                con.Close()
            End Using

            MsgBox("Exported OK", MsgBoxStyle.Information, "Export poles")

        Catch ex As Exception
            ' Any failure shows its message, titled with this method's name obtained by
            ' reflection.
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Sub

    ''' <summary>
    ''' Writes one row per pole with only position and ground elevation. It reuses the sheet name
    ''' Poles, so it replaces whatever either export wrote there before.
    ''' </summary>
    Private Sub PolesPositions2Excel()
        Try

            With SaveFileDialog1
                .Filter = "Excel file (*.xls)|*.xls"
                .FileName = ""
                .ShowDialog()
            End With

            Dim fname As String = SaveFileDialog1.FileName

            Dim PoleData As DataTable = New DataTable
            With PoleData
                .Columns.Add("id", GetType(String))
                .Columns.Add("easting", GetType(Double))
                .Columns.Add("northing", GetType(Double))
                .Columns.Add("elevation", GetType(Single))

                .TableName = "Poles"

            End With

            Dim drow As DataRow
            Dim dr As DataRow


            ' No constructions are involved, so every staging row carries its pole id.
            For j As Int16 = 0 To dt_profpoles.Rows.Count - 1
                dr = dt_profpoles.Rows(j)
                drow = PoleData.NewRow
                'find first line of pole
                drow("id") = dr("id")
                drow("easting") = dr("easting")
                drow("northing") = dr("northing")
                ' Elevation comes from GLHeight at the pole's distance, as in Poles2Excel.
                drow("elevation") = GLHeight(dr("distance"))
                PoleData.Rows.Add(drow)
            Next

            Dim cnstring As String = "Provider=Microsoft.ace.OLEDB.12.0;" & "Data Source=" & fname & ";Extended Properties='Excel 8.0;HDR=YES;'"
            Dim sqlstring As String

            Using con As OleDb.OleDbConnection = New OleDb.OleDbConnection(cnstring)
                con.Open()

                Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand
                cmd.Connection = con

                Try
                    cmd.CommandText = "DROP TABLE Poles;"
                    cmd.ExecuteNonQuery()
                Catch ex As Exception

                End Try

                Try
                    ' Narrower schema than the full schedule. The same drop, create-or-clear
                    ' sequence applies.
                    cmd.CommandText = "CREATE TABLE Poles (ID VARCHAR(50) ,Easting double,Northing double,Elevation single);"
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    cmd.CommandText = "DELETE FROM  Poles;"
                    cmd.ExecuteNonQuery()
                End Try

                For i As Short = 0 To PoleData.Rows.Count - 1
                    dr = PoleData.Rows(i)

                    sqlstring = "INSERT INTO  Poles (ID ,easting,northing,elevation) VALUES (?,?,?,?);"

                    cmd.CommandText = sqlstring
                    cmd.Parameters.Clear()
                    ' The four values follow the placeholder order in sqlstring.
                    For Each value As Object In New Object() {dr("id"), dr("easting"), dr("northing"), dr("elevation")}
                        cmd.Parameters.AddWithValue("?", value)
                    Next
                    cmd.ExecuteNonQuery()
                Next
                ' Same footer as the pole schedule, with a different title line.
                cmd.Parameters.Clear()
                cmd.CommandText = "INSERT INTO  Poles (ID  ) VALUES ('');"
                cmd.ExecuteNonQuery()

                cmd.CommandText = "INSERT INTO  Poles (ID  ) VALUES (?);"
                cmd.Parameters.AddWithValue("?", "Pole positions schedule for project: " & ProjTitle)
                cmd.ExecuteNonQuery()

                cmd.Parameters.Clear()
                cmd.CommandText = "INSERT INTO  Poles (ID  ) VALUES (?);"
                cmd.Parameters.AddWithValue("?", "Created by Poles n Wires. " & Now() & ". Serial No. " & LicColl("serial"))
                cmd.ExecuteNonQuery()
                con.Close()
            End Using

            MsgBox("Exported OK", MsgBoxStyle.Information, "Export pole positions")

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Sub

    ''' <summary>
    ''' Menu handler that only delegates to Conds2Excel.
    ''' </summary>
    Private Sub ConductorScheduleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConductorScheduleToolStripMenuItem.Click
        Conds2Excel()
    End Sub
End Class
