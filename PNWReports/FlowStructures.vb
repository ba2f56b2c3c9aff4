Imports MigraDoc.DocumentObjectModel

Namespace PNWCommon.FlowStructures

    ''' <summary>
    ''' A report table of text rows, laid out in columns of given relative widths.
    ''' </summary>
    Public Class Table
        Private ReadOnly widths As Integer()
        Private ReadOnly rows As New List(Of Object)
        ''' <summary>Space around each cell's text, in pixels (1/96 inch).</summary>
        Public Property CellSpacing As Integer = 2

        ''' <summary>A table of the given number of equal columns.</summary>
        Public Sub New(columns As Integer)
            Me.New(Enumerable.Repeat(1, columns).ToArray())
        End Sub

        ''' <summary>A table whose columns take these shares of the width.</summary>
        Public Sub New(widths As Integer())
            Me.widths = widths
        End Sub

        ''' <summary>A row; with fewer cells than columns, the last cell runs across the rest.</summary>
        Public Sub Add(cells As String())
            rows.Add(cells)
        End Sub

        ''' <summary>A bold row across all columns.</summary>
        Public Sub AddHeading(text As String)
            rows.Add(text)
        End Sub

        Friend Function ToMigraDoc(width As Unit) As MigraDoc.DocumentObjectModel.Tables.Table
            Dim result As New MigraDoc.DocumentObjectModel.Tables.Table()
            Dim pad As Unit = Unit.FromPoint(CellSpacing * 0.75 / 2)
            result.TopPadding = pad
            result.BottomPadding = pad
            result.LeftPadding = pad
            result.RightPadding = pad
            Dim total As Integer = widths.Sum()
            For Each w In widths
                result.AddColumn(Unit.FromPoint(width.Point * w / total))
            Next
            For Each item In rows
                Dim row = result.AddRow()
                If TypeOf item Is String Then
                    row.Cells(0).AddParagraph(CStr(item)).Format.Font.Bold = True
                    row.Cells(0).MergeRight = widths.Length - 1
                Else
                    Dim cells = DirectCast(item, String())
                    Dim n As Integer = Math.Min(cells.Length, widths.Length)
                    For i As Integer = 0 To n - 1
                        row.Cells(i).AddParagraph(If(cells(i), ""))
                    Next
                    If n > 0 Then row.Cells(n - 1).MergeRight = widths.Length - n
                End If
            Next
            Return result
        End Function
    End Class

End Namespace
