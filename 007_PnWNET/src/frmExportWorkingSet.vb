' Exports the pole records of one working set to a .pnw data file. On load, the working-set list
' comes from Api.WorkingSetList and the table list holds only "Poles". On the Go click, the rows
' whose setname matches the chosen set are filtered, and the exportfile resource template is
' written with the creation time and record count filled in. The same file is then reopened
' through PNWCommon.IniReader, and a block of 32 numbered keys is written per record into its
' "structures" section. Option Compare Text makes the Select Case on the table name
' case-insensitive.
Option Compare Text
Imports PnWAPI
Public Class frmExportWorkingSet
    ''' <summary>
    ''' The order of this array must match the tables list filled in Load, because btnGo indexes it
    ''' by cmbDB.SelectedIndex.
    ''' </summary>
    Dim tblnames() As DataTable = {clsPnWAPI.Poles_table}
    Private Sub frmExportWorkingSet_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Dim wslist As List(Of String) = New List(Of String)
            wslist = Api.WorkingSetList
            Dim tables() As String = {"Poles"}
            For Each wsname As String In wslist
                cmbWS.Items.Add(wsname)
            Next
            ' With no working sets, setting index 0 throws, and the Catch below reports it in a
            ' message box.
            cmbWS.SelectedIndex = 0
            For Each tbl In tables
                cmbDB.Items.Add(tbl)
            Next
            cmbDB.SelectedIndex = 0
            Me.Icon = Api.FormIcon

            PNWCommon.Util.SetFonts(Me)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub btnGo_Click(sender As System.Object, e As System.EventArgs) Handles btnGo.Click
        Try
            Dim rows() As System.Data.DataRow
            ' Single quotes are doubled to escape them in the DataTable filter, so a set named
            ' O'Neil becomes setname='O''Neil'.
            rows = tblnames(cmbDB.SelectedIndex).Select("setname='" & cmbWS.Text.Replace("'", "''") & "'")
            If rows.Length > 0 Then
                With SaveFileDialog1
                    .Filter = "v6 data file|*.pnw"
                    .DefaultExt = ".pnw"
                    .Title = "Save exported data file"
                    ' If the dialog is cancelled, the file name is cleared so the Length check
                    ' below skips writing.
                    If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then .FileName = ""
                End With

                Dim writefile As String = SaveFileDialog1.FileName

                If writefile.Length > 0 Then
                    Dim sw As New System.IO.StreamWriter(writefile)
                    Dim tmp As String = My.Resources.exportfile.ToString
                    tmp = tmp.Replace("created=date", "created=" & Now.ToString)
                    Select Case cmbDB.Text
                        Case "Poles"
                            ' The template's structures=-1 placeholder receives the record count.
                            tmp = tmp.Replace("structures=-1", "structures=" & rows.Length.ToString)
                            sw.WriteLine(tmp)
                            ' The writer must be closed before IniReader reopens the same file to
                            ' add keys after the template text.
                            sw.Close()
                            Dim mywr As New PNWCommon.IniReader(writefile)
                            Dim i As Int16 = 0
                            Dim idx As Integer = 0
                            For Each r As DataRow In rows
                                For ib As Int16 = 0 To 21
                                    ' Each record owns keys i*32+1 to i*32+32, and columns 0 to 21
                                    ' map to the first 22; record i=1, column 0 gives key 33.
                                    idx = (i * 32) + ib + 1
                                    If Not IsDBNull(r(ib)) Then
                                        mywr.Write("structures", idx.ToString, r(ib))
                                    Else
                                        mywr.Write("structures", idx.ToString, "0")
                                    End If
                                Next
                                Dim st As String
                                Dim breakingstrength As Single
                                ' Any failure here, such as a missing column or a failed
                                ' conversion, writes "0,0,0" to key 23 instead.
                                Try
                                    If Not IsDBNull(r("limitwind1")) Then
                                        breakingstrength = CType(r("limitwind1"), Single)
                                    Else
                                        breakingstrength = 0
                                    End If
                                    st = r("limitnowind") & "," & breakingstrength.ToString & "," & r("limitultimate")
                                    mywr.Write("structures", ((i * 32) + 23).ToString, st)
                                Catch ex As Exception
                                    mywr.Write("structures", ((i * 32) + 23).ToString, "0,0,0")
                                End Try
                                Try
                                    ' Key 25 carries only limitdownult in its third field, with
                                    ' the same fallback.
                                    mywr.Write("structures", ((i * 32) + 25).ToString, "0,0," & r("limitdownult"))
                                Catch ex As Exception
                                    mywr.Write("structures", ((i * 32) + 25).ToString, "0,0,0")
                                End Try

                                ' Keys 24, 26 and 27 are always zeros, and keys 29 to 32 take the
                                ' fixed values below.
                                mywr.Write("structures", ((i * 32) + 24).ToString, "0,0,0")
                                mywr.Write("structures", ((i * 32) + 26).ToString, "0,0,0")
                                mywr.Write("structures", ((i * 32) + 27).ToString, "0,0,0")
                                If Not IsDBNull(r("remarks")) Then
                                    mywr.Write("structures", ((i * 32) + 28).ToString, r("remarks"))
                                Else
                                    mywr.Write("structures", ((i * 32) + 28).ToString, "")
                                End If

                                mywr.Write("structures", ((i * 32) + 29).ToString, "NO")
                                mywr.Write("structures", ((i * 32) + 30).ToString, "Custom")
                                mywr.Write("structures", ((i * 32) + 31).ToString, "0")
                                mywr.Write("structures", ((i * 32) + 32).ToString, "0")
                                i += 1
                            Next
                        ' Other table names write only the filled-in template.
                        Case Else
                    End Select
                    ' The reported count is the number of matched rows.
                    MsgBox(rows.Length.ToString & " records exported", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Export")
                End If
            Else
                MsgBox("There are no matching records to export", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Export")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

End Class
