Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.Rendering

Namespace PNWReports.Structures

    ''' <summary>
    ''' A report: sections of paragraphs and tables, rendered to a PDF file with MigraDoc.
    ''' </summary>
    Public Class PNWDocument
        Private ReadOnly parts As New List(Of ReportSection.Section)
        Private ReadOnly title As String
        ''' <summary>Size of the body text in points; 0 keeps the report style's size.</summary>
        Public Property FontSize As Integer

        Public Sub New(title As String)
            Me.title = title
        End Sub

        ''' <summary>PDFsharp 6 always writes Unicode text, so the flag asks for nothing more.</summary>
        Public Sub New(unicode As Boolean, title As String)
            Me.New(title)
        End Sub

        Public Sub Add(section As ReportSection.Section)
            parts.Add(section)
        End Sub

        ''' <summary>Lays the sections out on pages and writes the PDF file to path.</summary>
        Public Sub Render(path As String)
            Dim doc As New Document()
            doc.Info.Title = title
            PnWCommon2.modMisc.DefineStyles(doc)
            Dim stl As Style = doc.Styles.AddStyle("subheader", "Heading2")
            stl.Font.Size = 14
            stl.Font.Color = Colors.DarkBlue
            doc.Styles.AddStyle("subsubheader", "Heading3").Font.Size = 11
            If FontSize > 0 Then doc.Styles("Normal").Font.Size = FontSize
            ' MigraDoc's default page: A4 with 2.5 cm margins.
            Dim width As Unit = Unit.FromCentimeter(16)

            ' A section starts a new page when it is the first or asks for the break; otherwise it
            ' runs on after the one before.
            Dim target As MigraDoc.DocumentObjectModel.Section = Nothing
            For Each sec In parts
                If target Is Nothing OrElse sec.BreakPageBefore Then
                    target = doc.AddSection()
                    If sec.Title <> "" Then target.Headers.Primary.AddParagraph(sec.Title)
                End If
                For Each item In sec.Items
                    If TypeOf item Is PNWCommon.FlowStructures.Table Then
                        target.Add(DirectCast(item, PNWCommon.FlowStructures.Table).ToMigraDoc(width))
                        target.AddParagraph()
                    Else
                        target.Add(DirectCast(DirectCast(item, Paragraph).Clone(), Paragraph))
                    End If
                Next
            Next
            If target Is Nothing Then doc.AddSection()

            Dim renderer As New PdfDocumentRenderer()
            renderer.Document = doc
            renderer.RenderDocument()
            renderer.PdfDocument.Save(path)
        End Sub
    End Class

    ''' <summary>The paragraphs a report section is made of.</summary>
    Public Module ReportParagraphs
        ''' <summary>A heading paragraph across the page.</summary>
        Public Function ColumnSpan(text As String, style As String) As Paragraph
            Return P(text, style)
        End Function

        Public Function P(text As String, style As String) As Paragraph
            Dim result As New Paragraph()
            result.Style = style
            result.AddText(text)
            Return result
        End Function
    End Module

    ' Section stands in a module so that files importing both MigraDoc.DocumentObjectModel and
    ' PNWReports.Structures still mean MigraDoc's Section by a bare "Section".
    Public Module ReportSection
        ''' <summary>A part of a report: a header line and its paragraphs and tables.</summary>
        Public Class Section
            Friend ReadOnly Items As New List(Of Object)
            Friend ReadOnly Title As String
            Public Property BreakPageBefore As Boolean

            Public Sub New(Optional title As String = "")
                Me.Title = title
            End Sub

            Public Sub Add(paragraph As Paragraph)
                Items.Add(paragraph)
            End Sub

            Public Sub Add(table As PNWCommon.FlowStructures.Table)
                Items.Add(table)
            End Sub

            ''' <summary>Writes this section alone to a PDF file in the temporary folder and, if show, opens it.</summary>
            Public Sub Save(show As Boolean)
                Dim doc As New PNWDocument(Title)
                doc.Add(Me)
                Dim file As String = System.IO.Path.GetTempFileName() & ".pdf"
                doc.Render(file)
                If show Then Process.Start(file)
            End Sub
        End Class
    End Module

End Namespace
