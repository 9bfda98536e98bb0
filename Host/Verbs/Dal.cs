/*
 * Drives the business-object and data-access layers against a MariaDB table and prints what each
 * step yields. DalCustomer maps dal_customer through a static MetaObject that Define builds from a
 * CrudBase, and through a static BOManager that creates, loads, searches and deletes rows as
 * DalCustomer objects. Define has to run before any DalCustomer is constructed, because each
 * constructor passes the static Meta. Verb_dal recreates the table, calls Define, then runs its
 * steps in a fixed order that reuses objects from earlier steps. Verb_dalsql builds one statement
 * set per dialect through DalStatements and prints each statement with DalPrint.
 */
using System;
using System.Data;
using System.Data.Odbc;
using PELMEVEL.BLL;
using PELMEVEL.DAL;
using PELMEVEL.MetaData;

namespace Host
{
    /// <summary>The caller's business object for the dal verb: one MetaObject over the table dal_customer.</summary>
    public class DalCustomer : BOBase
    {
        /// <summary>
        /// MySQL/MariaDB DDL: AUTO_INCREMENT fills id on insert, and the UNIQUE constraint on code
        /// is what the duplicate "C1" insert in Verb_dal runs into.
        /// </summary>
        public const string Schema = "CREATE TABLE dal_customer (id INT AUTO_INCREMENT PRIMARY KEY, code VARCHAR(10) NOT NULL UNIQUE, name VARCHAR(50) NOT NULL, balance DECIMAL(10,2))";
        /// <summary>
        /// Set only by Define; until then the constructors pass whatever this field holds.
        /// </summary>
        public static MetaObject Meta;
        /// <summary>
        /// Created when the type initializes, but it gets its MetaObject only when Define runs.
        /// </summary>
        public static readonly BOManager Manager = new BOManager(typeof(DalCustomer));

        public static void Define(CrudBase crud)
        {
            // Optimistic locking is what makes saving the second, older copy of a row fail in
            // Verb_dal.
            Meta = new MetaObject("dal_customer", "Customer", "Customers", crud) { LockType = LockTypes.Optimistic };
            Meta.MetaFields.Add(new MetaField("id", "CustomerId", "Id", MetaType.AutoNumber, 10, true) { PrimaryKey = true });
            // The trailing true marks code as required, matching NOT NULL in the schema; name
            // below is declared the same way.
            Meta.MetaFields.Add(new MetaField("code", "Code", "Code", MetaType.VarChar, 10, 10, true));
            Meta.MetaFields.Add(new MetaField("name", "Name", "Name", MetaType.VarChar, 50, 50, true));
            // Balance is optional, but any value set must lie within the validator's bounds, so
            // 5000 is rejected while 10.5 passes.
            Meta.MetaFields.Add(new MetaField("balance", "Balance", "Balance", MetaType.Decimal, 10, false) { Validator = new BetweenValidator("Balance must lie between -1000 and 1000.", -1000m, 1000m) });
            Manager.MetaObject = Meta;
        }

        public DalCustomer() : base(Meta) { }
        public DalCustomer(object id) : base(Meta, new OptionalInt(id)) { }
        public DalCustomer(IDataReader reader) : base(Meta, reader) { }

        /// <summary>
        /// Reads go through the base indexer and are cast to the Optional type; writes set
        /// CurrentValue on the field entry, which is the pending value that Save stores and Undo
        /// discards.
        /// </summary>
        public OptionalInt CustomerId { get => (OptionalInt)this["CustomerId"]; set => FieldValues["CustomerId"].CurrentValue = value; }
        public OptionalString Code { get => (OptionalString)this["Code"]; set => FieldValues["Code"].CurrentValue = value; }
        public OptionalString Name { get => (OptionalString)this["Name"]; set => FieldValues["Name"].CurrentValue = value; }
        public OptionalDecimal Balance { get => (OptionalDecimal)this["Balance"]; set => FieldValues["Balance"].CurrentValue = value; }
        public override string ToString() => $"#{CustomerId} {Code} {Name} {Balance}";
    }

