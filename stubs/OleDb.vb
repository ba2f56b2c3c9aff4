' Stand-in for System.Data.OleDb with the ACE (Excel 8.0/12.0) and Jet 4.0 providers, which Mono
' lacks ("OleDb is not implemented"). Compiled into each project that uses OLE DB; its Friend types
' bind ahead of the framework's, so the call sites stay as written. Only the members the callers use.
' Spreadsheets are read with ExcelDataReader 3.9.0 (select * from [sheet$] or a range such as
' [A1:Z2000] on the first sheet; HDR and IMEX from the connection string; the schema lists the sheets
' as name$) and written with NPOI 2.7.2 (DROP/CREATE TABLE, DELETE FROM, INSERT INTO ... VALUES with
' literal or ? values). A Jet .mdb data source keeps its tables as a DataSet XML file at that path.
Option Strict Off
Option Explicit On
Option Infer On
Option Compare Binary

Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions

Namespace Global.System.Data.OleDb

    Friend NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As Guid = New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Friend Class OleDbConnection
        Implements IDisposable
        Friend DataSource As String
        Friend Hdr As Boolean = True
        Friend Imex As Boolean
        Friend IsJet As Boolean
        Private mOpen As Boolean

        ''' <summary>
        ''' Unlike the framework class, which rejects a malformed connection string, this
        ''' constructor skips any part without "=" and any key it does not know.
        ''' </summary>
        Public Sub New(connectionString As String)
            For Each part In Regex.Split(connectionString, ";")
                Dim kv = part.Trim(" "c, "'"c, """"c).Split(New Char() {"="c}, 2)
                If kv.Length < 2 Then Continue For
                Select Case kv(0).Trim.ToUpperInvariant
                    Case "DATA SOURCE" : DataSource = kv(1).Trim
                    Case "PROVIDER" : IsJet = kv(1).Trim.ToUpperInvariant.StartsWith("MICROSOFT.JET")
                    Case "HDR" : Hdr = kv(1).Trim(" "c, "'"c).ToUpperInvariant <> "NO"
                    Case "IMEX" : Imex = kv(1).Trim(" "c, "'"c) = "1"
                End Select
            Next
            If DataSource IsNot Nothing AndAlso Path.GetExtension(DataSource).ToLowerInvariant = ".mdb" Then IsJet = True
        End Sub

        ''' <summary>
        ''' Opening a spreadsheet source here touches no file, so a missing or unreadable workbook
        ''' fails only at the first read or write. Calling Open on a connection that is already open
        ''' does not throw either, whereas the framework class connects to the provider here and
        ''' throws on a second Open.
        ''' </summary>
        Public Sub Open()
            If String.IsNullOrEmpty(DataSource) Then Throw New InvalidOperationException("No data source in the connection string.")
            ' Jet needs the database; a spreadsheet is made by the first CREATE TABLE when it is missing.
            If IsJet AndAlso Not File.Exists(DataSource) Then Throw New FileNotFoundException("Could not find file '" & DataSource & "'.", DataSource)
            mOpen = True
        End Sub

        Public Sub Close()
            mOpen = False
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Friend Sub CheckOpen()
            If Not mOpen Then Throw New InvalidOperationException("The connection is not open.")
        End Sub

        ''' <summary>
        ''' The schema Guid is ignored here, so any value lists the tables. Of the restrictions,
        ''' only index 2 (the table name) is applied. The rows also carry five columns, where the
        ''' provider's table schema has more, such as TABLE_GUID and DATE_CREATED.
        ''' </summary>
        Public Function GetOleDbSchemaTable(schema As Guid, restrictions As Object()) As DataTable
            CheckOpen()
            Dim dt As New DataTable("Tables")
            For Each c In {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE", "DESCRIPTION"}
                dt.Columns.Add(c, GetType(String))
            Next
            Dim names As New List(Of String)
            If IsJet Then
                For Each t As DataTable In LoadJet().Tables
                    names.Add(t.TableName)
                Next
            Else
                For Each s In ReadSheets(False)
                    ' sheet names with spaces or signs come quoted, as the provider gives them
                    names.Add(If(Regex.IsMatch(s.Name, "^\w+$"), s.Name & "$", "'" & s.Name & "$'"))
                Next
            End If
            names.Sort(StringComparer.OrdinalIgnoreCase)
            For Each n In names
                If restrictions IsNot Nothing AndAlso restrictions.Length > 2 AndAlso restrictions(2) IsNot Nothing AndAlso
                   Not String.Equals(restrictions(2).ToString, n, StringComparison.OrdinalIgnoreCase) Then Continue For
                dt.Rows.Add(DBNull.Value, DBNull.Value, n, "TABLE", DBNull.Value)
            Next
            Return dt
        End Function

        ' --- Jet: the tables of a DataSet XML file ---
        Friend Function LoadJet() As DataSet
            Dim ds As New DataSet
            ds.ReadXml(DataSource, XmlReadMode.ReadSchema)
            Return ds
        End Function

        Friend Sub SaveJet(ds As DataSet)
            ds.WriteXml(DataSource, XmlWriteMode.WriteSchema)
        End Sub

        Friend Shared Function JetTable(ds As DataSet, name As String) As DataTable
            For Each t As DataTable In ds.Tables
                If String.Equals(t.TableName, name, StringComparison.OrdinalIgnoreCase) Then Return t
            Next
            Throw New InvalidOperationException("The Microsoft Jet database engine cannot find the input table or query '" & name & "'.")
        End Function

        ' --- spreadsheet reading (ExcelDataReader) ---
        Friend Class Sheet
            Public Name As String
            Public Rows As New List(Of Object())
        End Class

        Friend Function ReadSheets(firstOnly As Boolean) As List(Of Sheet)
            Dim list As New List(Of Sheet)
            Using fs As New FileStream(DataSource, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using rd = ExcelDataReader.ExcelReaderFactory.CreateReader(fs)
                    Do
                        Dim s As New Sheet With {.Name = rd.Name}
                        While rd.Read()
                            Dim vals(rd.FieldCount - 1) As Object
                            For i = 0 To rd.FieldCount - 1
                                vals(i) = rd.GetValue(i)
                            Next
                            s.Rows.Add(vals)
                        End While
                        list.Add(s)
                    Loop While Not firstOnly AndAlso rd.NextResult()
                End Using
            End Using
            Return list
        End Function

        ' A1-style column letters to a 0-based index
        Private Shared Function ColIndex(letters As String) As Integer
            Dim n = 0
            For Each ch In letters.ToUpperInvariant
                n = n * 26 + (AscW(ch) - 64)
            Next
            Return n - 1
        End Function

        ' select * from [sheet$], [sheet$A1:Z10] or [A1:Z2000] (first sheet)
        Friend Function SelectSheet(source As String) As DataTable
            Dim sheetName As String = Nothing, range As String = ""
            Dim d = source.LastIndexOf("$"c)
            If d >= 0 Then
                sheetName = source.Substring(0, d).Trim("'"c)
                range = source.Substring(d + 1)
            Else
                range = source
            End If
            Dim sheets = ReadSheets(sheetName Is Nothing)
            Dim sh As Sheet = Nothing
            For Each s In sheets
                If sheetName Is Nothing OrElse String.Equals(s.Name, sheetName, StringComparison.OrdinalIgnoreCase) Then sh = s : Exit For
            Next
            If sh Is Nothing Then Throw New InvalidOperationException("The Microsoft Access database engine could not find the object '" & source & "'.")

            Dim width = 0
            For Each r In sh.Rows
                width = Math.Max(width, r.Length)
            Next
            Dim r0 = 0, c0 = 0, r1 = sh.Rows.Count - 1, c1 = width - 1
            Dim m = Regex.Match(range, "^([A-Za-z]+)(\d+)(?::([A-Za-z]+)(\d+))?$")
            If m.Success Then
                c0 = ColIndex(m.Groups(1).Value) : r0 = CInt(m.Groups(2).Value) - 1
                If m.Groups(3).Success Then c1 = ColIndex(m.Groups(3).Value) : r1 = Math.Min(r1, CInt(m.Groups(4).Value) - 1)
            End If
            Dim cell = Function(r As Integer, c As Integer) As Object
                           If r < 0 OrElse r >= sh.Rows.Count OrElse c >= sh.Rows(r).Length Then Return Nothing
                           Dim v = sh.Rows(r)(c)
                           If TypeOf v Is String AndAlso CStr(v).Length = 0 Then Return Nothing
                           Return v
                       End Function
            ' rows past the last filled one are not returned
            While r1 >= r0
                Dim filled = False
                For c = c0 To c1
                    If cell(r1, c) IsNot Nothing Then filled = True : Exit For
                Next
                If filled Then Exit While
                r1 -= 1
            End While

            Dim dt As New DataTable("Table")
            Dim first = r0
            If Hdr Then first = r0 + 1
            For c = c0 To c1
                Dim name = "F" & (c - c0 + 1).ToString
                If Hdr AndAlso cell(r0, c) IsNot Nothing Then name = Convert.ToString(cell(r0, c), CultureInfo.CurrentCulture)
                Dim unique = name, k = 1
                While dt.Columns.Contains(unique)
                    unique = name & k.ToString : k += 1
                End While
                ' a column of one kind keeps its type; a mixed one is text with IMEX=1, else values as they are
                Dim kind As Type = Nothing
                ' Column types are guessed here from every row of the range, while the ACE
                ' provider samples only its first rows.
                For r = first To r1
                    Dim v = cell(r, c)
                    If v Is Nothing Then Continue For
                    If kind Is Nothing Then
                        kind = v.GetType
                    ElseIf kind IsNot v.GetType Then
                        kind = If(Imex, GetType(String), GetType(Object))
                        Exit For
                    End If
                Next
                dt.Columns.Add(unique, If(kind, GetType(String)))
            Next
            For r = first To r1
                Dim row = dt.NewRow
                For c = c0 To c1
                    Dim v = cell(r, c)
                    If v Is Nothing Then
                        row(c - c0) = DBNull.Value
                    ElseIf dt.Columns(c - c0).DataType Is GetType(String) Then
                        row(c - c0) = Convert.ToString(v, CultureInfo.CurrentCulture)
                    Else
                        row(c - c0) = v
                    End If
                Next
                dt.Rows.Add(row)
            Next
            Return dt
        End Function

        ' --- spreadsheet writing (NPOI) ---
        Friend Function OpenBook() As NPOI.SS.UserModel.IWorkbook
            If File.Exists(DataSource) AndAlso New FileInfo(DataSource).Length > 0 Then
                Using fs As New FileStream(DataSource, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    Return NPOI.SS.UserModel.WorkbookFactory.Create(fs)
                End Using
            End If
            If Path.GetExtension(DataSource).ToLowerInvariant = ".xls" Then Return New NPOI.HSSF.UserModel.HSSFWorkbook
            Return New NPOI.XSSF.UserModel.XSSFWorkbook
        End Function

        Friend Sub SaveBook(book As NPOI.SS.UserModel.IWorkbook)
            Using fs As New FileStream(DataSource, FileMode.Create, FileAccess.Write)
                book.Write(fs)
            End Using
        End Sub

        ' declared column types of the tables this connection created
        Friend ReadOnly Declared As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
    End Class

    Friend Class OleDbParameter
        Public Property ParameterName As String
        Public Property Value As Object
        Public Sub New(name As String, value As Object)
            ParameterName = name : Me.Value = value
        End Sub
    End Class

    Friend Class OleDbParameterCollection
        Inherits List(Of OleDbParameter)
        Public Function AddWithValue(parameterName As String, value As Object) As OleDbParameter
            Dim p As New OleDbParameter(parameterName, value)
            Add(p)
            Return p
        End Function
    End Class

    Friend Class OleDbCommand
        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(cmdText As String, connection As OleDbConnection)
            CommandText = cmdText : Me.Connection = connection
        End Sub

        ' [a]]b] names a]b
        Private Shared Function Unquote(name As String) As String
            name = name.Trim
            If name.Length >= 2 AndAlso (name.StartsWith("[") AndAlso name.EndsWith("]") OrElse name.StartsWith("`") AndAlso name.EndsWith("`")) Then
                name = name.Substring(1, name.Length - 2).Replace("]]", "]")
            End If
            Return name.Trim
        End Function

        ' splits at commas outside quotes and parentheses
        Private Shared Function SplitList(s As String) As List(Of String)
            Dim list As New List(Of String), depth = 0, quoted = False, start = 0
            For i = 0 To s.Length - 1
                Select Case s(i)
                    Case "'"c : quoted = Not quoted
                    Case "("c : If Not quoted Then depth += 1
                    Case ")"c : If Not quoted Then depth -= 1
                    Case ","c
                        If Not quoted AndAlso depth = 0 Then list.Add(s.Substring(start, i - start).Trim) : start = i + 1
                End Select
            Next
            list.Add(s.Substring(start).Trim)
            Return list
        End Function

        Private Const NamePat As String = "(\[(?:[^\]]|\]\])+\]|`[^`]+`|[^\s(;]+)"

        ''' <summary>
        ''' Only INSERT INTO with a column list, CREATE TABLE, DROP TABLE and DELETE FROM without a
        ''' WHERE clause are understood, where the provider runs any SQL it supports. A command with
        ''' no connection fails here with a NullReferenceException instead of the framework's
        ''' InvalidOperationException.
        ''' </summary>
        Public Function ExecuteNonQuery() As Integer
            Connection.CheckOpen()
            Dim sql = CommandText.Trim.TrimEnd(";"c).Trim
            Dim m As Match
            m = Regex.Match(sql, "^INSERT\s+INTO\s+" & NamePat & "\s*\((.*?)\)\s*VALUES\s*\((.*)\)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then Return Insert(Unquote(m.Groups(1).Value), SplitList(m.Groups(2).Value), SplitList(m.Groups(3).Value))
            m = Regex.Match(sql, "^CREATE\s+TABLE\s+" & NamePat & "\s*\((.*)\)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then Return Create(Unquote(m.Groups(1).Value), SplitList(m.Groups(2).Value))
            m = Regex.Match(sql, "^DROP\s+TABLE\s+" & NamePat & "$", RegexOptions.IgnoreCase)
            If m.Success Then Return Drop(Unquote(m.Groups(1).Value), True)
            m = Regex.Match(sql, "^DELETE\s+FROM\s+" & NamePat & "$", RegexOptions.IgnoreCase)
            If m.Success Then Return Drop(Unquote(m.Groups(1).Value), False)
            Throw New NotSupportedException("Statement not understood: " & CommandText)
        End Function

        ' the values of a VALUES list: ? takes the next parameter in order
        Private Function Values(items As List(Of String)) As List(Of Object)
            ' A #date# literal, a function call or any other expression throws here, though Jet
            ' SQL accepts them.
            Dim list As New List(Of Object), p = 0
            For Each it In items
                Dim d As Double
                If it = "?" Then
                    If p >= Parameters.Count Then Throw New InvalidOperationException("No value given for one or more required parameters.")
                    list.Add(Parameters(p).Value) : p += 1
                ElseIf it.StartsWith("'") AndAlso it.EndsWith("'") AndAlso it.Length >= 2 Then
                    list.Add(it.Substring(1, it.Length - 2).Replace("''", "'"))
                ElseIf String.Equals(it, "NULL", StringComparison.OrdinalIgnoreCase) Then
                    list.Add(DBNull.Value)
                ElseIf String.Equals(it, "True", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(it, "False", StringComparison.OrdinalIgnoreCase) Then
                    list.Add(Boolean.Parse(it))
                ElseIf Double.TryParse(it, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then
                    list.Add(d)
                Else
                    Throw New InvalidOperationException("Syntax error in INSERT INTO statement: " & it)
                End If
            Next
            Return list
        End Function

        Private Function Insert(table As String, cols As List(Of String), vals As List(Of String)) As Integer
            Dim v = Values(vals)
            If v.Count <> cols.Count Then Throw New InvalidOperationException("Number of query values and destination fields are not the same.")
            Dim cn = Connection
            If cn.IsJet Then
                Dim ds = cn.LoadJet()
                Dim t = OleDbConnection.JetTable(ds, table)
                Dim row = t.NewRow
                For i = 0 To cols.Count - 1
                    Dim col = t.Columns(Unquote(cols(i)))
                    If col Is Nothing Then Throw New InvalidOperationException("Unknown field name: '" & cols(i) & "'.")
                    row(col) = If(v(i) Is Nothing OrElse IsDBNull(v(i)), DBNull.Value, Convert.ChangeType(v(i), col.DataType, CultureInfo.CurrentCulture))
                Next
                t.Rows.Add(row)
                cn.SaveJet(ds)
                Return 1
            End If
            Dim book = cn.OpenBook()
            Dim sh = book.GetSheet(table)
            If sh Is Nothing Then Throw New InvalidOperationException("The Microsoft Access database engine could not find the object '" & table & "'.")
            Dim head = sh.GetRow(0)
            Dim r = If(sh.PhysicalNumberOfRows = 0, 0, sh.LastRowNum + 1)
            Dim row2 = sh.CreateRow(r)
            For i = 0 To cols.Count - 1
                Dim name = Unquote(cols(i)), at = -1
                If head IsNot Nothing Then
                    For c = 0 To head.LastCellNum - 1
                        Dim hc = head.GetCell(c)
                        If hc IsNot Nothing AndAlso String.Equals(hc.ToString.Trim, name, StringComparison.OrdinalIgnoreCase) Then at = c : Exit For
                    Next
                End If
                If at < 0 Then Throw New InvalidOperationException("The INSERT INTO statement contains the following unknown field name: '" & name & "'.")
                Dim x = v(i)
                If x Is Nothing OrElse IsDBNull(x) Then Continue For
                Dim numeric As Boolean = False
                cn.Declared.TryGetValue(table & "|" & name, numeric)
                Dim d As Double
                If TypeOf x Is Boolean Then
                    row2.CreateCell(at).SetCellValue(CBool(x))
                ElseIf TypeOf x Is String Then
                    If numeric AndAlso Double.TryParse(CStr(x), NumberStyles.Float, CultureInfo.CurrentCulture, d) Then
                        row2.CreateCell(at).SetCellValue(d)
                    ElseIf CStr(x).Length > 0 Then
                        row2.CreateCell(at).SetCellValue(CStr(x))
                    End If
                ElseIf TypeOf x Is DateTime OrElse Not TypeOf x Is IConvertible Then
                    row2.CreateCell(at).SetCellValue(Convert.ToString(x, CultureInfo.CurrentCulture))
                Else
                    row2.CreateCell(at).SetCellValue(Convert.ToDouble(x, CultureInfo.CurrentCulture))
                End If
            Next
            cn.SaveBook(book)
            Return 1
        End Function

        Private Function Create(table As String, defs As List(Of String)) As Integer
            Dim cn = Connection
            ' Jet runs CREATE TABLE, DROP TABLE and DELETE FROM, but this stub throws for a Jet
            ' source, both here and in Drop.
            If cn.IsJet Then Throw New NotSupportedException("CREATE TABLE on a Jet database.")
            Dim book = cn.OpenBook()
            Dim sh = book.GetSheet(table)
            If sh IsNot Nothing AndAlso sh.PhysicalNumberOfRows > 0 Then Throw New InvalidOperationException("Table '" & table & "' already exists.")
            If sh Is Nothing Then sh = book.CreateSheet(table)
            Dim head = sh.CreateRow(0)
            For i = 0 To defs.Count - 1
                Dim m = Regex.Match(defs(i), "^" & NamePat & "\s*(\w*)", RegexOptions.Singleline)
                Dim colName = Unquote(m.Groups(1).Value)
                head.CreateCell(i).SetCellValue(colName)
                Dim kind = m.Groups(2).Value.ToUpperInvariant
                cn.Declared(table & "|" & colName) = Not (kind.Contains("CHAR") OrElse kind.Contains("TEXT") OrElse kind = "MEMO" OrElse kind = "")
            Next
            cn.SaveBook(book)
            Return 0
        End Function

        ' DROP TABLE clears the sheet and its header; DELETE FROM clears the rows under the header
        Private Function Drop(table As String, withHeader As Boolean) As Integer
            Dim cn = Connection
            If cn.IsJet Then Throw New NotSupportedException("DROP/DELETE on a Jet database.")
            If Not File.Exists(cn.DataSource) Then Throw New InvalidOperationException("The Microsoft Access database engine could not find the object '" & table & "'.")
            Dim book = cn.OpenBook()
            Dim sh = book.GetSheet(table)
            If sh Is Nothing Then Throw New InvalidOperationException("The Microsoft Access database engine could not find the object '" & table & "'.")
            Dim n = 0
            For r = sh.LastRowNum To If(withHeader, 0, 1) Step -1
                Dim row = sh.GetRow(r)
                If row IsNot Nothing Then sh.RemoveRow(row) : n += 1
            Next
            cn.SaveBook(book)
            Return If(withHeader, 0, n)
        End Function
    End Class

    Friend Class OleDbDataAdapter
        Private ReadOnly mSql As String
        Private ReadOnly mConn As OleDbConnection

        Public Sub New(selectCommandText As String, selectConnection As OleDbConnection)
            mSql = selectCommandText : mConn = selectConnection
        End Sub

        Private Function Source() As String
            Dim m = Regex.Match(mSql.Trim.TrimEnd(";"c), "^SELECT\s+\*\s+FROM\s+(\[[^\]]+\]|`[^`]+`|\S+)\s*$", RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New NotSupportedException("Statement not understood: " & mSql)
            Return m.Groups(1).Value.Trim("["c, "]"c, "`"c)
        End Function

        Public Function Fill(dataSet As DataSet) As Integer
            mConn.CheckOpen()
            Dim t As DataTable
            If mConn.IsJet Then
                t = OleDbConnection.JetTable(mConn.LoadJet(), Source()).Copy
            Else
                t = mConn.SelectSheet(Source())
            End If
            t.TableName = "Table"
            t.AcceptChanges()
            ' Each Fill adds a new table named "Table", so a second Fill into the same DataSet
            ' throws a DuplicateNameException, whereas the framework adapter appends the rows to
            ' the existing table.
            dataSet.Tables.Add(t)
            Return t.Rows.Count
        End Function

        ' rows added to the filled table are written to the Jet table
        Public Function Update(dataTable As DataTable) As Integer
            ' Only Added rows are written here. Modified and deleted rows are cleared by
            ' AcceptChanges without ever reaching the file, and no InsertCommand is needed. The
            ' framework adapter instead runs its insert, update and delete commands and throws
            ' when one that a row needs is missing.
            mConn.CheckOpen()
            If Not mConn.IsJet Then Throw New NotSupportedException("Update on a spreadsheet.")
            Dim ds = mConn.LoadJet()
            Dim t = OleDbConnection.JetTable(ds, Source())
            Dim n = 0
            For Each r As DataRow In dataTable.Rows
                If r.RowState = DataRowState.Added Then t.ImportRow(r) : n += 1
            Next
            If n > 0 Then mConn.SaveJet(ds)
            dataTable.AcceptChanges()
            Return n
        End Function
    End Class

End Namespace
