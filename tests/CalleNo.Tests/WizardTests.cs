/*
 * Runs the calleno host verb on two Access dossiers, the second holding an extra customer C9 with
 * no city. The wizard is walked page by page through queued UiDriver steps, and each step first
 * asserts the page name with On. Along the way the test fills suggestions, types corrections and
 * clicks Next, while Console output is captured. Afterwards it checks the dialogs shown and the
 * one D_CALLENO row stored in each dossier, whose FileBin holds the validation DataSet as XML. It
 * also checks the console text. HostVerb reaches the host's non-public static Verb_ method by
 * reflection.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraWizard;
using Weldetec.Software.CalleNo.UI;
using Xunit;

namespace CalleNo.Tests
{
    /// <summary>The main job through the Host verb: the wizard on two dossiers, from the parameters to Finish.</summary>
    public class WizardTests
    {
        static frmValidationWizard Wizard => Application.OpenForms.OfType<frmValidationWizard>().Single();
        static BaseWizardPage Page => Wizard.Controls[0].Controls.OfType<BaseWizardPage>().Single(p => p.Visible);
        static void Next() => UiDriver.Find<Button>(Wizard, b => b.Text == "Next >" || b.Text == "Finish").PerformClick();
        /// <summary>
        /// uxSuggestion fills each empty Value with its row's suggestion, as the grid contents
        /// after each click show.
        /// </summary>
        static void Suggest() => UiDriver.Find<SimpleButton>(Page, b => b.Name == "uxSuggestion").PerformClick();
        static DataGridView Grid => UiDriver.Find<DataGridView>(Page);

        /// <summary>The grid's rows as "dossier|reference|field|value".</summary>
        static string[] Rows() => Grid.Rows.Cast<DataGridViewRow>().Select(r => string.Join("|",
            r.Cells["colDossierId"].Value, r.Cells["colDisplayKey"].Value, r.Cells["colField"].Value, r.Cells["colValue"].Value)).ToArray();

        /// <summary>Types a value into the Value cell of a row, as the user does.</summary>
        static void Edit(int dossier, string key, string field, string value)
        {
            // The row is found by building dossier|key|field from its cells; Single fails if no
            // row or several rows match.
            var row = Grid.Rows.Cast<DataGridViewRow>().Single(r => string.Format("{0}|{1}|{2}", r.Cells["colDossierId"].Value,
                r.Cells["colDisplayKey"].Value, r.Cells["colField"].Value) == dossier + "|" + key + "|" + field);
            // Making the Value cell current and opening its editor makes EditingControl available.
            // Setting its Text and ending the edit commits the value through the grid, as typing
            // would.
            Grid.CurrentCell = row.Cells["colValue"];
            Grid.BeginEdit(true);
            Grid.EditingControl.Text = value;
            Grid.EndEdit();
        }

        /// <summary>
        /// The page name is asserted before the step runs, so a step reached on the wrong page
        /// fails with the page's name.
        /// </summary>
        static void On(string page, Action check) { Assert.Equal(page, Page.Name); check(); }

        [Fact]
        public void Wizard_lists_both_dossiers_faults_refuses_empty_values_and_Finish_stores_the_corrections()
        {
            string dir = Dossiers.NewFolder();
            Dossiers.Make(dir + "001soc.mdb");
            // The extra customer C9 lacks a city, so dossier 2 lists one more Customers row than
            // dossier 1.
            Dossiers.Make(dir + "002soc.mdb", "INSERT INTO D_AcctCustomer (CustID, Address, ZipCodeID, City, CountryID) VALUES ('C9', 'Rue 9', '5000', NULL, 'FR')");
            var ui = new UiDriver()
                .Then(() => On("welcomeWizardPage1", Next))
                .Then(() => On("wizardParamPg", () =>
                {
                    UiDriver.Find<SimpleButton>(Page, b => b.Name == "uxAll").PerformClick();
                    // uxAll ticks every area, and unticking the merge leaves the split check,
                    // which shows the CustSupp page with a new supplier id.
                    UiDriver.Find<CheckEdit>(Page, c => c.Name == "uxCustSuppMerge").Checked = false;
                    Next();
                }))
                .Then(() => On("wizardGridCustomersPg", () =>
                {
                    // The Value column is empty for every row before Suggest, and both dossiers'
                    // rows are listed on the one page.
                    Assert.Equal(new[] { "1|C2|ZipCodeID|", "1|C2|City|", "1|C3|BIC1|", "1|C4|CountryID|",
                        "2|C2|ZipCodeID|", "2|C2|City|", "2|C3|BIC1|", "2|C4|CountryID|", "2|C9|City|" }, Rows());
                    Suggest();
                    Assert.Contains("1|C3|BIC1|Unknown", Rows());
                    // C9's city has no suggestion and is typed by hand; the dossier 2 check below
                    // expects this value in the stored data.
                    Edit(2, "C9", "City", "Namur");
                    Next();
                }))
                .Then(() => On("wizardGridSuppliersPg", () =>
                {
                    Assert.Equal(new[] { "1|S1|ZipCodeID|", "2|S1|ZipCodeID|" }, Rows());
                    // Values are still empty here, so Next is refused with "All fields must be
                    // filled" and the wizard stays on this page. That message is the first dialog
                    // listed after the run.
                    Next();
                }))
                .Then(() => On("wizardGridSuppliersPg", () =>
                {
                    // The second visit to the same page fills the suggestions, so this Next
                    // passes.
                    Suggest();
                    Next();
                }))
                .Then(() => On("wizardGridCustSuppPg", () =>
                {
                    Suggest();
                    Assert.Equal(new[] { "1|100|CustID|100", "1|100|SuppID|1001", "2|100|CustID|100", "2|100|SuppID|1001" }, Rows());
                    Next();
                }))
                .Then(() => On("wizardGridGeneralsPg", () =>
                {
                    Suggest();
                    // The value typed for the customer waiting account is the one each dossier's
                    // stored GeneralAcct table must hold.
                    Edit(1, "_WAITINGCUST", "Waiting Account Customer", "499000");
                    Next();
                }))
                .Then(() => On("wizardGridVATCodesPg", () => { Suggest(); Next(); }))
                .Then(() => On("wizardGridJournalsPg", () => { Suggest(); Next(); }))
                .Then(() => On("wizardGridDueDatesPg", Next))
                .Then(() => On("wizardGridPeriodsPg", Next))
                .Then(() => On("wizardGridDefaultParametersPg", () =>
                {
                    Suggest();
                    Assert.Contains("1|_DefaultD|Exchange Loss Account|655000", Rows());
                    Next();
                }))
                .Then(() => On("wizardFinishPg", Next));

            var output = new StringWriter();
            var console = Console.Out;
            // The console is redirected only around the run and restored in finally, even when the
            // run throws.
            Console.SetOut(output);
            try
            {
                ui.Run(() => HostVerb.Run("calleno", dir + "001soc.mdb", dir + "002soc.mdb"));
            }
            finally { Console.SetOut(console); }

            // The refused Next and the final confirmation are the only two dialogs, in that order.
            Assert.Equal(new[] { "All fields must be filled", "Validation completed" }, ui.Dialogs);
            foreach (int id in new[] { 1, 2 })
            {
                // Each dossier must end with one D_CALLENO row whose Exported reads 0 and Status
                // reads 1.
                var stored = Dossiers.Query(dir + "00" + id + "soc.mdb", "SELECT Exported, Status, FileBin FROM D_CALLENO");
                Assert.Equal(1, stored.Rows.Count);
                Assert.Equal("0|1", Convert.ToInt32(stored.Rows[0]["Exported"]) + "|" + stored.Rows[0]["Status"]);
                var ds = new DataSet();
                // FileBin holds the DataSet written as XML, so ReadXml rebuilds the same tables.
                ds.ReadXml(new MemoryStream((byte[])stored.Rows[0]["FileBin"]));
                // Each dossier stores only its own rows, with DossierId equal to its number.
                Assert.All(ds.Tables["Customers"].Rows.Cast<DataRow>(), r => Assert.Equal(id.ToString(), r["DossierId"].ToString()));
                // SingleOrDefault gives null for dossier 1, which has no C9 row, and the typed
                // Namur for dossier 2.
                Assert.Equal(id == 2 ? "Namur" : null, ds.Tables["Customers"].Select("KeyId1 = 'C9'").Select(r => (string)r["Value"]).SingleOrDefault());
                Assert.Equal("499000", ds.Tables["GeneralAcct"].Select("KeyId1 = '_WAITINGCUST'")[0]["Value"]);
            }
            // A Jet dossier's stored validation is not read back (SQL Server only).
            Assert.Equal("dossier 1: " + Environment.NewLine + "dossier 2: " + Environment.NewLine, output.ToString());
        }
    }

    static class HostVerb
    {
        public static int Run(string verb, params string[] args)
        {
            // The Host assembly is loaded by name, and the verb is a non-public static method on
            // Host.Program named Verb_ plus the verb.
            var program = System.Reflection.Assembly.Load("Host").GetType("Host.Program");
            var method = program.GetMethod("Verb_" + verb, System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static);
            // The args array is passed as the method's single argument. A
            // TargetInvocationException is unwrapped, so the test sees the exception the verb
            // itself threw.
            try { return (int)method.Invoke(null, new object[] { args }); }
            catch (System.Reflection.TargetInvocationException e) { throw e.InnerException; }
        }
    }
}
