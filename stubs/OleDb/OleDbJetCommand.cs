// Stand-in for System.Data.OleDb (beside OleDb.cs): the further Jet / T-SQL forms part 004's SQL uses, for the
// command 004 binds the name OleDbCommand to. Before the text reaches OleDb.cs's command it rewrites
// left(s, n) / right(s, n) (keywords in SQLite) into substr, T-SQL's convert(datetime, 'm/d/yyyy', 101) into
// the ISO date text SQLite compares, and ends a T-SQL batch's INSERT before the SELECT that reads the new ID
// (SQLite needs the ';'). Jet's one-argument ISNULL(x) (a null test) is served
// as a SQLite function.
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
        static readonly Regex Left = new Regex(@"\bleft\s*\(\s*([^(),]+?)\s*,\s*([^()]+?)\s*\)", RegexOptions.IgnoreCase);
        static readonly Regex Right = new Regex(@"\bright\s*\(\s*([^(),]+?)\s*,\s*([^()]+?)\s*\)", RegexOptions.IgnoreCase);
        static readonly Regex UsDate = new Regex(@"\bconvert\s*\(\s*datetime\s*,\s*'(\d{1,2})/(\d{1,2})/(\d{4})'\s*,\s*101\s*\)", RegexOptions.IgnoreCase);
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

        public OleDbDataReader ExecuteReader() { return Inner.ExecuteReader(); }
        public OleDbDataReader ExecuteReader(CommandBehavior behavior) { return Inner.ExecuteReader(behavior); }
        public int ExecuteNonQuery() { return Inner.ExecuteNonQuery(); }
        public object ExecuteScalar() { return Inner.ExecuteScalar(); }
        public void Dispose() { Inner.Dispose(); }

        internal static string Translate(string sql)
        {
            sql = Left.Replace(sql, "substr($1, 1, $2)");
            sql = Right.Replace(sql, "substr($1, -($2))");
            sql = UsDate.Replace(sql, m => string.Format("'{0}-{1:00}-{2:00}'", m.Groups[3].Value, int.Parse(m.Groups[1].Value), int.Parse(m.Groups[2].Value)));
            return Batch.Replace(sql, "$1; $2");
        }
    }
}