    static partial class Program
    {
        /// <summary>dal CONNSTRING: the BO jobs of 012 on MariaDB through the MySQL (ODBC) path.</summary>
        static int Verb_dal(string[] args)
        {
            // Falls back to the PELMEVEL_TEST_DB environment variable when no connection string is
            // given.
            var crud = new MySqlCrud(args.Length > 0 ? args[0] : Environment.GetEnvironmentVariable("PELMEVEL_TEST_DB"));
            // Dropping first makes each run start from an empty table, so the ids and row counts
            // printed are repeatable.
            crud.Connection.ExecuteNonQuery(new OdbcCommand("DROP TABLE IF EXISTS dal_customer"));
            crud.Connection.ExecuteNonQuery(new OdbcCommand(DalCustomer.Schema));
            DalCustomer.Define(crud);
            var m = DalCustomer.Manager;

            var c = (DalCustomer)m.CreateNew(); c.Code = "C1"; c.Name = "Acme"; c.Balance = 10.5m; c.Save();
            Console.WriteLine("create: " + c);
            // a and b are two independent loads of the same row; b becomes a stale copy once a is
            // saved.
            var a = (DalCustomer)m.FindId(c.CustomerId.Value);
            var b = (DalCustomer)m.FindId(c.CustomerId.Value);
            Console.WriteLine("load by id: " + a);
            a.Name = "Acme Ltd"; a.Save();
            Console.WriteLine("update: " + m.FindId(c.CustomerId.Value));
            // b still holds the state from before a's update, so under optimistic locking its save
            // is expected to raise OptimisticLockingException.
            b.Name = "Stale"; try { b.Save(); } catch (OptimisticLockingException e) { Console.WriteLine("update of a stale copy: " + e.Message); }
            a.Name = "Edited"; a.Undo();
            Console.WriteLine("undo an edit (name set to 'Edited', then Undo): " + a);
            a.Balance = 5000m;
            // The validator rejects 5000 at save time, and Undo afterwards drops the invalid value
            // so a can still be used.
            try { a.Save(); } catch (BLLException e) { Console.WriteLine("balance 5000 (range -1000..1000): " + e.Message.Trim()); }
            a.Undo();
            var d = (DalCustomer)m.CreateNew(); d.Code = "C2"; d.Name = "Beta"; d.Save();
            foreach (BOBase bo in m.FindWhere(new ConditionLike("name", new Constant("A%")))) Console.WriteLine("find-where name like 'A%': " + bo);
            foreach (DataRow r in m.GetDataTable(new SortList("name"), false).Rows) Console.WriteLine("GetDataTable: " + string.Join(" | ", r.ItemArray));
            var e1 = (DalCustomer)m.CreateNew(); e1.Code = "C3";
            // Name is required, so this save raises a BLLException. e1 is reused below, now with a
            // name, inside the transaction.
            try { e1.Save(); } catch (BLLException e) { Console.WriteLine("save without name: " + e.Message.Trim()); }

            // Two BeginTransaction calls open a nested pair: the CommitTransaction below closes
            // only the inner level, and the printout shows whether a transaction is still open.
            crud.Connection.BeginTransaction(); crud.Connection.BeginTransaction();
            e1.Name = "Gamma"; e1.Save();
            crud.Connection.CommitTransaction();
            Console.WriteLine("nested transaction: inner commit, open: " + crud.Connection.IsTransactionOpen + ", rows: " + m.GetDataTable().Rows.Count);
            // Rolling back the outer level takes Gamma's insert with it. The row count and
            // e1.Existing are printed to show the effect on the table and on the object.
            crud.Connection.RollbackTransaction();
            Console.WriteLine("nested transaction: outer rollback, rows: " + m.GetDataTable().Rows.Count + ", Gamma existing: " + e1.Existing);

            var dup = (DalCustomer)m.CreateNew(); dup.Code = "C1"; dup.Name = "Duplicate";
            // Code C1 already exists, so the database's unique constraint refuses the insert; the
            // error surfaces as a DALException rather than a BLLException.
            try { dup.Save(); } catch (DALException e) { Console.WriteLine("unique key: " + e.GetType().Name + ": " + e.Message); }

            foreach (var code in new[] { "D1", "D2" }) { var x = (DalCustomer)m.CreateNew(); x.Code = code; x.Name = "Delta " + code; x.Save(); }
            int deleted = m.DeleteWhere(new ConditionLike("name", new Constant("Delta%")));
            // The raw COUNT query checks the deletion against the table directly, bypassing the
            // business-object layer.
            Console.WriteLine("delete where name like 'Delta%': " + deleted + " deleted, left in MariaDB: " + crud.Connection.ExecuteScalar(new OdbcCommand("SELECT COUNT(*) FROM dal_customer WHERE name LIKE 'Delta%'")));
            a.Delete();
            // FindId is expected to return null for the deleted id, which prints as "none".
            Console.WriteLine("delete: found after delete: " + (m.FindId(c.CustomerId.Value)?.ToString() ?? "none") + ", rows: " + m.GetDataTable().Rows.Count);
            return 0;
        }

