' Saves a single pole, copies text-box edits into shared fields, and batch-processes poles listed
' in an Excel sheet. The batch path reads the sheet through the ACE OLE DB provider and loads each
' row into the shared pole fields. It then runs calcLimitState, prints a PDF per pole into a fresh
' temp folder and merges those PDFs into one file, which it opens. Strengths may go to the API or
' be collected in aColl. BatchRun drives that path with BatchExcelFile, then inserts each
' collected dictionary into the Jet table structures1 and closes the form. Option Compare Text
' makes string comparisons here case-insensitive.
Option Compare Text

Imports PnWAPI
Imports PNWCommon
Imports System.IO


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ' ===========================================================
    '
    ' ---------  Generic Code --------------
    '
    ' ===========================================================

    ' globals

    ' ---------------------------------------------------
    ' ---------------- Save pole to database ----------
    ' ---------------------------------------------------
    Private Sub SavePoleToDatabaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SavePoleToDatabaseToolStripMenuItem.Click

        ' In trial mode nothing is saved; the user only gets a message.
        If TrialMode = False Then
            Try

                Dim sID As String = txtID.Text

                ' The user is asked for an ID only when the box is empty; a cancelled InputBox
                ' returns an empty string, which falls through to the "not saved" message.
                If sID.Length = 0 Then sID = InputBox("Enter an ID to save this data by", "ID", "")

                If sID.Length > 0 Then
                    ' Writing the box fires txtID_TextChanged, which copies the value into ID
                    ' before SavePole runs.
                    txtID.Text = sID
                    SavePole()
                Else
                    MsgBox("Data not saved", vbInformation, "Pole strength")
                End If

            Catch ex As Exception
                MsgBox(ex.Message, vbInformation, "Save pole")
            End Try
        Else
            MsgBox("This function is not available in Trial mode", vbInformation, "Trial")
        End If

    End Sub

    ' -------------------------------------------
    ' ---------------- Save data ----------------
    ' -------------------------------------------
    Private Sub SaveDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveDataToolStripMenuItem.Click
        SaveData()
    End Sub
    ''' <summary>
    ''' Walks the form's top-level controls and, for GroupBox and TabControl, one level below. It
    ''' only writes names and types to debug output. For a TabControl that level is its tab pages,
    ''' not the controls on them.
    ''' </summary>
    Private Sub SaveData()
        Try
            For Each ctl As Control In Me.Controls
                Debug.Print("ctl {0} type {1}", ctl.Name, ctl.GetType.ToString)
                Dim sType As String = ctl.GetType.ToString
                ' Matching is on the exact runtime type name, so a class derived from GroupBox or
                ' TabControl goes to Case Else.
                Select Case sType
                    Case "System.Windows.Forms.GroupBox"
                        For Each ctl2 As Control In ctl.Controls
                            Debug.Print("ctl {0} type {1}", ctl2.Name, ctl2.GetType.ToString)
                        Next
                    Case "System.Windows.Forms.TabControl"
                        For Each ctl2 As Control In ctl.Controls
                            Debug.Print("ctl {0} type {1}", ctl2.Name, ctl2.GetType.ToString)
                        Next
                    Case Else

                End Select
            Next
        Catch ex As Exception

        End Try

    End Sub
    Private Sub MenuStrip1_DoubleClick(sender As Object, e As EventArgs) Handles MenuStrip1.DoubleClick
        ' Double-clicking the menu strip shows the executing assembly's version.
        MsgBox("Module version " + System.Reflection.Assembly.GetExecutingAssembly.GetName().Version.ToString(), vbInformation, "Module version")
    End Sub

    ' -------------------------------------------------------------------------
    ' ------------------  Batch ------------------
    ' -------------------------------------------------------------------------
    Private Sub btnBr3_Click(sender As Object, e As EventArgs) Handles btnBr3.Click
        Try
            ' The dialog result is not checked; txtFile simply takes whatever FileName holds once
            ' the dialog closes.
            With OpenFileDialog1
                .Filter = "*.xls|*.xls|*.xlsx|*.xlsx"
                .FileName = txtFile.Text
                .ShowDialog()
                txtFile.Text = .FileName
            End With

        Catch ex As Exception
        End Try

    End Sub

    Private Sub txtID_TextChanged(sender As Object, e As EventArgs) Handles txtID.TextChanged
        ID = txtID.Text

    End Sub

    ''' <summary>
    ''' Each numeric handler updates its field only when the text parses, so invalid text leaves the
    ''' last good value in place.
    ''' </summary>
    Private Sub txtHt_TextChanged(sender As Object, e As EventArgs) Handles txtHt.TextChanged
        If txtHt.ValidSingle Then PoleHeight = txtHt.ToSingle

    End Sub

    Private Sub txtRem_TextChanged(sender As Object, e As EventArgs) Handles txtRem.TextChanged
        sRemarks = txtRem.Text

    End Sub

    ''' <summary>
    ''' Sec2 to Sec5 feed PoleReport.Solid1, Decay1, Solid2 and Decay2 in that order.
    ''' </summary>
    Private Sub Sec2_TextChanged(sender As Object, e As EventArgs) Handles Sec2.TextChanged
        If Sec2.ValidSingle Then PoleReport.Solid1 = Sec2.ToSingle
    End Sub

    Private Sub Sec3_TextChanged(sender As Object, e As EventArgs) Handles Sec3.TextChanged
        If Sec3.ValidSingle Then PoleReport.Decay1 = Sec3.ToSingle
    End Sub

    Private Sub Sec4_TextChanged(sender As Object, e As EventArgs) Handles Sec4.TextChanged
        If Sec4.ValidSingle Then PoleReport.Solid2 = Sec4.ToSingle
    End Sub

    Private Sub Sec5_TextChanged(sender As Object, e As EventArgs) Handles Sec5.TextChanged
        If Sec5.ValidSingle Then PoleReport.Decay2 = Sec5.ToSingle
    End Sub

    Private Sub btnProcess3_Click(sender As Object, e As EventArgs) Handles btnProcess3.Click
        Try

            Cursor = Cursors.WaitCursor

            ' HDR=NO makes the first sheet row data row 0, which the loop below skips as a header;
            ' IMEX=1 reads mixed-type columns as text.
            Dim cn = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.ace.OLEDB.12.0;Data Source=" + txtFile.Text + ";Extended Properties='Excel 12.0;IMEX=1;HDR=NO;'")

            cn.Open()

            Dim da As Data.OleDb.OleDbDataAdapter
            ' Only the fixed range A1:Z1000 is read, so rows past 1000 are never processed.
            da = New Data.OleDb.OleDbDataAdapter("select * from [A1:z1000]", cn)

            Dim ds As DataSet
            ds = New DataSet
            ' The Finally closes the connection even when Fill throws.
            Try
                da.Fill(ds)
            Finally
                cn.Close()
            End Try

            Dim oT As DataTable
            oT = New DataTable
            oT = ds.Tables.Item(0)

            Dim coll As New Collection

            Dim sVersion As String = GetVers()
            Dim oDR As DataRow
            Dim aList As New List(Of String)


            ' A fresh random folder holds this run's PDFs, because the merge step later takes
            ' every file in it.
            Dim sTempFolder As String = IO.Path.GetTempPath & IO.Path.GetRandomFileName
            IO.Directory.CreateDirectory(sTempFolder)
            Dim i As Int16 = 0
            LScalc = True

            ' Row 0 is the header, so j starts at 1. Columns are: 0 ID, 1 length, 2 height, 3
            ' sunk, 4 species, 5 description, 6 ground diameter, 7 to 9 sections, 10 remarks.
            For j As Int16 = 1 To oT.Rows.Count - 1
                oDR = oT.Rows(j)

                ' A row with a null or empty ID is skipped and never reported as a failure.
                If IsDBNull(oDR(0)) OrElse oDR(0).ToString.Length <= 0 Then Continue For

                ID = oDR(0)
                Try

                    sLen = oDR(1)
                    sSunk = oDR(3)
                    PoleHeight = oDR(2)
                    sSpecies = oDR(4)

                    ' The handlers are called directly with Nothing arguments so a batch row
                    ' triggers the same updates a user edit would.
                    cmbSpec.Text = sSpecies
                    cmbSpec_TextChanged(Nothing, Nothing)
                    ' Any value equal to "HARD", in any letter case, selects index 1; everything
                    ' else, including null text, selects index 0.
                    If oDR(5) = "HARD" Then PoleDescriptionCombo.SelectedIndex = 1 Else PoleDescriptionCombo.SelectedIndex = 0
                    cmbPD_TextChanged(Nothing, Nothing)
                    sRemarks = oDR(10).ToString
                    GndDiam = oDR(6)

                    Solid1 = CSng(oDR(7))

                    ' Both column 8 and column 9 empty means no decay, so Solid2 copies Solid1.
                    ' Column 9 alone gives section 3 with Decay1, whose shell is Solid1 all round,
                    ' so Solid2 copies Solid1 there too. Otherwise column 8 becomes Solid2 and
                    ' column 9 is not read.
                    If IsDBNull(oDR(8)) And IsDBNull(oDR(9)) Then
                        ' no decay
                        Solid2 = CSng(oDR(7))
                        GndSection = 2

                    ElseIf IsDBNull(oDR(8)) And Not IsDBNull(oDR(9)) Then
                        GndSection = 3
                        Decay1 = oDR(9)
                        Solid2 = CSng(oDR(7))
                    Else
                        Solid2 = oDR(8)
                        GndSection = 2

                    End If

                    ' When the two solid shells together reach the ground diameter, section 1
                    ' overrides the earlier choice. For example, GndDiam 300 with Solid1 160 and
                    ' Solid2 150 gives 310 ≥ 300, so section 1.
                    If Solid1 + Solid2 >= GndDiam Then GndSection = 1

                    ' An empty result collection means the pole could not be assessed; its ID goes
                    ' to the failure list.
                    coll = calcLimitState(True)

                    If coll.Count > 0 Then
                        ' ok save pole strengths to db
                        Printout(True, Me, sVersion, sTempFolder & "\" & ID & ".pdf")

                        i += 1

                        If chkSavePole.Checked Or SaveToColl Then

                            ' Any strength of "N/A" leaves the Try for this pole. Its PDF is
                            ' already written and counted, and it is not added to the failure
                            ' list.
                            For k As Int16 = 1 To coll.Count
                                If (coll.Item(k).ToString = "N/A") Then
                                    If bRunSilent = False Then MsgBox("Pole " & ID & " cannot be saved to database", vbInformation, "Strengths")
                                    Exit Try
                                End If

                            Next

                            ' GetPoleDetails fills ThePole. In collect mode a new dictionary is
                            ' built from it, so later rows that refill ThePole do not change
                            ' entries already in aColl.
                            GetPoleDetails()
                            If SaveToColl = True Then
                                aColl.Add(New Dictionary(Of String, String)(ThePole))
                            Else
                                api.AddPole2DB(ThePole)
                            End If
                        End If
                    Else
                        aList.Add(ID)
                    End If

                Catch ex As Exception
                    ' A failure in any one row records its ID and moves on to the next row.
                    aList.Add(ID)
                End Try

            Next

            ' With no pole printed there is no merge and no summary message, even when rows
            ' failed.
            If i > 0 Then
                ' ok lets bring them together into one big file
                Dim aFiles() As String = IO.Directory.GetFiles(sTempFolder)

                Dim outputDocument = New PdfSharp.Pdf.PdfDocument()

                For Each sFile In aFiles
                    ' Import mode is what lets pages from each per-pole file be added to the
                    ' combined document.
                    Dim inputDocument = PdfSharp.Pdf.IO.PdfReader.Open(sFile, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)

                    For idx As Int16 = 0 To inputDocument.PageCount - 1
                        outputDocument.AddPage(inputDocument.Pages(idx))

                    Next
                Next

                ' Save the document...
                Dim sFileName As String = System.IO.Path.GetTempFileName & ".pdf"
                ' GetTempFileName creates its own empty file; appending ".pdf" gives a separate
                ' path, which receives the merged output.
                outputDocument.Save(sFileName)

                If aList.Count > 0 Then
                    Dim sFailed As String = ""
                    For Each s As String In aList
                        sFailed = sFailed & s & vbCrLf
                    Next
                    ' The summary lists failed IDs one per line unless bRunSilent suppresses it.
                    If bRunSilent = False Then MsgBox(i.ToString & " poles completed." & vbCrLf & "These poles had some error" & vbCrLf & "during processing:" & vbCrLf & sFailed, vbInformation, "Batch")
                Else
                    If bRunSilent = False Then MsgBox(i.ToString & " poles completed", vbInformation, "Batch")

                End If

                ' and display it
                System.Diagnostics.Process.Start(sFileName)
            End If
            ' The cursor is reset on both the normal and the error path.
            Cursor = Cursors.Default

        Catch ex As Exception
            If bRunSilent = False Then MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod().Name)
            Cursor = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Runs the batch unattended. BatchFinished is false while rows are processed, and the form
    ''' closes at the end whether or not the database step succeeds. aColl only holds poles when
    ''' SaveToColl was set during processing.
    ''' </summary>
    Public Sub BatchRun()

        Dim cn As OleDb.OleDbConnection = Nothing
        Try
            ' process the poles
            BatchFinished = False
            txtFile.Text = BatchExcelFile
            btnProcess3_Click(Nothing, Nothing)
            BatchFinished = True

            ' Share deny none opens the Jet database without locking out other users of the file.
            cn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & v6DBfile & ";mode=share deny none")
            cn.Open()

            Dim da As OleDb.OleDbDataAdapter
            da = New OleDb.OleDbDataAdapter("select * from structures1", cn)

            Dim ds As DataSet
            ds = New DataSet
            da.Fill(ds)

            Dim oT As DataTable
            oT = New DataTable
            oT = ds.Tables(0)

            Dim oDR As DataRow

            For Each dic As Dictionary(Of String, String) In aColl
                oDR = oT.NewRow
                Try
                    ' A pole that fails to insert is skipped silently; the others still go in.
                    PutinApole(dic, cn)
                Catch ex As Exception
                End Try
            Next

            da.Update(oT)
            cn.Close()

            Me.Close()

        Catch ex As Exception
            If cn IsNot Nothing Then cn.Close()
            Me.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Inserts one collected pole into Structures1. OleDb binds the ? markers by position, so the
    ''' AddWithValue calls must follow the column list order; their names are ignored.
    ''' </summary>
    Private Sub PutinApole(Dic As Dictionary(Of String, String), ByRef cn As OleDb.OleDbConnection)
        Try
            ' limitLong is stored as "nowind,0,ultimate". For example, limitnowind 12.5 and
            ' limitultimate 20 give "12.5,0,20".
            Dim s As String = Join(New String() {Dic("limitnowind").ToString, "0", Dic("limitultimate").ToString}, ",")

            ' Favourite and geometry are written as literal text, CStr(False) giving "False" and
            ' CStr(0) giving "0", so they take no parameters.
            Dim ss As String = "insert into Structures1 (code,description,defLength,defSunk1,defHeight,material,weightTotal,limitLong,limitDownload,Favourite,diamAvLong,geometry,setName,remarks) " & _
                         "values (?,?,?,?,?,?,?,?,?," & CStr(False) & ",?," & CStr(0) & _
                         ",?,?);"

            Dim cmd As New OleDb.OleDbCommand(ss, cn)
            cmd.Parameters.AddWithValue("@code", Dic("code"))
            cmd.Parameters.AddWithValue("@description", Dic("description"))
            cmd.Parameters.AddWithValue("@defLength", Dic("defLength"))
            cmd.Parameters.AddWithValue("@defSunk1", Dic("defSunk1"))
            cmd.Parameters.AddWithValue("@defHeight", Dic("defHeight"))
            cmd.Parameters.AddWithValue("@material", Dic("material"))
            cmd.Parameters.AddWithValue("@weightTotal", Dic("weightTotal"))
            cmd.Parameters.AddWithValue("@limitLong", s)
            cmd.Parameters.AddWithValue("@limitDownload", Dic("limitdownult"))
            cmd.Parameters.AddWithValue("@diamAvLong", Dic("diamAvLong"))
            cmd.Parameters.AddWithValue("@setName", Dic("setName"))
            cmd.Parameters.AddWithValue("@remarks", Dic("remarks"))

            ' A missing dictionary key or a failed insert throws here and is swallowed, so nothing
            ' tells the caller which poles were not stored.
            cmd.ExecuteNonQuery()

        Catch ex As Exception
        End Try

    End Sub


End Class
