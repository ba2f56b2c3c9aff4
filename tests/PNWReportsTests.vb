Imports PNWReports.Structures

Public Class PNWReportsTests
    <Fact>
    Public Sub ReportRendersSectionsToPdfAndBreaksPageWhereAsked()
        Dim sec1 As New PNWReports.Structures.Section("Stay report")
        sec1.Add(ColumnSpan("Stay Report", "subheader"))
        sec1.Add(P("Inputs", "subsubheader"))
        Dim table As New PNWCommon.FlowStructures.Table({2, 1})
        table.AddHeading("Stay 1")
        table.Add({"Pole height (m)", "11"})
        table.Add({"a note across both columns"})
        table.CellSpacing = 10
        sec1.Add(table)
        Dim sec2 As New PNWReports.Structures.Section("Options") With {.BreakPageBefore = True}
        sec2.Add(P("Options", "subsubheader"))
        Dim doc As New PNWDocument(True, "")
        doc.Add(sec1)
        doc.Add(sec2)
        doc.FontSize = 10
        Dim file As String = Path.Combine(NewTempDir(), "r.pdf")
        doc.Render(file)

        Assert.StartsWith("%PDF", IO.File.ReadAllText(file).Substring(0, 4))
        Dim pdf = PdfSharp.Pdf.IO.PdfReader.Open(file, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
        Assert.Equal(2, pdf.PageCount)
    End Sub
End Class
