// Stand-in for System.Data.OleDb with the ACE (Excel 8.0) provider, which Mono lacks ("OleDb is not
// implemented"): the C# copy of stubs/OleDb.vb for 014_PnWCommon2My, with only the members its
// clsCSV2XLS uses (writing a sheet). Its internal types bind ahead of the framework's (warning CS0436),
// so the call site stays as written. The workbook is written with NPOI 2.7.2: DROP TABLE, CREATE
// TABLE, DELETE FROM and INSERT INTO ... VALUES with literal or ? values (bound in order).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text.RegularExpressions;
using NPOI.SS.UserModel;

namespace System.Data.OleDb
{
    internal class OleDbConnection
    {
        internal string DataSource;
        private bool open;
        internal readonly Dictionary<string, bool> Declared = new Dictionary<string, bool>(StringComparer.OrdinalIgnoreCase);

        public OleDbConnection(string connectionString)
        {
            foreach (var part in connectionString.Split(';'))
            {
                var kv = part.Trim(' ', '\'', '"').Split(new[] { '=' }, 2);
                if (kv.Length == 2 && kv[0].Trim().ToUpperInvariant() == "DATA SOURCE") DataSource = kv[1].Trim();
            }
        }

        /// <summary>
        /// Unlike the real OleDbConnection, Open here only checks that the connection string named
        /// a Data Source and sets a flag. It opens no provider or file, and each command reads the
        /// workbook and writes it back on its own.
        /// </summary>
        public void Open()
        {
            if (string.IsNullOrEmpty(DataSource)) throw new InvalidOperationException("No data source in the connection string.");
            open = true;
        }

        public void Close() { open = false; }

        internal void CheckOpen()
        {
            if (!open) throw new InvalidOperationException("The connection is not open.");
        }

