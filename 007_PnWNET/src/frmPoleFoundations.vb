' Estimates the capacity of a pole set in soil and can print the inputs and result as a PDF
' report. On load, the soil grid is filled and length, sunk depth, height and diameter get
' defaults derived from stored options. The length, height and sunk boxes keep length equal to
' height plus sunk while the user types. DoCalc uses the k value of the selected soil row.
' Printout builds a MigraDoc document through AddContent, which writes the logo to a temporary PNG
' whose path is kept in sImgFn so Printout can delete it after rendering.
Option Compare Text
Imports CustomControls
Imports PNWCommon
Imports PnWAPI
Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.DocumentObjectModel.Tables
Imports MigraDoc.Rendering
Imports PdfSharp
Imports PdfSharp.Pdf


Public Class frmPoleFoundations
    ''' <summary>
    ''' Version text for the report footer, set each time AddContent runs.
    ''' </summary>
    Private sVers As String
    ''' <summary>
    ''' Path of the temporary logo PNG written by AddContent and deleted in Printout's Finally
    ''' block.
    ''' </summary>
    Private sImgFn As String = ""

    Private Sub frmPoleFoundations_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.Icon = Api.FormIcon()
            SetFonts(Me)
            With dgvSoil
                .DataSource = clsPnWAPI.Soil_table
                .ReadOnly = True
                .AllowUserToOrderColumns = False
                .AllowUserToAddRows = False
                .ScrollBars = ScrollBars.Vertical
                .MultiSelect = False
            End With
            ' Maps grid column names to readable headers; columns with no key in the collection
            ' keep their own header text.
            Dim col As New Collection
            col.Add("Code", "code")
            col.Add("Description", "Desc")
            col.Add("k (kPa/m)", "kMax_kPa_m")
            col.Add("Set name", "setname")
            For Each dgvcol As DataGridViewColumn In dgvSoil.Columns
                If col.Contains(dgvcol.Name) Then dgvcol.HeaderText = col(dgvcol.Name)
            Next
            txtLen.Text = Api.GetPnWOpt("poles", "defaultpolelen")
            ' Sunk depth is length times sinka plus sinkb, with fallbacks of .1 and .6 when those
            ' options are unset. For example, a length of 10 gives 10 × 0.1 + 0.6 = 1.6.
            txtSunk.Text = Math.Round(txtLen.ToSingle * CSng(Api.GetPnWOpt("poles", "sinka", ".1")) + CSng(Api.GetPnWOpt("poles", "sinkb", ".6")), 2)
            txtHt.Text = (txtLen.ToSingle - txtSunk.ToSingle)
            ' The diameter in mm is defpolediam percent of the length. With the fallback of 2.5
            ' and a length of 10, this gives 10 × 2.5 / 100 × 1000 = 250.
            txtDiam.Text = Math.Round((txtLen.ToSingle * Api.GetPnWOpt("poles", "defpolediam", "2.5") / 100) * 1000, 0)
            ' Imperial users get a notice once per session. Answering Yes writes the msgdisplay
            ' flag as False, so the notice is not shown again.
            If Not clsPnWAPI.Metric Then
                Dim ir As New IniReader(clsPnWAPI.Options("optionsinipath"))
                If ir.ReadBoolean("msgdisplay", "foundations", True) Then
                    Dim chk As New clsMsgCheck
                    If chk.Response("Pole foundations", "Note - this is a metric only module") = MsgBoxResult.Yes Then
                        ir.Write("msgdisplay", "foundations", False)
                    End If
                End If
            End If
            ' Multiplier applied to the computed capacity in DoCalc.
            txtFactor.Text = "1.8"
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Poles foundations")
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        DoCalc()
    End Sub

    Private Sub DoCalc()
        Try
            ErrorProvider1.Clear()
            ' Checks stop at the first invalid box, so only that box is marked and no capacity is
            ' shown.
            Dim txt() As clsxTextBox = {txtDiam, txtHt, txtSunk, txtLen}
            For Each t As clsxTextBox In txt
                If Not t.ValidSingle Then
                    ErrorProvider1.SetError(t, "Invalid value")
                    Exit Sub
                End If
            Next
            If dgvSoil.SelectedRows.Count > 0 Then
                ' MultiSelect is off, so SelectedRows holds at most one row.
                Dim k As Single = dgvSoil.SelectedRows(0).Cells("kMax_kPa_m").Value
                ' The formula is k × width(m) × sunk³ / (12 × (height + 0.75 × sunk)), where ^
                ' binds before * and /. For example, k = 10000, diameter 250, sunk 1.6 and height
                ' 8.4 give 10000 × 0.25 × 4.096 / 115.2 ≈ 88.89, which a factor of 1.8 raises to
                ' 160.
                Dim moment As Single = k * txtDiam.ToSingle / 1000 * txtSunk.ToSingle ^ 3 / (12 * (txtHt.ToSingle + 0.75 * txtSunk.ToSingle))
                moment *= txtFactor.ToSingle
                lblCap.Text = "Capacity: " & Math.Round(moment, 2).ToString & " kN"
            Else
                MsgBox("Select a row in grid", MsgBoxStyle.Information, "Pole foundations")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Poles foundations calc")
        End Try
    End Sub

    Private Sub txtLen_TextChanged(sender As Object, e As EventArgs) Handles txtLen.TextChanged
        Try
            ' The Focused check lets only the user's typing drive recalculation. When this handler
            ' sets txtHt, txtHt's own handler does nothing, which stops the three handlers from
            ' updating each other in a loop.
            If txtLen.Focused Then
                If txtLen.ValidSingle AndAlso txtSunk.ValidSingle Then
                    ' Keeps the sunk depth fixed and derives the height from the new length.
                    txtHt.Text = Math.Round(txtLen.ToSingle - txtSunk.ToSingle, 2).ToString
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtHt_TextChanged(sender As Object, e As EventArgs) Handles txtHt.TextChanged
        Try
            If txtHt.Focused Then
                If txtHt.ValidSingle AndAlso txtLen.ValidSingle Then
                    ' Keeps the length fixed and derives the sunk depth from the new height.
                    txtSunk.Text = Math.Round(txtLen.ToSingle - txtHt.ToSingle, 2).ToString
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtSunk_TextChanged(sender As Object, e As EventArgs) Handles txtSunk.TextChanged
        Try
            If txtSunk.Focused Then
                If txtSunk.ValidSingle AndAlso txtLen.ValidSingle Then
                    ' Keeps the length fixed and derives the height from the new sunk depth.
                    txtHt.Text = Math.Round(txtLen.ToSingle - txtSunk.ToSingle, 2).ToString
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        ' Reports cannot be produced in trial mode.
        If Not TrialMode Then
            Try
                Printout()
            Catch ex As Exception
            End Try
        Else
            MsgBox("This function is not available in Trial mode",
                   MsgBoxStyle.Information, "Trial")
        End If
    End Sub

    Sub Printout()
        Try
            If dgvSoil.SelectedRows.Count = 0 Then
                MsgBox("Select a row in grid", MsgBoxStyle.Information, "Pole foundations")
                Exit Sub
            End If
            Dim doc As New Document
            Dim sec As New Section
            ' A random name in the temp folder, so each report is written to a new file.
            Dim FN As String = System.IO.Path.Combine(System.IO.Path.GetTempPath, System.IO.Path.GetRandomFileName & ".pdf")
            With doc.Info
                .Author = "SylaVia"
                .Title = "Pole foundations report"
            End With
            PnWCommon2.modMisc.DefineStyles(doc)
            sec = doc.AddSection()
            sec.PageSetup = doc.DefaultPageSetup.Clone() ' MigraDoc 6 keeps DefaultPageSetup unchanged
            sec.PageSetup.PageFormat = PageFormat.A4
            sec.PageSetup.LeftMargin = Unit.FromCentimeter(2)
            sec.PageSetup.RightMargin = "1cm"
            AddContent(sec)
            Dim renderer As New PdfDocumentRenderer()
            renderer.Document = doc
            renderer.RenderDocument()
            renderer.PdfDocument.Save(FN)
            ' Opens the saved PDF with whatever program the shell associates with .pdf files.
            Process.Start(FN)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Print report")
        Finally
            ' Runs after rendering has read the logo from disk, and also when an error occurred,
            ' so the temporary PNG does not stay behind.
            If Not String.IsNullOrEmpty(sImgFn) Then System.IO.File.Delete(sImgFn)
        End Try
    End Sub

    Private Sub AddContent(asec As Section)
        Try
            Dim s, stempimgfn As String
            Dim cell As Cell, row As Row
            Dim paragraph As Paragraph

            s = ""
            With asec
                ' The footer paragraph holds the date, the time, the version and the licence
                ' serial, followed by the logo. It goes in the primary footer, so it repeats on
                ' the pages of the section.
                .AddParagraph("Pole foundation Report", "Title")
                sVers = "v" & clsPnWAPI.Options("version").ToString()
                paragraph = New Paragraph
                With paragraph
                    .AddText(Now.ToShortDateString & " " & Now.ToShortTimeString)
                    .AddTab()
                    .AddText("Report by Poles 'n' Wires " & sVers & " #" & LicColl("serial"))
                End With
                ' The resource is copied into a Bitmap and saved as a PNG because AddImage takes a
                ' file path. The file must still exist when Printout renders the document.
                Using res As System.Drawing.Image = My.Resources.logo30mm600dpi, bm As New System.Drawing.Bitmap(res)
                    stempimgfn = System.IO.Path.Combine(System.IO.Path.GetTempPath, System.IO.Path.GetRandomFileName & ".png")
                    sImgFn = stempimgfn
                    bm.Save(stempimgfn, System.Drawing.Imaging.ImageFormat.Png)
                End Using
                Dim img As MigraDoc.DocumentObjectModel.Shapes.Image = paragraph.AddImage(stempimgfn)
                img.LockAspectRatio = True
                img.Height = "15mm"
                .Footers.Primary.Add(paragraph)
                Dim table As Table
                table = .AddTable()
                table.BottomPadding = Unit.FromMillimeter(2)
                ' Two columns, one for labels and one for values. Rows 0 to 4 hold the inputs, row
                ' 5 is an empty spacer, and rows 6 to 8 describe the selected soil.
                table.AddColumn("4cm")
                table.AddColumn(Unit.FromCentimeter(5))
                row = table.AddRow()
                cell = row.Cells(0)
                cell.AddParagraph("Length")
                cell = row.Cells(1)
                cell.AddParagraph(txtLen.Text)
                row = table.AddRow()
                cell = row.Cells(0)
                cell.AddParagraph("Sunk")
                cell = row.Cells(1)
                cell.AddParagraph(txtSunk.Text)
                row = table.AddRow()
                cell = row.Cells(0)
                cell.AddParagraph("Height")
                cell = row.Cells(1)
                cell.AddParagraph(txtHt.Text)
                row = table.AddRow()
                cell = row.Cells(0)
                cell.AddParagraph("Footing width")
                cell = row.Cells(1)
                cell.AddParagraph(txtDiam.Text)
                row = table.AddRow()
                cell = row.Cells(0)
                cell.AddParagraph("Factor")
                cell = row.Cells(1)
                cell.AddParagraph(txtFactor.Text)
                row = table.AddRow
                cell = row.Cells(0)
                cell.AddParagraph("")
                row = table.AddRow()
                cell = row.Cells(0)
                cell.AddParagraph("Soil type")
                cell = row.Cells(1)
                ' If no row is selected this throws. Printout checks for a selected row before
                ' calling here.
                cell.AddParagraph(dgvSoil.SelectedRows(0).Cells("code").Value.ToString)
                row = table.AddRow()
                cell = row.Cells(0)
                cell.AddParagraph("Description")
                cell = row.Cells(1)
                cell.AddParagraph(dgvSoil.SelectedRows(0).Cells("desc").Value.ToString)
                row = table.AddRow
                cell = row.Cells(0)
                cell.AddParagraph("Passive soil reaction")
                cell = row.Cells(1)
                cell.AddParagraph(dgvSoil.SelectedRows(0).Cells("kMax_kPa_m").Value.ToString)
                ' Borders the input rows 0 to 4 across both columns.
                table.SetEdge(0, 0, 2, 5, Edge.Box Or Edge.Interior, BorderStyle.Single,
                                  Unit.FromMillimeter(0.1))
                ' Borders the soil rows, starting at row 6, so the spacer row stays without lines.
                table.SetEdge(0, 6, 2, 3, Edge.Box Or Edge.Interior, BorderStyle.Single,
                                  Unit.FromMillimeter(0.1))
                .AddParagraph("", "Title")
                ' Prints the label as it was left by the last DoCalc. The capacity is not
                ' recalculated here.
                .AddParagraph(lblCap.Text, "Norm-bold")
                .AddParagraph("", "Title")
                s = "Units:" & vbCrLf &
                "Pole lengths: m" & vbCrLf &
                "Diameter: mm" & vbCrLf &
                "Strengths: kN"
                .AddParagraph(s)
            End With
        Catch ex As Exception
            ' An error here is only reported, so Printout still renders and opens whatever content
            ' was added before it.
            MsgBox(ex.Message, MsgBoxStyle.Information, "Print report; content")
        End Try
    End Sub

End Class
