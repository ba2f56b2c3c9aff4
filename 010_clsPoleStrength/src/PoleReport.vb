' Builds a one-page A4 pole strength PDF report with MigraDoc and either saves it to a given path
' or writes it to a temporary file and opens it. Callers fill the Friend pole fields first, then
' call Printout; Printout stores the method flag, the form and the version in module fields, which
' AddContent reads while laying out the page. AddContent takes the species, densities, tapers,
' results and factors straight from the form's controls at render time. The layout is a header
' table, a results and cross-section table, an optional factors table for the limit state method,
' and a units note. Errors are shown in a message box and never passed back to the caller.
Option Compare Text

Imports System.IO
Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.Rendering
Imports MigraDoc.DocumentObjectModel.Tables

Module PoleReport
    ''' <summary>
    ''' Set by Printout on every call and read only by AddContent, so AddContent must not be called
    ''' before Printout has assigned them.
    ''' </summary>
    Private isLS As Boolean
    Private aForm As frmMain
    Private sVers As String
    ''' <summary>
    ''' Pole inputs that the caller assigns before calling Printout; AddContent copies them into the
    ''' report as they stand.
    ''' </summary>
    Friend ID As String = ""
    Friend sSpecies As String = ""
    Friend sRemarks As String = ""
    Friend sLen As Single
    Friend sSunk As Single
    Friend PoleHeight As Single
    Friend GndDiam As Single
    Friend Solid1 As Single
    Friend Decay1 As Single
    Friend Solid2 As Single
    Friend Decay2 As Single
    ''' <summary>
    ''' Picks the cross-section layout in AddContent: 1 solid round, 2 centre decay, 3 single sided,
    ''' 4 double sided; any other value, including 0, is reported as solid rectangular.
    ''' </summary>
    Friend GndSection As Short

    ''' <summary>
    ''' Without a file name the report goes to a temporary ".pdf" path and is opened with
    ''' Process.Start; with a name it is only saved. Any exception, including one from rendering or
    ''' saving, ends in a message box, so callers get no signal of failure.
    ''' </summary>
    Public Sub Printout(ByVal LS As Boolean, theForm As frmMain, ByVal sVer As String, Optional Filenm As String = "")
        Try
            Dim Document As New Document

            Dim Section As New Section
            Dim filename As String
            If Filenm <> "" Then
                filename = Filenm
            Else
                ' GetTempFileName creates an empty file and returns its name; adding ".pdf" gives
                ' a second, distinct path, which is the one written.
                filename = System.IO.Path.GetTempFileName & ".pdf"
            End If
            ' These must be assigned before AddContent runs, because AddContent reads them.
            isLS = LS
            aForm = theForm
            sVers = sVer
            With Document.Info
                .Author = "SylaVia"
                .Title = "Pole strength report"
            End With
            PnWCommon2.modMisc.DefineStyles(Document)
            Section = Document.AddSection()
            ' Cloning gives the section its own page setup, so the A4 and margin changes below do
            ' not alter the document default.
            Section.PageSetup = Document.DefaultPageSetup.Clone()
            Section.PageSetup.PageFormat = PageFormat.A4
            Section.PageSetup.LeftMargin = Unit.FromCentimeter(2)
            Section.PageSetup.RightMargin = "1cm"
            AddContent(Section)

            ' PDFsharp 6 always renders Unicode, which the "Ø" factor label needs.
            Dim renderer As New PdfDocumentRenderer()
            renderer.Document = Document
            renderer.RenderDocument()
            renderer.PdfDocument.Save(filename)
            If Filenm = "" Then
                System.Diagnostics.Process.Start(filename)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Print report")
        End Try
    End Sub
    ''' <summary>
    ''' Errors here are shown and swallowed, so Printout still renders and saves whatever content
    ''' was added before the failure.
    ''' </summary>
    Private Sub AddContent(asec As Section)
        Try
            Dim astng As String = ""
            With asec
                Dim heading As String
                Dim para As Paragraph

                Dim image As Shapes.Image
                Dim img As System.Drawing.Bitmap
                Dim tmpfnm, astr As String

                If isLS Then
                    heading = "Pole strength Report (Limit state method)"
                Else
                    heading = "Pole strength Report (Working stress method)"
                End If
                .AddParagraph(heading, "Title")

                Dim table As Table
                Dim row As Row
                Dim cell As Cell

                ' Footer paragraph holding the date and time, the version and licence serial, and
                ' the logo. It is attached to the primary footer, so it repeats on every page.
                para = New Paragraph
                With para
                    .AddText(Now.ToShortDateString & " " & Now.ToShortTimeString)
                    .AddTab()
                    .AddTab()
                    .AddText("Report by Poles 'n' Wires " & sVers & " #" & PNWCommon.Util.LicColl("serial"))
                End With
                ' MigraDoc images are added from a file path, so the embedded logo is first
                ' written out as a temporary PNG.
                img = New System.Drawing.Bitmap(My.Resources.logo30mm600dpi)
                tmpfnm = System.IO.Path.GetTempFileName & ".png"

                img.Save(tmpfnm, System.Drawing.Imaging.ImageFormat.Png)
                img.Dispose()
                image = para.AddImage(tmpfnm)
                image.LockAspectRatio = True
                image.Height = "15mm"

                .Footers.Primary.Add(para)

                ' Header table with five columns; column 2 is never filled and only separates the
                ' pole values on the left from the species values on the right.
                table = .AddTable
                table.AddColumn(Unit.FromCentimeter(3))
                table.AddColumn(Unit.FromCentimeter(2))
                table.AddColumn(Unit.FromCentimeter(4))
                table.AddColumn(Unit.FromCentimeter(5))
                table.AddColumn(Unit.FromCentimeter(3))

                row = table.AddRow
                cell = row.Cells(0)
                cell.AddParagraph("Pole ID")
                cell = row.Cells(1)
                cell.AddParagraph(ID)

                cell = row.Cells(3)
                cell.AddParagraph("Species code")
                cell = row.Cells(4)
                Dim scode As String = sSpecies
                cell.AddParagraph(scode)
                ' Species record looked up from the code; its Desc fills the "Species name" cell
                ' in the next row.
                Dim asp As PnWAPI.clsPnWAPI.aSpecies = PnWAPI.clsPnWAPI.SpeciesDB(scode)

                row = table.AddRow
                cell = row.Cells(0)
                cell.AddParagraph("Length")
                cell = row.Cells(1)
                cell.AddParagraph(sLen.ToString)
                cell = row.Cells(3)
                cell.AddParagraph("Species name")
                cell = row.Cells(4)
                scode = asp.Desc
                cell.AddParagraph(scode)

                row = table.AddRow
                cell = row.Cells(0)
                cell.AddParagraph("Sunk")
                cell = row.Cells(1)
                cell.AddParagraph(sSunk.ToString)
                cell = row.Cells(3)
                cell.AddParagraph("Density")
                cell = row.Cells(4)
                scode = aForm.txtDens.Text
                cell.AddParagraph(scode)

                row = table.AddRow
                cell = row.Cells(0)
                cell.AddParagraph("Height")
                cell = row.Cells(1)
                ' PoleHeight is a Single passed straight in and converted to text implicitly.
                cell.AddParagraph(PoleHeight)
                cell = row.Cells(3)
                cell.AddParagraph("Diameter taper")
                cell = row.Cells(4)
                scode = aForm.txtDiamtaper.Text
                cell.AddParagraph(scode)

                row = table.AddRow
                cell = row.Cells(3)
                cell.AddParagraph("Mid length taper")
                cell = row.Cells(4)
                scode = aForm.txtMidtaper.Text
                cell.AddParagraph(scode)

                ' An empty paragraph in the "Title" style serves as vertical space between the
                ' tables.
                .AddParagraph("", "Title")

                tmpfnm = System.IO.Path.GetTempFileName & ".png"

                ' Slots 1 to 5 map to rows 1 to 5 of the results table's right-hand columns; slot
                ' 0 is unused. Slots a case leaves as "" give blank cells.
                Dim stngs(5) As String
                Dim hdgs(5) As String
                stngs = New String() {"", "", "", "", "", ""}
                hdgs = New String() {"", "Ground diameter", "", "", "", ""}
                stngs(1) = GndDiam.ToString
                If GndSection = 1 Then
                    astng &= "Solid (round)"
                    img = New System.Drawing.Bitmap(My.Resources.Solid)

                ElseIf GndSection = 2 Then
                    astng &= "Centre decay"
                    img = New System.Drawing.Bitmap(My.Resources.Central1)
                    stngs(2) = Solid1.ToString
                    stngs(3) = Solid2.ToString
                    hdgs(2) = "Solid 1"
                    hdgs(3) = "Solid 2"
                ElseIf GndSection = 3 Then
                    astng &= "Single sided decay"
                    img = New System.Drawing.Bitmap(My.Resources.OneSide)
                    stngs(2) = Solid1.ToString
                    stngs(3) = Decay1.ToString
                    hdgs(2) = "Solid"
                    hdgs(3) = "Decay"
                ElseIf GndSection = 4 Then
                    astng &= "Double sided decay"
                    img = New System.Drawing.Bitmap(My.Resources.TwoSide)
                    ' Filled in row order Solid 1, Decay 1, Solid 2, Decay 2, so stngs(3) and
                    ' stngs(4) are assigned out of index order to match hdgs.
                    stngs(2) = Solid1.ToString
                    stngs(4) = Solid2.ToString
                    stngs(3) = Decay1.ToString
                    stngs(5) = Decay2.ToString
                    hdgs(2) = "Solid 1"
                    hdgs(3) = "Decay 1"
                    hdgs(4) = "Solid 2"
                    hdgs(5) = "Decay 2"
                Else
                    astng &= "Solid (rectangular)"
                    img = New System.Drawing.Bitmap(My.Resources.sq2)
                    ' In the rectangular case the two dimensions are reported as Face and Side,
                    ' reusing GndDiam and Solid1.
                    stngs(1) = GndDiam.ToString
                    stngs(2) = Solid1.ToString
                    hdgs(1) = "Face"
                    hdgs(2) = "Side"
                End If

                ' The cross-section picture chosen above is saved to its own temporary PNG so that
                ' the results table can reference it by path.
                img.Save(tmpfnm, System.Drawing.Imaging.ImageFormat.Png)
                img.Dispose()

                ' Results table: columns 0 to 2 hold the load results and columns 4 and 5 hold the
                ' cross section and its dimensions; column 3 stays empty as a gap.
                table = .AddTable
                table.BottomPadding = Unit.FromMillimeter(2)
                table.AddColumn(Unit.FromCentimeter(4))
                table.AddColumn(Unit.FromCentimeter(2))
                table.AddColumn(Unit.FromCentimeter(2))
                table.AddColumn("2cm")
                table.AddColumn("4cm")
                table.AddColumn("4cm")

                row = table.AddRow
                cell = row.Cells(0)
                cell.AddParagraph("RESULTS")
                cell.VerticalAlignment = VerticalAlignment.Top

                cell = row.Cells(4)
                cell.AddParagraph("Cross section")
                cell = row.Cells(5)
                cell.AddParagraph(astng)
                image = cell.AddImage(tmpfnm)
                image.LockAspectRatio = True
                image.Height = "8mm"

                row = table.AddRow
                cell = row.Cells(0)
                cell = row.Cells(1)
                cell.AddParagraph("Load 1")
                cell.Shading.Color = Colors.PaleGreen
                cell = row.Cells(2)
                cell.AddParagraph("Load 2")
                cell.Shading.Color = Colors.PaleGreen

                cell = row.Cells(4)
                cell.AddParagraph(hdgs(1))
                cell = row.Cells(5)
                cell.AddParagraph(stngs(1))

                row = table.AddRow
                cell = row.Cells(0)
                cell.AddParagraph("Max tip capacity")
                cell = row.Cells(1)
                cell.AddParagraph(aForm.lblResult1.Text)
                cell = row.Cells(2)
                cell.AddParagraph(aForm.lblResult2.Text)

                cell = row.Cells(4)
                cell.AddParagraph(hdgs(2))
                cell = row.Cells(5)
                cell.AddParagraph(stngs(2))

                row = table.AddRow
                cell = row.Cells(0)
                cell.AddParagraph("Bending moment")
                cell = row.Cells(1)
                cell.AddParagraph(aForm.BendingMoment1Label.Text)
                cell = row.Cells(2)
                cell.AddParagraph(aForm.BendingMoment2Label.Text)

                cell = row.Cells(4)
                cell.AddParagraph(hdgs(3))
                cell = row.Cells(5)
                cell.AddParagraph(stngs(3))

                row = table.AddRow
                cell = row.Cells(4)
                cell.AddParagraph(hdgs(4))
                cell = row.Cells(5)
                cell.AddParagraph(stngs(4))

                row = table.AddRow
                cell = row.Cells(4)
                cell.AddParagraph(hdgs(5))
                cell = row.Cells(5)
                cell.AddParagraph(stngs(5))
                ' Borders a block two columns wide and three rows high, starting at column 1, row
                ' 1: the Load 1 and Load 2 headers and their two result rows. The next call
                ' borders the two labels in column 0, rows 2 and 3.
                table.SetEdge(1, 1, 2, 3, Edge.Left Or Edge.Top Or Edge.Bottom Or Edge.Right Or Edge.Horizontal Or Edge.Vertical, BorderStyle.Single, MigraDoc.DocumentObjectModel.Unit.FromMillimeter(0.1))
                table.SetEdge(0, 2, 1, 2, Edge.Left Or Edge.Top Or Edge.Bottom Or Edge.Right Or Edge.Horizontal Or Edge.Vertical, BorderStyle.Single, MigraDoc.DocumentObjectModel.Unit.FromMillimeter(0.1))

                If Not isLS Then
                    .AddParagraph("", "Title")
                Else
                    ' Rows 4 and 5 already exist from the dimension rows, so the limit state extra
                    ' is written into their empty left-hand cells rather than into new rows.
                    row = table.Rows(4)
                    cell = row.Cells(0)
                    cell.AddParagraph("")
                    row = table.Rows(5)
                    cell = row.Cells(0)
                    cell.AddParagraph("Vertical strength")
                    cell = row.Cells(1)
                    cell.AddParagraph(aForm.lblVertResult.Text)

                    ' Borders only row 5, columns 0 and 1, around the vertical strength label and
                    ' its value.
                    table.SetEdge(0, 5, 2, 1, Edge.Left Or Edge.Top Or Edge.Bottom Or Edge.Right Or Edge.Horizontal Or Edge.Vertical, BorderStyle.Single, MigraDoc.DocumentObjectModel.Unit.FromMillimeter(0.1))

                    .AddParagraph("", "Title")
                    .AddParagraph("Factors used in the calculation")
                    table = .AddTable
                    table.BottomPadding = Unit.FromMillimeter(1)
                    table.AddColumn(Unit.FromCentimeter(4))
                    table.AddColumn(Unit.FromCentimeter(2))
                    row = table.AddRow
                    row.Shading.Color = Colors.PaleGreen
                    cell = row.Cells(0)
                    cell.AddParagraph("Factor")
                    cell = row.Cells(1)
                    cell.AddParagraph("Value")
                    ' The two arrays are matched by index, so a factor control and its label must
                    ' be added or removed together at the same position.
                    Dim factrs() As Windows.Forms.Control = New Windows.Forms.Control() {aForm.txtPhi, aForm.txtDur1, aForm.txtDur2, aForm.txtDegrad, aForm.txtImm, aForm.txtBend, aForm.txtCompshave, aForm.txtAddLoad, aForm.txtComp, aForm.txtEffectLen}
                    Dim factlbls As String() = New String() {"Ø", "Duration 1", "Duration 2", "Degradation", "Immaturity", "Bending", "Shaved", "Additional load", "Compression", "Effective length"}

                    For x As Int16 = 0 To factrs.Length - 1
                        row = table.AddRow
                        cell = row.Cells(0)
                        cell.AddParagraph(factlbls(x))
                        cell = row.Cells(1)
                        cell.AddParagraph(factrs(x).Text)
                    Next
                    row = table.AddRow
                    cell = row.Cells(0)
                    cell.AddParagraph("k12")
                    cell = row.Cells(1)
                    ' k12 is a form value, not a control, so it is formatted to two decimals here
                    ' instead of being read from a text box.
                    cell.AddParagraph(aForm.k12.ToString("0.00"))

                    ' The height is the header row plus ten factor rows plus the k12 row, which is
                    ' 12 rows, so the spacer row added next stays unbordered.
                    table.SetEdge(0, 0, 2, factrs.Length + 2, Edge.Left Or Edge.Top Or Edge.Bottom Or Edge.Right Or Edge.Horizontal Or Edge.Vertical, BorderStyle.Single, MigraDoc.DocumentObjectModel.Unit.FromMillimeter(0.1))
                    row = table.AddRow
                    cell = row.Cells(0)
                    cell.AddParagraph("")
                End If

                ' The unit labels follow the global Metric setting only; the values shown
                ' elsewhere are printed as they stand and are not converted.
                If PnWAPI.clsPnWAPI.Metric Then
                    astr = "Units:" & vbCrLf & "Pole lengths: m" & vbCrLf & "section dimensions: mm" & vbCrLf & "Strengths: kN or kN.m"
                Else
                    astr = "Units:" & vbCrLf & "Pole lengths: ft" & vbCrLf & "section dimensions: in" & vbCrLf & "Strengths: lb or ft.lb"
                End If
                .AddParagraph(astr)

            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Print report; content")
        End Try
    End Sub
    Private Sub ResizeImage(ByVal bm As System.Drawing.Bitmap, ByVal newht As Single)
        Dim Wid, Ht As Integer, g As System.Drawing.Graphics
        Dim bmp As New System.Drawing.Bitmap(Wid, Ht)

        g = System.Drawing.Graphics.FromImage(bmp)

        g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        g.DrawImage(bm, New System.Drawing.Rectangle(0, 0, Wid, Ht), New System.Drawing.Rectangle(0, 0, bm.Width,
            bm.Height), System.Drawing.GraphicsUnit.Pixel)
        g.Dispose()
        bm.Dispose()


        bmp.Save("", System.Drawing.Imaging.ImageFormat.Jpeg)

        bmp.Dispose()
    End Sub
End Module
