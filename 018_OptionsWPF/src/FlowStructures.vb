Imports System.Windows
Imports System.Windows.Documents

''' <summary>
''' Builders of the WPF flow documents the options pages are made of. (PNWCommon.FlowStructures.Table
''' is the report table of PNWReports.) A style is looked up by name in PNWCommon.StylesDict.Styles.
''' </summary>
Friend NotInheritable Class FlowStructures

    ''' <summary>A paragraph holding content: a Run, a UIContainer, or text.</summary>
    Public Shared Function P(content As Object, Optional style As String = "") As Paragraph
        Dim result As New Paragraph
        If TypeOf content Is Inline Then
            result.Inlines.Add(DirectCast(content, Inline))
        Else
            result.Inlines.Add(New Documents.Run(CStr(content)))
        End If
        SetStyle(result, style)
        Return result
    End Function

    Public Shared Function Run(text As String, Optional style As String = "") As Documents.Run
        Dim result As New Documents.Run(text)
        SetStyle(result, style)
        Return result
    End Function

    Public Shared Function TableCell(content As Block, Optional style As String = "") As Documents.TableCell
        Dim result As New Documents.TableCell(content)
        SetStyle(result, style)
        Return result
    End Function

    ''' <summary>A control inside the text of a paragraph.</summary>
    Public Shared Function UIContainer(element As UIElement) As InlineUIContainer
        Return New InlineUIContainer(element)
    End Function

    Private Shared Sub SetStyle(element As FrameworkContentElement, style As String)
        If style <> "" Then element.Style = PNWCommon.StylesDict.Styles(style)
    End Sub

    ''' <summary>A table of the given number of columns, filled row by row.</summary>
    Public Class Table
        Inherits Documents.Table
        Private ReadOnly Body As New TableRowGroup

        Public Sub New(columns As Integer)
            For i As Integer = 1 To columns
                Me.Columns.Add(New TableColumn)
            Next
            RowGroups.Add(Body)
        End Sub

        ''' <summary>A heading row across all columns.</summary>
        Public Sub AddHeading(text As String)
            Dim cell = TableCell(P(text, "heading"))
            cell.ColumnSpan = Columns.Count
            Dim row As New TableRow
            row.Cells.Add(cell)
            Body.Rows.Add(row)
        End Sub

        Public Sub Add(row As TableRow)
            Body.Rows.Add(row)
        End Sub
    End Class
End Class
