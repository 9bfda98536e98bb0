/*
 * Builds three MySQL tables over ODBC, defines their business-object metadata, then drives the
 * library's generic forms as a user would and prints what each form returns and what the database
 * holds afterwards. UiDefine must run first: it fills each class's static Meta and points its
 * Manager at it, and everything later depends on both. Each verb registers a WinForms timer
 * callback with UiWhenShown before opening a modal form. ShowBO blocks in that form's message
 * loop, where the timer finds the visible form, fills controls by AccessibleName and clicks its
 * accept button, which ends the modal call. Nested UiWhenShown calls reach dialogs opened from
 * inside a dialog in the same way.
 */
using System;
using System.Data;
using System.Data.Odbc;
using System.Linq;
using System.Windows.Forms;
using PELMEVEL.BLL;
using PELMEVEL.DAL;
using PELMEVEL.MetaData;
using PELMEVEL.Windows.Forms;

namespace Host
{
    /// <summary>The caller's business objects for the forms verbs: customer groups, customers (with a group) and order lines. Their columns
    /// carry the property names: the lookups read a BO by the column name of its alternate key.</summary>
    public class UiGroup : BOBase
    {
        /// <summary>
        /// Set only by UiDefine; the constructors pass whatever Meta holds at that moment, so no
        /// instance may be made before UiDefine has run.
        /// </summary>
        public static MetaObject Meta;
        /// <summary>
        /// Created when the type initializes, before any metadata exists; UiDefine assigns its
        /// MetaObject afterwards.
        /// </summary>
        public static readonly BOManager Manager = new BOManager(typeof(UiGroup));
        public UiGroup() : base(Meta) { }
        public UiGroup(object id) : base(Meta, new OptionalInt(id)) { }
        public UiGroup(IDataReader reader) : base(Meta, reader) { }
        /// <summary>
        /// Getters read through the indexer by column name and setters write the field's
        /// CurrentValue; each string must equal the MetaField name given in UiDefine.
        /// </summary>
        public OptionalInt GroupId { get => (OptionalInt)this["GroupId"]; set => FieldValues["GroupId"].CurrentValue = value; }
        public OptionalString Code { get => (OptionalString)this["Code"]; set => FieldValues["Code"].CurrentValue = value; }
        public OptionalString Name { get => (OptionalString)this["Name"]; set => FieldValues["Name"].CurrentValue = value; }
    }

    public class UiCustomer : BOBase
    {
        public static MetaObject Meta;
        public static readonly BOManager Manager = new BOManager(typeof(UiCustomer));
        public UiCustomer() : base(Meta) { }
        public UiCustomer(object id) : base(Meta, new OptionalInt(id)) { }
        public UiCustomer(IDataReader reader) : base(Meta, reader) { }
        public OptionalInt CustomerId { get => (OptionalInt)this["CustomerId"]; set => FieldValues["CustomerId"].CurrentValue = value; }
        public OptionalString Code { get => (OptionalString)this["Code"]; set => FieldValues["Code"].CurrentValue = value; }
        public OptionalString Name { get => (OptionalString)this["Name"]; set => FieldValues["Name"].CurrentValue = value; }
        public OptionalDecimal Balance { get => (OptionalDecimal)this["Balance"]; set => FieldValues["Balance"].CurrentValue = value; }
        public OptionalBoolean Active { get => (OptionalBoolean)this["Active"]; set => FieldValues["Active"].CurrentValue = value; }
        public OptionalDateTime Since { get => (OptionalDateTime)this["Since"]; set => FieldValues["Since"].CurrentValue = value; }
        public OptionalInt GroupId { get => (OptionalInt)this["GroupId"]; set => FieldValues["GroupId"].CurrentValue = value; }
        /// <summary>
        /// Feeds the "saved:" lines the verbs print after each database read.
        /// </summary>
        public override string ToString() => $"#{CustomerId} {Code} {Name} {Balance} active={Active} since={Since} group={GroupId}";
    }

