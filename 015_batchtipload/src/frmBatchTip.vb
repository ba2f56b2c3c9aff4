' Reads pole and circuit rows from a spreadsheet and computes tip loads for each pole under every
' loading case ticked in dgLoads. It prints one PDF table row per pole, and can also save each
' pole as an XML tipload project. btnGo_Click drives the work. For each pole block it fills Polea
' and dictCCTs, copies them into collCcts, and hands both to api through LoadTipData, then runs
' CalcTipLoad once per selected loading. StartPrintout must build doc1 and tbl before AddaRow adds
' rows, and FinishPrintout renders doc1 at the end. btnCancel_Click and the processing loop share
' rwcnt, which doubles as the cancel signal.
Option Compare Text
Imports System.Xml
Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.Rendering
Imports PdfSharp
Imports PdfSharp.Pdf
Imports PnWAPI
Imports PNWCommon
Imports PnWCommon2

Public Class frmBatchTip

    ''' <summary>
    ''' Holds the pole, stay and loading settings between calls: the loading options and LoadTipData
    ''' must be set on it before CalcTipLoad reads them.
    ''' </summary>
    Dim api As New clsPnWAPI
    ''' <summary>
    ''' Conductor entries keyed by conductor name, filled at form load and checked with Contains
    ''' before a circuit row is accepted.
    ''' </summary>
    Friend CondsDB As New Collection
    ''' <summary>
    ''' The seven option sections, one per loading case; index i here matches row i of dgLoads
    ''' because the form load adds exactly one grid row per section.
    ''' </summary>
    Dim loadsect As String() = {"loading1", "loading2", "loading3", "loading4", "loading5", "loading6", "loading7"}
    ''' <summary>
    ''' Index of the current spreadsheet row; setting it to 32000 from btnCancel_Click stops the
    ''' run.
    ''' </summary>
    Dim rwcnt As Short
    Dim tTipTable As New DataTable
    ''' <summary>
    ''' Filled from each pole's header row and reused for the report row, the moment and the saved
    ''' project file.
    ''' </summary>
    Dim Polea As clsPnWAPI.PoleData
    ''' <summary>
    ''' Rebuilt for each pole from dictCCTs, plus a "rowcount" entry giving the number of circuits.
    ''' </summary>
    Dim collCcts As Collection
    ''' <summary>
    ''' Circuit fields keyed as two-digit circuit number, underscore, field name, for example
    ''' "03_Angle" for the third circuit.
    ''' </summary>
    Dim dictCCTs As Dictionary(Of String, Object)

    Dim doc1 As New Document
    Dim sec1 As New Section
    Dim tbl As Tables.Table
    ''' <summary>
    ''' Puts the chosen folder for per-pole project files into txtFolder.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles btnSaveTip.Click
        Try
            With FolderBrowserDialog1
                .ShowNewFolderButton = True
                .ShowDialog()
                txtFolder.Text = .SelectedPath
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' Puts the chosen input workbook path into txtFile.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btnBrIn.Click
        Try
            With OpenFileDialog1
                .DefaultExt = "xlsx"
                .Filter = "*.xlsx|*.xlsx|*.xls|*.xls"
                .ShowDialog()
                txtFile.Text = .FileName
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the chosen PDF report path into txtSave.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles btnBrOut.Click
        Try
            With SaveFileDialog1
                .DefaultExt = "pdf"
                .Filter = "*.pdf|*.pdf"
                .ShowDialog()
                txtSave.Text = .FileName
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the whole batch: read sheet, compute every pole, write the report, and optionally save
    ''' one project file per pole.
    ''' </summary>
    Private Sub btnGo_Click(sender As Object, e As EventArgs) Handles btnGo.Click
        Dim sw As System.IO.StreamWriter
        Try
            Dim dt As New DataTable
            Dim loadsDT As New DataTable
            Dim ccts As New Collection
            Dim dictResults As New Dictionary(Of String, Object)
            Dim Nro(100) As Short
            ' Saving project files needs a folder, so the run stops before any work is done.
            If chkSaveTip.Checked And txtFolder.Text = "" Then
                MsgBox("Enter a path to save the tipload projects", MsgBoxStyle.Information, "Save")
                Exit Sub
            End If
            ' HDR=NO treats row 1 as data, and IMEX=1 reads mixed-type columns as text, so header
            ' rows and circuit rows can share columns.
            Dim cn As New OleDb.OleDbConnection("Provider=Microsoft.ace.OLEDB.12.0;Data Source=" & txtFile.Text & ";Extended Properties='Excel 12.0;IMEX=1;HDR=NO;'")
            cn.Open()
            ' A1:R20000 gives 18 columns, renamed col0 to col17 below, and at most 20000 rows.
            Dim adp As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter("select * from [A1:R20000]", cn)
            Dim ds As New DataSet
            adp.Fill(ds)
            dt = ds.Tables(0).Copy
            cn.Close()
            ' Only one stay is read per pole, so stay 2 is zeroed once for the whole run.
            api.Stay2_attht = 0
            For j As Short = 0 To dt.Columns.Count - 1
                dt.Columns(j).ColumnName = "col" & j.ToString
            Next
            ' Rows with col3 filled and col14 empty are counted as pole header rows; this count
            ' sets the progress bar maximum and the final message.
            Dim filterDT() As DataRow = dt.Select("(not (col3 is NULL)) and (col14 is NULL)")
            Dim iPoleCount As Short = filterDT.Count
            With ProgressBar1
                .Minimum = 0
                .Maximum = iPoleCount
                .Value = 0
            End With
            StartPrintout()
            rwcnt = 0

            ' The sheet is walked in blocks: a header row (ID, length, sinking, height above
            ' ground, average diameter, count of following rows) followed by that many circuit or
            ' stay rows.
            While rwcnt <= dt.Rows.Count - 1
                Dim dr As DataRow = dt.Rows(rwcnt)
                ' Column 5 of the header row gives how many rows below belong to this pole; rwcnt
                ' then points at the first of them.
                Dim nums As Short = dr(5)
                rwcnt += 1
                Dim up As Short = 0
                collCcts = New Collection
                dictCCTs = New Dictionary(Of String, Object)

                ProgressBar1.Value += 1
                ' Lets the Cancel button click run during processing.
                System.Windows.Forms.Application.DoEvents()
                tTipTable.Clear()
                Polea.ID = dr(0)
                Polea.HtAG = dr(3)
                Polea.AveDiam = dr(4)
                Polea.Length = dr(1)
                Polea.Sinking = dr(2)
                Polea.Type = ""
                Polea.Orient = 0
                Polea.Round = True
                Polea.WidthSideAve = 0
                Polea.WidthFaceAve = 0
                Polea.Flex = 0
                ' Clears the stay left from the previous pole; a stay row in this block sets it
                ' again.
                api.Stay1_attht = 0
                api.NumStays = 0

                ' Visits the nums rows after the header; for example, with the header at row 10
                ' and nums = 3, rows 11 to 13.
                For cntr As Short = rwcnt To rwcnt + (nums - 1)
                    ' After a cancel, rwcnt is 32000 or more, so this lookup is past the last row
                    ' and throws outside the inner Try; the outer handler then reports the cancel.
                    dr = dt.Rows(cntr)
                    Try
                        ' Column 2 is "N" on circuit rows; any other value marks a stay row.
                        If dr(2).ToString.ToUpper = "N" Then
                            up += 1
                            ' up numbers only the circuit rows, so stay rows leave no gap in the
                            ' "01", "02"... keys.
                            dictCCTs.Add(Format(up, "00") & "_Include", True)
                            dictCCTs.Add(Format(up, "00") & "_Circuit ID", dr(0))
                            dictCCTs.Add(Format(up, "00") & "_Angle", dr(1))
                            Dim tname As String = dr(3).ToString.ToUpper
                            dictCCTs.Add(Format(up, "00") & "_Conductor", tname)
                            Dim ls As Single = dr(6)
                            ' A conductor not found still keeps its Include, ID, Angle and
                            ' Conductor keys, but gets no tension or span data.
                            If CondsDB.Contains(dr(3)) Then
                                With dictCCTs
                                    .Add(Format(up, "00") & "_Num Conductors", dr(4))
                                    .Add(Format(up, "00") & "_Attach Ht", dr(5))
                                    .Add(Format(up, "00") & "_Span Length", ls)
                                    .Add(Format(up, "00") & "_MES", dr(7))
                                    .Add(Format(up, "00") & "_strsect", "")
                                    .Add(Format(up, "00") & "_sectlen", ls)
                                    .Add(Format(up, "00") & "_iceperc", 1)
                                    With api
                                        Dim u, v, w, x, y, z As Single
                                        u = dr(14)
                                        v = dr(15)
                                        x = dr(16) 'pole offset
                                        w = dr(17) 'pole offset
                                        ' Columns 14 to 17 are measurements turned into a sag over
                                        ' the span length ls.
                                        z = api.SagFromMeas(u, v, w, x, ls, 0)
                                        Dim temp As Single
                                        ' A per-row temperature in column 12 overrides the value
                                        ' in txtTemp.
                                        If Not IsDBNull(dr(12)) Then
                                            temp = dr(12)
                                        Else
                                            temp = txtTemp.ToSingle
                                        End If
                                        ' The stringing tension is derived from the measured sag
                                        ' at that temperature, with v - u passed as the height
                                        ' difference.
                                        y = .StrTensfromSag(z, temp, ls, tname, dr(7), v - u)
                                        dictCCTs.Add(Format(up, "00") & "_tenstype", "Tension")
                                        dictCCTs.Add(Format(up, "00") & "_tensvalue", y)
                                        dictCCTs.Add(Format(up, "00") & "_vertical", Math.Round(v - u, 2))
                                    End With
                                End With
                            Else
                                MsgBox("Error in row " & (cntr + 1).ToString & vbNewLine &
                           "Conductor " & dr(3) & " is not in the " & "database", MsgBoxStyle.Critical, "Batch tipload")
                            End If
                        Else
                            ' Stay row: column 5 is the attachment height, 4 the angle and 1 the
                            ' direction; if a block has several stay rows, the last one wins.
                            api.Stay1_attht = dr(5)
                            api.Stay1_angle = dr(4)
                            api.Stay1_dir = dr(1)
                            api.NumStays = 1
                        End If
                    Catch ex As Exception
                        ' A bad row is reported and skipped; the remaining rows of the pole are
                        ' still read.
                        MsgBox("Error in row " & (cntr + 1).ToString, MsgBoxStyle.Critical, "Import")
                    End Try
                Next

                ' Copies the circuit fields into the keyed Collection form passed to LoadTipData.
                For Each kvp As KeyValuePair(Of String, Object) In dictCCTs
                    collCcts.Add(kvp.Value, kvp.Key)
                Next
                collCcts.Add(up, "rowcount")
                ccts.Clear()
                Dim nloads As Short = 0
                Dim sResults As String = ""
                ' One result block per ticked loading row, all joined into sResults for this pole.
                For li As Short = 0 To dgLoads.Rows.Count - 1
                    If CBool(dgLoads.Rows(li).Cells.Item("selected").Value) Then
                        Dim strLoadName As String = dgLoads.Rows(li).Cells.Item("loadname").Value
                        nloads += 1
                        ccts.Add(strLoadName)
                        Dim section As String = loadsect(li)
                        With api
                            'Loading options
                            'a temp fix to set the main loading options
                            .WindPressOnPole = api.GetPnWOpt(section, "windpole")
                            .WindPressOnConductors = api.GetPnWOpt(section, "windcond")
                            .Ftfactor = api.GetPnWOpt(section, "ftfactor")
                            .Wnfactor = api.GetPnWOpt(section, "wnfactor")
                            .Gsfactor = api.GetPnWOpt(section, "gsfactor")
                            .Gcfactor = api.GetPnWOpt(section, "gcfactor")
                            .Temp = api.GetPnWOpt(section, "temp")
                            .Loading = api.GetPnWOpt(section, "ice")
                            .WindPressPlant = api.GetPnWOpt(section, "windplant")
                            Dim strf As Single = dgLoads.Rows(li).Cells.Item("strf").Value
                            ' The pole and circuits are reloaded for each loading because the
                            ' loading settings change between passes.
                            .LoadTipData(Polea, collCcts)
                            dictResults = .CalcTipLoad("", "")
                            dictResults.Add("loadname", strLoadName)
                            Nro(nloads) = dictResults("worst dir")
                            sResults &= vbNewLine & strLoadName & " Load: " & dictResults("load").ToString & "kN @ " & dictResults("direction").ToString & "°" & vbNewLine
                            ' Moment is load times height above ground; for example, 5 kN at 9 m
                            ' gives 45 kN.m.
                            sResults &= "Moment: " & Math.Round(dictResults("load") * Polea.HtAG, 2) & "kN.m" & vbNewLine
                            ' Loads whose name contains "no wind" omit the wind direction line.
                            If Not strLoadName.Contains("no wind") Then
                                sResults += "(Wind from " & dictResults("worst dir") & "°)" & vbNewLine
                            End If
                            If dictResults("stayloads").ToString.Length > 0 Then
                                sResults &= dictResults("stayloads") & vbNewLine
                            End If
                            sResults &= "Vertical load: " & dictResults("vert").ToString & "kN" & vbNewLine
                        End With
                    End If
                Next
                ' Column 0 of the report row gets the pole ID and column 1 gets the combined
                ' results text.
                AddaRow(tbl, False, Polea.ID, sResults)
                If chkSaveTip.Checked And txtFolder.Text <> "" Then
                    ' Saved as the folder, a backslash, then the pole ID and "_tipload.pnwx".
                    SaveAsTiploadProjectFile(txtFolder.Text & "\" & Polea.ID & "_tipload.pnwx")
                End If
                ' Skips the rows just read, so rwcnt lands on the next header row.
                rwcnt += nums
            End While
            FinishPrintout(txtSave.Text)
            MsgBox("Finished " & iPoleCount.ToString & " poles", MsgBoxStyle.Information, "Batch tiploads")
            Exit Sub
        Catch ex As Exception
            Try
                sw.Close()
            Catch ex1 As Exception

            End Try

            ' A value of 32000 or more means Cancel was pressed, so the exception is shown as a
            ' cancel instead of as an error.
            If rwcnt < 32000 Then
                MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Else
                MsgBox("Process cancelled", MsgBoxStyle.Information, "Processing")
            End If

        End Try
    End Sub


    Private Sub frmBatchTip_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Loads the conductor list used to validate circuit rows.
            CondsDB = modVarious.ExtractCondsInfoFromCollection
            Dim c5 As New DataGridViewCheckBoxColumn
            c5.HeaderText = "Select"
            c5.Name = "selected"
            c5.Width = 50

            With dgLoads
                .Columns.Add(c5)
                .Columns.Add("loadname", "Load")
                .Columns.Add("strf", "Strength reduction factor")
                .Columns.Item("strf").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(1).Width = 100
                .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .AllowUserToOrderColumns = False
            End With
            ' A section with an empty name still gets a hidden "blank" row so grid row indexes
            ' stay aligned with loadsect.
            For Each s As String In loadsect
                Dim sName As String = api.GetPnWOpt(s, "name", "")
                If sName.Length > 0 Then
                    ' The selected flag defaults to "-1", which CBool turns into True, and the
                    ' strength reduction factor defaults to 1.
                    dgLoads.Rows.Add(CBool(api.GetPnWOpt(s, "selected", "-1")), sName, api.GetPnWOpt(s, "srf", "1"))
                Else
                    dgLoads.Rows.Add(False, "blank")
                    dgLoads.Rows(dgLoads.RowCount - 1).Visible = False
                End If
            Next
            Icon = api.FormIcon
            PNWCommon.Util.SetFonts(Me)
            ' Default conductor temperature, used when a circuit row leaves column 12 empty.
            txtTemp.Text = clsPnWAPI.StandardTemperature.ToString
            tTipTable = api.TipTable
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Only flags the cancel; the running loop notices it after its next DoEvents call.
        rwcnt = 32000
    End Sub

    'Printing

    Private Sub StartPrintout()
        Try
            ' A fresh document for each run, so rows from a previous run are not carried over.
            doc1 = New Document
            With doc1.Info
                .Author = "SylaVia"
                .Title = "Batch Tipload Report"
            End With
            DefineStyles(doc1)
            sec1 = doc1.AddSection
            sec1.PageSetup = doc1.DefaultPageSetup.Clone()
            With sec1.PageSetup
                .PageFormat = PageFormat.A4
                .LeftMargin = Unit.FromCentimeter(2)
                .RightMargin = "1cm"
            End With

            With sec1
                ' Use standard template paragraphs...
                .AddParagraph("Batch Tipload Report", "Title")
                Dim exe As String = " v" & clsPnWAPI.Options("version").ToString
                'Footer
                Dim o As New Paragraph
                With o
                    .AddText(Now.ToShortDateString & " " & Now.ToShortTimeString)
                    .AddTab()
                    .AddPageField()
                    .AddTab()
                    .AddText("Report by Poles 'n' Wires" & exe & " #" & UTIL.LicColl("serial"))
                End With
                ' The logo is written to a temporary PNG because the image is added by file path.
                Dim bMap30mm As New Bitmap(My.Resources.logo30mm600dpi)
                ' GetTempFileName makes an empty temp file; adding ".png" gives a separate path
                ' for the image.
                Dim tempLogo30mm As String = System.IO.Path.GetTempFileName + ".png"
                bMap30mm.Save(tempLogo30mm, System.Drawing.Imaging.ImageFormat.Png)
                bMap30mm.Dispose()

                Dim img30mm As Shapes.Image = o.AddImage(tempLogo30mm)
                img30mm.LockAspectRatio = True
                img30mm.Height = "12mm"

                ' The footer holds the print date and time, the page number and a version and
                ' serial line, with the logo after them.
                .Footers.Primary.Add(o)
                ' Two columns, 6 cm for the pole ID and 13 cm for its results; AddaRow fills them.
                tbl = .AddTable
                With tbl
                    .BottomPadding = Unit.FromMillimeter(2)
                    .AddColumn("6cm")
                    .AddColumn("13cm")
                End With
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Print report")
        End Try
    End Sub

    ''' <summary>
    ''' Puts the i-th string into cell i of a new row, so no more strings may be passed than the
    ''' table has columns.
    ''' </summary>
    Private Sub AddaRow(ByRef tabl As Tables.Table, bSmall As Boolean, ParamArray things() As String)
        Try
            With tabl.AddRow
                For cn As Short = 0 To things.Length - 1
                    If Not IsDBNull(things(cn)) Then
                        With .Cells(cn)
                            ' Appending "" turns a Nothing string into an empty paragraph.
                            .AddParagraph(things(cn) & "")
                            If bSmall Then .Style = "norm-sml"

                        End With
                    End If
                Next
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Renders doc1 to PDF, saves it to aFile and opens it in the program associated with PDF
    ''' files.
    ''' </summary>
    Private Sub FinishPrintout(ByVal aFile As String)
        Try
            Dim renderer As New PdfDocumentRenderer()
            renderer.Document = doc1
            renderer.RenderDocument()
            renderer.PdfDocument.Save(aFile)
            Process.Start(aFile)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Print report")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the current Polea, stay and circuits as an XML tipload project; an empty path writes
    ''' nothing.
    ''' </summary>
    Private Sub SaveAsTiploadProjectFile(Optional aFile As String = "")
        Try
            Dim sFile As String = aFile
            Dim xmlDoc As New XmlDocument()
            If Not sFile = "" Then
                'Save the current data to a tipload file
                Dim rootElement As XmlElement = xmlDoc.CreateElement("tipload_project")
                rootElement.SetAttribute("saved", Now)
                rootElement.SetAttribute("title", Polea.ID)
                rootElement.SetAttribute("ht", Polea.HtAG)
                rootElement.SetAttribute("length", Polea.Length)
                rootElement.SetAttribute("sink", Polea.Sinking)
                rootElement.SetAttribute("diam", Polea.AveDiam)
                rootElement.SetAttribute("poletype", "User Defined")
                rootElement.SetAttribute("orient", "0")
                ' A stay attachment height above zero marks the pole as stayed; otherwise the stay
                ' 1 fields are written as zeros and unchecked.
                If api.Stay1_attht > 0 Then
                    SaveElem(rootElement, "stay1_dir", api.Stay1_dir)
                    SaveElem(rootElement, "stay1_angle", api.Stay1_angle)
                    SaveElem(rootElement, "stay1_att_ht", api.Stay1_attht)
                    SaveElem(rootElement, "stay1_checked", True)
                Else
                    SaveElem(rootElement, "stay1_dir", "0")
                    SaveElem(rootElement, "stay1_angle", "0")
                    SaveElem(rootElement, "stay1_att_ht", "0")
                    SaveElem(rootElement, "stay1_checked", False)
                End If
                'shortcutting line stay no. 2 here for the moment
                SaveElem(rootElement, "stay2_dir", "0")
                SaveElem(rootElement, "stay2_angle", "0")
                SaveElem(rootElement, "stay2_att_ht", "0")
                SaveElem(rootElement, "stay2_checked", False)

                ' Circuit rows rebuilt from dictCCTs, one DataRow per circuit number.
                Dim ccttbl As New DataTable
                ccttbl = LocalPutCCTsinTipload()
                Dim ccts1 As XmlElement = xmlDoc.CreateElement("ccts")
                For Each row As Object In ccttbl.Rows
                    ' Rows with no angle are skipped.
                    If row.Item("angle").ToString <> "" Then
                        Dim cct As XmlElement = xmlDoc.CreateElement("cct")
                        For ncol As Short = 0 To ccttbl.Columns.Count - 1
                            Try
                                Dim Alias1 As String = ccttbl.Columns(ncol).ColumnName
                                'remove any spaces in the column name
                                'because that is not allowed in XML
                                Alias1 = Alias1.Replace(" ", "_")
                                ' A "%" is also removed from the column name, so it can serve as
                                ' an XML element name.
                                Alias1 = Alias1.Replace("%", "")
                                Dim part As XmlElement = xmlDoc.CreateElement(Alias1)
                                ' Appending "" turns a DBNull cell into empty text.
                                part.InnerText = row.Item(ncol) & ""
                                cct.AppendChild(part)
                            Catch ex As Exception
                                MsgBox(ex.Message)
                            End Try
                        Next
                        ccts1.AppendChild(cct)
                    End If
                Next
                rootElement.AppendChild(ccts1)
                xmlDoc.AppendChild(rootElement)
                xmlDoc.Save(sFile)
            End If
        Catch ex As Exception
            MsgBox("Error in Save" & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Save")
        End Try

    End Sub

    ''' <summary>
    ''' Stores a value as an attribute, writing "0" for DBNull or empty text.
    ''' </summary>
    Private Sub SaveElem(root As XmlElement, key As String, value As Object)
        Try
            Dim s1 As String
            If IsDBNull(value) OrElse value.ToString.Length = 0 Then
                s1 = "0"
            Else
                s1 = value.ToString
            End If
            root.SetAttribute(key, s1)
        Catch ex As Exception
            MsgBox("error with " & key & vbNewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the circuit table from dictCCTs, using each field name after the underscore as a
    ''' column name of the table from api.TipTable.
    ''' </summary>
    Private Function LocalPutCCTsinTipload() As DataTable
        'Put the collection of CCTs
        '(stored in the main collection as variables)
        'into a datatable
        Try
            Dim t As New DataTable
            t = api.TipTable
            ' The number of circuits fixes how many rows are added before the fields are placed.
            Dim nrows As Short = collCcts.Item("rowcount")

            For n As Short = 1 To nrows
                Dim r As DataRow = t.NewRow
                t.Rows.Add(r)
            Next
            For Each kvp As KeyValuePair(Of String, Object) In dictCCTs
                ' Only keys with the underscore at position 2, that is a two-digit circuit number
                ' first, are circuit fields.
                If kvp.Key.IndexOf("_") = 2 Then
                    Dim inp As String() = kvp.Key.Split("_")
                    ' For example, "03_Angle" goes to row 2, column "Angle".
                    Dim rw As Short = CShort(inp(0)) - 1
                    t.Rows(rw)(inp(1)) = kvp.Value
                End If
            Next
            Return t
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Reflection.MethodBase.GetCurrentMethod.Name)
            ' On failure the caller gets Nothing, so its loop over the rows throws and it reports
            ' a save error.
            Return Nothing
        End Try
    End Function

End Class
