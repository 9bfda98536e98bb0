// The site's business objects (012): customer groups and customers on MariaDB; the tables are made on first start.
using System;
using System.Data;
using System.Data.Odbc;
using PELMEVEL.BLL;
using PELMEVEL.DAL;
using PELMEVEL.MetaData;

/// <summary>
/// Business object over web_group. Its fields come from the static Meta, which only SiteData.Define
/// assigns, so Define has to run before any instance is made.
/// </summary>
public class WebGroup : BOBase
{
    public static MetaObject Meta;
    /// <summary>
    /// Created when the type loads, without metadata. Define attaches Meta to it afterwards.
    /// </summary>
    public static readonly BOManager Manager = new BOManager(typeof(WebGroup));
    public WebGroup() : base(Meta) { }
    public WebGroup(object id) : base(Meta, new OptionalInt(id)) { }
    public WebGroup(CrudBase crud) : base(Meta, crud) { }
    public WebGroup(IDataReader reader) : base(Meta, reader) { }
    /// <summary>
    /// Property names must match the MetaField names Define registers. The getter reads through the
    /// indexer and the setter writes the field's CurrentValue.
    /// </summary>
    public OptionalInt GroupId { get { return (OptionalInt)this["GroupId"]; } set { FieldValues["GroupId"].CurrentValue = value; } }
    public OptionalString Code { get { return (OptionalString)this["Code"]; } set { FieldValues["Code"].CurrentValue = value; } }
}

public class WebCustomer : BOBase
{
    public static MetaObject Meta;
    public static readonly BOManager Manager = new BOManager(typeof(WebCustomer));
    public WebCustomer() : base(Meta) { }
    public WebCustomer(object id) : base(Meta, new OptionalInt(id)) { }
    public WebCustomer(object id, CrudBase crud) : base(Meta, new OptionalInt(id), crud) { }
    public WebCustomer(IDataReader reader) : base(Meta, reader) { }
    public OptionalInt CustomerId { get { return (OptionalInt)this["CustomerId"]; } set { FieldValues["CustomerId"].CurrentValue = value; } }
    public OptionalString Code { get { return (OptionalString)this["Code"]; } set { FieldValues["Code"].CurrentValue = value; } }
    public OptionalString Name { get { return (OptionalString)this["Name"]; } set { FieldValues["Name"].CurrentValue = value; } }
    public OptionalDecimal Balance { get { return (OptionalDecimal)this["Balance"]; } set { FieldValues["Balance"].CurrentValue = value; } }
    public OptionalBoolean Active { get { return (OptionalBoolean)this["Active"]; } set { FieldValues["Active"].CurrentValue = value; } }
    public OptionalDateTime Since { get { return (OptionalDateTime)this["Since"]; } set { FieldValues["Since"].CurrentValue = value; } }
    public OptionalInt GroupId { get { return (OptionalInt)this["GroupId"]; } set { FieldValues["GroupId"].CurrentValue = value; } }
}

public static class SiteData
{
    /// <summary>
    /// Creates and seeds the two tables, then builds the metadata both classes read. Everything it
    /// runs is meant to be repeatable at each start.
    /// </summary>
    public static void Define(string conn)
    {
        var crud = new MySqlCrud(conn);
        // Each statement is guarded so reruns change nothing. On an empty database Retail is
        // added, Wholesale only once exactly one group exists, and the single customer only while
        // web_customer is empty, leaving 2 groups and 1 customer. The customer's GroupId of 1 is
        // the first id AUTO_INCREMENT gives a new table, which is Retail's.
        foreach (var sql in new[] {
            "CREATE TABLE IF NOT EXISTS web_group (GroupId INT AUTO_INCREMENT PRIMARY KEY, Code VARCHAR(10) NOT NULL)",
            "CREATE TABLE IF NOT EXISTS web_customer (CustomerId INT AUTO_INCREMENT PRIMARY KEY, Code VARCHAR(10) NOT NULL, Name VARCHAR(40) NOT NULL, Balance DECIMAL(10,2), Active VARCHAR(5), Since DATE, GroupId INT)",
            "INSERT INTO web_group (Code) SELECT 'Retail' FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM web_group)",
            "INSERT INTO web_group (Code) SELECT 'Wholesale' FROM DUAL WHERE (SELECT COUNT(*) FROM web_group) = 1",
            "INSERT INTO web_customer (Code, Name, Balance, Active, GroupId) SELECT 'C1', 'Acme', 120.50, 'true', 1 FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM web_customer)" })
            crud.Connection.ExecuteNonQuery(new OdbcCommand(sql));

        WebGroup.Meta = new MetaObject("web_group", "Group", "Groups", crud);
        WebGroup.Meta.MetaFields.Add(new MetaField("GroupId", "GroupId", "Id", MetaType.AutoNumber, 10, true) { PrimaryKey = true });
        var code = new MetaField("Code", "Code", "Code", MetaType.VarChar, 10, 10, true);
        // Of the two classes, only the group's Code is marked AlternateKey in its display list.
        code.DisplayList.AlternateKey = true;
        WebGroup.Meta.MetaFields.Add(code);
        WebGroup.Manager.MetaObject = WebGroup.Meta;

        WebCustomer.Meta = new MetaObject("web_customer", "Customer", "Customers", crud);
        WebCustomer.Meta.MetaFields.Add(new MetaField("CustomerId", "CustomerId", "Id", MetaType.AutoNumber, 10, true) { PrimaryKey = true });
        // Code and Name take lengths 10 and 40, matching their VARCHAR columns in web_customer.
        WebCustomer.Meta.MetaFields.Add(new MetaField("Code", "Code", "Code", MetaType.VarChar, 10, 10, true));
        WebCustomer.Meta.MetaFields.Add(new MetaField("Name", "Name", "Name", MetaType.VarChar, 40, 40, true));
        WebCustomer.Meta.MetaFields.Add(new MetaField("Balance", "Balance", "Balance", MetaType.Decimal, 10, false));
        WebCustomer.Meta.MetaFields.Add(new MetaField("Active", "Active", "Active", MetaType.Boolean, 1, false));
        WebCustomer.Meta.MetaFields.Add(new MetaField("Since", "Since", "Customer since", MetaType.Date, 10, false));
        // The foreign key refers to WebGroup.Manager, whose MetaObject was set above, so the group
        // block has to stay before the customer block.
        var group = new MetaField("GroupId", "GroupId", "Group", MetaType.Integer, 10, false) { ForeignKey = WebGroup.Manager };
        group.DisplayEdit.ControlType = ControlTypes.FKLookupBox;
        WebCustomer.Meta.MetaFields.Add(group);
        WebCustomer.Manager.MetaObject = WebCustomer.Meta;
    }
}
