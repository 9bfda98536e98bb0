// Stand-in for System.Data.OleDb (beside OleDb.cs): the further Jet / T-SQL forms part 004's SQL uses, for the
// command 004 binds the name OleDbCommand to. Before the text reaches OleDb.cs's command it rewrites
// left(s, n) / right(s, n) (keywords in SQLite) into substr, T-SQL's convert(datetime, 'm/d/yyyy', 101) into
// the ISO date text SQLite compares, and ends a T-SQL batch's INSERT before the SELECT that reads the new ID
// (SQLite needs the ';'). A SQL Server name in another database of the server (PWCOMMON..Table) reads that
// database's file beside the connection's, attached under its name. Jet's one-argument ISNULL(x) (a null test)
// is served as a SQLite function. Its reader hands an integer computed by the SQL (Max(ID), a count) on as an
// Int32 when it fits, as Jet and SQL Server type them; columns keep their declared types. Connections of the
// process share SQLite's cache and read uncommitted rows, so that a reader left open on one connection does not
// lock out the writes of another, as with the servers.
using System;
using System.Data;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace OleDb.Sqlite
{
    /// <summary>Jet's ISNULL(x): true when x is null (OleDb.cs hands ISNULL on as IFNULL).</summary>
    [SqliteFunction(Name = "ifnull", Arguments = 1, FuncType = FunctionType.Scalar)]
    public sealed class JetIsNullFunction : SqliteFunction
    {
        public override object Invoke(object[] args) { return args[0] == null || args[0] is DBNull ? 1 : 0; }
    }

    public sealed class OleDbCommandJet : IDisposable
    {
        [System.Runtime.InteropServices.DllImport("sqlite3")]
        static extern int sqlite3_enable_shared_cache(int enable);

        /// <summary>Called when the assembly loads, before any connection opens.</summary>
        [System.Runtime.CompilerServices.ModuleInitializer]
        internal static void ShareCache() { sqlite3_enable_shared_cache(1); }

        static readonly Regex Left = new Regex(@"\bleft\s*\(\s*([^(),]+?)\s*,\s*([^()]+?)\s*\)", RegexOptions.IgnoreCase);
        static readonly Regex Right = new Regex(@"\bright\s*\(\s*([^(),]+?)\s*,\s*([^()]+?)\s*\)", RegexOptions.IgnoreCase);
        static readonly Regex UsDate = new Regex(@"\bconvert\s*\(\s*datetime\s*,\s*'(\d{1,2})/(\d{1,2})/(\d{4})'\s*,\s*101\s*\)", RegexOptions.IgnoreCase);
        static readonly Regex OtherDatabase = new Regex(@"\b(\w+)\.\.(?=\w)");
        static readonly Regex Batch = new Regex(@"^(\s*insert\b[\s\S]*?\bselect\b[\s\S]*?)\s+(select\s+max\s*\(\s*\w+\s*\)\s+as\s+\w+\s+from\s+\w+\s*)$", RegexOptions.IgnoreCase);

        internal readonly OleDbCommand Inner;

        public OleDbCommandJet() { Inner = new OleDbCommand(); }
        public OleDbCommandJet(string commandText) : this() { CommandText = commandText; }
        public OleDbCommandJet(string commandText, OleDbConnection connection) : this(commandText) { Connection = connection; }
        public OleDbCommandJet(string commandText, OleDbConnection connection, OleDbTransaction transaction) : this(commandText, connection) { Transaction = transaction; }

        public string CommandText
        {
            get { return Inner.CommandText; }
            set { Inner.CommandText = Translate(value ?? ""); }
        }
        public CommandType CommandType { get { return Inner.CommandType; } set { Inner.CommandType = value; } }
        public OleDbConnection Connection { get { return Inner.Connection; } set { Inner.Connection = value; } }
        public OleDbTransaction Transaction { get { return Inner.Transaction; } set { Inner.Transaction = value; } }
        public OleDbParameterCollection Parameters => Inner.Parameters;

        public OleDbDataReaderJet ExecuteReader() { Attach(); return new OleDbDataReaderJet(Inner.ExecuteReader()); }
        public OleDbDataReaderJet ExecuteReader(CommandBehavior behavior) { Attach(); return new OleDbDataReaderJet(Inner.ExecuteReader(behavior)); }
        public int ExecuteNonQuery() { Attach(); return Inner.ExecuteNonQuery(); }
        public object ExecuteScalar() { Attach(); return OleDbDataReaderJet.Computed(Inner.ExecuteScalar()); }
        public void Dispose() { Inner.Dispose(); }

        /// <summary>Attaches the databases the text names as DB..Table (DB.db beside the connection's file).</summary>
        internal void Prepare() { Attach(); }

        void Attach()
        {
            if (Connection == null) return;
            var db = Connection.Db;
            using (var share = new SqliteCommand("PRAGMA read_uncommitted = 1", db)) share.ExecuteNonQuery();
            if (!OtherDatabase.IsMatch(Inner.CommandText)) return;
            var attached = new System.Collections.Generic.Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            using (var list = new SqliteCommand("PRAGMA database_list", db))
            using (var r = list.ExecuteReader())
                while (r.Read()) attached[r.GetString(1)] = r.IsDBNull(2) ? "" : r.GetString(2);
            foreach (Match m in OtherDatabase.Matches(Inner.CommandText))
            {
                string name = m.Groups[1].Value;
                if (attached.ContainsKey(name)) continue;
                using (var attach = new SqliteCommand("ATTACH DATABASE @f AS " + name, db))
                {
                    attach.Parameters.Add(new SqliteParameter("@f", System.IO.Path.Combine(System.IO.Path.GetDirectoryName(attached["main"]), name + ".db")));
                    attach.ExecuteNonQuery();
                }
                attached[name] = name;
            }
            Inner.CommandText = OtherDatabase.Replace(Inner.CommandText, "$1.");
        }

        internal static string Translate(string sql)
        {
            sql = Left.Replace(sql, "substr($1, 1, $2)");
            sql = Right.Replace(sql, "substr($1, -($2))");
            sql = UsDate.Replace(sql, m => string.Format("'{0}-{1:00}-{2:00}'", m.Groups[3].Value, int.Parse(m.Groups[1].Value), int.Parse(m.Groups[2].Value)));
            return Batch.Replace(sql, "$1; $2");
        }
    }

    public sealed class OleDbDataReaderJet : System.Data.Common.DbDataReader
    {
        readonly OleDbDataReader _r;
        internal OleDbDataReaderJet(OleDbDataReader r) { _r = r; }

        internal static object Computed(object v)
        {
            return v is long l && l >= int.MinValue && l <= int.MaxValue ? (object)(int)l : v;
        }

        bool IsComputed(int i) { return string.IsNullOrEmpty(_r.GetDataTypeName(i)); }

        public override object this[int ordinal] => GetValue(ordinal);
        public override object this[string name] => GetValue(_r.GetOrdinal(name));
        public override object GetValue(int ordinal) { var v = _r.GetValue(ordinal); return IsComputed(ordinal) ? Computed(v) : v; }
        public override int GetValues(object[] values) { int n = _r.GetValues(values); for (int i = 0; i < n; i++) if (IsComputed(i)) values[i] = Computed(values[i]); return n; }
        public override Type GetFieldType(int ordinal) { var t = _r.GetFieldType(ordinal); return t == typeof(long) && IsComputed(ordinal) ? typeof(int) : t; }
        public override void Close() { _r.Close(); }
        protected override void Dispose(bool disposing) { if (disposing) _r.Dispose(); base.Dispose(disposing); }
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
        public override System.Collections.IEnumerator GetEnumerator() => _r.GetEnumerator();
        public override float GetFloat(int ordinal) => _r.GetFloat(ordinal);
        public override Guid GetGuid(int ordinal) => _r.GetGuid(ordinal);
        public override short GetInt16(int ordinal) => _r.GetInt16(ordinal);
        public override int GetInt32(int ordinal) => _r.GetInt32(ordinal);
        public override long GetInt64(int ordinal) => _r.GetInt64(ordinal);
        public override string GetName(int ordinal) => _r.GetName(ordinal);
        public override int GetOrdinal(string name) => _r.GetOrdinal(name);
        public override DataTable GetSchemaTable() => _r.GetSchemaTable();
        public override string GetString(int ordinal) => _r.GetString(ordinal);
        public override bool IsDBNull(int ordinal) => _r.IsDBNull(ordinal);
        public override bool NextResult() => _r.NextResult();
        public override bool Read() => _r.Read();
    }
}

namespace System.Runtime.CompilerServices
{
    [AttributeUsage(AttributeTargets.Method, Inherited = false)]
    internal sealed class ModuleInitializerAttribute : Attribute { }
}
