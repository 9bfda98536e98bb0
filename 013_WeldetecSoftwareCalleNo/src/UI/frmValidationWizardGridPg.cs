/*
 * Shows the validation conflicts of one account type for every dossier of a ValidationEngine in
 * one grid and lets the user correct the Value column. The load handler turns the type into a
 * per-dossier table name, builds four columns grouped by dossier and reference, and locks columns
 * by type. LoadGrid then runs each dossier's validation, joins their tables into _DtMerge and
 * binds it. The Suggestion button copies suggested values into chosen fields, and the grid events
 * hide OldKey rows, lock cells or swap in a general-account combo. Most methods catch every
 * exception and show it through clsException instead of rethrowing, so callers never see a
 * failure.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using C1.C1Zip;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Repository;
using System.Xml.XPath;

namespace Weldetec.Software.CalleNo.UI
{
    public partial class frmValidationWizardGridPg : XtraForm
    {
        /// <summary>
        /// Engine whose ListValidationDossier supplies the dossiers that Validation and LoadCombo
        /// walk; set only by the constructor.
        /// </summary>
        private ValidationEngine _ValidationEngine = null;
        /// <summary>
        /// Holds an eValidationAcctType value as an int; almost every branch in this form switches
        /// on it.
        /// </summary>
        private int _enumValidationAcctType = 0;
        /// <summary>
        /// Combined conflict table bound to the grid; rows are edited in place by the grid and by
        /// the Suggestion button.
        /// </summary>
        private DataTable _DtMerge = null;
        /// <summary>
        /// General accounts joined from all dossiers by LoadCombo; its GeneralID values fill the
        /// combo.
        /// </summary>
        private DataTable _DtGeneral = null;
        /// <summary>
        /// Name of the table read from each dossier's DsData; SetValidationAcctType chooses it from
        /// the account type.
        /// </summary>
        private string _TableName = string.Empty;

         // Repository Link
        RepositoryItemComboBox XGeneralAccounts;

        /// <summary>
        /// The setter only stores the number; unlike SetValidationAcctType it updates neither
        /// _TableName nor the Suggestion button.
        /// </summary>
        public int EnumValidationAcctType
        {
            get { return _enumValidationAcctType; }
            set { _enumValidationAcctType = value; }
        }

        /// <summary>
        /// LoadGrid rebuilds this table from the dossiers whenever there is at least one, so a
        /// table set here is replaced before binding in that case.
        /// </summary>
        public DataTable DtMerge
        {
            get{ return _DtMerge; }
            set{ _DtMerge = value;}
        }

        /// <summary>
        /// Filled by LoadCombo; reading it before a combo has been built gives null.
        /// </summary>
        public DataTable DtGeneral 
        { 
            get { return _DtGeneral; } 
            set { _DtGeneral = value; } 
        }

        /// <summary>
        /// The load handler calls SetValidationAcctType, which overwrites any value set here for
        /// every account type that switch knows.
        /// </summary>
        public string TableName 
        { 
            get { return _TableName; } 
            set { _TableName = value; } 
        }

        /// <summary>
        /// Keeps the engine and type for later use; the table name and columns are only set up when
        /// the form loads.
        /// </summary>
        public frmValidationWizardGridPg(ValidationEngine ValidationEngine, int enumValAcctType)
        {
            try
            {
                _ValidationEngine = ValidationEngine;
                _enumValidationAcctType = enumValAcctType;
                InitializeComponent();
            }
            catch (Exceptions.ExpectedValidationException ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
            catch (Exceptions.UnexpectedException ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
            catch (Exception ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
        }

        /// <summary>
        /// Adds a visible column bound to fieldName to the main view and returns it, or null if
        /// creation fails, so callers using the result would then fail on it.
        /// </summary>
        private GridColumn AddColumn(string caption, string fieldName, int visibleIndex)
        {
            try
            {
                DevExpress.XtraGrid.Columns.GridColumn gridColumn = new DevExpress.XtraGrid.Columns.GridColumn();
                gridColumn.Caption = caption;
                gridColumn.FieldName = fieldName;
                // Column names take the form colDossierId, colValue and so on.
                gridColumn.Name = string.Format("col{0}", fieldName);
                gridColumn.Visible = true;
                gridColumn.VisibleIndex = visibleIndex;
                ((DevExpress.XtraGrid.Views.Grid.GridView)gridControl1.MainView).Columns.Add(gridColumn);

                return gridColumn;
            }
            catch (Exceptions.ExpectedValidationException ex)
            {
                Weldetec.clsException.ShowException(ex);
                return null;
            }
            catch (Exceptions.UnexpectedException ex)
            {
                Weldetec.clsException.ShowException(ex);
                return null;
            }
            catch (Exception ex)
            {
                Weldetec.clsException.ShowException(ex);
                return null;
            }
        }


        /// <summary>
        /// Switches on the type to pick the matching table name; a value that no case matches
        /// leaves _TableName and the button unchanged.
        /// </summary>
        public void SetValidationAcctType(int enumValAcctType)
        {
            try
            {
                _enumValidationAcctType = enumValAcctType;
                switch (_enumValidationAcctType)
                {
                    case (int)Sources.ValidationEngine.eValidationAcctType.Customers:
                        _TableName = "Customers";
                        break;

                    case (int)Sources.ValidationEngine.eValidationAcctType.Suppliers:
                        _TableName = "Suppliers";
                        break;

                    case (int)Sources.ValidationEngine.eValidationAcctType.Merge:
                        _TableName = "MergeCustSupp";
                        // Only Merge disables and only Split enables the Suggestion button; other
                        // types keep whatever state it already has.
                        this.uxSuggestion.Enabled = false;
                        break;

                    case (int)Sources.ValidationEngine.eValidationAcctType.Split:
                        _TableName = "SplitCustSupp";
                        this.uxSuggestion.Enabled = true;
                        break;

                    case (int)Sources.ValidationEngine.eValidationAcctType.GeneralAcct:
                        _TableName = "GeneralAcct";
                        break;

                    case (int)Sources.ValidationEngine.eValidationAcctType.Vat:
                        _TableName = "VATCodes";
                        break;

                    case (int)Sources.ValidationEngine.eValidationAcctType.DueDate:
                        _TableName = "DueDates";
                        break;

                    case (int)Sources.ValidationEngine.eValidationAcctType.Journal:
                        _TableName = "Journals";
                        break;

                    case (int)Sources.ValidationEngine.eValidationAcctType.Period:
                        _TableName = "Periods";
                        break;
                    case (int)Sources.ValidationEngine.eValidationAcctType.DefaultParam:
                        _TableName = "DefaultParam";
                        break;
                }
            }
            catch (Exceptions.ExpectedValidationException ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
            catch (Exceptions.UnexpectedException ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
            catch (Exception ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
        }



        /// <summary>
        /// Runs once when the form first shows; LoadGrid depends on the table name set here unless
        /// the caller has set it beforehand.
        /// </summary>
        private void frmValidationWizardGridPg_Load(object sender, EventArgs e)
        {
            try
            {
                // Starts with an empty table so the Suggestion handler has rows to loop over, none
                // at first, even before LoadGrid runs.
                _DtMerge = new DataTable();
                int iIndex = 0;


                (((DevExpress.XtraGrid.Views.Grid.GridView)gridControl1.MainView).OptionsBehavior).Editable = true;

                (((DevExpress.XtraGrid.Views.Grid.GridView)gridControl1.MainView).OptionsCustomization).AllowGroup = true;
                (((DevExpress.XtraGrid.Views.Grid.GridView)gridControl1.MainView).OptionsView).ShowGroupPanel = true;

                // Called with the stored type so _TableName and the button state match it before
                // the grid is filled.
                SetValidationAcctType(_enumValidationAcctType);

                // The prefix increment gives visible indexes 1 to 4, so the columns appear in this
                // order.
                GridColumn uxCol = AddColumn("Dossier number", "DossierId", ++iIndex);
                GridColumn uxColDisplayKey = AddColumn("Reference", "DisplayKey", ++iIndex);
                GridColumn uxColField = AddColumn("Field", "Field", ++iIndex);
                GridColumn uxColValue = AddColumn("Value", "Value", ++iIndex);

                // Rows are grouped first by dossier, then by reference; grouping is allowed while
                // these indexes are set and then turned off in the options, so the user cannot
                // regroup but the grouping set here stays.
                uxCol.GroupIndex = 0;
                uxColDisplayKey.GroupIndex = 1;

                // Field names the setting each row describes, so only Value is meant for the user
                // to change.
                uxColField.OptionsColumn.AllowEdit = false;

                if (_enumValidationAcctType == (int)Sources.ValidationEngine.eValidationAcctType.Merge)
                {
                    uxColValue.OptionsColumn.AllowEdit = false;
                }

                (((DevExpress.XtraGrid.Views.Grid.GridView)gridControl1.MainView).OptionsCustomization).AllowGroup = false;
                (((DevExpress.XtraGrid.Views.Grid.GridView)gridControl1.MainView).OptionsView).ShowGroupPanel = false;

                // For DefaultParam every Value cell uses the general-account combo, so the user
                // picks an existing GeneralID.
                if (_enumValidationAcctType == (int)Sources.ValidationEngine.eValidationAcctType.DefaultParam)
                {
                    LoadCombo();
                    gridView1.Columns["Value"].ColumnEdit = this.XGeneralAccounts;
                }
            }
            catch (Exceptions.ExpectedValidationException ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
            catch (Exceptions.UnexpectedException ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
            catch (Exception ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
        }

        /// <summary>
        /// Runs each dossier's validation for the current type and gathers its result table into
        /// _DtMerge; the table name must already be set.
        /// </summary>
        private void Validation()
        {
            bool bFirst = true;
            try
            {
                // With no dossiers the loop body never runs and _DtMerge keeps its earlier table.
                foreach (ValidationDossierItem oVdi in _ValidationEngine.ListValidationDossier)
                {
                    oVdi.ExecuteValidation(_ValidationEngine, _enumValidationAcctType);


                    if (bFirst)
                    {
                        // The first dossier's table is copied so that later merges change the
                        // copy, leaving that dossier's data untouched.
                        _DtMerge = oVdi.ValidationData.DsData.Tables[_TableName].Copy();
                        bFirst = false;
                    }
                    else
                    {
                        // DataTable.Merge combines rows with matching primary keys and appends the
                        // rest, so dossiers are joined in list order.
                        _DtMerge.Merge(oVdi.ValidationData.DsData.Tables[_TableName]);
                    }

                }
            }
            catch (Exceptions.ExpectedValidationException ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
            catch (Exceptions.UnexpectedException ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
            catch (Exception ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
        }


        /// <summary>
        /// Public entry point for filling the grid: validates, binds, then opens all groups.
        /// </summary>
        public void LoadGrid()
        {
            try
            {
                // Must come first, because _DtMerge is replaced inside Validation and only the new
                // table should be bound.
                Validation();
                // Columns added in the load handler find their data through their FieldName, so
                // the result table needs DossierId, DisplayKey, Field and Value columns.
                gridControl1.DataSource = _DtMerge;

                (((DevExpress.XtraGrid.Views.Grid.GridView)gridControl1.MainView)).ExpandAllGroups();
            }
            catch (Exceptions.ExpectedValidationException ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
            catch (Exceptions.UnexpectedException ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
            catch (Exception ex)
            {
                Weldetec.clsException.ShowException(ex);
            }

        }

        /// <summary>
        /// Copies the row's Suggestion into Value when the row's Field equals fieldName; with
        /// testEmpty set, only a blank Value is filled.
        /// </summary>
        private void Suggestion(DataRow row, string fieldName, bool testEmpty)
        {
            try
            {
                // Formatting with {0} turns null and DBNull into an empty string, so missing cells
                // compare as blank instead of throwing.
                if (string.Format("{0}", row["Field"]) == fieldName)
                {
                    // Example: Value "" and Suggestion "1000" gives Value "1000" either way; Value
                    // "2000" stays unchanged when testEmpty is true and becomes "1000" when it is
                    // false.
                    if (testEmpty)
                    {
                        if (string.Format("{0}", row["Value"]) == string.Empty)
                        {
                            row["Value"] = string.Format("{0}", row["Suggestion"]);
                        }
                    }
                    else
                    {
                        row["Value"] = string.Format("{0}", row["Suggestion"]);
                    }
                }
            }
            catch (Exceptions.ExpectedValidationException ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
            catch (Exceptions.UnexpectedException ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
            catch (Exception ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
        }


        /// <summary>
        /// Applies suggestions to every row of _DtMerge; each Suggestion call changes only rows
        /// whose Field matches, so one row is changed by at most one call in the lists below.
        /// </summary>
        private void uxSuggestion_Click(object sender, EventArgs e)
        {
            try
            {
                foreach (DataRow row in this._DtMerge.Rows)
                {
                    // Types with no case here, such as Merge, Period and DueDate, leave every row
                    // unchanged.
                    switch (_enumValidationAcctType)
                    {
                        // suggested value if the dossier is empty 
                        case (int)Sources.ValidationEngine.eValidationAcctType.Customers:
                        case (int)Sources.ValidationEngine.eValidationAcctType.Suppliers:

                            // Suggestion for address
                            Suggestion(row, "Address", true);
                            Suggestion(row, "ZipCodeID", true);
                            Suggestion(row, "City", true);
                            Suggestion(row, "CountryID", true);

                            // Suggestion for bank identifiers
                            Suggestion(row, "BIC1", true);
                            Suggestion(row, "BIC2", true);
                            Suggestion(row, "BIC3", true);
                            Suggestion(row, "BIC4", true);
                            Suggestion(row, "BIC5", true);



                            break;

                        // suggested value is always the merged one
                        case (int)Sources.ValidationEngine.eValidationAcctType.Split:

                            Suggestion(row, "SuppID", false);

                            break;

                        case (int)Sources.ValidationEngine.eValidationAcctType.GeneralAcct:

                            Suggestion(row, "DefaultWording", true);
                            Suggestion(row, "GeneralID", false);
                            Suggestion(row, "Waiting Account Customer", true);
                            Suggestion(row, "Waiting Account Supplier", true);

                            break;

                        case (int)Sources.ValidationEngine.eValidationAcctType.Vat:

                            Suggestion(row, "NewKey", false);
                            Suggestion(row, "VATAcctID", true);
                            Suggestion(row, "VATDAcctID", true);
                            Suggestion(row, "VATCAcctID", true);

                            break;

                        case (int)Sources.ValidationEngine.eValidationAcctType.Journal:

                            Suggestion(row, "NewKey", false);
                            Suggestion(row, "BankNum", false);
                            Suggestion(row, "IBAN", false);
                            Suggestion(row, "Advanced Sales Journal", true);
                            Suggestion(row, "Advanced Purchase Journal", true);
                            Suggestion(row, "Year numbers in Doc", true);
                            Suggestion(row, "SplitJrnl", true);
                            break;

                        case (int)Sources.ValidationEngine.eValidationAcctType.DefaultParam:

                            Suggestion(row, "CodaFileUnknownAccount", true);
                            Suggestion(row, "Exchange Profit Account", true);
                            Suggestion(row, "Exchange Loss Account", true);
                            Suggestion(row, "Discount Recieved Account", true);
                            Suggestion(row, "Discount Given Account", true);
                            Suggestion(row, "Surcharge Recieved Account", true);
                            Suggestion(row, "Surcharge Given Account", true);
                            Suggestion(row, "Other Profit Account", true);
                            Suggestion(row, "Other Loss Account", true);
                            Suggestion(row, "Closing Balance Account Profit", true);
                            Suggestion(row, "Closing Profit/Loss Account Profit", true);
                            Suggestion(row, "Closing Balance Account Loss", true);
                            Suggestion(row, "Closing Profit/Loss Account Loss", true);
                            Suggestion(row, "Reminder Numbering", true);

                            break;
                        
                    }
                }

                // Rows were changed directly in the DataTable, so the grid is told to read its
                // data source again and show the new values.
                this.gridControl1.RefreshDataSource();
            }
            catch (Exceptions.ExpectedValidationException ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
            catch (Exceptions.UnexpectedException ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
            catch (Exception ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
        }

        /// <summary>
        /// Decides row by row which rows the grid shows; for Vat, Journal and Split it hides OldKey
        /// rows, and for all other types it shows every row.
        /// </summary>
        private void gridView1_CustomRowFilter(object sender, DevExpress.XtraGrid.Views.Base.RowFilterEventArgs e)
        {
            try
            {
                DevExpress.XtraGrid.Views.Grid.GridView view = sender as DevExpress.XtraGrid.Views.Grid.GridView;
                // e.ListSourceRow indexes into this data view, so the row's Field value is read
                // from the source data, not from the grid's sorted or grouped order.
                DataView dv= view.DataSource as DataView;

                switch (_enumValidationAcctType)
                {
                    case (int)Sources.ValidationEngine.eValidationAcctType.Vat:
                    case (int)Sources.ValidationEngine.eValidationAcctType.Journal:
                    case (int)Sources.ValidationEngine.eValidationAcctType.Split:

                        // Rows whose Field is not OldKey are left unhandled, so the grid's normal
                        // filter decides whether they show.
                        if ((string)dv[e.ListSourceRow]["Field"] == "OldKey")
                        {
                            e.Visible = false;
                            e.Handled = true;
                        }
                        break;

                    // Handled with Visible set to true makes the row show no matter what filter
                    // the grid has.
                    default:
                        e.Visible = true;
                        e.Handled = true;
                        break;
                }
                
            }
            catch (Exceptions.ExpectedValidationException ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
            catch (Exceptions.UnexpectedException ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
            catch (Exception ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
        }

        /// <summary>
        /// Works for negative numbers too: -3 % 2 is -1, which is not 0, so -3 counts as odd.
        /// </summary>
        public static bool IsOdd(int value)
        {
            return value % 2 != 0;
        }

        /// <summary>
        /// Chooses the cell editor per cell for each account type; unlike the other handlers it has
        /// no exception handling, so errors here reach the grid.
        /// </summary>
        private void gridView1_CustomRowCellEdit(object sender, DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs e)
        {
            // Split rows are read as pairs: even row handles such as 0, 2 and 4 get a read-only
            // editor, while odd handles such as 1 and 3 keep the default editor and stay editable.
            if (_enumValidationAcctType == (int)Sources.ValidationEngine.eValidationAcctType.Split)
            {
                RepositoryItemTextEdit uxPassGrayEdit = new RepositoryItemTextEdit();
                uxPassGrayEdit.Name = "repositoryItemTextEditReadOnly";
                uxPassGrayEdit.ReadOnly = true;

                if (IsOdd(e.RowHandle) == false)
                {
                    e.RepositoryItem = uxPassGrayEdit;
                }
            }

            // In Merge mode every cell gets a read-only editor, on top of the Value column already
            // being locked in the load handler.
            if (_enumValidationAcctType == (int)Sources.ValidationEngine.eValidationAcctType.Merge)
            {
                RepositoryItemTextEdit uxPassGrayEdit = new RepositoryItemTextEdit();
                uxPassGrayEdit.Name = "repositoryItemTextEditReadOnly";
                uxPassGrayEdit.ReadOnly = true;

                e.RepositoryItem = uxPassGrayEdit;
            }


            // Enable lookup on Vat Codes
            if (_enumValidationAcctType == (int)Sources.ValidationEngine.eValidationAcctType.Vat)
            {
                GridView report = sender as GridView;
                // Needs more than one row and a data row handle; group rows have negative handles
                // and keep their default editor.
                if (report.RowCount > 1 && e.RowHandle > -1)
                {
                    string Fieldname = ((GridView)sender).GetRowCellValue(e.RowHandle, ((GridView)sender).Columns["Field"]).ToString();
                    if (Fieldname == "NewKey")
                    {
                        e.RepositoryItem = new RepositoryItemTextEdit();
                    }
                    else
                    {
                        // LoadCombo builds a new combo and reads the general accounts of every
                        // dossier again each time this branch runs.
                        LoadCombo();
                        e.RepositoryItem = this.XGeneralAccounts;
                    }
                }

            }

            // Enable lookup on Waiting Account
            if (_enumValidationAcctType == (int)Sources.ValidationEngine.eValidationAcctType.GeneralAcct)
            {
                GridView report = sender as GridView;
                // Only the two waiting-account fields offer the combo; every other field of a data
                // row gets a plain text editor.
                if (report.RowCount > 1 && e.RowHandle > -1)
                {
                    string Fieldname = ((GridView)sender).GetRowCellValue(e.RowHandle, ((GridView)sender).Columns["Field"]).ToString();
                    if (Fieldname == "Waiting Account Customer" || Fieldname == "Waiting Account Supplier")
                    {
                        LoadCombo();
                        e.RepositoryItem = this.XGeneralAccounts;
                    }
                    else
                    {
                        e.RepositoryItem = new RepositoryItemTextEdit();
                    }
                }

            }
        }

        /// <summary>
        /// Rebuilds XGeneralAccounts from the general accounts of every dossier; the combo is
        /// created before the try block, so it exists, perhaps empty, even if reading fails.
        /// </summary>
        private void LoadCombo()
        {

            bool bFirst = true;

            XGeneralAccounts = new RepositoryItemComboBox();
            // With the text editor hidden the user can only choose from the list, not type a
            // value.
            XGeneralAccounts.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor;
            XGeneralAccounts.Items.Clear();

            try
            {
                foreach (ValidationDossierItem oVdi in _ValidationEngine.ListValidationDossier)
                {
                    oVdi.GettingGenerals(_ValidationEngine);

                    if (bFirst)
                    {
                        // The first dossier's table is copied and the others are merged into that
                        // copy, as in Validation.
                        _DtGeneral = oVdi.GettingGenerals(_ValidationEngine).Copy();
                        bFirst = false;
                    }
                    else
                    {
                        _DtGeneral.Merge(oVdi.GettingGenerals(_ValidationEngine));
                    }

                }
                // Each merged row adds its GeneralID text as one choice; a GeneralID present in
                // several dossiers appears once for each row that carries it.
                foreach (DataRow row in _DtGeneral.Rows)
                {
                    this.XGeneralAccounts.Items.Add(row["GeneralID"].ToString());
                }
            }
            catch (Exceptions.ExpectedValidationException ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
            catch (Exceptions.UnexpectedException ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
            catch (Exception ex)
            {
                Weldetec.clsException.ShowException(ex);
            }
        }
    }


   
}