        /// <summary>dalsql: the SQL builder's statement text for SQL Server, Oracle and MySQL (no server needed). Access is
        /// left out: its builder makes OleDbCommand/OleDbParameter, which Mono does not implement (their finalizer kills the process).</summary>
        static int Verb_dalsql(string[] args)
        {
            // These connections serve only as statement factories here, so their connection
            // strings are just enough to construct them.
            ConnectionBase sql = new PELMEVEL.DAL.SqlConnection("Server=127.0.0.1;Database=dal"), ora = new Oracle9Connection("Data Source=127.0.0.1"),
                my = new PELMEVEL.DAL.MySqlConnection("Driver={MariaDB Unicode};Server=127.0.0.1");
            DalPrint("SQL Server", DalStatements(sql.CreateSelect, sql.CreateInsert, sql.CreateUpdate, sql.CreateDelete));
            DalPrint("Oracle", DalStatements(ora.CreateSelect, ora.CreateInsert, ora.CreateUpdate, ora.CreateDelete));
            DalPrint("MySQL", DalStatements(my.CreateSelect, my.CreateInsert, my.CreateUpdate, my.CreateDelete));
            ConnectionBase odbc = new PELMEVEL.DAL.OdbcConnection("Driver={MariaDB Unicode};Server=127.0.0.1");
            DalPrint("ODBC", DalStatements(odbc.CreateSelect, odbc.CreateInsert, odbc.CreateUpdate, odbc.CreateDelete));
            Console.WriteLine("== stored procedures");
            var proc = sql.CreateStoredProc("customer_balance");
            // The output parameter gets precision 10 and scale 2, matching the balance column's
            // DECIMAL(10,2).
            var ps = new[] { proc.AddParameter("@id", 1), proc.AddParameter("@balance", ParameterDirection.Output, DbType.Decimal, (byte)10, (byte)2) };
            Console.WriteLine("SQL Server: exec " + proc.Name + " " + string.Join(", ", Array.ConvertAll(ps, p => p.ParameterName + " " + p.DbType + " " + p.Direction + (p.Value == null ? "" : "=" + p.Value))));
            foreach (var (name, conn) in new[] { ("Oracle", ora), ("MySQL", my), ("ODBC", odbc) })
                Console.WriteLine(name + ": " + (conn.CreateStoredProc("customer_balance") == null ? "no stored procedures" : "stored procedure"));
            return 0;
        }

        /// <summary>
        /// Each statement builds its own command; the parameter list is shown as name=value pairs
        /// after the SQL text.
        /// </summary>
        static void DalPrint(string dialect, StatementBase[] statements)
        {
            Console.WriteLine("== " + dialect);
            foreach (var st in statements)
            {
                var cmd = st.CreateCommand();
                var ps = new System.Collections.Generic.List<string>();
                foreach (IDataParameter p in cmd.Parameters) ps.Add(p.ParameterName + "=" + p.Value);
                // CRLF line breaks in the generated SQL are replaced by spaces so each statement
                // prints on one line.
                Console.WriteLine(cmd.CommandText.Replace("\r\n", " ") + (ps.Count > 0 ? "   [" + string.Join(", ", ps) + "]" : ""));
            }
        }

        /// <summary>One statement of each kind: select with join/where/group/order, union, top, insert, update, delete.</summary>
        public static StatementBase[] DalStatements(Func<SelectStatementBase> select, Func<InsertStatementBase> insert, Func<UpdateStatementBase> update, Func<DeleteStatementBase> delete)
        {
            // Taking factories rather than a connection lets the same six statements be built for
            // every dialect, so their SQL text can be compared side by side.
            var s = select();
            s.Select.Add("c.name").AddCount();
            s.From.Add("customer", "c").Add(new Join("orders", "o", "c.id", "o.customer_id", JoinTypes.Left));
            s.Where.And(new ConditionCompare("c.balance", " > ", new Constant(100m)));
            s.GroupBy.Add("c.name"); s.OrderBy.Add("c.name");
            var u = select(); u.Select.Add("name"); u.From.Add("customer");
            var u2 = select(); u2.Select.Add("name"); u2.From.Add("supplier");
            // u becomes "select name from customer UNION ALL select name from supplier"; All keeps
            // duplicate names.
            u.Union.SelectStatement = u2; u.Union.All = true;
            // Top is given as text, and the dialect's builder decides how to express the row
            // limit.
            var t = select(); t.Select.Top = "5"; t.Select.AddAstrix(); t.From.Add("customer"); t.OrderBy.Add("balance", true);
            var i = insert(); i.TableName = "customer"; i.Values.Add("name", new Constant("Acme")).Add("balance", new Constant(10.5m));
            var up = update(); up.TableName = "customer"; up.Set.Add("name", new Constant("Acme Ltd")); up.Where.And(new ConditionEqual("id", new Constant(1)));
            var d = delete(); d.TableName = "customer"; d.Where.And(new ConditionEqual("id", new Constant(1)));
            return new StatementBase[] { s, u, t, i, up, d };
        }
    }
}
