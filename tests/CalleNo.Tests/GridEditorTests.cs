/*
 * Opens the validation wizard through the host's calleno verb on one Access dossier. On the
 * parameters page only the VAT-code check is ticked, and Next is clicked through to the VAT-code
 * grid page. There the test records what each Value cell offers. It then adds an OldKey row
 * straight into the grid's underlying table and refreshes the grid, so the assertions after the
 * run show which fields stay visible. The steps are queued on UiDriver with Then, and the last one
 * closes the wizard so Run can return.
 */
using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraGrid;
using DevExpress.XtraWizard;
using Weldetec.Software.CalleNo.UI;
using Xunit;

namespace CalleNo.Tests
{
    /// <summary>The grid page's own editors and filter (CustomRowCellEdit, CustomRowFilter) on the VAT-code page.</summary>
    public class GridEditorTests
    {
        /// <summary>
        /// Single throws unless exactly one validation wizard form is open.
        /// </summary>
        static frmValidationWizard Wizard => Application.OpenForms.OfType<frmValidationWizard>().Single();
        /// <summary>
        /// The current page is the only visible BaseWizardPage under the wizard's first child
        /// control; Single fails if no page or more than one page is visible.
        /// </summary>
        static BaseWizardPage Page => Wizard.Controls[0].Controls.OfType<BaseWizardPage>().Single(p => p.Visible);
        /// <summary>
        /// Matching "Finish" as well as "Next &gt;" lets the same helper also end the wizard on its
        /// last page.
        /// </summary>
        static void Next() => UiDriver.Find<Button>(Wizard, b => b.Text == "Next >" || b.Text == "Finish").PerformClick();

        [Fact]
        public void VAT_code_cells_offer_the_dossiers_accounts_and_OldKey_rows_are_hidden()
        {
            string dir = Dossiers.NewFolder();
            Dossiers.Make(dir + "001soc.mdb");
            string[] offered = null, newKey = null, shown = null;
            var ui = new UiDriver()
                .Then(Next)
                .Then(() =>
                {
                    // uxNone clears every area first, so ticking uxVATCodes leaves the VAT codes
                    // as the only area to validate.
                    UiDriver.Find<SimpleButton>(Page, b => b.Name == "uxNone").PerformClick();
                    UiDriver.Find<CheckEdit>(Page, c => c.Name == "uxVATCodes").Checked = true;
                    Next();
                })
                .Then(Next).Then(Next).Then(Next).Then(Next)
                .Then(() =>
                {
                    Assert.Equal("wizardGridVATCodesPg", Page.Name);
                    var grid = UiDriver.Find<DataGridView>(Page);
                    var rows = grid.Rows.Cast<DataGridViewRow>().ToList();
                    // A combo-box cell becomes its items joined with "|", and any other cell
                    // becomes its type name. Distinct collapses the rows to one entry when every
                    // non-NewKey row offers the same list, which is the single entry expected
                    // after the run.
                    offered = rows.Where(r => r.Cells["colField"].Value as string != "NewKey").Select(r => r.Cells["colValue"])
                        .Select(c => c is DataGridViewComboBoxCell cb ? r(cb) : c.GetType().Name).Distinct().ToArray();
                    newKey = rows.Where(r => r.Cells["colField"].Value as string == "NewKey").Select(r => r.Cells["colValue"].GetType().Name).Distinct().ToArray();
                    // The OldKey row goes into the DataView's table rather than through the grid,
                    // so only the grid's own row filter decides whether it shows.
                    var old = ((DataView)grid.DataSource).Table.NewRow();
                    old["DossierId"] = 1; old["DisplayKey"] = old["KeyId1"] = "21"; old["Field"] = "OldKey"; old["Value"] = "21";
                    old.Table.Rows.Add(old);
                    UiDriver.Find<GridControl>(Page).RefreshDataSource();
                    // Only visible rows are taken, so a row that is present in the data but hidden
                    // by the filter is absent from shown.
                    shown = grid.Rows.Cast<DataGridViewRow>().Where(x => x.Visible).Select(x => x.Cells["colField"].Value as string).Distinct().ToArray();
                    Wizard.Close();
                });
            // The dossier path is the verb's only argument, so the wizard works on this one
            // dossier.
            ui.Run(() => HostVerb.Run("calleno", dir + "001soc.mdb"));
            Assert.Equal(new[] { "400000|411000|499000|550000|655000|755000|70A1" }, offered);
            Assert.Equal(new[] { "DataGridViewTextBoxCell" }, newKey);
            Assert.DoesNotContain("OldKey", shown);
            Assert.Contains("NewKey", shown);
        }

        /// <summary>
        /// Joins a combo-box cell's items in list order with "|".
        /// </summary>
        static string r(DataGridViewComboBoxCell cb) => string.Join("|", cb.Items.Cast<object>());
    }
}
