// Stand-in for System.Data.OleDb (beside OleDb.cs): the data adapter in the further forms part 004 uses.
// Built from a connection string it makes its own connection; like OleDb's, Fill opens a closed connection
// for the fill and closes it again. Its command is OleDbCommandJet. 004 binds the name OleDbDataAdapter to it.
using System;
using System.Data;

namespace OleDb.Sqlite
{
    public sealed class OleDbDataAdapterOwnConnection : IDisposable
    {
        public OleDbDataAdapterOwnConnection() { }
        public OleDbDataAdapterOwnConnection(OleDbCommandJet selectCommand) { SelectCommand = selectCommand; }
        public OleDbDataAdapterOwnConnection(string selectCommandText, OleDbConnection connection) { SelectCommand = new OleDbCommandJet(selectCommandText, connection); }
        public OleDbDataAdapterOwnConnection(string selectCommandText, string connectionString) : this(selectCommandText, new OleDbConnection(connectionString)) { }

        public OleDbCommandJet SelectCommand { get; set; }

        public int Fill(DataSet dataSet) { return Fill(dataSet, "Table"); }
        public int Fill(DataSet dataSet, string srcTable)
        {
            return Fill(dataSet.Tables.Contains(srcTable) ? dataSet.Tables[srcTable] : dataSet.Tables.Add(srcTable));
        }

        public int Fill(DataTable table)
        {
            var conn = SelectCommand.Connection;
            bool open = conn != null && conn.State == ConnectionState.Closed;
            if (open) conn.Open();
            try { SelectCommand.Prepare(); return new OleDbDataAdapter(SelectCommand.Inner).Fill(table); }
            finally { if (open) conn.Close(); }
        }

        public void Dispose() { }
    }
}
