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
        public const string Schema = "CREATE TABLE dal_customer (id INT AUTO_INCREMENT PRIMARY KEY, code VARCHAR(10) NOT NULL UNIQUE, name VARCHAR(50) NOT NULL, balance DECIMAL(10,2))";
        public static MetaObject Meta;
        public static readonly BOManager Manager = new BOManager(typeof(DalCustomer));

        public static void Define(CrudBase crud)
        {
            Meta = new MetaObject("dal_customer", "Customer", "Customers", crud) { LockType = LockTypes.Optimistic };
            Meta.MetaFields.Add(new MetaField("id", "CustomerId", "Id", MetaType.AutoNumber, 10, true) { PrimaryKey = true });
            Meta.MetaFields.Add(new MetaField("code", "Code", "Code", MetaType.VarChar, 10, 10, true));
            Meta.MetaFields.Add(new MetaField("name", "Name", "Name", MetaType.VarChar, 50, 50, true));
            Meta.MetaFields.Add(new MetaField("balance", "Balance", "Balance", MetaType.Decimal, 10, false));
            Manager.MetaObject = Meta;
        }

        public DalCustomer() : base(Meta) { }
        public DalCustomer(object id) : base(Meta, new OptionalInt(id)) { }
        public DalCustomer(IDataReader reader) : base(Meta, reader) { }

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
            var crud = new MySqlCrud(args.Length > 0 ? args[0] : Environment.GetEnvironmentVariable("PELMEVEL_TEST_DB"));
            crud.Connection.ExecuteNonQuery(new OdbcCommand("DROP TABLE IF EXISTS dal_customer"));
            crud.Connection.ExecuteNonQuery(new OdbcCommand(DalCustomer.Schema));
            DalCustomer.Define(crud);
            var m = DalCustomer.Manager;

            var c = (DalCustomer)m.CreateNew(); c.Code = "C1"; c.Name = "Acme"; c.Balance = 10.5m; c.Save();
            Console.WriteLine("create: " + c);
            var a = (DalCustomer)m.FindId(c.CustomerId.Value);
            var b = (DalCustomer)m.FindId(c.CustomerId.Value);
            Console.WriteLine("load by id: " + a);
            a.Name = "Acme Ltd"; a.Save();
            Console.WriteLine("update: " + m.FindId(c.CustomerId.Value));
            b.Name = "Stale"; try { b.Save(); } catch (OptimisticLockingException e) { Console.WriteLine("update of a stale copy: " + e.Message); }
            var d = (DalCustomer)m.CreateNew(); d.Code = "C2"; d.Name = "Beta"; d.Save();
            foreach (BOBase bo in m.FindWhere(new ConditionLike("name", new Constant("A%")))) Console.WriteLine("find-where name like 'A%': " + bo);
            foreach (DataRow r in m.GetDataTable(new SortList("name"), false).Rows) Console.WriteLine("GetDataTable: " + string.Join(" | ", r.ItemArray));
            var e1 = (DalCustomer)m.CreateNew(); e1.Code = "C3";
            try { e1.Save(); } catch (BLLException e) { Console.WriteLine("save without name: " + e.Message.Trim()); }

            crud.Connection.BeginTransaction(); crud.Connection.BeginTransaction();
            e1.Name = "Gamma"; e1.Save();
            crud.Connection.CommitTransaction();
            Console.WriteLine("nested transaction: inner commit, open: " + crud.Connection.IsTransactionOpen + ", rows: " + m.GetDataTable().Rows.Count);
            crud.Connection.RollbackTransaction();
            Console.WriteLine("nested transaction: outer rollback, rows: " + m.GetDataTable().Rows.Count + ", Gamma existing: " + e1.Existing);

            var dup = (DalCustomer)m.CreateNew(); dup.Code = "C1"; dup.Name = "Duplicate";
            try { dup.Save(); } catch (DALException e) { Console.WriteLine("unique key: " + e.GetType().Name + ": " + e.Message); }

            a.Delete();
            Console.WriteLine("delete: found after delete: " + (m.FindId(c.CustomerId.Value)?.ToString() ?? "none") + ", rows: " + m.GetDataTable().Rows.Count);
            return 0;
        }
    }
}
