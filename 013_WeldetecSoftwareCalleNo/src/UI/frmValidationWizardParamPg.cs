/*
 * Shows a page of check boxes that choose which kinds of dossier data get validated, and exposes
 * the choices in two ways: read-only properties that read each box directly, and a
 * ValidationDossierItemParam object bound to the boxes. The constructor stores the engine and
 * creates a new parameter object before building the controls. Load then binds each box's
 * EditValue to one property of that object. The All and None buttons both go through one helper
 * that sets every box. The constructor, Load, the helper and the handlers pass any exception to
 * clsException.ShowException instead of rethrowing it.
 */
using System;
using System.Windows.Forms;
using Weldetec.Software.CalleNo.Exceptions;

namespace Weldetec.Software.CalleNo.UI
{
    public partial class frmValidationWizardParamPg : DevExpress.XtraEditors.XtraForm
    {
        ValidationEngine _ValidationEngine;
        ValidationDossierItemParam _ValidationDossierItemParam;

        /// <summary>
        /// The bindings are made against whatever object this holds when Load runs, so assigning a
        /// new one after Load leaves the boxes bound to the old instance.
        /// </summary>
        public ValidationDossierItemParam ValidationDossierItemParam
        {
            get { return _ValidationDossierItemParam; }
            set { _ValidationDossierItemParam = value; }
        }

        /// <summary>
        /// Reads the control, not the bound object, so it gives the box's state even before Load
        /// has set up any binding.
        /// </summary>
        public bool CustomerIsChecked
        {
            get { return uxCustomers.Checked; }
        }

        public bool SupplierIsChecked
        {
            get { return uxSuppliers.Checked; }
        }

        public bool CustSuppMergeIsChecked
        {
            get { return uxCustSuppMerge.Checked; }
        }

        public bool GeneralIsChecked
        {
            get { return uxGeneralAccount.Checked; }
        }

        public bool VATCodeIsChecked
        {
            get { return uxVATCodes.Checked; }
        }

        public bool JournalIsChecked
        {
            get { return uxJournals.Checked; }
        }

        public bool DueDateIsChecked
        {
            get { return uxDueDates.Checked; }
        }

        public bool PeriodIsChecked
        {
            get { return uxPeriods.Checked; }
        }

        /// <summary>
        /// The parameter object must exist before Load runs, because InitializeComponent wires Load
        /// and Load binds to this field. An exception is shown rather than rethrown, so the caller
        /// can still get a form whose controls are only partly built.
        /// </summary>
        public frmValidationWizardParamPg(ValidationEngine ValidationEngine)
        {
            try
            {
                _ValidationEngine = ValidationEngine;
                _ValidationDossierItemParam = new ValidationDossierItemParam();
                InitializeComponent();                
            }
            catch (ExpectedValidationException ex)
            { clsException.ShowException(ex); }
            catch (UnexpectedException ex)
            { clsException.ShowException(ex); }
            catch (Exception ex)
            { clsException.ShowException(ex); }
        }

        private void frmValidationWizardParamPg_Load(object sender, EventArgs e)
        {
            try
            {
                // Passing true turns on formatting, which converts between the editor value and
                // the property type. OnPropertyChanged writes each click to the object at once,
                // rather than only when focus leaves the box.
                uxCustomers.DataBindings.Add(new Binding("EditValue", _ValidationDossierItemParam,
                    "Customer", true, DataSourceUpdateMode.OnPropertyChanged));
                uxSuppliers.DataBindings.Add(new Binding("EditValue", _ValidationDossierItemParam,
                    "Supplier", true, DataSourceUpdateMode.OnPropertyChanged));
                uxCustSuppMerge.DataBindings.Add(new Binding("EditValue", _ValidationDossierItemParam,
                    "MergeCustSupp", true, DataSourceUpdateMode.OnPropertyChanged));
                uxVATCodes.DataBindings.Add(new Binding("EditValue", _ValidationDossierItemParam,
                    "VATCode", true, DataSourceUpdateMode.OnPropertyChanged));
                uxJournals.DataBindings.Add(new Binding("EditValue", _ValidationDossierItemParam,
                    "Journal", true, DataSourceUpdateMode.OnPropertyChanged));
                uxGeneralAccount.DataBindings.Add(new Binding("EditValue", _ValidationDossierItemParam,
                    "GeneralAccount", true, DataSourceUpdateMode.OnPropertyChanged));
                uxPeriods.DataBindings.Add(new Binding("EditValue", _ValidationDossierItemParam,
                    "Period", true, DataSourceUpdateMode.OnPropertyChanged));
                uxDueDates.DataBindings.Add(new Binding("EditValue", _ValidationDossierItemParam,
                    "DueDate", true, DataSourceUpdateMode.OnPropertyChanged));
            }
            catch (ExpectedValidationException ex)
            { clsException.ShowException(ex); }
            catch (UnexpectedException ex)
            { clsException.ShowException(ex); }
            catch (Exception ex)
            { clsException.ShowException(ex); }
        }

        /// <summary>
        /// Setting Checked changes EditValue, so once Load has run, each assignment also writes
        /// through to the matching property of the parameter object. The merge box is included, so
        /// All turns merging on as well.
        /// </summary>
        private void CheckAll(bool check)
        {
            try
            {
                uxCustomers.Checked = check;
                uxSuppliers.Checked = check;
                uxCustSuppMerge.Checked = check;
                uxVATCodes.Checked = check;
                uxJournals.Checked = check;
                uxGeneralAccount.Checked = check;
                uxPeriods.Checked = check;
                uxDueDates.Checked = check;
            }
            catch (ExpectedValidationException ex)
            { clsException.ShowException(ex); }
            catch (UnexpectedException ex)
            { clsException.ShowException(ex); }
            catch (Exception ex)
            { clsException.ShowException(ex); }
        }
        /// <summary>
        /// Checks every box, including the merge option.
        /// </summary>
        private void uxAll_Click(object sender, EventArgs e)
        {
            try
            {
                CheckAll(true);
            }
            catch (ExpectedValidationException ex)
            { clsException.ShowException(ex); }
            catch (UnexpectedException ex)
            { clsException.ShowException(ex); }
            catch (Exception ex)
            { clsException.ShowException(ex); }
        }

        /// <summary>
        /// Clears every box, which through the bindings sets every flag on the parameter object to
        /// false.
        /// </summary>
        private void uxNone_Click(object sender, EventArgs e)
        {
            try
            {
                CheckAll(false);
            }
            catch (ExpectedValidationException ex)
            { clsException.ShowException(ex); }
            catch (UnexpectedException ex)
            { clsException.ShowException(ex); }
            catch (Exception ex)
            { clsException.ShowException(ex); }
        }
    }
}