    public class UiLine : BOBase
    {
        public static MetaObject Meta;
        public static readonly BOManager Manager = new BOManager(typeof(UiLine));
        public UiLine() : base(Meta) { }
        public UiLine(object id) : base(Meta, new OptionalInt(id)) { }
        public UiLine(IDataReader reader) : base(Meta, reader) { }
        /// <summary>Kept out of the detail grid: 012's BOCollection gives every BLL-typed property a column by its MetaField, and Id has none.</summary>
        [System.ComponentModel.Bindable(false)] public new IOptionalValue Id { get => base.Id; set => base.Id = value; }
        public OptionalInt LineId { get => (OptionalInt)this["LineId"]; set => FieldValues["LineId"].CurrentValue = value; }
        public OptionalInt CustomerId { get => (OptionalInt)this["CustomerId"]; set => FieldValues["CustomerId"].CurrentValue = value; }
        public OptionalString Text { get => (OptionalString)this["Text"]; set => FieldValues["Text"].CurrentValue = value; }
        public OptionalDecimal Amount { get => (OptionalDecimal)this["Amount"]; set => FieldValues["Amount"].CurrentValue = value; }
    }

    static partial class Program
    {
        /// <summary>Creates the tables of the forms verbs (groups Retail and Wholesale) and defines their business objects.</summary>
        public static MySqlCrud UiDefine(string conn)
        {
            // A null conn falls back to the PELMEVEL_TEST_DB environment variable.
            var crud = new MySqlCrud(conn ?? Environment.GetEnvironmentVariable("PELMEVEL_TEST_DB"));
            // Drops run child-first (lines, customers, groups), so every verb starts on empty,
            // freshly numbered tables; the two seeded groups therefore get ids 1 (Retail) and 2
            // (Wholesale).
            foreach (var sql in new[] { "DROP TABLE IF EXISTS ui_line", "DROP TABLE IF EXISTS ui_customer", "DROP TABLE IF EXISTS ui_group",
                "CREATE TABLE ui_group (GroupId INT AUTO_INCREMENT PRIMARY KEY, Code VARCHAR(10) NOT NULL, Name VARCHAR(40) NOT NULL)",
                "CREATE TABLE ui_customer (CustomerId INT AUTO_INCREMENT PRIMARY KEY, Code VARCHAR(10) NOT NULL, Name VARCHAR(40) NOT NULL, Balance DECIMAL(10,2), Active VARCHAR(5), Since DATE, GroupId INT)",
                "CREATE TABLE ui_line (LineId INT AUTO_INCREMENT PRIMARY KEY, CustomerId INT NOT NULL, Text VARCHAR(40) NOT NULL, Amount DECIMAL(10,2))",
                "INSERT INTO ui_group (Code, Name) VALUES ('Retail', 'Retail customers'), ('Wholesale', 'Wholesale customers')" })
                crud.Connection.ExecuteNonQuery(new OdbcCommand(sql));
            UiGroup.Meta = new MetaObject("ui_group", "Group", "Groups", crud);
            // The third MetaField argument is the label that editform finds controls by ("Customer
            // since", "Group"), so renaming a label breaks those lookups.
            UiGroup.Meta.MetaFields.Add(new MetaField("GroupId", "GroupId", "Id", MetaType.AutoNumber, 10, true) { PrimaryKey = true });
            var code = new MetaField("Code", "Code", "Code", MetaType.VarChar, 10, 10, true);
            // Makes Code the column by which the group lookup resolves typed text to a group row.
            code.DisplayList.AlternateKey = true;
            UiGroup.Meta.MetaFields.Add(code);
            UiGroup.Meta.MetaFields.Add(new MetaField("Name", "Name", "Name", MetaType.VarChar, 40, 40, true));
            UiGroup.Manager.MetaObject = UiGroup.Meta;

            UiCustomer.Meta = new MetaObject("ui_customer", "Customer", "Customers", crud);
            UiCustomer.Meta.MetaFields.Add(new MetaField("CustomerId", "CustomerId", "Id", MetaType.AutoNumber, 10, true) { PrimaryKey = true });
            UiCustomer.Meta.MetaFields.Add(new MetaField("Code", "Code", "Code", MetaType.VarChar, 10, 10, true));
            UiCustomer.Meta.MetaFields.Add(new MetaField("Name", "Name", "Name", MetaType.VarChar, 40, 40, true));
            UiCustomer.Meta.MetaFields.Add(new MetaField("Balance", "Balance", "Balance", MetaType.Decimal, 10, false));
            UiCustomer.Meta.MetaFields.Add(new MetaField("Active", "Active", "Active", MetaType.Boolean, 1, false));
            UiCustomer.Meta.MetaFields.Add(new MetaField("Since", "Since", "Customer since", MetaType.Date, 10, false));
            // Refers to UiGroup.Manager, so the group block above must run first; the FKLookupBox
            // control type gives the edit form the lookup box that editform finds under "Group".
            var group = new MetaField("GroupId", "GroupId", "Group", MetaType.Integer, 10, false) { ForeignKey = UiGroup.Manager };
            group.DisplayEdit.ControlType = ControlTypes.FKLookupBox;
            UiCustomer.Meta.MetaFields.Add(group);
            UiCustomer.Manager.MetaObject = UiCustomer.Meta;

            UiLine.Meta = new MetaObject("ui_line", "Line", "Lines", crud);
            UiLine.Meta.MetaFields.Add(new MetaField("LineId", "LineId", "Id", MetaType.AutoNumber, 10, true) { PrimaryKey = true });
            // A plain integer with no ForeignKey; masterdetail links lines to their customer by
            // passing "CustomerId" to ShowBO instead.
            UiLine.Meta.MetaFields.Add(new MetaField("CustomerId", "CustomerId", "Customer", MetaType.Integer, 10, true));
            UiLine.Meta.MetaFields.Add(new MetaField("Text", "Text", "Text", MetaType.VarChar, 40, 40, true));
            UiLine.Meta.MetaFields.Add(new MetaField("Amount", "Amount", "Amount", MetaType.Decimal, 10, false));
            UiLine.Manager.MetaObject = UiLine.Meta;
            return crud;
        }

