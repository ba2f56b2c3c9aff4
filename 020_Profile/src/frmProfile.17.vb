' Exports the profile's conductor segments to an Excel sheet and handles several profile menu
' actions. Conds2Excel builds an in-memory table from dt_segments and dt_seg_attpt and calls
' InsertASpan once per span; InsertASpan hands each span row to InsertTempsForThisSpan, which adds
' one row per included temperature with its sag taken from CCTsegs. The finished table is then
' written row by row into a "Segments" sheet over OLE DB. The other handlers clear all segments,
' set or clear the third clearance line, delete a pole or snap it to the nearest ground point, and
' open related forms. Option Compare Text makes string comparisons here, such as the pole id
' matches against CCTsegs, case-insensitive.
Option Compare Text

Imports PNWCommon
Imports System.IO
Imports PNWReports
Imports System.Data
Imports System.Data.OleDb
Imports System.Reflection


Partial Public Class frmProfile
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Rows are built in the order segment, span, temperature: the first span of a segment shares
    ''' the segment's row, later spans get rows that carry only span columns, and extra temperatures
    ''' get rows that carry only temp and sag. The insert loop below uses those empty columns to
    ''' choose its SQL.
    ''' </summary>
    Private Sub Conds2Excel()
        Dim objXlConnection As OleDbConnection = Nothing
        Try

            With SaveFileDialog1
                .Filter = "Excel file (*.xls)|*.xls"
                .FileName = ""
                .ShowDialog()
            End With
            Dim sfileNm As String = SaveFileDialog1.FileName
            ' These column names are the keys the insert loop reads by name, so renaming one here
            ' means changing the matching name in the column lists below.
            Dim xldt As DataTable = New DataTable()
            With xldt.Columns
                .Add("polefrom", GetType(String))
                .Add("poleto", GetType(String))
                .Add("strsection", GetType(String))
                .Add("numwires", GetType(Single))
                .Add("cond", GetType(String))
                .Add("numspans", GetType(Single))
                .Add("distance", GetType(Single))
                .Add("MES", GetType(Single))
                .Add("tension", GetType(String))
                .Add("tensiontype", GetType(String))
                .Add("span", GetType(String))
                .Add("spanlen", GetType(Single))
                .Add("temp", GetType(Single))
                .Add("sag", GetType(Single))
            End With
            xldt.TableName = "Segments"

            Dim drSeg As DataRow
            Dim drx As DataRow
            For iSeg As Int16 = 0 To dt_segments.Rows.Count - 1
                drSeg = dt_segments.Rows(iSeg)
                drx = xldt.NewRow
                ' Attachment points come back sorted by chain, so the first and last rows are the
                ' segment's end poles. For example, 4 points give Pole from = point 1, Pole to =
                ' point 4 and 3 spans.
                Dim drsegattpts As DataRow() = dt_seg_attpt.Select("strsection='" & drSeg("strainsect") & "'", "chain")
                drx("polefrom") = drsegattpts(0)("id")
                drx("poleto") = drsegattpts(drsegattpts.Count - 1)("id")
                drx("strsection") = drSeg("strainsect")
                drx("numwires") = drSeg("numconds")
                drx("cond") = drSeg("conductor")
                drx("numspans") = drsegattpts.Count - 1
                drx("distance") = GetSegLen(drSeg("strainsect"))
                drx("MES") = drSeg("mes")
                drx("tension") = drSeg("tension")
                drx("tensiontype") = drSeg("tensionunits")
                ' The loop runs up to Count - 2 because span i joins points i and i+1. drx is not
                ' added to xldt here; InsertTempsForThisSpan adds it while handling span 0.
                For i As Int16 = 0 To drsegattpts.Count - 2
                    InsertASpan(i, xldt, drx, drsegattpts)
                Next
            Next

            ' The ACE provider treats the workbook as a database and the sheet as a table. HDR=YES
            ' makes the first sheet row hold the column names used in the SQL below.
            objXlConnection = New OleDbConnection("Provider=Microsoft.ace.OLEDB.12.0;Data Source=" & sfileNm & ";Extended Properties='Excel 8.0;HDR=YES;'")
            objXlConnection.Open()
            Dim sqlCommand As New OleDbCommand
            sqlCommand.Connection = objXlConnection
            Dim sSQL As String
            Dim dRow As DataRow
            ' Dropping an existing Segments table lets CREATE rebuild it with the current columns;
            ' the error raised when no such table exists is ignored.
            Try
                sqlCommand.CommandText = "DROP TABLE Segments;"
                sqlCommand.ExecuteNonQuery()
            Catch ex As Exception
            End Try
            
            Try
                ' If CREATE still fails, for example because the drop failed and the sheet
                ' remains, the existing rows are deleted so that the export replaces them instead
                ' of appending.
                sqlCommand.CommandText = "CREATE TABLE Segments ([Pole from] varchar(50),[Pole to] varchar(50),[Segment ID] varchar(50),[Number wires] int,Conductor varchar(50),[Number spans] int,Length single,MES single,Tension varchar(50),[Tension type] varchar(15),Span varchar(100),[Span length] single,Temperature single,Sag single);"
                sqlCommand.ExecuteNonQuery()
            Catch ex As Exception
                sqlCommand.CommandText = "DELETE FROM  Segments;"
                sqlCommand.ExecuteNonQuery()
            End Try
            For i As Int16 = 0 To xldt.Rows.Count - 1
                dRow = xldt.Rows(i)
                ' OLE DB binds "?" placeholders by position, so parameters are cleared for each
                ' row and added in the same order as the column list of the INSERT.
                sqlCommand.Parameters.Clear()
                If Not IsDBNull(dRow("polefrom")) Then
                    sSQL = "INSERT INTO  Segments ([Pole from],[Pole to],[Segment ID],[Number wires] ,conductor,[Number spans] ,length ,MES ,tension ,[Tension type] ,span ,[Span length] ,temperature ,sag ) " _
