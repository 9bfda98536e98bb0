/*
 * Runs a validation wizard. The user picks parameters, reviews and edits one grid per account
 * type, and finishes by writing all results to the database. The constructor builds one borderless
 * child form per wizard page, and all of them share one ValidationEngine. Committing a page loads
 * the grid of the next page in the wizard's page order, but only if that page's form is enabled,
 * so each grid is filled just before it is shown. Pressing Next on a grid page splits its edited
 * table by DossierId back into each dossier's dataset. Finish persists everything through the
 * engine.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using DevExpress.XtraWizard;

using Weldetec.Software.CalleNo.Exceptions;

namespace Weldetec.Software.CalleNo.UI
{
    public partial class frmValidationWizard : DevExpress.XtraEditors.XtraForm
    {

        /// <summary>
        /// One embedded form per wizard page, created in the constructor and closed in
        /// frmValidationWizard_FormClosing. The grid forms differ only in the Validation.AcctType
        /// they are built with.
        /// </summary>
        private frmValidationWizardParamPg          _frmValidationWizardParamPg;
        private frmValidationWizardGridPg           _frmValidationWizardGridCustomersPg;
        private frmValidationWizardGridPg           _frmValidationWizardGridSuppliersPg;
        private frmValidationWizardGridPg           _frmValidationWizardGridCustSuppPg;
        private frmValidationWizardGridPg           _frmValidationWizardGridGeneralsPg;
        private frmValidationWizardGridPg           _frmValidationWizardGridVATCodesPg;
        private frmValidationWizardGridPg           _frmValidationWizardGridJournalsPg;
        private frmValidationWizardGridPg           _frmValidationWizardGridDueDatesPg;
        private frmValidationWizardGridPg           _frmValidationWizardGridPeriodsPg;
        private frmValidationWizardGridPg           _frmValidationWizardGridDefaultParametersPg;

        /// <summary>
        /// Shared by every page form. It receives the chosen parameters, supplies
        /// ListValidationDossier for SaveDataTableToDataSet, and performs the final write on
        /// Finish.
        /// </summary>
        private ValidationEngine _ValidationEngine;

        /// <summary>
        /// InitializeComponent must run before the page forms are attached, because it creates the
        /// wizard pages they are added to. If any step throws, the error is shown and construction
        /// stops at that step, so later fields keep their null default.
        /// </summary>
        public frmValidationWizard(ValidationEngine ValidationEngine)
        {
            try
            {
                _ValidationEngine = ValidationEngine;
                InitializeComponent();

                _frmValidationWizardParamPg = new frmValidationWizardParamPg(_ValidationEngine);

                _frmValidationWizardGridCustomersPg = new frmValidationWizardGridPg(_ValidationEngine, Validation.AcctType.Cust);

                _frmValidationWizardGridSuppliersPg = new frmValidationWizardGridPg(_ValidationEngine, Validation.AcctType.Supp);

                // This reads the merge option as the freshly built parameter form reports it.
                // wizardParamPg_PageCommit sets the account type again from the option's value at
                // commit time, after the user has had a chance to change it.
                if (!_frmValidationWizardParamPg.CustSuppMergeIsChecked)
                {
                    _frmValidationWizardGridCustSuppPg = new frmValidationWizardGridPg(_ValidationEngine, Validation.AcctType.CustSuppMerge);
                }
                else
                {
                    _frmValidationWizardGridCustSuppPg = new frmValidationWizardGridPg(_ValidationEngine, Validation.AcctType.Merged);
                }

                _frmValidationWizardGridGeneralsPg = new frmValidationWizardGridPg(_ValidationEngine, Validation.AcctType.Gen);

                _frmValidationWizardGridVATCodesPg = new frmValidationWizardGridPg(_ValidationEngine, Validation.AcctType.Vat);

                _frmValidationWizardGridJournalsPg = new frmValidationWizardGridPg(_ValidationEngine, Validation.AcctType.Journ);

                _frmValidationWizardGridDueDatesPg = new frmValidationWizardGridPg(_ValidationEngine, Validation.AcctType.BST);

                _frmValidationWizardGridPeriodsPg = new frmValidationWizardGridPg(_ValidationEngine, Validation.AcctType.PST);

                _frmValidationWizardGridDefaultParametersPg = new frmValidationWizardGridPg(_ValidationEngine, Validation.AcctType.DEF);

                // Each page form becomes a docked child control of its wizard page. The forms keep
                // their own state for the life of the wizard.
                wizardParamPg.Controls.Add(ConstructTab(_frmValidationWizardParamPg));
                wizardGridCustomersPg.Controls.Add(ConstructTab(_frmValidationWizardGridCustomersPg));
                wizardGridSuppliersPg.Controls.Add(ConstructTab(_frmValidationWizardGridSuppliersPg));
                wizardGridCustSuppPg.Controls.Add(ConstructTab(_frmValidationWizardGridCustSuppPg));
                wizardGridGeneralsPg.Controls.Add(ConstructTab(_frmValidationWizardGridGeneralsPg));
                wizardGridVATCodesPg.Controls.Add(ConstructTab(_frmValidationWizardGridVATCodesPg));
                wizardGridJournalsPg.Controls.Add(ConstructTab(_frmValidationWizardGridJournalsPg));
                wizardGridDueDatesPg.Controls.Add(ConstructTab(_frmValidationWizardGridDueDatesPg));
                wizardGridPeriodsPg.Controls.Add(ConstructTab(_frmValidationWizardGridPeriodsPg));
                wizardGridDefaultParametersPg.Controls.Add(ConstructTab(_frmValidationWizardGridDefaultParametersPg));
            }
            catch (ExpectedValidationException ExpectedValidationException)
            {
                clsException.ShowException(ExpectedValidationException);
            }
            catch (UnexpectedException UnexpectedException)
            {
                clsException.ShowException(UnexpectedException);
            }
            catch (Exception ex)
            {
                clsException.ShowException(ex);
            }
        }

        /// <summary>
        /// A Form can only be added to another control's Controls collection once TopLevel is
        /// false, and it must be made Visible explicitly to appear there. Removing the border and
        /// docking Fill make it look like part of the page. The same instance is returned, or null
        /// after an error has been shown.
        /// </summary>
        private DevExpress.XtraEditors.XtraForm ConstructTab(DevExpress.XtraEditors.XtraForm form)
        {
            try
            {
                form.TopLevel = false;
                form.Visible = true;
                form.FormBorderStyle = FormBorderStyle.None;
                form.Dock = DockStyle.Fill;
                return form;
            }
            catch (ExpectedValidationException ExpectedValidationException)
            {
                clsException.ShowException(ExpectedValidationException);
                return null;
            }
            catch (UnexpectedException UnexpectedException)
            {
                clsException.ShowException(UnexpectedException);
                return null;
            }
            catch (Exception ex)
            {
                clsException.ShowException(ex);
                return null;
            }
        }

        /// <summary>
        /// Has an empty body; the designer attaches it to the customers page's Click event.
        /// </summary>
        private void wizardPageWelcom_Click(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Hands the parameters chosen on the parameter page to the engine before the page commits.
        /// Errors are shown and the page is marked invalid, so the wizard stays on the parameter
        /// page after a failure.
        /// </summary>
        private void wizardParamPg_PageValidating(object sender, WizardPageValidatingEventArgs e)
        {
            try
            {
                _ValidationEngine.SetValidationDossierItemParam(_frmValidationWizardParamPg.ValidationDossierItemParam);
            }
            catch (ExpectedValidationException ExpectedValidationException)
            {
                clsException.ShowException(ExpectedValidationException);
                e.Valid = false;
            }
            catch (UnexpectedException UnexpectedException)
            {
                clsException.ShowException(UnexpectedException);
                e.Valid = false;
            }
            catch (Exception ex)
            {
                clsException.ShowException(ex);
                e.Valid = false;
            }
        }

        /// <summary>
        /// Closes every embedded page form along with the wizard. If one Close throws, the forms
        /// after it are not closed and the error is shown. e.Cancel is not touched, so the wizard
        /// itself still closes.
        /// </summary>
        private void frmValidationWizard_FormClosing(object sender, FormClosingEventArgs e)
        {
            try
            {
                _frmValidationWizardParamPg.Close();
                _frmValidationWizardGridCustomersPg.Close();
                _frmValidationWizardGridSuppliersPg.Close();
                _frmValidationWizardGridCustSuppPg.Close();
                _frmValidationWizardGridGeneralsPg.Close();
                _frmValidationWizardGridVATCodesPg.Close();
                _frmValidationWizardGridJournalsPg.Close();
                _frmValidationWizardGridDueDatesPg.Close();
                _frmValidationWizardGridPeriodsPg.Close();
                _frmValidationWizardGridDefaultParametersPg.Close();
            }
            catch (ExpectedValidationException ExpectedValidationException)
            {
                clsException.ShowException(ExpectedValidationException);
            }
            catch (UnexpectedException UnexpectedException)
            {
                clsException.ShowException(UnexpectedException);
            }
            catch (Exception ex)
            {
                clsException.ShowException(ex);
            }
        }

        /// <summary>
        /// Turns the parameter choices into page state. Enabled is set on the embedded forms, not
        /// on the wizard pages, so navigation still passes through every page, and a disabled
        /// form's grid is not loaded by the commit handlers.
        /// </summary>
        private void wizardParamPg_PageCommit(object sender, EventArgs e)
        {
            try
            {
                _frmValidationWizardGridCustomersPg.Enabled = _frmValidationWizardParamPg.CustomerIsChecked;
                _frmValidationWizardGridSuppliersPg.Enabled = _frmValidationWizardParamPg.SupplierIsChecked;
                // The combined page is reused; only its account type switches between
                // CustSuppMerge and Merged to match the option at commit time.
                if (!_frmValidationWizardParamPg.CustSuppMergeIsChecked)
                {
                    _frmValidationWizardGridCustSuppPg.SetValidationAcctType(Validation.AcctType.CustSuppMerge);
                }
                else
                {
                    _frmValidationWizardGridCustSuppPg.SetValidationAcctType(Validation.AcctType.Merged);
                }
                // The combined page is enabled only when both sources are chosen. For example,
                // Customer checked and Supplier unchecked leaves customers enabled while both
                // suppliers and the combined page are disabled.
                _frmValidationWizardGridCustSuppPg.Enabled = _frmValidationWizardParamPg.CustomerIsChecked && _frmValidationWizardParamPg.SupplierIsChecked;
                _frmValidationWizardGridGeneralsPg.Enabled = _frmValidationWizardParamPg.GeneralIsChecked;
                _frmValidationWizardGridVATCodesPg.Enabled = _frmValidationWizardParamPg.VATCodeIsChecked;
                _frmValidationWizardGridJournalsPg.Enabled = _frmValidationWizardParamPg.JournalIsChecked;
                _frmValidationWizardGridDueDatesPg.Enabled = _frmValidationWizardParamPg.DueDateIsChecked;
                _frmValidationWizardGridPeriodsPg.Enabled = _frmValidationWizardParamPg.PeriodIsChecked;
                // Starts the load chain: the customers page comes right after the parameter page,
                // so its grid is filled here. Each later grid is loaded by the commit of the page
                // before it.
                if (_frmValidationWizardGridCustomersPg.Enabled)
                {
                    _frmValidationWizardGridCustomersPg.LoadGrid();
                }
            }
            catch (ExpectedValidationException ExpectedValidationException)
            {
                clsException.ShowException(ExpectedValidationException);
            }
            catch (UnexpectedException UnexpectedException)
            {
                clsException.ShowException(UnexpectedException);
            }
            catch (Exception ex)
            {
                clsException.ShowException(ex);
            }
        }

        /// <summary>
        /// Committing the customers page prepares the suppliers page, which follows it in the
        /// wizard's page order.
        /// </summary>
        private void wizardGridCustomersPg_PageCommit(object sender, EventArgs e)
        {
            try
            {
                if (_frmValidationWizardGridSuppliersPg.Enabled)
                {
                    _frmValidationWizardGridSuppliersPg.LoadGrid();
                }
            }
            catch (ExpectedValidationException ExpectedValidationException)
            {
                clsException.ShowException(ExpectedValidationException);
            }
            catch (UnexpectedException UnexpectedException)
            {
                clsException.ShowException(UnexpectedException);
            }
            catch (Exception ex)
            {
                clsException.ShowException(ex);
            }
        }

        /// <summary>
        /// After the suppliers page, the combined customer/supplier grid is loaded if both sources
        /// were chosen.
        /// </summary>
        private void wizardGridSuppliersPg_PageCommit(object sender, EventArgs e)
        {
            try
            {
                if (_frmValidationWizardGridCustSuppPg.Enabled)
                {
                    _frmValidationWizardGridCustSuppPg.LoadGrid();
                }
            }
            catch (ExpectedValidationException ExpectedValidationException)
            {
                clsException.ShowException(ExpectedValidationException);
            }
            catch (UnexpectedException UnexpectedException)
            {
                clsException.ShowException(UnexpectedException);
            }
            catch (Exception ex)
            {
                clsException.ShowException(ex);
            }
        }

        /// <summary>
        /// Next in page order is the generals page.
        /// </summary>
        private void wizardGridCustSuppPg_PageCommit(object sender, EventArgs e)
        {
            try
            {
                if (_frmValidationWizardGridGeneralsPg.Enabled)
                {
                    _frmValidationWizardGridGeneralsPg.LoadGrid();
                }
            }
            catch (ExpectedValidationException ExpectedValidationException)
            {
                clsException.ShowException(ExpectedValidationException);
            }
            catch (UnexpectedException UnexpectedException)
            {
                clsException.ShowException(UnexpectedException);
            }
            catch (Exception ex)
            {
                clsException.ShowException(ex);
            }
        }

        /// <summary>
        /// The VAT codes page follows generals.
        /// </summary>
        private void wizardGridGeneralsPg_PageCommit(object sender, EventArgs e)
        {
            try
            {
                if (_frmValidationWizardGridVATCodesPg.Enabled)
                {
                    _frmValidationWizardGridVATCodesPg.LoadGrid();
                }
            }
            catch (ExpectedValidationException ExpectedValidationException)
            {
                clsException.ShowException(ExpectedValidationException);
            }
            catch (UnexpectedException UnexpectedException)
            {
                clsException.ShowException(UnexpectedException);
            }
            catch (Exception ex)
            {
                clsException.ShowException(ex);
            }
        }

        /// <summary>
        /// The journals page follows VAT codes in the wizard's order, even though the designer adds
        /// the controls in a different order.
        /// </summary>
        private void wizardGridVATCodesPg_PageCommit(object sender, EventArgs e)
        {
            try
            {
                if (_frmValidationWizardGridJournalsPg.Enabled)
                {
                    _frmValidationWizardGridJournalsPg.LoadGrid();
                }
            }
            catch (ExpectedValidationException ExpectedValidationException)
            {
                clsException.ShowException(ExpectedValidationException);
            }
            catch (UnexpectedException UnexpectedException)
            {
                clsException.ShowException(UnexpectedException);
            }
            catch (Exception ex)
            {
                clsException.ShowException(ex);
            }
        }

        /// <summary>
        /// The periods page follows due dates.
        /// </summary>
        private void wizardGridDueDatesPg_PageCommit(object sender, EventArgs e)
        {
            try
            {
                if (_frmValidationWizardGridPeriodsPg.Enabled)
                {
                    _frmValidationWizardGridPeriodsPg.LoadGrid();
                }
            }
            catch (ExpectedValidationException ExpectedValidationException)
            {
                clsException.ShowException(ExpectedValidationException);
            }
            catch (UnexpectedException UnexpectedException)
            {
                clsException.ShowException(UnexpectedException);
            }
            catch (Exception ex)
            {
                clsException.ShowException(ex);
            }
        }

        /// <summary>
        /// Writes one grid page's edited rows back into every dossier's dataset. If DtMerge has no
        /// rows, nothing is replaced and each dossier keeps its current table. A dossier whose
        /// dataset has no table named TableName is skipped; no table is added to it.
        /// </summary>
        private void SaveDataTableToDataSet(frmValidationWizardGridPg frmGridPg)
        {
            try
            {
                if (frmGridPg.DtMerge.Rows.Count > 0)
                {
                    foreach (ValidationDossierItem VDI in _ValidationEngine.ListValidationDossier)
                    {
                        // Removal must come before Add, because a DataSet rejects two tables with
                        // the same name.
                        if (VDI.ValidationData.DsData.Tables[frmGridPg.TableName] != null)
                        {
                            VDI.ValidationData.DsData.Tables.Remove(frmGridPg.TableName);

                            DataTable dtF2 = new DataTable(frmGridPg.TableName);
                            // Clone copies the merged table's columns and constraints without any
                            // rows, so dtF2 starts empty.
                            dtF2 = frmGridPg.DtMerge.Clone();
                            // DtMerge holds rows for all dossiers, and this filter keeps those
                            // whose DossierId equals this dossier's JallavioDossierID. For
                            // example, with rows for DossierId 3 and 7, dossier 7's new table
                            // receives only the rows for 7.
                            DataRow[] RowDossier = frmGridPg.DtMerge.Select("DossierId=" + VDI.ValidationParamConnection.JallavioDossierID);
                            foreach (DataRow dr in RowDossier)
                            {
                                // ImportRow copies each row's values and row state into the new
                                // table. The rows themselves stay in DtMerge.
                                dtF2.ImportRow(dr);
                            }
                            VDI.ValidationData.DsData.Tables.Add(dtF2);
                            // Runs the dossier's own validation on the table that was just
                            // replaced.
                            VDI.ValidationData.IsValidDataTable(frmGridPg.TableName);
                        }
                    }
                }
            }
            catch (ExpectedValidationException)
            {
                // Every exception is rethrown unchanged, so the caller decides how errors are
                // shown and whether the wizard moves on.
                throw;
            }
            catch (UnexpectedException)
            {
                throw;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Only reached from the completion page. The success message and Close run only when
        /// WriteAllXmlToDatabase returns normally; after an error the message is shown and the
        /// wizard stays open.
        /// </summary>
        private void wizardControl1_FinishClick(object sender, CancelEventArgs e)
        {
            try
            {
                _ValidationEngine.WriteAllXmlToDatabase();

                MessageBox.Show("Validation completed");
                this.Close();
            }
            catch (ExpectedValidationException ExpectedValidationException)
            {
                clsException.ShowException(ExpectedValidationException);
            }
            catch (UnexpectedException UnexpectedException)
            {
                clsException.ShowException(UnexpectedException);
            }
            catch (Exception ex)
            {
                clsException.ShowException(ex);
            }
        }

        /// <summary>
        /// Runs when Next is pressed on any page. Pages are matched by the Name strings set in
        /// InitializeComponent, so renaming a page there without updating these literals silently
        /// skips its save. The welcome and parameter pages match none of the branches.
        /// </summary>
        private void wizardControl1_NextClick(object sender, WizardCommandButtonClickEventArgs e)
        {
            try
            {
                if (e.Page.Name == "wizardGridCustomersPg")
                {
                    // The grid is saved whether or not its form was enabled;
                    // SaveDataTableToDataSet itself makes no change when the table is empty.
                    SaveDataTableToDataSet(_frmValidationWizardGridCustomersPg);
                }
                if (e.Page.Name == "wizardGridSuppliersPg")
                {
                    SaveDataTableToDataSet(_frmValidationWizardGridSuppliersPg);
                }
                if (e.Page.Name == "wizardGridCustSuppPg")
                {
                    SaveDataTableToDataSet(_frmValidationWizardGridCustSuppPg);
                }
                if (e.Page.Name == "wizardGridGeneralsPg")
                {
                    SaveDataTableToDataSet(_frmValidationWizardGridGeneralsPg);
                }
                if (e.Page.Name == "wizardGridVATCodesPg")
                {
                    SaveDataTableToDataSet(_frmValidationWizardGridVATCodesPg);
                }
                if (e.Page.Name == "wizardGridJournalsPg")
                {
                    SaveDataTableToDataSet(_frmValidationWizardGridJournalsPg);
                }
                if (e.Page.Name == "wizardGridDueDatesPg")
                {
                    SaveDataTableToDataSet(_frmValidationWizardGridDueDatesPg);
                }
                if (e.Page.Name == "wizardGridPeriodsPg")
                {
                    SaveDataTableToDataSet(_frmValidationWizardGridPeriodsPg);
                }
                if (e.Page.Name == "wizardGridDefaultParametersPg")
                {
                    SaveDataTableToDataSet(_frmValidationWizardGridDefaultParametersPg);
                }
            }
            catch (ExpectedValidationException ExpectedValidationException)
            {
                clsException.ShowException(ExpectedValidationException);
                // Marking the click handled keeps the wizard on the current page, so a failed save
                // or validation is not passed over.
                e.Handled = true;
            }
            catch (UnexpectedException UnexpectedException)
            {
                clsException.ShowException(UnexpectedException);
                e.Handled = true;
            }
            catch (Exception ex)
            {
                clsException.ShowException(ex);
                e.Handled = true;
            }
        }

        /// <summary>
        /// The due dates page follows journals.
        /// </summary>
        private void wizardGridJournalsPg_PageCommit(object sender, EventArgs e)
        {
            try
            {
                if (_frmValidationWizardGridDueDatesPg.Enabled)
                {
                    _frmValidationWizardGridDueDatesPg.LoadGrid();
                }
            }
            catch (ExpectedValidationException ExpectedValidationException)
            {
                clsException.ShowException(ExpectedValidationException);
            }
            catch (UnexpectedException UnexpectedException)
            {
                clsException.ShowException(UnexpectedException);
            }
            catch (Exception ex)
            {
                clsException.ShowException(ex);
            }
        }

        /// <summary>
        /// Loads the last grid, default parameters. wizardParamPg_PageCommit never changes this
        /// form's Enabled flag, so it keeps the state it had when constructed.
        /// </summary>
        private void wizardGridPeriodsPg_PageCommit(object sender, EventArgs e)
        {
            try
            {
                if (_frmValidationWizardGridDefaultParametersPg.Enabled)
                {
                    _frmValidationWizardGridDefaultParametersPg.LoadGrid();
                }
            }
            catch (ExpectedValidationException ExpectedValidationException)
            {
                clsException.ShowException(ExpectedValidationException);
            }
            catch (UnexpectedException UnexpectedException)
            {
                clsException.ShowException(UnexpectedException);
            }
            catch (Exception ex)
            {
                clsException.ShowException(ex);
            }
        }
    }
}