        /// <summary>Runs action on the first open form of type T (whose title ends with TITLE, if given) once it is shown (after SECONDS), as the user would.</summary>
        static void UiWhenShown<T>(double seconds, Action<T> action, string title = "") where T : Form
        {
            // Interval is at least 100 ms: 0.5 seconds gives 500 ms, 0 or a negative number gives
            // 100.
            var timer = new Timer { Interval = Math.Max(100, (int)(seconds * 1000)) };
            timer.Tick += (s, e) =>
            {
                // Polls on every tick until a match appears; with the default empty title EndsWith
                // is true for any title, so the first visible form of type T is taken.
                var form = Application.OpenForms.OfType<T>().FirstOrDefault(f => f.Visible && f.Text.EndsWith(title));
                if (form == null) return;
                // Stopped before the action runs, because an action that opens another modal form
                // keeps the message loop turning, and a running timer would fire the same action a
                // second time.
                timer.Stop();
                // Closing the form on error makes the blocking ShowBO return, so the verb goes on
                // instead of waiting forever.
                try { action(form); } catch (Exception ex) { Console.WriteLine("error: " + ex); form.Close(); }
            };
            timer.Start();
        }

        /// <summary>Raises a focus event of a control as the user's tabbing would (no window manager gives focus here).</summary>
        static void UiRaise(Control c, string method, EventArgs e)
            => typeof(Control).GetMethod(method, System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(c, new object[] { e });

        /// <summary>
        /// One-shot delay, used to click the accept button from a later tick rather than inside the
        /// callback that filled the form.
        /// </summary>
        static void UiLater(double seconds, Action action)
        {
            var timer = new Timer { Interval = Math.Max(100, (int)(seconds * 1000)) };
            timer.Tick += (s, e) => { timer.Stop(); action(); };
            timer.Start();
        }

        /// <summary>
        /// Searches only the parent's direct children and throws if none has that AccessibleName.
        /// </summary>
        static T UiControl<T>(Control parent, string accessibleName) where T : Control
            => parent.Controls.OfType<T>().First(c => c.AccessibleName == accessibleName);

        /// <summary>editform [CONN] [SECONDS]: 006's GenericEditForm adds a customer (typed in its bound controls; the group
        /// found by FKLookupBox from the typed "Whole"), then edits it again (a new group "Export" added through the lookup's
        /// Nieuw button), then GenericDetailForm checks a changed balance and the verb saves it; prints what was saved.</summary>
        static int Verb_editform(string[] args)
        {
            // A first argument of "-" selects the environment connection, so SECONDS can be given
            // without CONN.
            UiDefine(args.Length > 0 && args[0] != "-" ? args[0] : null);
            // double.Parse follows the current culture, so "0,5" or "0.5" depends on the machine's
            // settings.
            double seconds = args.Length > 1 ? double.Parse(args[1]) : 0.5;
            // Registered before ShowBO, since ShowBO blocks until this callback clicks OK.
            UiWhenShown<GenericEditForm>(seconds, f =>
            {
                Console.WriteLine("form: " + f.Text + ", controls: " + string.Join(", ", f.Controls.Cast<Control>().Select(c => c.GetType().Name + (c.AccessibleName != null ? "(" + c.AccessibleName + ")" : ""))));
                UiControl<TextBox>(f, "Code").Text = "C1";
                UiControl<TextBox>(f, "Name").Text = "Acme";
                UiControl<NumberBox>(f, "Balance").Text = "12.5";
                // The Active field's checkbox is taken as the only CheckBox on the form instead of
                // by name.
                f.Controls.OfType<CheckBox>().First().Checked = true;
                var since = UiControl<Janus.Windows.CalendarCombo.CalendarCombo>(f, "Customer since");
                since.Checked = true; since.Value = new DateTime(2024, 3, 1);
                var fk = UiControl<FKLookupBox>(f, "Group");
                // Validates the values typed so far before the lookup starts.
                f.ValidateChildren();
                // OnEnter is raised by reflection so the lookup box prepares as if focused; the
                // Validating of its inner TextBox then resolves "Whole", whose only seeded match
                // is Wholesale (id 2).
                UiRaise(fk, "OnEnter", EventArgs.Empty);
                fk.Text = "Whole";
                UiRaise(fk.Controls.OfType<TextBox>().First(), "OnValidating", new System.ComponentModel.CancelEventArgs());
                f.ValidateChildren();
                Console.WriteLine("group looked up: " + fk.Text + " = " + fk.Value);
                // The click is deferred by one more interval so the printed lookup result reflects
                // the finished validation.
                UiLater(seconds, () => f.AcceptButton.PerformClick());
            });
            // After ShowBO saves, CustomerId holds the new key that the FindId calls below rely
            // on.
            var customer = (UiCustomer)UiCustomer.Manager.CreateNew();
            Console.WriteLine("add: " + new GenericEditForm().ShowBO(customer));
            Console.WriteLine("saved: " + UiCustomer.Manager.FindId(customer.CustomerId.Value));

            UiWhenShown<GenericEditForm>(seconds, f =>
            {
                Console.WriteLine("form: " + f.Text);
                UiControl<TextBox>(f, "Name").Text = "Acme Ltd";
                var fk = UiControl<FKLookupBox>(f, "Group");
                // Registered before the lookup button is clicked at the end of this callback; as
                // the outer timer is already stopped, this one fires inside the lookup's modal
                // loop and matches a title ending in "Zoeken".
                UiWhenShown<Form>(seconds, lookup =>
                {
                    var add = lookup.Controls.OfType<Button>().First(b => b.Text == "Nieuw");
                    Console.WriteLine("lookup: " + lookup.Text + ", new-record button " + (add.Enabled ? "enabled" : "disabled"));
                    // A disabled new-record button closes the lookup by Cancel, and the edit
                    // continues with the group unchanged.
                    if (!add.Enabled) { lookup.CancelButton.PerformClick(); return; }
                    // Third level: waits for the new group's edit form, registered before the
                    // click that opens it.
                    UiWhenShown<GenericEditForm>(seconds, g =>
                    {
                        Console.WriteLine("form: " + g.Text);
                        UiControl<TextBox>(g, "Code").Text = "Export";
                        UiControl<TextBox>(g, "Name").Text = "Export customers";
                        g.ValidateChildren();
                        g.AcceptButton.PerformClick();
                    }, "Group");
                    add.PerformClick();
                }, "Zoeken");
                // The box's first Button opens the lookup modally; this call returns only after
                // the lookup closes, so the next line prints its result.
                fk.Controls.OfType<Button>().First().PerformClick();
                Console.WriteLine("group from the lookup: " + fk.Text + " = " + fk.Value);
                f.ValidateChildren();
                f.AcceptButton.PerformClick();
            });
            // Edits a fresh copy read from the database, not the object the first form changed.
            Console.WriteLine("edit: " + new GenericEditForm().ShowBO(UiCustomer.Manager.FindId(customer.CustomerId.Value)));
            Console.WriteLine("saved: " + UiCustomer.Manager.FindId(customer.CustomerId.Value));

            // GenericDetailForm returns a bool and saves nothing itself: the "unsaved" print shows
            // the database before the verb's own Save.
            UiWhenShown<GenericDetailForm>(seconds, f =>
            {
                Console.WriteLine("detail form: " + f.Text);
                UiControl<NumberBox>(f, "Balance").Text = "99";
                f.ValidateChildren();
                f.AcceptButton.PerformClick();
            });
            // Reloaded so the detail form starts from the stored row, including the edit above.
            customer = (UiCustomer)UiCustomer.Manager.FindId(customer.CustomerId.Value);
            bool checkedOk = new GenericDetailForm().ShowBO(customer);
            Console.WriteLine("detail: " + checkedOk + ", unsaved: " + UiCustomer.Manager.FindId(customer.CustomerId.Value));
            if (checkedOk) customer.Save();
            Console.WriteLine("saved: " + UiCustomer.Manager.FindId(customer.CustomerId.Value));
            return 0;
        }
    
        /// <summary>masterdetail [CONN] [SECONDS]: 006's MasterDetailForm on a customer and its order lines: the user changes
        /// a line's amount and deletes another in the detail grid, then OK saves master and lines; prints the lines saved.</summary>
        static int Verb_masterdetail(string[] args)
        {
            UiDefine(args.Length > 0 && args[0] != "-" ? args[0] : null);
            double seconds = args.Length > 1 ? double.Parse(args[1]) : 0.5;
            // GroupId 1 is the first seeded group, Retail.
            var customer = (UiCustomer)UiCustomer.Manager.CreateNew(); customer.Code = "C1"; customer.Name = "Acme"; customer.Balance = 0m;
            customer.Active = true; customer.Since = new DateTime(2024, 3, 1); customer.GroupId = 1; customer.Save();
            // Three lines for the customer: Paper 10, Ink 25, Toner 80, in that order.
            foreach (var (text, amount) in new[] { ("Paper", 10m), ("Ink", 25m), ("Toner", 80m) })
            { var l = (UiLine)UiLine.Manager.CreateNew(); l.CustomerId = customer.CustomerId; l.Text = text; l.Amount = amount; l.Save(); }
            customer = (UiCustomer)UiCustomer.Manager.FindId(customer.CustomerId.Value);
            // This collection is what the form binds; the grid edit and RemoveAt below both act on
            // it.
            var lines = UiLine.Manager.FindWhere(new ConditionEqual("CustomerId", new Constant(customer.CustomerId.Value)));
            UiWhenShown<MasterDetailForm>(seconds, f =>
            {
                var grid = f.Controls.OfType<Janus.Windows.GridEX.GridEX>().First();
                Console.WriteLine("form: " + f.Text + ", detail columns: " + string.Join(", ", grid.Columns.Cast<DataGridViewColumn>().Where(c => c.Visible).Select(c => c.HeaderText)) + ", rows " + lines.Count);
                // Row 0 is Paper, whose amount becomes 12.5.
                grid.CurrentCell = grid.Rows[0].Cells["Amount"];
                grid.BeginEdit(true);
                grid.EditingControl.Text = "12.5";
                grid.EndEdit();
                // Removes Ink (index 1) from the collection directly, leaving Paper and Toner; the
                // final query shows what reached the database.
                lines.RemoveAt(1);
                Console.WriteLine("edited: first amount " + lines[0]["Amount"] + ", second line deleted; rows " + lines.Count + ", grid rows " + grid.RowCount);
                UiLater(seconds, () => ((Button)f.AcceptButton).PerformClick());
            });
            // "CustomerId" names the detail column that ties the lines to the master.
            Console.WriteLine("saved: " + new MasterDetailForm().ShowBO(customer, lines, "CustomerId"));
            // Queries the database again instead of reading the in-memory collection.
            foreach (BOBase l in UiLine.Manager.FindWhere(new ConditionEqual("CustomerId", new Constant(customer.CustomerId.Value))))
                Console.WriteLine("line: " + l["Text"] + " " + l["Amount"]);
            return 0;
        }
    }
}
