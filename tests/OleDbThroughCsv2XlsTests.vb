Imports ExcelDataReader

Public Class OleDbThroughCsv2XlsTests
    <Fact>
    Public Sub ConvertWritesTheCsvRowsToSheet1OfAnXls()
        Dim dir = NewTempDir()
        Dim csv = Path.Combine(dir, "table.csv"), xls = Path.Combine(dir, "table.xls")
        ' without a header row every line is taken; the widest line sets the columns
        File.WriteAllText(csv, "Stringing table" & vbCrLf & "span,50,12.5" & vbCrLf & "60,13")
        Dim ok As Boolean
        Dim shown = Answering(Sub(dlg) Press(dlg, "OK"), Sub() ok = New PnWCommon2.clsCSV2XLS(False, False).Convert(csv, xls))
        Assert.Empty(shown)
        Assert.True(ok)

        Dim rows As New List(Of Object())
        Using fs = File.OpenRead(xls), rd = ExcelReaderFactory.CreateReader(fs)
            Assert.Equal("Sheet1", rd.Name)
            While rd.Read()
                rows.Add(Enumerable.Range(0, rd.FieldCount).Select(Function(i) rd.GetValue(i)).ToArray())
            End While
        End Using
        Assert.Equal(New Object() {"Column1", "Column2", "Column3"}, rows(0))
        Assert.Equal(New Object() {"Stringing table", Nothing, Nothing}, rows(1))
        Assert.Equal(New Object() {"span", "50", "12.5"}, rows(2))
        Assert.Equal(New Object() {"60", "13", Nothing}, rows(3))
        Assert.Equal(4, rows.Count)
    End Sub
End Class
