' Builds a printable PDF report of a tip-load calculation from module-level state filled
' elsewhere: pole data in Polea, stays in Stay1 and Stay2, one circuit per row of dt_Tip, and one
' result dictionary per load in dictResults. Printout sets up a MigraDoc document, has AddContent
' fill one section, renders it to a temporary PDF and, when the options setting asks for it, uses
' PdfSharp to append the options report's pages before opening the file. AddContent reads the form
' through the shared theForm field, so Printout must set it first. AddaRow and AddHeaderRow each
' add one table row from positional strings, and Sin and Cos take angles in degrees.
Option Compare Text
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices
Imports OptionsWPF
Imports PNWCommon
Imports PNWCommon.Util
Imports PnWCommon2
Imports PNWReports
Imports PNWReports.Structures
Imports PnWAPI
Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.DocumentObjectModel.Tables
Imports MigraDoc.Rendering
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

Module modMiscTipLd

    ''' <summary>
    ''' One stay as printed in the report: attachment height (printed with the length unit), angle
    ''' to ground and direction (printed with a degree sign), and a wire name that is printed only
    ''' when it is not Nothing and not empty.
    ''' </summary>
    Public Structure aStay
        Friend AttHt As Single
        Friend Gnd As Single
        Friend Dir As Single
        Friend Wire As String
    End Structure

    ''' <summary>
    ''' Shared API instance, used here for the print-options setting, the stay count and the span
    ''' reduction factor.
    ''' </summary>
    Friend api As New clsPnWAPI
    Friend Polea As New clsPnWAPI.PoleData
    ''' <summary>
    ''' One row per circuit. The circuit detail tables print these rows six at a time, in row order.
    ''' </summary>
    Friend dt_Tip As New DataTable
    Friend TipResult As String
    Friend optINI As IniReader

    ''' <summary>
    ''' When True, AddContent prints Stay1. Whether Stay2 is printed depends on this flag only in
    ''' the layout without plant.
    ''' </summary>
    Friend bStayed As Boolean

    Friend Stay1 As New aStay()
    Friend Stay2 As New aStay()

    ''' <summary>
    ''' Names of the dt_Tip columns that go into the circuit detail tables. Each entry pairs by
    ''' index with cols_Showing2, so both arrays must keep the same length and order.
    ''' </summary>
    Friend cols_Showing() As String = {"Include", "Circuit ID", "Conductor", "Num Conductors",
                                                "Attach Ht", "Span Length", "MES", "vertical", "sectlen", "Angle", "iceperc",
                                                "tensvalue"}

    ''' <summary>
    ''' Printed labels for cols_Showing, matched by position when LoadColNames builds ColNames.
    ''' </summary>
    Friend cols_Showing2() As String = {"Include", "Circuit ID", "Conductor", "Number Conductors",
                                                "Attach Height", "Span Length", "RS/MES", "Vertical diff", "Section Length",
                                                "Direction",
                                                 "Ice factor", "Tension"}

    ''' <summary>
    ''' Maps a dt_Tip column name to its printed label. Filled once by LoadColNames.
    ''' </summary>
    Private ColNames As New Dictionary(Of String, String)


    ''' <summary>
    ''' Two-dimensional array with bounds 0 to 7 and 0 to 359, giving 8 by 360 entries.
    ''' </summary>
    Friend FullReport(,) As PnWAPI.CommonDataTables.loadsByWindAngle = New _
            PnWAPI.CommonDataTables.loadsByWindAngle(7, 359) {}

    ''' <summary>
    ''' Eight entries, with indices 0 to 7.
    ''' </summary>
    Friend WorstDir() As Short = New Short(7) {}

    Friend dictArrays As New Dictionary(Of String, Array)

    Private theForm As frmTipLoad
    ''' <summary>
    ''' Each value is a Dictionary(Of String, Object) keyed by result names such as "loadname" or
    ''' "%hor". The summary table prints one column per entry, in key order.
    ''' </summary>
    Friend dictResults As New Dictionary(Of String, Object)
    ''' <summary>
    ''' Sets how many load columns the summary table gets. ColHeaders has LoadsTicked + 1 slots, so
    ''' a dictResults entry beyond that count finds no slot. The inner Try swallows the index error,
    ''' and that entry is left out of the table.
    ''' </summary>
    Friend LoadsTicked As Short
    Friend bStressStrain As Boolean = False

    ''' <summary>
    ''' Fills ColNames only while it is empty. Calling it for each report therefore never calls
    ''' Dictionary.Add with a key that is already there, which would throw.
    ''' </summary>
    Private Sub LoadColNames()
        If ColNames.Count > 0 Then
        Else
            For i As Short = 0 To cols_Showing.Length - 1
                ColNames.Add(cols_Showing(i), cols_Showing2(i))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Entry point for printing. Builds the report, adds the options pages if the setting asks for
    ''' them, and opens the resulting PDF. All output files go to the temp folder under names built
    ''' from GetTempFileName.
    ''' </summary>
    Sub Printout(TheForm0 As frmTipLoad)
        'uses PdfSharp. See https://forum.pdfsharp.net/viewtopic.php?p=50897#p50897
        ' Print the form out.
        'use pdfsharp here. The principle is that we create a tmp flle from migradoc, read it into a pdfSharp Document, and
        'read the options in, and create a new doc and add all the pages from the first two into this, write that and show it.
        Try
            Dim doc As New Document(), fpath As String
            Dim thissection As Section = New Section()
            Dim tempname As String = System.IO.Path.GetTempFileName() & ".pdf"
            ' Must be set before AddContent runs, because AddContent reads the form's controls
            ' through this field.
            theForm = TheForm0
            With doc.Info
                .Author = "SylaVia"
                .Title = "Sag calculations"
            End With
            modMisc.DefineStyles(doc)
            thissection = doc.AddSection
            ' The section gets a clone of the default page setup, so the A4 format and margins set
            ' below change only this section and not the document defaults.
            thissection.PageSetup = doc.DefaultPageSetup.Clone()
            thissection.PageSetup.PageFormat = PageFormat.A4
            thissection.PageSetup.LeftMargin = Unit.FromCentimeter(2)
            thissection.PageSetup.RightMargin = "1cm"
            AddContent(thissection)

            Dim myrenderer = New PdfDocumentRenderer()
            myrenderer.Document = doc
            ' Rendering must finish before Save, because the PdfDocument only holds the laid-out
            ' pages after RenderDocument.
            myrenderer.RenderDocument()
            myrenderer.PdfDocument.Save(tempname)

            ''Now, if options are required as well, then do that here.
            'Now tack the options report on the end.
            Dim myOptDoc, myTmpdoc As PdfDocument
            ' When the misc/printoptions setting is true, the options report is rendered to its
            ' own temp PDF and merged behind the main report.
            If api.GetPnWOpt("misc", "printoptions") Then
                Dim myOptReport As PNWDocument = New PNWDocument("")
                Dim myOptTmp As String = System.IO.Path.GetTempFileName() & ".pdf"
                myOptReport.Add(OptionsWPF.API.Report(False))
                myOptReport.Render(myOptTmp)
                ' Both files are opened in Import mode, the mode PdfSharp needs before pages can
                ' be copied into another document.
                myTmpdoc = PdfReader.Open(tempname, PdfDocumentOpenMode.Import)
                myOptDoc = PdfReader.Open(myOptTmp, PdfDocumentOpenMode.Import)

                'Create the result
                Dim myres = New PdfDocument()
                ' Add all pages of input_Document to target_Document
                Dim i As Short
                ' Report pages are copied first and options pages after them, so the merged file
                ' keeps that order. For example, a 3-page report and a 2-page options report give
                ' pages 1–3, then 4–5.
                For i = 0 To myTmpdoc.PageCount - 1
                    ' Get a page from the source document
                    Dim page As PdfPage = myTmpdoc.Pages(i)
                    ' Add the page to the destination document
                    myres.AddPage(page)
                Next
                For j = 0 To myOptDoc.PageCount - 1
                    ' Get a page from the source document
                    Dim page As PdfPage = myOptDoc.Pages(j)
                    ' Add the page to the destination document
                    myres.AddPage(page)
                Next
                ' The merged file is saved under the report's temp name with ".options.pdf"
                ' appended. Without options, the unmerged report itself is opened.
                fpath = tempname & ".options.pdf"
                myres.Save(fpath)
            Else
                fpath = tempname
            End If
            ' Process.Start receives the PDF's path and opens the finished report.
            System.Diagnostics.Process.Start(fpath)
        Catch exception As Exception
            ' Errors are shown in a message box and not rethrown, so a failed print returns
            ' normally to the caller.
            MsgBox(exception.Message, MsgBoxStyle.Information, "Print report")
        End Try

    End Sub

    ''' <summary>
    ''' Writes the whole report into one section. It adds a footer with date, page number and logo,
    ''' a heading table with the project and option set, the pole and stay table, the results
    ''' summary, and then the circuit detail tables, six circuits each. One outer handler covers
    ''' everything, so an error stops the content where it happened, and Printout still renders
    ''' whatever was already added.
    ''' </summary>
    Private Sub AddContent(ByVal asec As Section)

        Dim strData As String = ""
        Dim thisRow As DataRow
        Dim i As Short
        Dim j As Short

        Dim thissec As Section = asec, thisTable As Table, strText As String
        ' Put the text in a string variable
        Dim logoPath As String, cell As Cell
        Dim intCol, intRow As Short

        Try
            Dim sngRSF As Single, ColHeaders() As String
            Dim strUnitLength As String, strUnitMinorLength As String

            strText = "Tipload"

            thissec.AddParagraph(strText, "Title")
            ' The version string comes from the "version" key of the shared Options dictionary.
            Dim vstring As String = "v" & DirectCast(clsPnWAPI.Options, Dictionary(Of String, Object))("version").ToString()
            ' Create a paragraph to contain the logo and the title.
            Dim headerParagraph As Paragraph = New Paragraph

            ' Footer line: date and time, a tab, the page number field, a tab, then the report
            ' text and the logo. Because it goes into the primary footer, it repeats on every
            ' page.
            headerParagraph.AddText(Now.ToShortDateString & " " & Now.ToShortTimeString)
            headerParagraph.AddTab()
            headerParagraph.AddPageField()
            headerParagraph.AddTab()
            'And now the logo, at the far right-hand side.
            headerParagraph.AddText("Report by Poles 'n' Wires " & vstring & " #" & LicColl("serial"))

            ' Now insert the logo, take it from the resource.
            ' The resource is of type Bitmap, but MigraDoc needs an
            ' image file name, so we create a temporary file.
            Dim logo As System.Drawing.Bitmap = New System.Drawing.Bitmap(My.Resources.logo30mm600dpi)
            logoPath = System.IO.Path.GetTempFileName() & ".png"
            logo.Save(logoPath, ImageFormat.Png)
            ' The bitmap can be disposed once it is saved. MigraDoc only reads the PNG file at
            ' render time, so that file has to stay in place until then.
            logo.Dispose()
            ' Add the logo at the end of the first and last
            ' paragraphs of the header text.
            Dim logoShape As MigraDoc.DocumentObjectModel.Shapes.Image
            logoShape = headerParagraph.AddImage(logoPath)
            ' With the aspect ratio locked, setting only the height to 15mm scales the width to
            ' match.
            logoShape.LockAspectRatio = True
            logoShape.Height = "15mm"
            thissec.Footers.Primary.Add(headerParagraph)
            'Now create a 2-col table with project name on left, option set name on right.
            thisTable = thissec.AddTable

            thisTable.AddColumn("13cm")
            thisTable.AddColumn("5cm")
            Dim thisRow0 As Row = thisTable.AddRow
            cell = thisRow0.Cells(0)
            cell.Style = "norm-bold"
            cell.AddParagraph("Project name: " & theForm.txtID.Text)
            ' The option set name is read as misc/currentoptionsfile from the ini file whose path
            ' is stored under "OptionsIniPath" in Options.
            Dim opTP As String = DirectCast(clsPnWAPI.Options, Dictionary(Of String, Object))("OptionsIniPath")
            Dim p = New PNWCommon.IniReader(opTP)
            Dim opFN As String = p.ReadString("misc", "currentoptionsfile")

            cell.AddParagraph("Option set: " & opFN)
            cell = thisRow0.Cells(1)
            ' The right-hand cell gets the image returned by CopyScreen. It is passed the form, a
            ' height summed from Panel1, Label13 and Label17, a width summed from Panel1, Label18
            ' and Label19, Label19's X position and Label13's Y position.
            Dim iPic As MigraDoc.DocumentObjectModel.Shapes.Image = cell.AddImage(CopyScreen(theForm, theForm.Panel1.Height + theForm.Label13.Height +
                                                         theForm.Label17.Height,
                                                         theForm.Panel1.Width + theForm.Label18.Width +
                                                         theForm.Label19.Width, theForm.Label19.Location.X,
                                                         theForm.Label13.Location.Y))
            ' Unit suffixes for every length printed below: metres with millimetres, or feet with
            ' inches.
            If clsPnWAPI.Metric Then
                strUnitLength = "m"
                strUnitMinorLength = "mm"
            Else
                strUnitLength = "ft"
                strUnitMinorLength = "in"
            End If
            LoadColNames()

            thissec.AddParagraph("Pole details", "norm-bold")

            'Put the surround in here, for the time being. 
            thissec.AddParagraph(" ")
            thisTable = thissec.AddTable
            ' With plant ticked, the table has five columns: the pole's label and value, a blank
            ' spacer, then the plant's label and value on the right.
            If theForm.chkPlant.Checked Or theForm.chkPlant2.Checked Then
                thisTable.AddColumn("4cm")
                thisTable.AddColumn("4cm")
                thisTable.AddColumn("3cm")
                thisTable.AddColumn("3cm")
                thisTable.AddColumn("3cm")
                ' The condition reduces to chkPlant.Checked. When both plants are ticked, the
                ' first plant fills the right-hand column, and the second plant is used there only
                ' when the first is not ticked.
                If theForm.chkPlant.Checked Or (theForm.chkPlant.Checked And theForm.chkPlant2.Checked) Then
                    AddaRow(thisTable, "ID", Polea.ID, " ", "Plant", theForm.cmbPlant.Text)
                    AddaRow(thisTable, "Ht above ground", CStr(Polea.HtAG) & strUnitLength, " ", "Attachment Ht", theForm.txtPlantAtt.Text & strUnitLength)
                    AddaRow(thisTable, "Length", CStr(Polea.Length) & strUnitLength, " ", "Direction", theForm.txtPlantDir.Text & "°")
                    AddaRow(thisTable, "Sunk", CStr(Polea.Sinking) & strUnitLength)
                    AddaRow(thisTable, "Average Diameter", CStr(Polea.AveDiam) & strUnitMinorLength)
                    ' The contra flexure value goes through ToSingle and is printed without a
                    ' unit.
                    AddaRow(thisTable, "Point of contra flexure", theForm.txtFlex.ToSingle.ToString)
                    AddaRow(thisTable, "Type", theForm.cmbPoles.Text)
                ElseIf theForm.chkPlant2.Checked And Not theForm.chkPlant.Checked Then
                    AddaRow(thisTable, "ID", Polea.ID, " ", "Plant", theForm.cmbPlant2.Text)
                    AddaRow(thisTable, "Ht above ground", CStr(Polea.HtAG) & strUnitLength, " ", "Attachment Ht", theForm.txtPlantAttHt2.Text & strUnitLength)
                    AddaRow(thisTable, "Length", CStr(Polea.Length) & strUnitLength, " ", "Direction", theForm.txtPlantDir2.Text & "°")
                    AddaRow(thisTable, "Sunk", CStr(Polea.Sinking) & strUnitLength)
                    AddaRow(thisTable, "Average Diameter", CStr(Polea.AveDiam) & strUnitMinorLength)
                    AddaRow(thisTable, "Point of contra flexure", theForm.txtFlex.ToSingle.ToString)
                    AddaRow(thisTable, "Type", theForm.cmbPoles.Text)
                End If


                ' With both plants ticked and a stay present, the Stay 1 rows share their lines
                ' with the second plant's details on the right. With both plants ticked and no
                ' stay, the second plant gets its own rows with blank left cells.
                If bStayed And theForm.chkPlant2.Checked And theForm.chkPlant.Checked Then
                    AddaRow(thisTable, "")
                    AddaRow(thisTable, "Stay 1:")
                    AddaRow(thisTable, "Stay att height", CStr(Stay1.AttHt) & strUnitLength, " ", "Plant", theForm.cmbPlant2.Text)
                    AddaRow(thisTable, "Angle to ground", CStr(Stay1.Gnd) & "°", " ", "Attachment Ht", theForm.txtPlantAttHt2.Text & strUnitLength)
                    AddaRow(thisTable, "Direction", CStr(Stay1.Dir) & "°", " ", "Direction", theForm.txtPlantDir2.Text & "°")
                    If Not (IsNothing(Stay1.Wire)) AndAlso Stay1.Wire.Length > 0 Then AddaRow(thisTable, "Wire", Stay1.Wire)

                ElseIf bStayed Then
                    'Add the stay details.
                    AddaRow(thisTable, "")
                    AddaRow(thisTable, "Stay 1:")
                    AddaRow(thisTable, "Stay att height", CStr(Stay1.AttHt) & strUnitLength)
                    AddaRow(thisTable, "Angle to ground", CStr(Stay1.Gnd) & "°")
                    AddaRow(thisTable, "Direction", CStr(Stay1.Dir) & "°")
                    If Not (IsNothing(Stay1.Wire)) AndAlso Stay1.Wire.Length > 0 Then AddaRow(thisTable, "Wire", Stay1.Wire)
                ElseIf theForm.chkPlant2.Checked And theForm.chkPlant.Checked Then
                    AddaRow(thisTable, "")
                    AddaRow(thisTable, " ", " ", " ", "Plant", theForm.cmbPlant2.Text)
                    AddaRow(thisTable, " ", " ", " ", "Attachment Ht", theForm.txtPlantAttHt2.Text & strUnitLength)
                    AddaRow(thisTable, " ", " ", " ", "Direction", theForm.txtPlantDir2.Text & "°")
                End If
                ' In the plant layout, Stay 2 is printed whenever api.NumStays is 2, whether or
                ' not bStayed is set.
                If api.NumStays = 2 Then
                    AddaRow(thisTable, "")
                    AddaRow(thisTable, "Stay 2:")
                    AddaRow(thisTable, "Stay att height", CStr(Stay2.AttHt) & strUnitLength)
                    AddaRow(thisTable, "Angle to ground", CStr(Stay2.Gnd) & "°")
                    AddaRow(thisTable, "Direction", CStr(Stay2.Dir) & "°")
                    If Not (IsNothing(Stay2.Wire)) AndAlso Stay2.Wire.Length > 0 Then AddaRow(thisTable, "Wire", Stay2.Wire)
                End If
            Else
                ' Without plant, the table has four columns holding two label/value pairs side by
                ' side.
                thisTable.AddColumn("5cm")
                thisTable.AddColumn("4cm")
                thisTable.AddColumn("5cm")
                thisTable.AddColumn("3cm")
                AddaRow(thisTable, "ID", Polea.ID)
                AddaRow(thisTable, "Ht above ground", CStr(Polea.HtAG) & strUnitLength, "Average Diameter", CStr(Polea.AveDiam) & strUnitMinorLength)
                AddaRow(thisTable, "Length", CStr(Polea.Length) & strUnitLength)
                AddaRow(thisTable, "Sunk", CStr(Polea.Sinking) & strUnitLength, "Point of contra flexure", theForm.txtFlex.ToSingle.ToString)
                AddaRow(thisTable, "Type", theForm.cmbPoles.Text)

                If bStayed Then
                    'Add the stay details.
                    AddaRow(thisTable, "")
                    AddaRow(thisTable, "Stay 1:")
                    AddaRow(thisTable, "Stay att height", CStr(Stay1.AttHt) & strUnitLength)
                    AddaRow(thisTable, "Angle to ground", CStr(Stay1.Gnd) & "°")
                    AddaRow(thisTable, "Direction", CStr(Stay1.Dir) & "°")
                    If Not (IsNothing(Stay1.Wire)) AndAlso Stay1.Wire.Length > 0 Then AddaRow(thisTable, "Wire", Stay1.Wire)
                    ' In this layout, Stay 2 is printed only inside the bStayed branch.
                    If api.NumStays = 2 Then
                        AddaRow(thisTable, "")
                        AddaRow(thisTable, "Stay 2:")
                        AddaRow(thisTable, "Stay att height", CStr(Stay2.AttHt) & strUnitLength)
                        AddaRow(thisTable, "Angle to ground", CStr(Stay2.Gnd) & "°")
                        AddaRow(thisTable, "Direction", CStr(Stay2.Dir) & "°")
                        If Not (IsNothing(Stay2.Wire)) AndAlso Stay2.Wire.Length > 0 Then AddaRow(thisTable, "Wire", Stay2.Wire)
                    End If
                End If
            End If

            thissec.AddParagraph(" ", "title")
            thissec.AddParagraph("Tipload result", "title")
            Dim dResult As New Dictionary(Of String, Object)

            'Okay, now the results. First the summary.
            Dim nCCTs As Short = LoadsTicked
            thisTable = thissec.AddTable
            thisTable.BottomPadding = Unit.FromMillimeter(1)
            thisTable.Style = "norm-sml"
            thisTable.AddColumn("3cm")
            For i = 2 To nCCTs + 1
                thisTable.AddColumn("2.1cm")
            Next
            ReDim ColHeaders(nCCTs)
            'And now, add the rows.
            'The variables are:
            'LOADNAME, LOAD, DIRECTION, WORSTDIR, %HOR, STAYLOADS, VERT, %VERT
            Dim sColNames() As String = {"loadname", "load", "direction", "worst dir", "%hor", "stayloads", "vert", "%vert"}
            Dim sColHeadings() As String = {"Load name", "Resultant load", "Direction", "Wind direction", "% Loaded (hor)", "Stay loads", "Vertical load", "% Loaded (vert)"}
            Dim bCol As Boolean, n As Short, nColsLoaded As Short = 0
            ' Each result key becomes one row. The first key, loadname, becomes the green header
            ' row. Any later key is printed only if at least one result has it (bCol). Each slot
            ' is reset to "" before the lookup, so a result that lacks the key raises
            ' KeyNotFoundException, which is swallowed, and that cell stays blank.
            For j = 0 To sColNames.Count - 1
                bCol = False
                ColHeaders(0) = sColHeadings(j)
                For i = 0 To dictResults.Count - 1
                    Try
                        ColHeaders(i + 1) = ""
                        dResult = dictResults(dictResults.Keys(i))
                        ColHeaders(i + 1) = dResult(sColNames(j)).ToString
                        bCol = True
                        nColsLoaded = nColsLoaded + 1
                    Catch ex As Exception
                    End Try
                Next
                If j = 0 Then
                    AddHeaderRow(thisTable, ColHeaders)
                Else
                    If bCol Then AddaRow(thisTable, ColHeaders)
                End If
            Next
            ' nColsLoaded counts successful lookups over all results. Dividing by
            ' dictResults.Count gives the rows per result, which later sets the border height. For
            ' example, three results with eight keys each give 24 / 3 = 8 rows.
            nColsLoaded = nColsLoaded / dictResults.Count
            ' Face and side rows are added only when txtFace holds a positive number. They get no
            ' header row of their own, and their lookup count n is averaged per result and added
            ' to the row count in the same way.
            If theForm.txtFace.Text.Length > 0 AndAlso theForm.txtFace.ToSingle > 0 Then
                n = 0
                'Now the face, Side and total results.
                'worstfaceload, faceload, worstsideload, sideload, worsttotalload, worsttotalwinddir
                sColNames = {"worst-face", "%face", "worst-side", "%side", "worst-tip-on-face", "worst-tip-on-face-windangle", "worst-tip-on-side", "worst-tip-on-side-windangle"}
                sColHeadings = {"Load - face", "% Loaded (face)", "Load - side", "% Loaded (side)", "Worst load on face",
                                "(Wind from)", "Worst load on side", "(Wind from)"}
                For j = 0 To sColNames.Count - 1
                    bCol = False
                    ColHeaders(0) = sColHeadings(j)
                    For i = 0 To dictResults.Count - 1
                        Try
                            ColHeaders(i + 1) = ""
                            dResult = dictResults(dictResults.Keys(i))
                            ColHeaders(i + 1) = dResult(sColNames(j)).ToString
                            bCol = True
                            n = n + 1
                        Catch ex As Exception
                        End Try
                    Next
                    If bCol Then AddaRow(thisTable, ColHeaders)
                Next
                nColsLoaded = nColsLoaded + (n / dictResults.Count)
            End If
            ' Draws box and interior lines from the top-left cell across nCCTs + 1 columns and
            ' nColsLoaded rows.
            thisTable.SetEdge(0, 0, nCCTs + 1, nColsLoaded, Edge.Box Or Edge.Interior, BorderStyle.Single, Unit.FromMillimeter(0.1))

            ' The circuit details always start on a new page.
            thissec.AddPageBreak()

            thissec.AddParagraph("Circuit details", "title")

            Dim nMaxCCT As Short = dt_Tip.Rows.Count
            ReDim ColHeaders(6)
            ' Circuits are printed in blocks of six, one table per block. icctno runs 1, 7, 13 and
            ' so on, iFirstCCT is the zero-based row, and iLastCCT stops at the last row. For
            ' example, 8 circuits give rows 0–5, then rows 6–7.
            For icctno As Short = 1 To nMaxCCT Step 6
                Dim iFirstCCT As Short = icctno - 1 'This allows for the loop to have a start of zero as well as one.
                Dim iLastCCT As Short = IIf(iFirstCCT + 6 > nMaxCCT, (nMaxCCT - 1), iFirstCCT + 6 - 1)

                ' A page break comes before every second block, at icctno 13, 25 and so on, so
                ' each page holds two tables, or twelve circuits.
                If (icctno - 1) Mod 12 = 0 And icctno > 1 Then
                    thissec.AddPageBreak()
                End If
                thisTable = thissec.AddTable
                thisTable.BottomPadding = Unit.FromMillimeter(2)
                thisTable.Style = "norm-sml"
                thisTable.AddColumn("3cm")
                For intColno As Short = 1 To (iLastCCT - iFirstCCT) + 1
                    thisTable.AddColumn("2.5cm")
                    ColHeaders(intColno) = ""
                Next
                With thisTable
                    ' ReDim without Preserve sizes the array to exactly this block's circuits plus
                    ' the label column. A short last block therefore passes fewer cells to the row
                    ' helpers.
                    ReDim ColHeaders((iLastCCT - iFirstCCT) + 1)
                    ColHeaders(0) = "Fields"
                    intCol = 1
                    For intRow = iFirstCCT To iLastCCT
                        ColHeaders(intCol) = "CCT " & (intRow + 1).ToString
                        intCol = intCol + 1
                    Next
                    AddHeaderRow(thisTable, ColHeaders)

                    intRow = 0
                    ' Rows follow the column order of dt_Tip, not the order of cols_Showing. Only
                    ' columns named in cols_Showing are printed, each labelled through ColNames.
                    For iColumn As Integer = 0 To dt_Tip.Columns.Count - 1
                        If cols_Showing.Contains(dt_Tip.Columns(iColumn).ColumnName) Then
                            intRow = intRow + 1
                            strData = IIf(intRow Mod 2 = 0, "tableheadingalt8", "tableheading8")
                            ColHeaders(0) = ColNames(dt_Tip.Columns(iColumn).ColumnName)
                            For intColno As Short = 1 To (iLastCCT - iFirstCCT) + 1
                                ColHeaders(intColno) = ""
                            Next
                            intCol = 1
                            For intRow1 = iFirstCCT To iLastCCT
                                thisRow = dt_Tip.Rows(intRow1)
                                strData = If(intRow Mod 2 = 0, "tablecellaltc8", "tablecellc8")
                                ColHeaders(intCol) = thisRow(iColumn)
                                intCol = intCol + 1
                            Next
                            AddaRow(thisTable, ColHeaders)
                        End If
                    Next

                    strData = IIf(intRow Mod 2 = 0, "tableheading8", "tableheadingalt8")
                    For intColno As Short = 1 To (iLastCCT - iFirstCCT) + 1
                        ColHeaders(intColno) = ""
                    Next

                    ' The tension type comes from the "tenstype" column, which is not in
                    ' cols_Showing and so is printed as a separate row.
                    ColHeaders(0) = "Tension Type"
                    intCol = 1
                    For intRow1 = iFirstCCT To iLastCCT
                        thisRow = dt_Tip.Rows(intRow1)
                        strData = If(intRow Mod 2 = 0, "tablecellc8", "tablecellaltc8")
                        ColHeaders(intCol) = thisRow("tenstype")

                        intCol = intCol + 1
                    Next
                    AddaRow(thisTable, ColHeaders)
                    strData = IIf(intRow Mod 2 = 0, "tableheading8", "tableheadingalt8")
                    For intColno As Short = 1 To (iLastCCT - iFirstCCT) + 1
                        ColHeaders(intColno) = ""
                    Next

                    ColHeaders(0) = "Span Red factor"
                    intCol = 1
                    For intRow1 = iFirstCCT To iLastCCT
                        thisRow = dt_Tip.Rows(intRow1)
                        ' The span reduction factor is computed per circuit from that circuit's
                        ' "sectlen" value and rounded to three decimals.
                        sngRSF = api.GetSRF(api.SRF, thisRow("sectlen"), CStr(True), "")
                        strData = If(intRow Mod 2 = 0, "tablecellc8", "tablecellaltc8")
                        ColHeaders(intCol) = Math.Round(sngRSF, 3)

                        intCol = intCol + 1
                    Next
                    AddaRow(thisTable, ColHeaders)
                End With

                'And add the right borders.
                thisTable.SetEdge(0, 0, intCol, cols_Showing.Count + 3, Edge.Box Or Edge.Interior, BorderStyle.Single, Unit.FromMillimeter(0.1))

                ' An empty title paragraph separates one circuit table from the next.
                thissec.AddParagraph("", "title")

            Next
            ' Clears only the local reference. The section stays in the document that Printout
            ' renders.
            thissec = Nothing
        Catch e As Exception
            MsgBox(e.Message, MsgBoxStyle.Information, "Print report; content")
        End Try


    End Sub

    ''' <summary>
    ''' Adds one row and places the i-th string in the i-th cell. Passing fewer strings than columns
    ''' leaves the rest blank. Passing more strings than columns raises an error that is shown in a
    ''' message box, and the partly filled row remains.
    ''' </summary>
    Private Sub AddaRow(ByRef tabl As Table, ParamArray things() As String)

        Dim Row As Row, i As Short, Cell As Cell
        Try
            Row = tabl.AddRow
            For i = 0 To things.Length - 1
                If Not IsDBNull(things(i)) Then
                    Cell = Row.Cells(i)
                    ' Appending "" turns a Nothing argument into an empty paragraph instead of a
                    ' null.
                    Cell.AddParagraph(things(i) & "")
                End If
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Sub


    ''' <summary>
    ''' Adds a pale-green header row. Null or empty entries are skipped, so those cells stay empty
    ''' and do not get the centred "norm-c" style.
    ''' </summary>
    Private Sub AddHeaderRow(ByRef tabl As Table, ParamArray things() As String)

        Dim Row As Row, i As Short, Cell As Cell
        Try
            Row = tabl.AddRow
            Row.Shading.Color = Colors.PaleGreen
            For i = 0 To things.Length - 1
                If Not String.IsNullOrEmpty(things(i)) Then
                    Cell = Row.Cells(i)
                    Cell.AddParagraph(things(i) & "")
                    Cell.Style = "norm-c"
                End If
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Sub

    ''' <summary>
    ''' Sine of an angle in degrees, for example Sin(30) = Math.Sin(π/6) ≈ 0.5, returned as a
    ''' Single.
    ''' </summary>
    Public Function Sin(deg As Single) As Single
        Return Math.Sin(deg * Math.PI / 180)
    End Function

    ''' <summary>
    ''' Cosine of an angle in degrees, for example Cos(60) ≈ 0.5.
    ''' </summary>
    Public Function Cos(deg As Single) As Single
        Return Math.Cos(deg * Math.PI / 180)
    End Function

End Module