& "VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?,?);"
                    For Each sCol As String In {"polefrom", "poleto", "strsection", "numwires", "cond", "numspans", "distance", "MES", "tension", "tensiontype", "span", "spanlen", "temp", "sag"}
                        sqlCommand.Parameters.AddWithValue("?", dRow(sCol))
                    Next
                Else
                    ' Rows with no Pole from are continuation rows: span rows still carry span,
                    ' spanlen, temp and sag, while extra-temperature rows carry only temp and sag.
                    If Not IsDBNull(dRow("span")) Then
                        sSQL = "INSERT INTO  Segments (span ,[Span length] ,temperature ,sag ) " _
             & "VALUES (?,?,?,?);"
                        For Each sCol As String In {"span", "spanlen", "temp", "sag"}
                            sqlCommand.Parameters.AddWithValue("?", dRow(sCol))
                        Next
                    Else
                        sSQL = "INSERT INTO  Segments (temperature ,sag ) " _
            & "VALUES (?,?);"
                        For Each sCol As String In {"temp", "sag"}
                            sqlCommand.Parameters.AddWithValue("?", dRow(sCol))
                        Next
                    End If
                End If
                sqlCommand.CommandText = sSQL
                sqlCommand.ExecuteNonQuery()
            Next
            sqlCommand.Parameters.Clear()
            ' Trailer rows go into the first column: a blank separator row, then the project
            ' title, then a line with the current time and the licence serial.
            sqlCommand.CommandText = "INSERT INTO  Segments ([pole from]  ) VALUES ('');"
            sqlCommand.ExecuteNonQuery()
            sqlCommand.CommandText = "INSERT INTO  Segments ([pole from]  ) VALUES (?);"
            sqlCommand.Parameters.AddWithValue("?", "Conductor schedule for project: " & ProjTitle)
            sqlCommand.ExecuteNonQuery()
            sqlCommand.Parameters.Clear()
            sqlCommand.CommandText = "INSERT INTO  Segments ([pole from]  ) VALUES (?);"
            sqlCommand.Parameters.AddWithValue("?", "Created by Poles n Wires. " & Now & ". Serial No. " & Util.LicColl("serial"))
            sqlCommand.ExecuteNonQuery()
            objXlConnection.Close()
            MsgBox("Exported OK", MsgBoxStyle.Information, "Export poles")
        Catch ex As Exception
            ' Any failure, including in the dialog, table building or SQL, ends the export with a
            ' message titled by the method name.
            MsgBox(ex.Message, MsgBoxStyle.Information, MethodInfo.GetCurrentMethod().Name)
            Exit Sub
        Finally
            ' Disposing in Finally releases the connection even when an exception skipped the
            ' Close above.
            If objXlConnection IsNot Nothing Then objXlConnection.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' For span 0 the segment row itself receives the span data; every later span gets a fresh row.
    ''' Length is the chain difference rounded to 2 places, for example chains 10.0 and 55.237 give
    ''' 45.24. New rows are not added here; InsertTempsForThisSpan adds them.
    ''' </summary>
    Private Sub InsertASpan(attptcnt As Int16, Tbl As DataTable, drow As DataRow, dr_s As DataRow())
        Try
            Dim drSpn As DataRow
            If attptcnt = 0 Then
                drow("span") = dr_s(0)("id") & " - " & dr_s(1)("id")
                drow("spanlen") = Math.Round(dr_s(1)("chain") - dr_s(0)("chain"), 2)
                InsertTempsForThisSpan(drow, Tbl, dr_s(0)("id"), dr_s(1)("id"), CStr(drow("strsection")))
            Else
                drSpn = Tbl.NewRow
                drSpn("span") = dr_s(attptcnt)("id") & " - " & dr_s(attptcnt + 1)("id")
                drSpn("spanlen") = Math.Round(dr_s(attptcnt + 1)("chain") - dr_s(attptcnt)("chain"), 2)
                InsertTempsForThisSpan(drSpn, Tbl, dr_s(attptcnt)("id"), dr_s(attptcnt + 1)("id"), CStr(drow("strsection")))
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, MethodInfo.GetCurrentMethod().Name)
            Exit Sub
        End Try
    End Sub
    Private Sub InsertTempsForThisSpan(adatarw As DataRow, tbl As DataTable, Lpole As String, Rpole As String, SS As String)
        Try

            Dim dr As DataRow
            ' Only temperatures flagged include for this strain section are used, sorted
            ' ascending. The first goes on the row passed in, and each remaining one gets its own
            ' row. For example, temps 5, 15 and 50 give the span row at 5 plus two rows for 15 and
            ' 50.
            Dim Temps As DataRow() = dt_seg_temps.Select("strsection='" & SS & "' AND include", "temp")
            adatarw("temp") = Temps(0)("temp")
            ' CCTsegs is scanned with 1-based indexes for the first entry matching left pole,
            ' right pole and temperature. If none matches, sag stays DBNull.
            For i As Int16 = 1 To CCTsegs.Count
                Dim senp As CCTDetails = CCTsegs(i)
                If senp.LPole = Lpole And senp.rPole = Rpole And senp.Temp = Temps(0)("temp") Then
                    adatarw("sag") = Math.Round(senp.Sag, 2)
                    Exit For
                End If
            Next

            ' The passed row is added only after temp and sag are set, and before the extra
            ' temperature rows, so each span's temperatures stay grouped under it.
            tbl.Rows.Add(adatarw)
            For j As Int16 = 1 To Temps.Count - 1
                dr = tbl.NewRow
                dr("temp") = Temps(j)("temp")
                For i As Int16 = 1 To CCTsegs.Count
                    Dim senp As CCTDetails = CCTsegs(i)
                    If senp.LPole = Lpole And senp.rPole = Rpole And senp.Temp = Temps(j)("temp") Then
                        dr("sag") = Math.Round(senp.Sag, 2)
                        Exit For
                    End If
                Next
                tbl.Rows.Add(dr)

            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub
     

    Private Sub PolePositionsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PolePositionsToolStripMenuItem.Click
        PolesPositions2Excel()
    End Sub


    Private Sub DeleteAllSegmentsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteAllSegmentsToolStripMenuItem.Click
        Try

            ' Only Yes proceeds; No and Cancel both leave the data untouched.
            Dim iPoles As MsgBoxResult = MsgBox("Are you sure you want to delete all segments?", MsgBoxStyle.YesNoCancel, "Delete")
            If iPoles = MsgBoxResult.Yes Then
                ' All four segment tables are cleared together, and DrawPic is called with no
                ' selection to redraw the profile without them.
                dt_segments.Rows.Clear()
                dt_seg_attpt.Rows.Clear()
                dt_seg_temps.Rows.Clear()
                dt_cctLabels.Rows.Clear()
                DrawPic(Nothing, "")
            Else
                Exit Sub
            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, MethodInfo.GetCurrentMethod().Name)
            Exit Sub
        End Try
    End Sub


    Private Sub SelectLoadCasesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectLoadCasesToolStripMenuItem.Click
        Dim thTips As New frmTipLoadCases
        thTips.ShowDialog()
        thTips.Dispose()
    End Sub

    Private Sub SetThirdClearanceLineToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SetThirdClearanceLineToolStripMenuItem.Click
        Try

            Dim v As Single
            Dim currVal As Single = Line3rd
            ' The InputBox string is converted implicitly to Single. A non-numeric entry,
            ' including an empty one, fails conversion and is reported by the Catch.
            v = InputBox("Enter clearance height", "Third clearance line", Line3rd.ToString)
            ' The profile is redrawn only for a positive height that differs from the current one,
            ' so zero stays reserved for the cleared state used below.
            If v > 0 And v <> currVal Then
                Line3rd = v
                RefreshProfile("")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub ClearThirdClearanceLineToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearThirdClearanceLineToolStripMenuItem.Click
        ' Zero is the value that means no third line, which the input handler above never accepts.
        Line3rd = 0
        RefreshProfile("")
    End Sub

    Private Sub ReportDetailsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReportDetailsToolStripMenuItem.Click
        SetPrintSpanDetails(True)
    End Sub

    Private Sub OtherObjectToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OtherObjectToolStripMenuItem.Click
        Dim frmObjct As New frmObject
        frmObjct.Show()
    End Sub


    Private Sub DeletePoleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeletePoleToolStripMenuItem.Click
        Try
            Dim iPoles As MsgBoxResult = MsgBox("Are you sure you want to delete pole " & ChosenPole & "?", MsgBoxStyle.YesNoCancel, "Delete pole")
            If iPoles = MsgBoxResult.Yes Then
                ' The pole is removed by DeletePole and the profile is then redrawn so the display
                ' matches the data.
                DeletePole(ChosenPole)
                RefreshProfile("")
            Else
                Exit Sub
            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, MethodInfo.GetCurrentMethod().Name)
            Exit Sub
        End Try
    End Sub

    Private Sub SnapPoleLeftToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SnapPoleLeftToolStripMenuItem.Click
        SnapPole(ChosenPole, True)
    End Sub
    ''' <summary>
    ''' The pole's distance is looked up, and ground points strictly to one side are taken sorted by
    ''' chainage. Left takes the last one, the nearest below; right takes the first, the nearest
    ''' above. For example, a pole at 40 with ground at 30, 38 and 45 snaps to 38 or 45.
    ''' </summary>
    Private Sub SnapPole(sID As String, bLeft As Boolean)
        Try

            Dim drs As DataRow()
            ' Apostrophes in the id are doubled so the Select filter's string literal stays
            ' intact.
            drs = dt_profpoles.Select("id='" & sID.Replace("'", "''") & "'")
            If bLeft Then
                ' Invariant culture keeps the decimal point a "." so the filter expression parses
                ' the same under any regional setting.
                drs = dt_gnd.Select("chainage<" & Convert.ToString(drs(0)("distance"), System.Globalization.CultureInfo.InvariantCulture), "chainage")
            Else
                drs = dt_gnd.Select("chainage>" & Convert.ToString(drs(0)("distance"), System.Globalization.CultureInfo.InvariantCulture), "chainage")
            End If
            Dim singleX As Single
            If bLeft Then
                singleX = drs(drs.Count - 1)("chainage")
            Else
                singleX = drs(0)("chainage")
            End If
            ' A pole already standing at the target chainage blocks the move, so two poles never
            ' share one position.
            drs = dt_profpoles.Select("distance=" & singleX.ToString(System.Globalization.CultureInfo.InvariantCulture))
            If drs.Count > 0 Then
                MsgBox("Pole cannot be moved to that position", MsgBoxStyle.Information, "Snap pole")
                Exit Sub
            End If
            MoveaPole(sID, singleX)
            RefreshProfile("")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, MethodInfo.GetCurrentMethod().Name)
            Exit Sub
        End Try
    End Sub
    Private Sub SnapPoleRightToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SnapPoleRightToolStripMenuItem.Click
        SnapPole(ChosenPole, False)
    End Sub

    Private Sub RetensionSpanToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles RetensionfromRclickmenu.Click
        RetensionSpan()
    End Sub

    Private Structure SelItem
        Dim Type As String
        Dim X As Single
        Dim CCTDet As CCTDetails
    End Structure

End Class
