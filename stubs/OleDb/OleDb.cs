// Stand-in for System.Data.OleDb, which Mono lacks: the OleDb class names the parts call, handing on to SQLite
// (Mono.Data.Sqlite). A Jet connection opens its "Data Source" file as a SQLite database; a SQL Server (SQLOLEDB)
// connection opens "<Initial Catalog>.db" in the folder named by the setting OLEDB_SQLSERVER_DIR (environment), else
// in the working folder (":memory:" without a catalog): the server is this machine. Parameters are
// positional as in OleDb ("?" or "@name" markers, bound in the order they were added); the few Jet/T-SQL forms the
// SQL uses (TOP n, ISNULL, GETDATE/NOW, DATALENGTH, COUNTER/IDENTITY columns) are rewritten for SQLite.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace OleDb.Sqlite
{
    /// <summary>
    /// Holds only two of the OleDb provider types, with the same numbers as in System.Data.OleDb;
    /// the others are absent.
    /// </summary>
    public enum OleDbType { Empty = 0, LongVarBinary = 205 }

    public static class OleDbSchemaGuid
    {
        /// <summary>
        /// A GUID of this stub's own, not the OLE DB tables schema GUID that System.Data.OleDb
        /// uses, so GetOleDbSchemaTable accepts only this field's value.
        /// </summary>
        public static readonly Guid Tables = new Guid("6f1d6a8e-5a0b-4b3e-9d1c-2a7e0c1f3b01");
    }

    public class OleDbException : DbException
    {
        public OleDbException(string message, Exception inner) : base(message, inner) { }
    }

    public sealed class OleDbConnection : IDisposable
    {
        SqliteConnection _db;
        readonly List<OleDbDataReader> _readers = new List<OleDbDataReader>();

        public OleDbConnection() { }
        public OleDbConnection(string connectionString) { ConnectionString = connectionString; }

        public string ConnectionString { get; set; } = "";
        public ConnectionState State => _db == null ? ConnectionState.Closed : _db.State;

        public void Open()
        {
            if (State == ConnectionState.Open) throw new InvalidOperationException("The connection is already open.");
            var b = new DbConnectionStringBuilder { ConnectionString = ConnectionString };
            string provider = b.ContainsKey("Provider") ? b["Provider"].ToString() : "";
            string file;
            if (provider.StartsWith("SQLOLEDB", StringComparison.OrdinalIgnoreCase))
                file = b.ContainsKey("Initial Catalog") ? Path.Combine(Environment.GetEnvironmentVariable("OLEDB_SQLSERVER_DIR") ?? Environment.CurrentDirectory, b["Initial Catalog"] + ".db") : ":memory:";
            else
                file = (b.ContainsKey("Data Source") ? b["Data Source"].ToString() : "").Trim().Replace('\\', Path.DirectorySeparatorChar);
            // With SQLOLEDB this throws when <Initial Catalog>.db is absent, where the real
            // provider connects to a server; a Jet path is opened as a SQLite file, not as an
            // Access database.
            if (file != ":memory:" && !File.Exists(file)) throw new OleDbException("Could not find file '" + file + "'.", null);
            _db = new SqliteConnection("Data Source=" + file);
            try { _db.Open(); }
            catch (SqliteException e) { _db = null; throw new OleDbException(e.Message, e); }
        }

        /// <summary>Closing also ends the readers still open on the connection, as OleDb does.</summary>
        public void Close()
        {
            foreach (var r in _readers.ToArray()) r.Close();
            _readers.Clear();
            if (_db != null) { _db.Close(); _db.Dispose(); _db = null; }
        }

        public void Dispose() { Close(); }

        public OleDbTransaction BeginTransaction() { return new OleDbTransaction(Db.BeginTransaction()); }

        /// <summary>Tables: restrictions catalog, schema, table name, table type ("TABLE" or "VIEW").</summary>
        public DataTable GetOleDbSchemaTable(Guid schema, object[] restrictions)
        {
            // Any other schema throws here, where System.Data.OleDb serves the provider's other
            // schema rowsets.
            if (schema != OleDbSchemaGuid.Tables) throw new NotSupportedException("Only OleDbSchemaGuid.Tables is served.");
            var t = new DataTable("Tables");
            // Has only four columns, unlike the Jet provider, which also returns TABLE_GUID,
            // DESCRIPTION, TABLE_PROPID and the create and modify dates. Catalog and schema are
            // always null, and SQLite's own sqlite_ tables are left out.
            foreach (var c in new[] { "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE" }) t.Columns.Add(c, typeof(string));
            string name = restrictions != null && restrictions.Length > 2 ? restrictions[2] as string : null;
            string type = restrictions != null && restrictions.Length > 3 ? restrictions[3] as string : null;
            using (var cmd = Db.CreateCommand())
            {
                cmd.CommandText = "SELECT name, upper(type) FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite_%'"
                    + " AND (@n IS NULL OR name = @n COLLATE NOCASE) AND (@t IS NULL OR upper(type) = upper(@t)) ORDER BY name";
                cmd.Parameters.Add(new SqliteParameter("@n", (object)name ?? DBNull.Value));
                cmd.Parameters.Add(new SqliteParameter("@t", (object)type ?? DBNull.Value));
                using (var r = cmd.ExecuteReader())
                    while (r.Read()) t.Rows.Add(null, null, r.GetString(0), r.GetString(1));
            }
            return t;
        }

        internal SqliteConnection Db
        {
            get
            {
                if (_db == null || _db.State != ConnectionState.Open) throw new InvalidOperationException("The connection is not open.");
                return _db;
            }
        }

        internal void Track(OleDbDataReader r, bool add) { if (add) _readers.Add(r); else _readers.Remove(r); }
    }

    public sealed class OleDbTransaction : IDisposable
    {
        internal readonly SqliteTransaction Inner;
        internal OleDbTransaction(SqliteTransaction inner) { Inner = inner; }
        public void Commit() { Inner.Commit(); }
        public void Rollback() { Inner.Rollback(); }
        public void Dispose() { Inner.Dispose(); }
    }

    public sealed class OleDbParameter
    {
        public OleDbParameter() { }
        public OleDbParameter(string name, object value) { ParameterName = name; Value = value; }
        public OleDbParameter(string name, OleDbType type) { ParameterName = name; OleDbType = type; }
        public OleDbParameter(string name, OleDbType type, int size) : this(name, type) { Size = size; }
        public string ParameterName { get; set; }
        public object Value { get; set; }
        public OleDbType OleDbType { get; set; }
        public int Size { get; set; }
    }

    public sealed class OleDbParameterCollection : IEnumerable<OleDbParameter>
    {
        readonly List<OleDbParameter> _list = new List<OleDbParameter>();
        public int Count => _list.Count;
        public OleDbParameter this[int i] => _list[i];
        public OleDbParameter Add(OleDbParameter p) { _list.Add(p); return p; }
        public OleDbParameter AddWithValue(string name, object value) { return Add(new OleDbParameter(name, value)); }
        public void Clear() { _list.Clear(); }
        public IEnumerator<OleDbParameter> GetEnumerator() { return _list.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return _list.GetEnumerator(); }
    }

    public sealed class OleDbCommand : IDisposable
    {
        public OleDbCommand() { }
        public OleDbCommand(string commandText) { CommandText = commandText; }
        public OleDbCommand(string commandText, OleDbConnection connection) { CommandText = commandText; Connection = connection; }
        public OleDbCommand(string commandText, OleDbConnection connection, OleDbTransaction transaction) : this(commandText, connection) { Transaction = transaction; }

        public string CommandText { get; set; } = "";
        /// <summary>
        /// Stored but never read, so a StoredProcedure command text is run as plain SQL.
        /// </summary>
        public CommandType CommandType { get; set; } = CommandType.Text;
        public OleDbConnection Connection { get; set; }
        public OleDbTransaction Transaction { get; set; }
        public OleDbParameterCollection Parameters { get; } = new OleDbParameterCollection();

        public OleDbDataReader ExecuteReader() { return ExecuteReader(CommandBehavior.Default); }
        public OleDbDataReader ExecuteReader(CommandBehavior behavior)
        {
            var cmd = Build();
            return Run(() => new OleDbDataReader(Connection, cmd, cmd.ExecuteReader(behavior)));
        }
        public int ExecuteNonQuery() { using (var cmd = Build()) return Run(() => cmd.ExecuteNonQuery()); }
        public object ExecuteScalar() { using (var cmd = Build()) return Run(() => cmd.ExecuteScalar()); }
        /// <summary>
        /// Does nothing, unlike OleDbCommand.Dispose. The SqliteCommand behind a reader is disposed
        /// only when that reader closes.
        /// </summary>
        public void Dispose() { }

        static T Run<T>(Func<T> f)
        {
            try { return f(); }
            catch (SqliteException e) { throw new OleDbException(e.Message, e); }
        }

        SqliteCommand Build()
        {
            if (Connection == null) throw new InvalidOperationException("Connection property has not been initialized.");
            var cmd = Connection.Db.CreateCommand();
            int n = 0;
            cmd.CommandText = JetSql.Translate(CommandText, ref n);
            int i = 0;
            foreach (var p in Parameters)
                cmd.Parameters.Add(new SqliteParameter("@p" + (i++), p.Value ?? DBNull.Value));
            if (Transaction != null) cmd.Transaction = Transaction.Inner;
            return cmd;
        }
    }

    public sealed class OleDbDataAdapter : IDisposable
    {
        public OleDbDataAdapter() { }
        public OleDbDataAdapter(OleDbCommand selectCommand) { SelectCommand = selectCommand; }
        public OleDbDataAdapter(string selectCommandText, OleDbConnection connection) { SelectCommand = new OleDbCommand(selectCommandText, connection); }

        public OleDbCommand SelectCommand { get; set; }

        public int Fill(DataSet dataSet) { return Fill(dataSet, "Table"); }
        public int Fill(DataSet dataSet, string srcTable)
        {
            return Fill(dataSet.Tables.Contains(srcTable) ? dataSet.Tables[srcTable] : dataSet.Tables.Add(srcTable));
        }

        /// <summary>Adds the columns the table lacks, then one row per record; returns the rows added.</summary>
        public int Fill(DataTable table)
        {
            int added = 0;
            using (var r = SelectCommand.ExecuteReader())
            {
                var cols = new DataColumn[r.FieldCount];
                for (int i = 0; i < r.FieldCount; i++)
                {
                    string name = r.GetName(i);
                    cols[i] = table.Columns.Contains(name) ? table.Columns[name] : table.Columns.Add(name, r.GetFieldType(i) ?? typeof(object));
                }
                table.BeginLoadData();
                while (r.Read())
                {
                    var row = table.NewRow();
                    for (int i = 0; i < cols.Length; i++) row[cols[i]] = r.GetValue(i);
                    table.Rows.Add(row);
                    added++;
                }
                table.EndLoadData();
                table.AcceptChanges();
            }
            return added;
        }

        public void Dispose() { }
    }

    /// <summary>Reader over a SQLite reader; ends with its connection.</summary>
    public sealed class OleDbDataReader : DbDataReader
    {
        readonly OleDbConnection _conn;
        readonly SqliteCommand _cmd;
        readonly SqliteDataReader _r;

        internal OleDbDataReader(OleDbConnection conn, SqliteCommand cmd, SqliteDataReader r) { _conn = conn; _cmd = cmd; _r = r; conn.Track(this, true); }

        public override void Close()
        {
            if (_r.IsClosed) return;
            _r.Close();
            _cmd.Dispose();
            _conn.Track(this, false);
        }
        protected override void Dispose(bool disposing) { if (disposing) Close(); base.Dispose(disposing); }

        public override object this[int ordinal] => _r[ordinal];
        public override object this[string name] => _r[name];
        public override int Depth => _r.Depth;
        public override int FieldCount => _r.FieldCount;
        public override bool HasRows => _r.HasRows;
        public override bool IsClosed => _r.IsClosed;
        public override int RecordsAffected => _r.RecordsAffected;
        public override bool GetBoolean(int ordinal) => _r.GetBoolean(ordinal);
        public override byte GetByte(int ordinal) => _r.GetByte(ordinal);
        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length) => _r.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length);
        public override char GetChar(int ordinal) => _r.GetChar(ordinal);
        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length) => _r.GetChars(ordinal, dataOffset, buffer, bufferOffset, length);
        public override string GetDataTypeName(int ordinal) => _r.GetDataTypeName(ordinal);
        public override DateTime GetDateTime(int ordinal) => _r.GetDateTime(ordinal);
        public override decimal GetDecimal(int ordinal) => _r.GetDecimal(ordinal);
        public override double GetDouble(int ordinal) => _r.GetDouble(ordinal);
        public override IEnumerator GetEnumerator() => _r.GetEnumerator();
        public override Type GetFieldType(int ordinal) => _r.GetFieldType(ordinal);
        public override float GetFloat(int ordinal) => _r.GetFloat(ordinal);
        public override Guid GetGuid(int ordinal) => _r.GetGuid(ordinal);
        public override short GetInt16(int ordinal) => _r.GetInt16(ordinal);
        public override int GetInt32(int ordinal) => _r.GetInt32(ordinal);
        public override long GetInt64(int ordinal) => _r.GetInt64(ordinal);
        public override string GetName(int ordinal) => _r.GetName(ordinal);
        public override int GetOrdinal(string name) => _r.GetOrdinal(name);
        public override DataTable GetSchemaTable() => _r.GetSchemaTable();
        public override string GetString(int ordinal) => _r.GetString(ordinal);
        public override object GetValue(int ordinal) => _r.GetValue(ordinal);
        public override int GetValues(object[] values) => _r.GetValues(values);
        public override bool IsDBNull(int ordinal) => _r.IsDBNull(ordinal);
        public override bool NextResult() => _r.NextResult();
        public override bool Read() => _r.Read();
    }

    /// <summary>Rewrites the Jet / T-SQL forms the parts' SQL uses into SQLite.</summary>
    internal static class JetSql
    {
        static readonly Regex Top = new Regex(@"^\s*SELECT\s+TOP\s*\(?\s*(\d+)\s*\)?", RegexOptions.IgnoreCase);

        internal static string Translate(string sql, ref int n)
        {
            var sb = new StringBuilder();
            // Parameter markers ("?" or "@name", not "@@") outside quotes and brackets become @p0, @p1, ... in order.
            for (int i = 0; i < sql.Length; i++)
            {
                char c = sql[i];
                if (c == '\'' || c == '"' || c == '[')
                {
                    char end = c == '[' ? ']' : c;
                    int j = sql.IndexOf(end, i + 1);
                    if (j < 0) j = sql.Length - 1;
                    sb.Append(sql, i, j - i + 1);
                    i = j;
                }
                else if (c == '?' || (c == '@' && i + 1 < sql.Length && (char.IsLetter(sql[i + 1]) || sql[i + 1] == '_') && (i == 0 || sql[i - 1] != '@')))
                {
                    if (c == '@') while (i + 1 < sql.Length && (char.IsLetterOrDigit(sql[i + 1]) || sql[i + 1] == '_')) i++;
                    sb.Append("@p").Append(n++);
                }
                else sb.Append(c);
            }
            string s = sb.ToString();
            var m = Top.Match(s);
            // The real OleDb sends the SQL to the provider unchanged, but here it is rewritten.
            // For example, "SELECT TOP 5 * FROM t WHERE a = ?" becomes "SELECT * FROM t WHERE a =
            // @p0" after the marker pass, then "SELECT * FROM t WHERE a = @p0 LIMIT 5". TOP is
            // caught only at the very start of the text.
            if (m.Success) s = "SELECT " + s.Substring(m.Length).TrimEnd().TrimEnd(';') + " LIMIT " + m.Groups[1].Value;
            s = Regex.Replace(s, @"\bISNULL\s*\(", "IFNULL(", RegexOptions.IgnoreCase);
            s = Regex.Replace(s, @"\b(GETDATE|NOW)\s*\(\s*\)", "datetime('now','localtime')", RegexOptions.IgnoreCase);
            s = Regex.Replace(s, @"\bDATALENGTH\s*\(", "LENGTH(", RegexOptions.IgnoreCase);
            if (Regex.IsMatch(s, @"^\s*CREATE\s+TABLE", RegexOptions.IgnoreCase))
                s = Regex.Replace(s, @"\b(COUNTER|INT\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\))", "INTEGER", RegexOptions.IgnoreCase);
            return s;
        }
    }
}