        internal IWorkbook OpenBook()
        {
            if (File.Exists(DataSource) && new FileInfo(DataSource).Length > 0)
                using (var fs = new FileStream(DataSource, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                    return WorkbookFactory.Create(fs);
            if (Path.GetExtension(DataSource).ToLowerInvariant() == ".xls") return new NPOI.HSSF.UserModel.HSSFWorkbook();
            return new NPOI.XSSF.UserModel.XSSFWorkbook();
        }

        internal void SaveBook(IWorkbook book)
        {
            using (var fs = new FileStream(DataSource, FileMode.Create, FileAccess.Write)) book.Write(fs);
        }
    }

    internal class OleDbParameter
    {
        public string ParameterName { get; set; }
        public object Value { get; set; }
    }

    internal class OleDbParameterCollection : List<OleDbParameter>
    {
        public OleDbParameter AddWithValue(string parameterName, object value)
        {
            var p = new OleDbParameter { ParameterName = parameterName, Value = value };
            Add(p);
            return p;
        }
    }

    internal class OleDbCommand
    {
        public string CommandText { get; set; }
        public OleDbConnection Connection { get; set; }
        public OleDbParameterCollection Parameters { get; } = new OleDbParameterCollection();

        const string NamePat = @"(\[(?:[^\]]|\]\])+\]|`[^`]+`|[^\s(;]+)";

        // [a]]b] names a]b
        static string Unquote(string name)
        {
            name = name.Trim();
            if (name.Length >= 2 && (name.StartsWith("[") && name.EndsWith("]") || name.StartsWith("`") && name.EndsWith("`")))
                name = name.Substring(1, name.Length - 2).Replace("]]", "]");
            return name.Trim();
        }

        // splits at commas outside quotes and parentheses
        static List<string> SplitList(string s)
        {
            var list = new List<string>();
            int depth = 0, start = 0;
            bool quoted = false;
            for (int i = 0; i < s.Length; i++)
            {
                switch (s[i])
                {
                    case '\'': quoted = !quoted; break;
                    case '(': if (!quoted) depth++; break;
                    case ')': if (!quoted) depth--; break;
                    case ',': if (!quoted && depth == 0) { list.Add(s.Substring(start, i - start).Trim()); start = i + 1; } break;
                }
            }
            list.Add(s.Substring(start).Trim());
            return list;
        }

        static Exception NotFound(string table) =>
            new InvalidOperationException("The Microsoft Access database engine could not find the object '" + table + "'.");

        /// <summary>
        /// Unlike the ACE provider, which parses full SQL, this accepts just four forms: INSERT
        /// INTO with a column list and VALUES, CREATE TABLE, DROP TABLE, and DELETE FROM with no
        /// WHERE clause. Any other statement throws NotSupportedException.
        /// </summary>
        public int ExecuteNonQuery()
        {
            Connection.CheckOpen();
            var sql = CommandText.Trim().TrimEnd(';').Trim();
            var opt = RegexOptions.IgnoreCase | RegexOptions.Singleline;
            Match m;
            if ((m = Regex.Match(sql, @"^INSERT\s+INTO\s+" + NamePat + @"\s*\((.*?)\)\s*VALUES\s*\((.*)\)$", opt)).Success)
                return Insert(Unquote(m.Groups[1].Value), SplitList(m.Groups[2].Value), SplitList(m.Groups[3].Value));
            if ((m = Regex.Match(sql, @"^CREATE\s+TABLE\s+" + NamePat + @"\s*\((.*)\)$", opt)).Success)
                return Create(Unquote(m.Groups[1].Value), SplitList(m.Groups[2].Value));
            if ((m = Regex.Match(sql, @"^DROP\s+TABLE\s+" + NamePat + "$", opt)).Success)
                return Drop(Unquote(m.Groups[1].Value), true);
            if ((m = Regex.Match(sql, @"^DELETE\s+FROM\s+" + NamePat + "$", opt)).Success)
                return Drop(Unquote(m.Groups[1].Value), false);
            throw new NotSupportedException("Statement not understood: " + CommandText);
        }

        // the values of a VALUES list: ? takes the next parameter in order
        List<object> Values(List<string> items)
        {
            var list = new List<object>();
            int p = 0;
            foreach (var it in items)
            {
                if (it == "?")
                {
                    if (p >= Parameters.Count) throw new InvalidOperationException("No value given for one or more required parameters.");
                    list.Add(Parameters[p++].Value);
                }
                else if (it.Length >= 2 && it.StartsWith("'") && it.EndsWith("'")) list.Add(it.Substring(1, it.Length - 2).Replace("''", "'"));
                else if (string.Equals(it, "NULL", StringComparison.OrdinalIgnoreCase)) list.Add(DBNull.Value);
                else if (bool.TryParse(it, out var b)) list.Add(b);
                else if (double.TryParse(it, NumberStyles.Float, CultureInfo.InvariantCulture, out var d)) list.Add(d);
                else throw new InvalidOperationException("Syntax error in INSERT INTO statement: " + it);
            }
            return list;
        }

        int Insert(string table, List<string> cols, List<string> vals)
        {
            var v = Values(vals);
            if (v.Count != cols.Count) throw new InvalidOperationException("Number of query values and destination fields are not the same.");
            var book = Connection.OpenBook();
            var sh = book.GetSheet(table) ?? throw NotFound(table);
            var head = sh.GetRow(0);
            var row = sh.CreateRow(sh.PhysicalNumberOfRows == 0 ? 0 : sh.LastRowNum + 1);
            for (int i = 0; i < cols.Count; i++)
            {
                string name = Unquote(cols[i]);
                int at = -1;
                for (int c = 0; head != null && c < head.LastCellNum; c++)
                {
                    var hc = head.GetCell(c);
                    if (hc != null && string.Equals(hc.ToString().Trim(), name, StringComparison.OrdinalIgnoreCase)) { at = c; break; }
                }
                if (at < 0) throw new InvalidOperationException("The INSERT INTO statement contains the following unknown field name: '" + name + "'.");
                var x = v[i];
                if (x == null || x is DBNull) continue;
                Connection.Declared.TryGetValue(table + "|" + name, out bool numeric);
                if (x is bool xb) row.CreateCell(at).SetCellValue(xb);
                else if (x is string xs)
                {
                    if (numeric && double.TryParse(xs, NumberStyles.Float, CultureInfo.CurrentCulture, out var d)) row.CreateCell(at).SetCellValue(d);
                    else if (xs.Length > 0) row.CreateCell(at).SetCellValue(xs);
                }
                else if (x is DateTime || !(x is IConvertible)) row.CreateCell(at).SetCellValue(Convert.ToString(x, CultureInfo.CurrentCulture));
                else row.CreateCell(at).SetCellValue(Convert.ToDouble(x, CultureInfo.CurrentCulture));
            }
            Connection.SaveBook(book);
            return 1;
        }

        /// <summary>
        /// Column types exist only in this connection's Declared map, so a new connection to an
        /// existing workbook treats every column as text when it inserts strings.
        /// </summary>
        int Create(string table, List<string> defs)
        {
            var book = Connection.OpenBook();
            var sh = book.GetSheet(table);
            if (sh != null && sh.PhysicalNumberOfRows > 0) throw new InvalidOperationException("Table '" + table + "' already exists.");
            if (sh == null) sh = book.CreateSheet(table);
            var head = sh.CreateRow(0);
            for (int i = 0; i < defs.Count; i++)
            {
                var m = Regex.Match(defs[i], "^" + NamePat + @"\s*(\w*)", RegexOptions.Singleline);
                var colName = Unquote(m.Groups[1].Value);
                head.CreateCell(i).SetCellValue(colName);
                var kind = m.Groups[2].Value.ToUpperInvariant();
                Connection.Declared[table + "|" + colName] = !(kind.Contains("CHAR") || kind.Contains("TEXT") || kind == "MEMO" || kind == "");
            }
            Connection.SaveBook(book);
            return 0;
        }

        // DROP TABLE clears the sheet and its header; DELETE FROM clears the rows under the header
        int Drop(string table, bool withHeader)
        {
            if (!File.Exists(Connection.DataSource)) throw NotFound(table);
            var book = Connection.OpenBook();
            var sh = book.GetSheet(table) ?? throw NotFound(table);
            int n = 0;
            for (int r = sh.LastRowNum; r >= (withHeader ? 0 : 1); r--)
            {
                var row = sh.GetRow(r);
                if (row != null) { sh.RemoveRow(row); n++; }
            }
            Connection.SaveBook(book);
            return withHeader ? 0 : n;
        }
    }
}
