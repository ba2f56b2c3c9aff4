' Partial form code that saves the selected loads when focus leaves, writes the form's data to a
' temporary .pnwx file before closing, and imports tip loads from an Excel sheet. The import opens
' the workbook through OLE DB, reads the sheet into a DataTable, clears the form, then walks the
' rows. Rows marked "N" become new dt_Tip rows. Any other row fills the stay fields. Each row has
' its own error handler, so one bad row does not stop the rest.
Option Compare Text
Imports System.Data.OleDb
Partial Public Class frmTipLoad
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The form and the load grid both call SaveSelectedLoads on losing focus, so grid edits are
    ''' stored before the user moves elsewhere.
    ''' </summary>
    Private Sub frmTipLoad_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        SaveSelectedLoads()
    End Sub

    Private Sub dgLoads_LostFocus(sender As Object, e As EventArgs) Handles dgLoads.LostFocus
        SaveSelectedLoads()
    End Sub

    Private Sub SaveDataToProfileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveDataToProfileToolStripMenuItem.Click
        ' GetTempFileName creates an empty file, which is deleted at once; the data goes to that
        ' name with ".pnwx" appended.
        Dim tmpName As String = IO.Path.GetTempFileName
        IO.File.Delete(tmpName)
        Dim fName As String = tmpName & ".pnwx"
        SavetoXML(fName)
        ' The file name, the flag and the panel text are stored in fields before Close, so they
        ' stay available once the form has closed.
        mSavedFileName = fName
        mUserCLickedSaveDatatoProfiler = True
        mHTMLpanelText = HtmlPanel1.Text
        Me.Close()
    End Sub

    Private Sub ImportFromExcelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportFromExcelToolStripMenuItem.Click
        ImportFromExcel()
    End Sub

    Private Sub ImportFromExcel()
        Dim dr As DataRow, newRow As DataRow
        Dim dt As New DataTable
        Dim conn As OleDbConnection = Nothing
        Dim da As OleDbDataAdapter
        Dim ds As DataSet
        Dim ht1 As Single, ht2 As Single, sag As Single
        Dim cond As String
        Dim parm2 As Single
        Dim fileName As String
        Dim parm3 As Single, parm1 As Single, spanLen As Single, tension As Single
        Dim rowNo As Short

        Try
            With OpenFileDialog1
                .Filter = "Excel file|*.xls;*.xlsx"
                .DefaultExt = "xls"
                If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
                If .FileName = "" Then Exit Sub
                fileName = .FileName
            End With

            ' HDR=YES makes the sheet's first row the column headers, so data starts on the second
            ' sheet row. IMEX=1 makes the ACE provider read mixed-type columns as text. The query
            ' reads only the range A1:Z2000.
            conn = New OleDbConnection("Provider=Microsoft.ace.OLEDB.12.0;Data Source=" & fileName & ";Extended Properties='Excel 12.0;IMEX=1;HDR=YES;'")
            conn.Open()
            da = New OleDbDataAdapter("select * from [A1:z2000]", conn)
            ds = New DataSet
            da.Fill(ds)
            dt = ds.Tables(0)

            ' Clear runs only after the workbook has been read, so a cancelled dialog or a failed
            ' open leaves the current data in place.
            Clear()

            For rowNo = 0 To dt.Rows.Count - 1
                dr = dt.Rows(rowNo)
                Try
                    ' Column 2 equal to "N", in any case, marks a conductor row. Any other value
                    ' is treated as stay data, and when several such rows exist the last one sets
                    ' the stay fields.
                    If dr(2).ToString.ToUpper = "N" Then
                        newRow = dt_Tip.NewRow
                        newRow("Include") = True
                        newRow("Circuit ID") = dr(0)
                        newRow("Angle") = dr(1)
                        cond = dr(3).ToString.ToUpper
                        newRow("Conductor") = cond
                        ' The span is converted before the conductor check, so a non-numeric span
                        ' sends the row to the row-level error message.
                        spanLen = CSng(dr(6))
                        ' The lookup uses the cell text as written, while the stored Conductor
                        ' value is upper-cased.
                        If CondsDB.Contains(CStr(dr(3))) Then
                            newRow("Num Conductors") = dr(4)
                            newRow("Attach Ht") = dr(5)
                            newRow("Span Length") = spanLen
                            newRow("MES") = dr(7)
                            newRow("vertical") = 0
                            newRow("strsect") = ""
                            newRow("sectlen") = spanLen
                            newRow("iceperc") = 1
                            ' The tension source is the first non-empty column in this order: 9 as
                            ' %CBL, 10 as Tension, 11 as Table, 13 as a sag converted to tension
                            ' using column 12 and the MES in column 7, otherwise the field
                            ' measurements in columns 14–18.
                            If Not IsDBNull(dr(9)) Then
                                newRow("tenstype") = "%CBL"
                                newRow("tensvalue") = dr(9)
                            ElseIf Not IsDBNull(dr(10)) Then
                                newRow("tenstype") = "Tension"
                                newRow("tensvalue") = dr(10)
                            ElseIf Not IsDBNull(dr(11)) Then
                                newRow("tenstype") = "Table"
                                newRow("tensvalue") = dr(11)
                            ElseIf Not IsDBNull(dr(13)) Then
                                sag = CSng(dr(13))
                                tension = api.StrTensfromSag(sag, CSng(dr(12)), spanLen, cond, CSng(dr(7)), 0)
                                newRow("tenstype") = "Tension"
                                newRow("tensvalue") = tension
                            Else
                                ' The height difference ht1 − ht2 goes to the tension calculation
                                ' and is stored as vertical, rounded to two places. For example,
                                ' 12.5 and 10.25 give 2.25.
                                ht1 = CSng(dr(14))
                                ht2 = CSng(dr(15))
                                parm1 = CSng(dr(16))
                                parm2 = CSng(dr(17))
                                parm3 = CSng(dr(18))
                                sag = api.SagFromMeas(ht1, ht2, parm2, parm1, spanLen, parm3)
                                tension = api.StrTensfromSag(sag, CSng(dr(12)), spanLen, cond, CSng(dr(7)), ht1 - ht2)
                                newRow("tenstype") = "Tension"
                                newRow("tensvalue") = tension
                                newRow("vertical") = Math.Round(ht1 - ht2, 2)
                            End If
                            dt_Tip.Rows.Add(newRow)
                        Else
                            ' Row numbers in the messages count data rows from 1 and do not
                            ' include the header row.
                            MsgBox("Error in row " & (rowNo + 1).ToString & CR & "Conductor " & dr(3) & " is not in the " & "database", MsgBoxStyle.Critical, "Import")
                        End If
                    Else
                        chkStay.Checked = True
                        txtStDir.Text = dr(1).ToString
                        txtStGnd.Text = dr(4).ToString
                        txtStHt.Text = dr(5).ToString
                    End If
                Catch exRow As Exception
                    MsgBox("Error in row " & (rowNo + 1).ToString, MsgBoxStyle.Critical, "Import")
                End Try
            Next

            conn.Close()

        Catch ex As Exception
            ' Failures outside the row loop are shown with the method name as the title, and
            ' Finally closes the connection on every path.
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Finally
            If conn IsNot Nothing Then conn.Close()
        End Try
    End Sub
End Class
