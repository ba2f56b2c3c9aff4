// Stand-in for System.Data.SqlServerCe (Microsoft SQL Server Compact, an embedded Windows database
// engine for .sdf files; no package serves it here). It holds only the members 001_JalriMex names.
// The connection keeps its connection string and opens nothing; Fill refuses, because no .sdf can
// be read here. The engine's live path reads its conductor rows from XML and never calls Fill.
using System;
using System.Collections.Generic;
using System.Data;

namespace System.Data.SqlServerCe
{
    public class SqlCeConnection
    {
        public SqlCeConnection(string connectionString) { ConnectionString = connectionString; }
        public string ConnectionString { get; set; }
    }

    public class SqlCeParameter
    {
        public SqlCeParameter(string parameterName) { ParameterName = parameterName; }
        public string ParameterName { get; set; }
        public object Value { get; set; }
    }

    public class SqlCeParameterCollection
    {
        private readonly List<SqlCeParameter> items = new List<SqlCeParameter>();
        public SqlCeParameter Add(string parameterName, SqlDbType type)
        {
            SqlCeParameter p = new SqlCeParameter(parameterName);
            items.Add(p);
            return p;
        }
        public SqlCeParameter this[string parameterName]
        {
            get { return items.Find(p => p.ParameterName == parameterName); }
        }
    }

    public class SqlCeCommand
    {
        public SqlCeCommand(string commandText, SqlCeConnection connection)
        {
            Connection = connection;
            Parameters = new SqlCeParameterCollection();
        }
        public SqlCeConnection Connection { get; set; }
        public SqlCeParameterCollection Parameters { get; private set; }
    }

    public class SqlCeDataAdapter
    {
        public SqlCeDataAdapter(SqlCeCommand selectCommand) { SelectCommand = selectCommand; }
        public SqlCeCommand SelectCommand { get; set; }
        public int Fill(DataTable dataTable)
        {
            throw new NotSupportedException("SQL Server Compact is not available: cannot open " + SelectCommand.Connection.ConnectionString);
        }
    }

    public class SqlCeCommandBuilder
    {
        public SqlCeCommandBuilder(SqlCeDataAdapter adapter) { }
    }
}
