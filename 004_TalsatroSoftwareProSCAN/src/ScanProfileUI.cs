/*
 * Builds a ScanProfile for one scan job from three groups of choices: batch type and accounting
 * year, file source (a scanner or a list of files), and document layout. ShowWindowAsDialog either
 * creates a default profile or adopts the caller's one, shows the form modally, and returns that
 * same object once the form closes. Load fills the combo tables and then pushes the profile into
 * the controls through the three UpdateStep methods. From then on, each control's change handler
 * writes its value back into m_ScanProfile. Finish validates, saves the preset, folds flatbed
 * scans into a single TIFF and disposes the form.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.IO;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using Vintasoft.Twain;
using Talsatro.Software.ProSCAN.Exceptions;
using Talsatro.Software.ProSCAN.Internal_Classes;
using Microsoft.Win32;
using Talsatro.Software.ProSCAN.Properties;


namespace Talsatro.Software.ProSCAN
{
    internal partial class ScanProfileUI : Form
    {
        #region declaration
        /// <summary>
        /// The profile being edited and the object ShowWindowAsDialog returns. Every change handler
        /// writes into it, so it must be assigned before Load runs. Both ShowWindowAsDialog
        /// overloads do this before calling ShowDialog.
        /// </summary>
        private ScanProfile m_ScanProfile = new ScanProfile();
        /// <summary>
        /// Bound to cboResolution. FillResolutionDataTable replaces this table with the one
        /// Global_Class builds. UpdateStep2FromObject searches it by its Resolution column to pick
        /// the combo row.
        /// </summary>
        private MyDataTable dtResolutionList = new MyDataTable();
        /// <summary>
        /// Has columns YearID and Wording, and feeds cboAccountingYear. UpdateStep1FromObject
        /// selects a row by finding the Wording for a YearID here, because FindStringExact only
        /// matches displayed text.
        /// </summary>
        private MyDataTable dtAccountingYears = new MyDataTable();
        /// <summary>
        /// Has columns SeparatorID and Wording, and feeds cboSeparator. The IDs are
        /// enumScanProfileSeparatorType values stored as int, so handlers can cast the selected row
        /// straight back to the enum.
        /// </summary>
        private MyDataTable dtSeparators = new MyDataTable();
        /// <summary>
        /// Scratch row shared by the two Fill methods that build tables. It is only valid between
        /// NewRow and Rows.Add.
        /// </summary>
        private DataRow drRow;
        /// <summary>
        /// YearID of the row last picked in cboAccountingYear, written by its change handler.
        /// ValidateStep1 copies it into Global_Class.m_iAccountingYear when Finish is pressed. It
        /// stays 0 if the combo never raised SelectedIndexChanged.
        /// </summary>
        private int m_iAccountingYearsSelected;
        /// <summary>
        /// Set only by the overload that takes a profile. Load reads it to skip the defaults and
        /// the registry preset, so a profile passed in keeps its own values.
        /// </summary>
        private bool m_bCallerProfile;

        /// <summary>
        /// Paths of temporary TIFF files, one added per successful flatbed scan. On Finish the
        /// first path becomes the merge target and the one file handed on in sFileList.
        /// </summary>
        private List<string> m_sScanList = new List<string>();
        /// <summary>
        /// One ExtendedProperty reused by the resolution and duplex handlers. Each handler sets its
        /// name and value, appends it to _iListProperty and passes that list to
        /// Global_Class.SetValueToRegistry together with the current scanner name.
        /// </summary>
        private ExtendedProperty _opDuplexEnabled = new ExtendedProperty();
        private List<ExtendedProperty> _iListProperty = new List<ExtendedProperty>();
        #endregion


        #region constructor
        /// <summary>
        /// Creates the designer controls and sets the window icon, or hides the icon when no
        /// application icon is set. It then replaces each designer caption with the translation
        /// stored under that control's key. Any failure comes out as UnexpectedProSCANException.
        /// </summary>
        public ScanProfileUI()
        {
            try
            {
                // Must run first, because every line below sets Text on controls that it creates.
                InitializeComponent();
                //----------------
                /* Set the icon */
                //----------------
                if (Global_Class.m_icApplicationIcon != null)
                    Icon = Global_Class.m_icApplicationIcon;
                else
                    this.ShowIcon = false;
                //---------------------
                /*  Set Translations */
                //---------------------
                chkOCRAfterScan.Text = ProSCANTranslations.GetTranslatedString("chkOCRAfterScan");
                chkVerificationAfterOCR.Text = ProSCANTranslations.GetTranslatedString("chkVerificationAfterOCR");
                lblAccountingYear.Text = ProSCANTranslations.GetTranslatedString("lblAccountingYear");
                rbSales.Text = ProSCANTranslations.GetTranslatedString("rbSales");
                rbPurchases.Text = ProSCANTranslations.GetTranslatedString("rbPurchases");
                cmdDeleteFileList.Text = ProSCANTranslations.GetTranslatedString("cmdDeleteFileList");
                lblFileCount.Text = ProSCANTranslations.GetTranslatedString("lblFileCount");
                lbldeletefile.Text = ProSCANTranslations.GetTranslatedString("lblDeleteFile");
                lblResolution.Text = ProSCANTranslations.GetTranslatedString("lblResolution");
                chkDuplex.Text = ProSCANTranslations.GetTranslatedString("chkDuplex");
                rbFileSystem.Text = ProSCANTranslations.GetTranslatedString("rbFileSystem");
                rbScanner.Text = ProSCANTranslations.GetTranslatedString("rbScanner");
                lblSeparator.Text = ProSCANTranslations.GetTranslatedString("lblSeparator");
                rbMultiInvoiceMultiPage.Text = ProSCANTranslations.GetTranslatedString("rbMultiInvoiceMultiPage");
                rbSingleInvoiceMultiPage.Text = ProSCANTranslations.GetTranslatedString("rbSingleInvoiceMultiPage");
                rbMultiInvoiceSinglePage.Text = ProSCANTranslations.GetTranslatedString("rbMultiInvoiceSinglePage");
                rbTalsatroStamp.Text = ProSCANTranslations.GetTranslatedString("rbTalsatroStamp");
                cmdNext.Text = ProSCANTranslations.GetTranslatedString("cmdNext");
                gbStep1.Text = ProSCANTranslations.GetTranslatedString("gbstep1");
                gbStep2.Text = ProSCANTranslations.GetTranslatedString("gbstep2");
                gbStep3.Text = ProSCANTranslations.GetTranslatedString("gbstep3");
                cmdAddScan.Text = ProSCANTranslations.GetTranslatedString("cmdAddScan");
                this.Text = ProSCANTranslations.GetTranslatedString("ScanProfileUI");
                // These two labels only get placeholder captions here. RefreshScanCounter and
                // RefreshFileSystemCounter later replace them with the translated count text.
                lblScanCount.Text = ProSCANTranslations.GetTranslatedString("ScanCount");
                uxDeleteFile.Text = ProSCANTranslations.GetTranslatedString("CheckDeleteFile");
            }
            catch (System.Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }

        }
        #endregion

        #region public-property
        /// <summary>
        /// Starts a fresh profile and sets defaults: no duplex, OCR and verification on only when
        /// the global flags allow them, resolution 240, Purchases, MultiInvoiceSinglePage, no
        /// separator, scanner source. ShowDialog blocks until the form closes. The object returned
        /// then holds whatever the handlers wrote, with bCancelPressed set by
        /// ScanProfileUI_FormClosing.
        /// </summary>
        public ScanProfile ShowWindowAsDialog()
        {
            try
            {
                m_ScanProfile = new ScanProfile();
               
                 m_ScanProfile.bDuplex = false;
                //si les options CanselectOCR et CanselectVerification sont Available on les selctionnent par défault
                if (Global_Class.m_bCanSelectOCR == true )
                    m_ScanProfile.bOCRAfterScan = true;
                else
                    m_ScanProfile.bOCRAfterScan = false;
                if (Global_Class.m_bCanSelectVerification == true )
                    m_ScanProfile.bVerificationAfterOCR = true;
                else
                    m_ScanProfile.bVerificationAfterOCR = false;
                m_ScanProfile.bSavePreferences = false;
                // FillResolutionDataTable checks this value against the resolution list while Load
                // runs. If 240 is not listed, it is replaced by the first listed resolution.
                m_ScanProfile.iResolution = 240;
                m_ScanProfile.oBatchType = enumDocumentBatchType.Purchases;
                m_ScanProfile.oDocumentType = enumScanProfileDocumentType.MultiInvoiceSinglePage;
                m_ScanProfile.oSeparatorType = enumScanProfileSeparatorType.Unknown;
                m_ScanProfile.oSource = enumScanProfileSource.Scanner;

                // When Global_Class.m_iWinOwner is set it becomes the dialog's owner window.
                // Otherwise ShowDialog uses the active window.
                if (Global_Class.m_iWinOwner != null)
                    this.ShowDialog(Global_Class.m_iWinOwner);
                else
                    this.ShowDialog();

                // Execution reaches here after the form has closed, whether cmdNext_Click disposed
                // it or the title bar closed it. The profile object stays usable after the form is
                // disposed.
                return m_ScanProfile;

            }
            catch (UnexpectedProSCANException)
            {
                // An UnexpectedProSCANException passes through unchanged, so it is not wrapped a
                // second time. Any other exception is wrapped once.
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }

        }

        /// <summary>
        /// Opens the form on a profile the caller already holds. Unlike the parameterless overload,
        /// this one has no pass-through catch. Every exception, including an
        /// UnexpectedProSCANException, is wrapped in a new UnexpectedProSCANException.
        /// </summary>
        public ScanProfile ShowWindowAsDialog(ScanProfile scScanProfile)
        {
            try
            {
                // The caller's profile object is edited in place and the same reference is
                // returned. The form opens on its values, not on the defaults and the preset.
                m_ScanProfile = scScanProfile;
                // Nothing resets this flag, so it holds for the life of this form instance. Only
                // ScanProfileUI_Load reads it.
                m_bCallerProfile = true;
                if (Global_Class.m_iWinOwner != null)
                    this.ShowDialog(Global_Class.m_iWinOwner);
                else
                    this.ShowDialog();

                return m_ScanProfile;

            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }

        }
        #endregion

        #region private-function
        /// <summary>
        /// Rebuilds the year table from Global_Class.m_AccountingYears, in that collection's order,
        /// and binds it to cboAccountingYear. When no year has been chosen yet (-1), the last row
        /// is selected and its YearID becomes the global year. For years with IDs 5, 6 and 7, index
        /// 2 is selected and m_iAccountingYear becomes 7.
        /// </summary>
        private void FillAccountingYearDataTable()
        {
            try
            {
                dtAccountingYears.Clear();
                // Clear removes only rows. The columns are added on the first call only, so
                // repeated calls do not duplicate them.
                if (dtAccountingYears.Columns.Count == 0)
                {
                    dtAccountingYears.Columns.Add("YearID", Type.GetType("System.Int32"));
                    dtAccountingYears.Columns.Add("Wording", Type.GetType("System.String"));
                }

                foreach (AccountingYear i in Global_Class.m_AccountingYears)
                {
                    drRow = dtAccountingYears.NewRow();
                    drRow["YearID"] = i.iID;
                    drRow["Wording"] = i.sName;
                    dtAccountingYears.Rows.Add(drRow);
                }
                if (Global_Class.m_iAccountingYear == -1)
                {
                    // The binding has to come before SelectedIndex, because Items stays empty
                    // until a DataSource is set. With no accounting years, Count - 1 is -1 and
                    // SelectedItem is null. The cast on the next line then throws, and the catch
                    // reports it as UnexpectedProSCANException.
                    cboAccountingYear.DataSource = dtAccountingYears;
                    cboAccountingYear.SelectedIndex = cboAccountingYear.Items.Count - 1;
                    Global_Class.m_iAccountingYear = (int)((DataRowView)cboAccountingYear.SelectedItem)["YearID"];
                }
                else
                {
                    cboAccountingYear.DataSource = dtAccountingYears;
                }

                // The combo displays Wording and returns YearID as its value. FindStringExact,
                // used in UpdateStep1FromObject, searches the displayed Wording text.
                cboAccountingYear.ValueMember = "YearID";
                cboAccountingYear.DisplayMember = "Wording";
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }

        }
        /// <summary>
        /// Replaces the items in cboScanner with the plain name strings from
        /// Global_Class.GetScannerList. Because the items are strings,
        /// cboScanner_SelectedIndexChanged maps the chosen text back to a source index with
        /// GetScannerIDByName.
        /// </summary>
        private void FillScannerList()
        {
            try
            {
                List<string> sList = new List<string>();

                sList = Global_Class.GetScannerList();
                cboScanner.Items.Clear();
               
                foreach (string sItem in sList)
                {
                    cboScanner.Items.Add(sItem);                 
                }
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
            
        }
        /// <summary>
        /// Applied in Load only when the caller passed no profile, just before the registry preset
        /// is read. It differs from the parameterless ShowWindowAsDialog defaults in two fields:
        /// document type MultiInvoiceMultiPageWithSeparator and separator TalsatroStamp. Unless the
        /// preset says otherwise, the stamp radio therefore ends up checked.
        /// </summary>
        private void FillDefaultScanProfile()
        {
            try
            {
                m_ScanProfile.bDuplex =false;
                //si les options CanSelectOCR et CanselectVerification sont Available on les selctionnent par défault
                if (Global_Class.m_bCanSelectOCR == true)
                    m_ScanProfile.bOCRAfterScan = true;
                else
                    m_ScanProfile.bOCRAfterScan = false;
                if (Global_Class.m_bCanSelectVerification == true)
                    m_ScanProfile.bVerificationAfterOCR = true;
                else
                    m_ScanProfile.bVerificationAfterOCR = false;
                m_ScanProfile.bSavePreferences = false;
                m_ScanProfile.iResolution = 240;
                m_ScanProfile.oBatchType = enumDocumentBatchType.Purchases;
                m_ScanProfile.oDocumentType = enumScanProfileDocumentType.MultiInvoiceMultiPageWithSeparator;
                m_ScanProfile.oSeparatorType = enumScanProfileSeparatorType.TalsatroStamp;
                m_ScanProfile.oSource = enumScanProfileSource.Scanner;

            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }
        /// <summary>
        /// Fills two rows, BlankPage first and BarCode second, with translated wording, and binds
        /// them to cboSeparator. The order matters. rbMultiInvoiceMultiPage_CheckedChanged picks
        /// index 0, which is BlankPage. UpdateStep3FromObject picks the last index, which is
        /// BarCode, when the profile has no separator.
        /// </summary>
        private void FillSeparatorDataTable()
        {
            try
            {
                dtSeparators.Clear();
                if (dtSeparators.Columns.Count == 0)
                {
                    dtSeparators.Columns.Add("SeparatorID", Type.GetType("System.Int32"));
                    dtSeparators.Columns.Add("Wording", Type.GetType("System.String"));
                }

                drRow = dtSeparators.NewRow();
                drRow["SeparatorID"] = (int)enumScanProfileSeparatorType.BlankPage;
                drRow["Wording"] = ProSCANTranslations.GetTranslatedString("BlankPage");
                dtSeparators.Rows.Add(drRow);
                drRow = dtSeparators.NewRow();
                drRow["SeparatorID"] = (int)enumScanProfileSeparatorType.BarCode;
                drRow["Wording"] = ProSCANTranslations.GetTranslatedString("BarCode");
                dtSeparators.Rows.Add(drRow);

                cboSeparator.DataSource = dtSeparators;
                cboSeparator.ValueMember = "SeparatorID";
                cboSeparator.DisplayMember = "Wording";

            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }

        }
        /// <summary>
        /// Binds the resolution list Global_Class builds for the bounds 200 and 300, and makes
        /// iResolution match a listed row. A value of 0, or one whose text is not found, falls back
        /// to row 0. For example, with rows 200 and 300 a stored 240 is not found, so 200 is
        /// selected and stored. Each SelectedIndex change raises
        /// cboResolution_SelectedIndexChanged, which writes the value to the registry for the
        /// current scanner.
        /// </summary>
        private void FillResolutionDataTable()
        {
            try
            {
                dtResolutionList = Global_Class.GetScannerResolutionDataTable(200, 300);
                cboResolution.DataSource = dtResolutionList;
                cboResolution.ValueMember = "Resolution";
                cboResolution.DisplayMember = "Resolution";

                if (m_ScanProfile.iResolution == 0)
                {
                    // On an empty resolution list, setting index 0 throws
                    // ArgumentOutOfRangeException. The catch reports it as
                    // UnexpectedProSCANException.
                    cboResolution.SelectedIndex = 0;
                    m_ScanProfile.iResolution = (int)((DataRowView)cboResolution.SelectedItem)["Resolution"];
                }

                else
                {
                    if (cboResolution.FindStringExact(m_ScanProfile.iResolution.ToString()) < 0)
                    {
                        cboResolution.SelectedIndex = 0;
                        m_ScanProfile.iResolution = (int)((DataRowView)cboResolution.SelectedItem)["Resolution"];
                    }

                    else
                    {
                        cboResolution.SelectedIndex = cboResolution.FindStringExact(m_ScanProfile.iResolution.ToString());
                    }

                  
                   // Reads the number back from the selected row, so iResolution always holds a
                   // value that is in the list. In the found branch this is the same number that
                   // was searched for.
                   m_ScanProfile.iResolution = (int)((DataRowView)cboResolution.SelectedItem)["Resolution"];
                }

            }

            catch (ExpectedProSCANException)
            {
                throw;
            }
            catch (UnexpectedProSCANException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }

        }
        /// <summary>
        /// Runs after an online scanner is picked in cboScanner. The duplex box is shown only when
        /// the selected device reports duplex, and it is then checked from the profile. Otherwise
        /// the box is unchecked and hidden, and the profile's duplex flag is cleared. Changing
        /// chkDuplex.Checked raises chkDuplex_CheckedChanged, which opens the TWAIN source and
        /// writes the registry.
        /// </summary>
        private void RefreshScannerOptions()
        {
            try
            {
                //' --------------------
                //' Apply The Duplex On / Off 
                //' --------------------
                if (Global_Class.IsSelectedScannerDuplex() == true)
                {
                    try
                    {
                        chkDuplex.Visible = true;
                        chkDuplex.Checked = m_ScanProfile.bDuplex;
                    }
                    catch
                    {
                    }
                }

                else
                {
                    chkDuplex.Checked = false;
                    chkDuplex.Visible = false;

                    m_ScanProfile.bDuplex = false;
                    // Saves the preset straight away, so the stored preset stops requesting duplex
                    // for a scanner that cannot do it.
                    m_ScanProfile.SavePresetToRegistry();
                }

                // Each time the scanner options are refreshed, dDivideResolution goes back to 1.
                m_ScanProfile.dDivideResolution = 1;
            }

            catch (ExpectedProSCANException)
            {
                throw;
            }
            catch (UnexpectedProSCANException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }

        }

        #endregion

        #region Click-Event
         /// <summary>
         /// Prepares the screen before it is shown. It sets the icon resource that matches
         /// whichever of the two executable names exists in the current directory, falling back to
         /// the first one. It then fills the tables, applies defaults and the preset for a new
         /// profile, and copies the profile into the controls. This is an event handler, so errors
         /// are shown to the user and not rethrown.
         /// </summary>
         private void ScanProfileUI_Load(System.Object sender, System.EventArgs e)
        {
            try
            {
                //----------------
                /* Set the icon */
                //----------------
                if (Global_Class.m_icApplicationIcon != null)
                    Icon = Global_Class.m_icApplicationIcon;
                //-------------------
                /* Set the product icon */
                //------------------
                if (File.Exists("Jallavio.exe"))
                    Icon = Resources.Jallavio;
                else if (File.Exists("Torvitec.exe"))
                    Icon = Resources.Torvitec;
                else
                    Icon = Resources.Jallavio;
                           
                //---------------------
                /* Loading Data set  */
                //---------------------
                FillSeparatorDataTable();
                // The tables must be filled before the UpdateStep methods run. UpdateStep1, 2 and
                // 3 look values up in dtAccountingYears, dtResolutionList and dtSeparators to
                // choose combo rows, and their lookups throw when a table is empty.
                FillAccountingYearDataTable();
                FillScannerList();
                FillResolutionDataTable();
                if (!m_bCallerProfile) FillDefaultScanProfile();
                // The same profile fields were already set in ShowWindowAsDialog. These two calls
                // replace those values when the form loads; a profile the caller passed is kept.
                if (!m_bCallerProfile) m_ScanProfile.LoadPresetFromRegistry();                 // Load preset
                //---------------------
                /* Loading    Screen */
                //---------------------
                UpdateStep1FromObject();
                UpdateStep2FromObject();
                UpdateStep3FromObject();
                
                // After the steps have run, a checkbox reported as not visible is forced
                // unchecked. Its handler then clears the matching profile flag, so a hidden option
                // cannot stay on in the returned profile.
                if (chkOCRAfterScan.Visible == false)
                    chkOCRAfterScan.Checked = false;

                if (chkVerificationAfterOCR.Visible == false )
                    chkVerificationAfterOCR.Checked = false ;
                
            }
            catch (ExpectedProSCANException ep)
            {
                // Load failures are shown and swallowed, so the form still opens with whatever was
                // filled before the error.
                clsException.ShowException((ExpectedProSCANException)ep);
            }
            catch (UnexpectedProSCANException up)
            {
                clsException.ShowException((UnexpectedProSCANException)up);
            }
            catch (Exception gen)
            {
                clsException.ShowException(new UnexpectedProSCANException(gen));
            }
         }

            /// <summary>
            /// Commits the year picked in the combo to Global_Class.m_iAccountingYear. It returns
            /// true unless that assignment throws.
            /// </summary>
            private bool ValidateStep1()
        {
            try
            {
                Global_Class.m_iAccountingYear = m_iAccountingYearsSelected;
                return true;

            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }
        /// <summary>
        /// For a file-system source it requires a non-null, non-empty sFileList. For a scanner
        /// source it requires pnlScanner to be visible; cboScanner_SelectedIndexChanged sets that
        /// only when the chosen device is online. With neither radio checked it throws as well.
        /// Failures are thrown, not returned, so cmdNext_Click reports them through its catch
        /// blocks and "" means the step passed.
        /// </summary>
        private string ValidateStep2()
        {
            try
            {
                if (rbFileSystem.Checked)
                {
                    if ((m_ScanProfile.sFileList == null))

                        throw new ExpectedScanException(ProSCANTranslations.GetTranslatedString("NoFileList"));
                    if ((m_ScanProfile.sFileList.Count == 0))
                        throw new ExpectedScanException(ProSCANTranslations.GetTranslatedString("NoFilesSelected"));
                    return "";
                }

                else if ((rbScanner.Checked))
                {
                    if (pnlScanner.Visible == false)
                        throw new ExpectedScanException(ProSCANTranslations.GetTranslatedString("NoScanner"));

                    return "";
                }

                else
                {
                    throw new ExpectedScanException(ProSCANTranslations.GetTranslatedString("NoFileSource"));

                }
            }
            catch (ExpectedProSCANException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }

        }
        /// <summary>
        /// Reports a problem by returning a translated message, which cmdNext_Click shows in a
        /// MessageBox. The only failing case is flatbed mode on a scanner source with no scanned
        /// page. That check protects the m_sScanList[0] read later in cmdNext_Click.
        /// </summary>
        private string ValidateStep3()
        {
            try
            {
                if (rbScanner.Checked)
                {
                    if (rbSingleInvoiceMultiPageFlatBed.Checked )
                    {
                        if (m_sScanList.Count == 0)
                            return ProSCANTranslations.GetTranslatedString("NoScansSelected");
                    }

                    return "";
                }
                else
                {
                    return "";

                }
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }
        /// <summary>
        /// Acquires pages from the selected TWAIN source into one TIFF path. The device is started
        /// with the profile, and scanner parameters are loaded whenever GetValueToRegistry returns
        /// false. While AcquireModal returns true, the newest image is taken, stamped with a
        /// resolution, saved over sFileName and removed from the device buffer. If several images
        /// arrive, the file holds the last one.
        /// </summary>
        private void ScanOnePageFromScanner(string sFileName)
        {
            try
            {
                try
                {
                    Global_Class.StartScanning(m_ScanProfile, true);

                    if (Global_Class.GetValueToRegistry(m_ScanProfile.sScannerName, true) == false)
                    {
                        Global_Class.LoadScannerParameters(m_ScanProfile.sScannerName, m_ScanProfile, true);
                    }

                    /*
                     *  Ici on utilise la version classique de la méthode
                     *  mais, on pourrait très bien passer une fenetre
                     *  * */
                    try
                    {
                        
                        while (Global_Class.twScanner.AcquireModal() == true)
                        {
                            //' Save the Image :
                            Bitmap oBitmap;
                            try
                            {
                                // NumImages - 1 is the newest image in the device buffer. A
                                // failure here is traced as out of memory and ends the scan with
                                // an UnexpectedProSCANException.
                                oBitmap = (Bitmap)Global_Class.twScanner.GetImage(Global_Class.twScanner.NumImages-1);
                            }
                            catch (Exception ex)
                            {
                                Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Error Outofmemory : " + m_ScanProfile.sScannerName, ex.Message );

                                throw new UnexpectedProSCANException("Error Outofmemory : " + m_ScanProfile.sScannerName, ex);
                             
                            }

                            try
                            {
                                // Uses the device resolution for both axes. If that fails it tries
                                // 240 by 240, and if that also fails it only traces a warning and
                                // saves the bitmap with its own resolution.
                                oBitmap.SetResolution(Global_Class.twScanner.Resolution, Global_Class.twScanner.Resolution);
                            }
                            catch (Exception ex)
                            {
                                Global_Class.trTrace.SendTraceMessage(enumTraceType.Warning, "Error SetResolution Default 240 : " , ex.Message );
                                
                                try
                                {
                                    oBitmap.SetResolution(240, 240);
                                }
                                catch (Exception ex1)
                                {
                                    Global_Class.trTrace.SendTraceMessage(enumTraceType.Warning, "Error SetResolution noSetResolution : ", ex1.Message );
                                   
                                }

                            }
                            
                            // Each pass writes to the same path, so a later image replaces the
                            // file written by an earlier one.
                            oBitmap.Save(sFileName, ImageFormat.Tiff);

                            try
                            {
                                // Removing the saved image keeps NumImages - 1 pointing at the
                                // next image acquired. A failure here stops the loop with an
                                // exception.
                                Global_Class.twScanner.DeleteImage(Global_Class.twScanner.NumImages-1);
                            }
                            catch (Exception ex)
                            {
                                Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Error Delete Image  : " + m_ScanProfile.sScannerName, ex.Message);
                                throw new UnexpectedProSCANException("Error Delete Image  : " + m_ScanProfile.sScannerName, ex);
                            }
                            oBitmap.Dispose();
                            Global_Class.twScanner.AutoCleanBuffer = true;

                        }
                    }
                    catch (Exception ex)
                    {

                        // This catch also catches the UnexpectedProSCANException thrown inside the
                        // loop and wraps it once more, under a "During Scanning" message.
                        Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Error During Scanning on " + m_ScanProfile.sScannerName ,ex.Message );
                        throw new UnexpectedProSCANException("Error During Scanning on " + m_ScanProfile.sScannerName, ex);
                    }

                }
                catch (ExpectedProSCANException)
                {
                    throw;
                }
                catch (UnexpectedProSCANException)
                {
                    throw;
                }
                catch (Exception ex)
                {

                    Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Error During Scanning on " + m_ScanProfile.sScannerName ,ex.Message );
                    throw new UnexpectedProSCANException("Error During Scanning on " + m_ScanProfile.sScannerName, ex);
                }

            }
            finally
            {
                
                /*
                 *  La méthode acquiremodal attend que l'usager soit assez gentil pour
                 *  couper le dossier source !
                 *  Hors, on desire passer par actiscan pour que le scan soit achever.
                 *  Et poursuivre le traitement
                 *  */
                try
                {
                    // The finally block runs whether the scan succeeded or failed. A failure to
                    // close the source is only traced. StopDevice is outside that try, so an
                    // exception from it would escape and replace any exception already
                    // propagating.
                    if (Global_Class.twScanner.DataSourceState != DataSourceState.Closed)
                    {
                        Global_Class.twScanner.CloseDataSource();
                    }
                }
                catch (Exception ex)
                {

                    Global_Class.trTrace.SendTraceMessage(enumTraceType.Warning, "Error During Close DataSource " + m_ScanProfile.sScannerName , ex.Message );
                }
                Global_Class.twScanner.StopDevice();
            }
        }

        /// <summary>
        /// Copies the batch type into the radios, then handles the restricted product types. For
        /// those it compacts the layout, allows only one batch type, hides the OCR panel and forces
        /// the scanner source. It then selects the accounting year and shows or hides the OCR and
        /// verification boxes according to the global flags. Each Checked change raises that
        /// control's handler, which writes back into m_ScanProfile.
        /// </summary>
        private void UpdateStep1FromObject()
        {
            try
            {
                if (m_ScanProfile.oBatchType == enumDocumentBatchType.Purchases)
                    rbPurchases.Checked = true;
                if (m_ScanProfile.oBatchType == enumDocumentBatchType.Sales)
                    rbSales.Checked = true;
                // The non-short-circuit | evaluates all five comparisons, but the result is the
                // same as with ||. The five types listed are exactly the cases the switch below
                // handles.
                if (Global_Class.m_ProductType == enumProductType.Light | Global_Class.m_ProductType == enumProductType.JallavioLightPurchases | Global_Class.m_ProductType == enumProductType.JallavioLightSales | Global_Class.m_ProductType == enumProductType.JallavioFidNoProSCANPurchases | Global_Class.m_ProductType == enumProductType.JallavioFidNoProSCANSales)
                {
                    this.Text = ProSCANTranslations.GetTranslatedString("Scanner");
                    // Step 1 shrinks from 110 to 73 pixels because its OCR panel is hidden, so
                    // steps 2 and 3 move up by 37 (112 to 75, 242 to 205). The second gbStep3 size
                    // wins, making it 150 high. Finish moves from 413 to 359 in a client area 53
                    // pixels shorter.
                    this.ClientSize = new Size(416, 384);
                    this.gbStep1.Location = new Point(4, 2);
                    this.gbStep1.Size = new Size(406, 73);
                    this.gbStep2.Location = new Point(4, 75);
                    this.gbStep2.Size = new Size(406, 130);
                    this.gbStep3.Location = new Point(4, 205);
                    this.gbStep3.Size = new Size(406, 130);
                    this.gbStep3.Size = new Size(406, 150);
                    this.cmdNext.Location = new Point(335, 359);

                    switch (Global_Class.m_ProductType)
                    {
                        case enumProductType.Light:
                        case enumProductType.JallavioLightPurchases:
                        case enumProductType.JallavioFidNoProSCANPurchases:
                            // Checking the radio runs its CheckedChanged handler, which sets
                            // oBatchType. The product restriction therefore overrides whatever
                            // batch type the profile held.
                            rbPurchases.Enabled = true;
                            rbPurchases.Checked = true;
                            rbSales.Enabled = false;
                            break;
                        case enumProductType.JallavioLightSales:
                        case enumProductType.JallavioFidNoProSCANSales:
                            rbPurchases.Enabled = false;
                            rbSales.Checked = true;
                            rbSales.Enabled = true;
                            break;
                    }

                    pnlOcr.Visible = false;

                    // rbScanner_CheckedChanged sets oSource to Scanner. UpdateStep2FromObject,
                    // which Load calls next, therefore always takes its scanner branch for these
                    // product types.
                    rbScanner.Checked = true;

                }
                // With no year chosen yet, the last row is selected and its YearID becomes global,
                // as in FillAccountingYearDataTable. Otherwise the global YearID is turned into
                // its Wording, and the row with that text is selected.
                if (Global_Class.m_iAccountingYear == -1)
                {
                    cboAccountingYear.SelectedIndex = cboAccountingYear.Items.Count - 1;
                    Global_Class.m_iAccountingYear = (int)((DataRowView)cboAccountingYear.SelectedItem)["YearID"];
                }
                else
                {
                    // If the global YearID is not in the table, Select returns an empty array and
                    // [0] throws. That is reported as UnexpectedProSCANException, and Load shows
                    // it.
                    cboAccountingYear.SelectedIndex = cboAccountingYear.FindStringExact(dtAccountingYears.Select("YearID = " + Global_Class.m_iAccountingYear.ToString())[0]["Wording"].ToString());
                }

                // When OCR cannot be selected, the box is unchecked and hidden, and the flag is
                // cleared directly in the profile as well. Otherwise the box shows the profile's
                // stored choice.
                if (Global_Class.m_bCanSelectOCR == false)
                {
                    chkOCRAfterScan.Checked = false;
                    chkOCRAfterScan.Visible = false;
                    m_ScanProfile.bOCRAfterScan = false;
                }
                else
                {
                    chkOCRAfterScan.Visible = true;
                    chkOCRAfterScan.Checked = m_ScanProfile.bOCRAfterScan;
                }

                if (Global_Class.m_bCanSelectVerification == false)
                {
                    chkVerificationAfterOCR.Checked = false;
                    chkVerificationAfterOCR.Visible = false;
                    m_ScanProfile.bVerificationAfterOCR = false;
                }
                else
                {
                    chkVerificationAfterOCR.Visible = true;
                    chkVerificationAfterOCR.Checked = m_ScanProfile.bVerificationAfterOCR;
                }

            }
            catch (ExpectedProSCANException)
            {
                throw;
            }
            catch (UnexpectedProSCANException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }
        /// <summary>
        /// Sets the source controls from the profile. For a scanner source it makes a TWAIN source
        /// current, shows its name and selects the stored resolution, hiding the file and flatbed
        /// panels. For any other source it checks the file-system radio and refreshes the file
        /// count.
        /// </summary>
        private void UpdateStep2FromObject()
        {
            try
            {

                if ((m_ScanProfile.oSource == enumScanProfileSource.Scanner))
                {
                    rbScanner.Checked = true;

                    // With no stored scanner name, the first TWAIN source is used when at least
                    // one exists, and its name is stored. With no sources at all, the name stays
                    // empty and cboScanner shows nothing.
                    if ((m_ScanProfile.sScannerName == ""))
                    {
                        if ((Global_Class.twScanner.SourcesCount > 0))
                        {
                            Global_Class.twScanner.SourceIndex = 0;
                            cboScanner.Text = Global_Class.GetCurrentScannerName();
                            m_ScanProfile.sScannerName = cboScanner.Text;
                        }
                        else
                        {
                            cboScanner.Text = "";
                            m_ScanProfile.sScannerName = "";
                        }
                    }

                    else
                    {
                        /* Correction Erreur 01074 */
                        int iTemp = 0;
                        // GetScannerIDByName returns -1 for an unknown name. In that case the
                        // current source index is left as it is, the combo shows that source, and
                        // the stored name is not changed.
                        iTemp = Global_Class.GetScannerIDByName(m_ScanProfile.sScannerName);
                        if (iTemp != -1)
                        {
                            Global_Class.twScanner.SourceIndex = iTemp;
                        }
                        cboScanner.Text = Global_Class.GetCurrentScannerName();
                        
                    }

                    try
                    {
                        // If the stored resolution is not in dtResolutionList, Select returns an
                        // empty array and [0] throws. The error is only traced, and the combo
                        // keeps the row FillResolutionDataTable chose.
                        cboResolution.SelectedIndex = cboResolution.FindStringExact(dtResolutionList.Select("Resolution = " + m_ScanProfile.iResolution.ToString())[0]["Resolution"].ToString());
                    }
                    catch (Exception ex )
                    {
                        Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Error With the Résolution " + m_ScanProfile.iResolution.ToString() ,ex.Message );
                    }

                    pnlFileSystem.Visible = false;
                    pnlFlatBed.Visible = false;

                    // Leaves early so the file-system branch below does not run for a scanner
                    // source.
                    return;
                }
                else
                {
                    // Checking the radio raises rbFileSystem_CheckedChanged, which already shows
                    // the file panel and refreshes the count. The three lines after it repeat that
                    // work directly.
                    rbFileSystem.Checked = true;
                    RefreshFileSystemCounter();
                    pnlFileSystem.Visible = true;
                    pnlScanner.Visible = false;
                }

            }
            catch (ExpectedProSCANException)
            {
                throw;
            }
            catch (UnexpectedProSCANException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }

        }
        /// <summary>
        /// Shows the delete-file choice and checks the radio matching the document type. Each
        /// radio's handler runs on the change and sets the panels and profile fields. The separator
        /// panel starts hidden and is shown again only for the separator mode without a stamp. An
        /// Unknown document type leaves every radio as it was.
        /// </summary>
        private void UpdateStep3FromObject()
        {
            try
            {
                pnlSeparator.Visible = false;

                uxDeleteFile.Checked = m_ScanProfile.bDeleteFile;

                

                switch (m_ScanProfile.oDocumentType)
                {
                    case enumScanProfileDocumentType.MultiInvoiceSinglePage:
                        rbMultiInvoiceSinglePage.Checked = true;
                        break;
                    case enumScanProfileDocumentType.SingleInvoiceMultiPage:
                        rbSingleInvoiceMultiPage.Checked = true;
                        break;
                    case enumScanProfileDocumentType.SingleInvoiceMultiPageFlatBed:
                        rbSingleInvoiceMultiPageFlatBed.Checked = true;
                        break;
                    case enumScanProfileDocumentType.MultiInvoiceMultiPageWithSeparator:
                        // The same document type covers two radios, told apart by the separator:
                        // stamp mode, or a separator picked in cboSeparator.
                        if (m_ScanProfile.oSeparatorType == enumScanProfileSeparatorType.TalsatroStamp)
                        {
                            rbTalsatroStamp.Checked = true;
                            pnlSeparator.Visible = false;
                        }
                        else
                        {
                            rbMultiInvoiceMultiPage.Checked = true;
                            if (m_ScanProfile.oSeparatorType != enumScanProfileSeparatorType.Unknown)
                            {
                                cboSeparator.SelectedIndex = cboSeparator.FindStringExact(dtSeparators.Select("SeparatorID = " + (int)m_ScanProfile.oSeparatorType)[0]["Wording"].ToString());
                                if (m_ScanProfile.oSeparatorType == enumScanProfileSeparatorType.BarCode)
                                {
                                    txtBarCode.Text = m_ScanProfile.sSpecialBarcode;
                                }
                                else
                                {
                                    txtBarCode.Text = "";
                                    m_ScanProfile.sSpecialBarcode = "";
                                }
                            }
                            else
                            {
                                cboSeparator.SelectedIndex = cboSeparator.Items.Count - 1;
                            }
                            pnlSeparator.Visible = true;
                        }
                        break;
                    case enumScanProfileDocumentType.Unknown:
                        break;
                }

            }
            catch (ExpectedProSCANException)
            {
                throw;
            }
            catch (UnexpectedProSCANException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }

        }


        /// <summary>
        /// Runs the three validations in order, then saves the preset. In flatbed mode it also
        /// merges the scanned pages, and finally it disposes the form so ShowDialog returns. Step 2
        /// signals failure by throwing, step 3 by returning a message. The preset is saved before
        /// the flatbed rewrite, so the preset keeps the flatbed type and scanner source. Errors are
        /// shown and the form stays open.
        /// </summary>
        private void cmdNext_Click(System.Object sender, System.EventArgs e)
        {
            try
            {
                if (ValidateStep1() == false)
                    return;
                string sTemp = "";
                sTemp = ValidateStep2();
                if (sTemp != "")
                {
                    System.Windows.Forms.MessageBox.Show(sTemp);
                    return;
                }
                sTemp = ValidateStep3();

                if (sTemp != "")
                {
                    System.Windows.Forms.MessageBox.Show(sTemp);
                    return;
                }

                m_ScanProfile.SavePresetToRegistry();

                if (m_ScanProfile.oDocumentType == enumScanProfileDocumentType.SingleInvoiceMultiPageFlatBed)
                {
                    // ValidateStep3 has already returned a message when flatbed mode has no scans,
                    // so index 0 exists when this line runs.
                    string sReferenceFile = m_sScanList[0];

                    // For scans [a, b, c], b and c are gathered into oSources and merged into a.
                    // Only a is then added to sFileList. With a single scan, a is added as it is.
                    if (m_sScanList.Count > 1)
                    {

                        List<string> oSources = new List<string>();

                        /* Walkthought The File To Add In The Source List */
                        for (int i = 1; i < m_sScanList.Count; i++)
                        {
                            oSources.Add(m_sScanList[i]);
                        }

                        /* We Merge Added Tiff File
                         * The First File Serves As Source */
                        Global_Class.MergeTiffFiles(m_sScanList[0], oSources);
                    }

                    /* We Add The File To Our File List */
                    m_ScanProfile.sFileList.Add(m_sScanList[0]);

                    // The caller receives the merged file as a file-system source with a single
                    // multi-page invoice. Flatbed mode itself is not handed on.
                    m_ScanProfile.oSource = enumScanProfileSource.FileSystem;
                    m_ScanProfile.oDocumentType = enumScanProfileDocumentType.SingleInvoiceMultiPage;
                }

                this.Dispose();

            }
            catch (ExpectedProSCANException ex)
            {
                clsException.ShowException(ex);
            }
            catch (UnexpectedProSCANException ex)
            {
                clsException.ShowException(ex);
            }
            catch (Exception ex)
            {
                clsException.ShowException(new UnexpectedProSCANException(ex));
            }

        }

        /// <summary>
        /// The two batch radios are exclusive, and each handler writes only when its own radio
        /// becomes checked. Unchecking the other radio raises an event that does nothing.
        /// </summary>
        private void rbPurchase_CheckedChanged(System.Object sender, System.EventArgs e)
        {
            if (rbPurchases.Checked == true)
                m_ScanProfile.oBatchType = enumDocumentBatchType.Purchases;

        }
        private void rdSales_CheckedChanged(System.Object sender, System.EventArgs e)
        {
            if (rbSales.Checked == true)
                m_ScanProfile.oBatchType = enumDocumentBatchType.Sales;
        }
        /// <summary>
        /// Stores the chosen YearID and compares it with the global year. ValidateStep1 updates the
        /// global year only on Finish, so the comparison is with the year active when the form
        /// opened. With a global year of 7, picking 6 unchecks and disables verification, and
        /// picking 7 again enables it.
        /// </summary>
        private void cboAccountingYear_SelectedIndexChanged(System.Object sender, System.EventArgs e)
        {
            try
            {
                m_iAccountingYearsSelected = (int)((DataRowView)cboAccountingYear.SelectedItem)["YearID"];
                if (m_iAccountingYearsSelected != Global_Class.m_iAccountingYear)
                {
                    chkVerificationAfterOCR.Checked = false;
                    chkVerificationAfterOCR.Enabled = false;

                }
                else
                    chkVerificationAfterOCR.Enabled = true;
            }
            catch (Exception ex)
            {
                clsException.ShowException(new UnexpectedProSCANException(ex));
            }
        }
        /// <summary>
        /// Keeps bOCRAfterScan in step with the box. Unchecking it also unchecks and disables
        /// verification; that box's own handler then clears bVerificationAfterOCR.
        /// </summary>
        private void chkOCRAfterScan_CheckedChanged(System.Object sender, System.EventArgs e)
        {
            try
            {
                m_ScanProfile.bOCRAfterScan = chkOCRAfterScan.Checked;
                if (chkOCRAfterScan.Checked == false)
                {
                    chkVerificationAfterOCR.Checked = false;
                    chkVerificationAfterOCR.Enabled = false;
                }
                else
                    chkVerificationAfterOCR.Enabled = true;
            }
            catch (Exception ex)
            {
                clsException.ShowException(new UnexpectedProSCANException(ex));
            }
        }
        private void chkVerificationAfterOCR_CheckedChanged(System.Object sender, System.EventArgs e)
        {
            m_ScanProfile.bVerificationAfterOCR = chkVerificationAfterOCR.Checked;
        }
        /// <summary>
        /// Empties the chosen file list in place, keeping the list object, and refreshes the
        /// counter. A null list is left null.
        /// </summary>
        private void cmdDeleteFileList_Click(System.Object sender, System.EventArgs e)
        {
            try
            {
                if ((m_ScanProfile.sFileList != null))
                    m_ScanProfile.sFileList.Clear();

                RefreshFileSystemCounter();

            }
            catch (ExpectedProSCANException ep)
            {
                clsException.ShowException((ExpectedProSCANException)ep);
            }
            catch (UnexpectedProSCANException up)
            {
                clsException.ShowException((UnexpectedProSCANException)up);
            }
            catch (Exception gen)
            {
                clsException.ShowException(new UnexpectedProSCANException(gen));
            }

        }
        #endregion

        #region Click-Event
        /// <summary>
        /// Shows the number of chosen files through the FILESELECTED translation, with the count
        /// filled in. A null list counts as 0.
        /// </summary>
        private void RefreshFileSystemCounter()
        {
            try
            {
                int iCount = 0;
                if ((m_ScanProfile.sFileList != null))
                    iCount = m_ScanProfile.sFileList.Count;
             
                lblFileCount.Text = ProSCANTranslations.GetTranslatedStringWithValue("FILESELECTED", iCount.ToString(), "");
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }

        /// <summary>
        /// Shows the number of flatbed scans collected so far through the SCANSELECTED translation,
        /// with the count filled in.
        /// </summary>
        private void RefreshScanCounter()
        {
            try
            {
                int iCount = 0;
                if (m_sScanList != null)
                    iCount = m_sScanList.Count;

                lblScanCount.Text = ProSCANTranslations.GetTranslatedStringWithValue("SCANSELECTED", iCount.ToString(), "");
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }

        /// <summary>
        /// On selecting the scanner source, it shows the scanner panel and hides the file and
        /// separator panels. It then restores the layout captions and shows the flatbed radio 19
        /// pixels below the multi-invoice radio, at 95 when that radio sits at 76. The flatbed and
        /// multi-invoice handlers are called again so their panels reappear if their radio was
        /// already checked.
        /// </summary>
        private void rbScanner_CheckedChanged(System.Object sender, System.EventArgs e)
        {
            try
            {

                if ((rbScanner.Checked))
                {
                    m_ScanProfile.oSource = enumScanProfileSource.Scanner;
                    pnlScanner.Visible = true;
                    pnlFileSystem.Visible = false;
                    pnlSeparator.Visible = false;
                    rbMultiInvoiceSinglePage.Text = ProSCANTranslations.GetTranslatedString("rbMultiInvoiceSinglePage");
                    rbSingleInvoiceMultiPage.Text = ProSCANTranslations.GetTranslatedString("rbSingleInvoiceMultiPage");
                    rbSingleInvoiceMultiPageFlatBed.Text = ProSCANTranslations.GetTranslatedString("rbSingleInvoiceMultiPageFlatBed");
                    rbMultiInvoiceMultiPage.Text = ProSCANTranslations.GetTranslatedString("rbMultiInvoiceMultiPage");
                    rbSingleInvoiceMultiPageFlatBed.Location = new Point(rbMultiInvoiceMultiPage.Location.X, rbMultiInvoiceMultiPage.Location.Y + 19);
                    pnlFlatBed.Visible = false;
                    rbSingleInvoiceMultiPageFlatBed.Visible = true;

                    if (rbSingleInvoiceMultiPageFlatBed.Checked == true)
                        rbSingleInvoiceMultiPageFlatBed_CheckedChanged(sender, e);

                    if (rbMultiInvoiceMultiPage.Checked == true)
                        rbMultiInvoiceMultiPage_CheckedChanged(sender, e);
                    
                }
            }
            catch (Exception ex)
            {
                clsException.ShowException(new UnexpectedProSCANException(ex));
            }

        }
        /// <summary>
        /// On selecting the file-system source, it swaps the scanner panel for the file panel and
        /// refreshes the count. It also hides the flatbed radio, scan counter and scan button,
        /// because flatbed scanning needs a device.
        /// </summary>
        private void rbFileSystem_CheckedChanged(System.Object sender, System.EventArgs e)
        {
            try
            {
                if ((rbFileSystem.Checked))
                {
                    m_ScanProfile.oSource = enumScanProfileSource.FileSystem;
                    pnlScanner.Visible = false;
                    pnlFileSystem.Visible = true;
                    RefreshFileSystemCounter();
                    rbMultiInvoiceSinglePage.Text = ProSCANTranslations.GetTranslatedString("rbMultiInvoiceSinglePage");
                    rbSingleInvoiceMultiPage.Text = ProSCANTranslations.GetTranslatedString("rbSingleInvoiceMultiPage");
                    rbMultiInvoiceMultiPage.Text = ProSCANTranslations.GetTranslatedString("rbMultiInvoiceMultiPage");
                    rbSingleInvoiceMultiPageFlatBed.Visible = false;
                    lblScanCount.Visible = false;
                    cmdAddScan.Visible = false;
                }
            }
            catch (Exception ex)
            {
                clsException.ShowException(new UnexpectedProSCANException(ex));
            }

        }

        /// <summary>
        /// The combo text is parsed as an integer. Text that does not parse, or a value of 0,
        /// leaves iResolution as it was; "300" stores 300. The value is then written to the
        /// registry under the current scanner name, in the shared property list.
        /// </summary>
        private void cboResolution_SelectedIndexChanged(System.Object sender, System.EventArgs e)
        {
            try
            {
                int iNbr = 0;
                int.TryParse(cboResolution.Text, out iNbr);
                if (iNbr != 0)
                    m_ScanProfile.iResolution = iNbr;
                _opDuplexEnabled.sName = "Resolution";
                _opDuplexEnabled.obValue = m_ScanProfile.iResolution;
                _iListProperty.Add(_opDuplexEnabled);
                Global_Class.SetValueToRegistry(m_ScanProfile.sScannerName,_iListProperty);
                
            }
            catch (Exception ex)
            {
                clsException.ShowException(new UnexpectedProSCANException(ex));
            }
        }
        /// <summary>
        /// The TWAIN data source is opened only long enough to set DuplexEnabled, then closed. The
        /// choice is then stored in the registry like the resolution. This also runs for
        /// programmatic changes, such as those made by RefreshScannerOptions. Errors are shown with
        /// the exception text added to the message.
        /// </summary>
        private void chkDuplex_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                Global_Class.twScanner.OpenDataSource();
                m_ScanProfile.bDuplex = chkDuplex.Checked;
                Global_Class.twScanner.DuplexEnabled = m_ScanProfile.bDuplex;
                Global_Class.twScanner.CloseDataSource();
                _opDuplexEnabled.sName = "DuplexEnabled";
                _opDuplexEnabled.obValue = m_ScanProfile.bDuplex;
                _iListProperty.Add(_opDuplexEnabled);
                Global_Class.SetValueToRegistry(m_ScanProfile.sScannerName, _iListProperty);
            }
            catch (Exception ex)
            {
                clsException.ShowException(new UnexpectedProSCANException("Unable to active DuplexMode" + ex));
            }
        }

        /// <summary>
        /// Selects single-page documents with several invoices, hiding the separator and flatbed
        /// panels. The flatbed radio goes back to 19 pixels below the multi-invoice radio.
        /// </summary>
        private void rbMultiInvoiceSinglePage_CheckedChanged(System.Object sender, System.EventArgs e)
        {
            try
            {
                if ((rbMultiInvoiceSinglePage.Checked))
                {
                    m_ScanProfile.oDocumentType = enumScanProfileDocumentType.MultiInvoiceSinglePage;
                    pnlSeparator.Visible = false;
                    pnlFlatBed.Visible = false;
                    rbSingleInvoiceMultiPageFlatBed.Location = new Point(rbMultiInvoiceMultiPage.Location.X, rbMultiInvoiceMultiPage.Location.Y +19); 
                }
            }
            catch (Exception ex)
            {
                clsException.ShowException(new UnexpectedProSCANException(ex));
            }

        }
        private void rbSingleInvoiceMultiPage_CheckedChanged(System.Object sender, System.EventArgs e)
        {
            try
            {
                if ((rbSingleInvoiceMultiPage.Checked))
                {
                    m_ScanProfile.oDocumentType = enumScanProfileDocumentType.SingleInvoiceMultiPage;
                    pnlSeparator.Visible = false;
                    pnlFlatBed.Visible = false;
                    rbSingleInvoiceMultiPageFlatBed.Location = new Point(rbMultiInvoiceMultiPage.Location.X, rbMultiInvoiceMultiPage.Location.Y + 19); 
                }
            }
            catch (Exception ex)
            {
                clsException.ShowException(new UnexpectedProSCANException(ex));
            }
        }
        /// <summary>
        /// Selects multi-page documents split by a separator. It shows the separator panel and
        /// resets cboSeparator to the first row, BlankPage, each time this radio becomes checked.
        /// The flatbed radio moves below the 32-pixel separator panel, to 76 + 19 + 32 = 127.
        /// </summary>
        private void rbMultiInvoiceMultiPage_CheckedChanged(System.Object sender, System.EventArgs e)
        {
            try
            {
                if ((rbMultiInvoiceMultiPage.Checked))
                {
                    m_ScanProfile.oDocumentType = enumScanProfileDocumentType.MultiInvoiceMultiPageWithSeparator;
                    pnlSeparator.Visible = true;
                    pnlFileSystem.Visible = true;
                    pnlFlatBed.Visible = false;
                    cboSeparator.SelectedIndex = 0;
                    m_ScanProfile.oSeparatorType = (enumScanProfileSeparatorType)((DataRowView)cboSeparator.SelectedItem)["SeparatorID"];
                    rbSingleInvoiceMultiPageFlatBed.Location = new Point(rbMultiInvoiceMultiPage.Location.X, rbMultiInvoiceMultiPage.Location.Y + 19 + pnlSeparator.Size.Height); 
                }
            }
            catch (Exception ex)
            {
                clsException.ShowException(new UnexpectedProSCANException(ex));
            }
        }

        /// <summary>
        /// Stores sTemp as the last folder used for adding files. It goes under HKCU, in
        /// Settings\ProSCAN beneath the key at Global_Class.m_sJallavioRegistryLocation. The base
        /// key itself is never created. If it is missing, OpenSubKey returns null, the next call
        /// throws, and the error is reported as UnexpectedProSCANException.
        /// </summary>
        private void SetInitialDirectoryFileProscan(string sTemp)
        {
            try
            {
                RegistryKey JALLAVIO_cle;
                RegistryKey MODULE_cle;
                // The value name is prefixed with the current Jallavio folder, so each folder keeps
                // its own last directory.
                string sValueName = Global_Class.CheckJallavioDossier() + "_Directory";

                //Recuperation du parametrage de Jallavio
                JALLAVIO_cle = Registry.CurrentUser.OpenSubKey(Global_Class.m_sJallavioRegistryLocation, true);
                MODULE_cle = JALLAVIO_cle.OpenSubKey("Settings", true);
                // On a new workstation, Settings and then ProSCAN are created under the Jallavio key
                // before the value is written.
                if ((MODULE_cle == null))
                {
                    //Cas de nouveau poste
                    JALLAVIO_cle.CreateSubKey("Settings");
                    MODULE_cle = JALLAVIO_cle.OpenSubKey("Settings", true);
                }
                MODULE_cle = MODULE_cle.OpenSubKey("ProSCAN", true);
                if ((MODULE_cle == null))
                {
                    //Cas de nouveau poste
                    MODULE_cle = JALLAVIO_cle.OpenSubKey("Settings", true);
                    MODULE_cle.CreateSubKey("ProSCAN");
                    MODULE_cle = MODULE_cle.OpenSubKey("ProSCAN", true);
                }

                MODULE_cle.SetValue(sValueName, sTemp, RegistryValueKind.String);
            }
            catch (ExpectedProSCANException)
            {
                throw;
            }
            catch (UnexpectedProSCANException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }

        }
        /// <summary>
        /// Reads the folder that SetInitialDirectoryFileProscan stored for the current folder. It
        /// returns "" when Settings or ProSCAN does not exist. When the value name is absent,
        /// GetValue gives null, which is returned as it is.
        /// </summary>
        private string GetInitialDirectoryFileProscan()
        {
            /*Récuperation du dernier repertoire */
            RegistryKey JALLAVIO_cle = null;
            RegistryKey MODULE_cle;
            string sDirectory = "";
            try
            {
                string sValueName = Global_Class.CheckJallavioDossier() + "_Directory";
                JALLAVIO_cle = Registry.CurrentUser.OpenSubKey(Global_Class.m_sJallavioRegistryLocation);
                MODULE_cle = JALLAVIO_cle.OpenSubKey("Settings");
                if ((MODULE_cle == null))
                    return "";
                MODULE_cle = MODULE_cle.OpenSubKey("ProSCAN", true);
                if ((MODULE_cle == null))
                    return "";

                sDirectory = (string)MODULE_cle.GetValue(sValueName);
            }
            catch (ExpectedProSCANException)
            {
                throw;
            }
            catch (UnexpectedProSCANException)
            {
                throw;
            }
            catch (Exception)
            {
                // Any other failure, such as a base key that is missing or a stored value that is
                // not a string, deletes the whole ProSCAN subkey under Settings. Every value
                // stored there is lost, not only this one. The method then returns what sDirectory
                // held, usually "".
                try
                {
                    RegistryKey oSettingsKey = Registry.CurrentUser.OpenSubKey(Global_Class.m_sJallavioRegistryLocation + "\\Settings", true);
                    if (oSettingsKey != null)
                        oSettingsKey.DeleteSubKeyTree("ProSCAN");
                }
                catch (Exception)
                {
                }
            }

            return sDirectory;



        }
        /// <summary>
        /// Lets the user pick PDF or TIFF files and appends every selection to sFileList.
        /// Duplicates are not filtered. The dialog starts in the remembered folder, or in c:\ when
        /// there is none or it no longer exists. After OK, the folder of the selection is stored
        /// for the next time. A cancel leaves the list and the registry unchanged.
        /// </summary>
        private void cmdAddFiles_Click(System.Object sender, System.EventArgs e)
        {
            try
            {
                string sPath = "";

                OpenFileDialog oFile = new OpenFileDialog();

                oFile.RestoreDirectory = true;

                oFile.InitialDirectory = GetInitialDirectoryFileProscan();
                if (oFile.InitialDirectory == "" || !Directory.Exists(oFile.InitialDirectory))
                    oFile.InitialDirectory = "c:\\";

                oFile.Multiselect = true;
                oFile.Filter = ("Image Files(*.PDF;*.TIFF;*.TIF)|*.PDF;*.TIFF;*.TIF");
                oFile.FilterIndex = 1;
                if ((m_ScanProfile.sFileList == null))
                    m_ScanProfile.sFileList = new List<string>();

                if (oFile.ShowDialog() == DialogResult.OK)
                {
                    foreach (string sTemp in oFile.FileNames)
                    {
                        m_ScanProfile.sFileList.Add(sTemp);
                    }
                    // Keeps the text up to the last backslash. For C:\Scans\a.tif this stores
                    // C:\Scans.
                    sPath = oFile.FileName.Substring(0, oFile.FileName.LastIndexOf("\\"));

                }

                if (sPath != "")
                    SetInitialDirectoryFileProscan(sPath);

                oFile.Dispose();

                RefreshFileSystemCounter();

            }
            catch (ExpectedProSCANException ep)
            {
                clsException.ShowException((ExpectedProSCANException)ep);
            }
            catch (UnexpectedProSCANException up)
            {
                clsException.ShowException((UnexpectedProSCANException)up);
            }
            catch (Exception gen)
            {
                clsException.ShowException(new UnexpectedProSCANException(gen));
            }
        }
        /// <summary>
        /// Maps the chosen name to a TWAIN source index, makes that source current and stores its
        /// name in the profile. The scanner panel is shown, and its options refreshed, only when
        /// the device is online. An unknown name clears the combo text and hides the panel.
        /// </summary>
        private void cboScanner_SelectedIndexChanged(System.Object sender, System.EventArgs e)
        {
            try
            {
                int iScannerID = 0;
                this.Cursor = Cursors.WaitCursor;
                iScannerID = Global_Class.GetScannerIDByName(cboScanner.Text);
                if (iScannerID != -1)
                {
                    Global_Class.twScanner.SourceIndex = iScannerID;
                    m_ScanProfile.sScannerName = Global_Class.GetCurrentScannerName();

                    if ((Global_Class.IsSelectedScannerOnline()))
                    {
                        pnlScanner.Visible = true;
                        RefreshScannerOptions();
                    }
                    else
                    {
                        pnlScanner.Visible = false;
                    }
                }
                else
                {
                    cboScanner.Text = "";
                    pnlScanner.Visible = false;
                }

                this.Cursor = Cursors.Default;
            }
            catch (ExpectedProSCANException ep)
            {
                clsException.ShowException((ExpectedProSCANException)ep);
            }
            catch (UnexpectedProSCANException up)
            {
                clsException.ShowException((UnexpectedProSCANException)up);
            }
            catch (Exception gen)
            {
                clsException.ShowException(new UnexpectedProSCANException(gen));
            }
        }
        /// <summary>
        /// Stores the chosen separator by casting the row's SeparatorID back to the enum. The
        /// barcode text box is shown only for BarCode.
        /// </summary>
        private void cboSeparator_SelectedIndexChanged(System.Object sender, System.EventArgs e)
        {
            try
            {
                m_ScanProfile.oSeparatorType = (enumScanProfileSeparatorType)((DataRowView)cboSeparator.SelectedItem)["SeparatorID"];
                if (m_ScanProfile.oSeparatorType == enumScanProfileSeparatorType.BarCode)
                {
                    txtBarCode.Visible = true;
                }
                else
                {
                    txtBarCode.Visible = false;
                }
              
            }
            catch (Exception ex)
            {
                clsException.ShowException(new UnexpectedProSCANException(ex));
            }
        }
   

        private void ScanProfileUI_FormClosing(object sender, FormClosingEventArgs e)
        {
            try
            {
                // Closing through the title bar counts as cancel. The source is reset to Unknown
                // so the returned profile cannot be used as a valid scan setup. Next disposes the
                // form, which Mono also reports as the user closing it.
                if (e.CloseReason == CloseReason.UserClosing && !this.IsDisposed)
                {
                    m_ScanProfile.oSource = enumScanProfileSource.Unknown;
                    m_ScanProfile.bCancelPressed = true;
                }
                else
                {
                    // Any other close reason, such as application or Windows shutdown, leaves
                    // bCancelPressed false.
                    m_ScanProfile.bCancelPressed = false;
                }
            }
            catch (Exception ex)
            {
                clsException.ShowException(new UnexpectedProSCANException(ex));
            }

        }

        /// <summary>
        /// Copies the barcode text into the profile on every keystroke. UpdateStep3FromObject
        /// clears it when the stored separator is not BarCode.
        /// </summary>
        private void txtBarCode_TextChanged(object sender, EventArgs e)
        {
            m_ScanProfile.sSpecialBarcode = txtBarCode.Text;
        }


        #endregion

        #region Stamp and flatbed
        /// <summary>
        /// Stamp mode shares the multi-invoice, multi-page document type with the separator option,
        /// but fixes the separator to the stamp. The separator panel stays hidden because there is
        /// nothing to choose.
        /// </summary>
        private void rbTalsatroStamp_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                if ((rbTalsatroStamp.Checked))
                {
                    m_ScanProfile.oDocumentType = enumScanProfileDocumentType.MultiInvoiceMultiPageWithSeparator;
                    m_ScanProfile.oSeparatorType = enumScanProfileSeparatorType.TalsatroStamp;
                    pnlSeparator.Visible = false;
                }
            }
            catch (Exception ex)
            {
                clsException.ShowException(new UnexpectedProSCANException(ex));
            }
        }

        /// <summary>
        /// Works only in flatbed mode and needs a scanner name. It scans into a new GUID-named TIF
        /// in the ProSCAN temporary folder, then runs Global_Class.CleanAndReplaceImage on that
        /// file. The path is kept only if the file still exists afterwards. Every exit path turns
        /// the wait cursor off again, and errors are shown to the user.
        /// </summary>
        private void cmdAddScan_Click(object sender, EventArgs e)
        {
            try
            {
                if ((rbSingleInvoiceMultiPageFlatBed.Checked))
                {

                    /* Création d'un fichier temporaire pour scanner */
                    string sTemporaryFile = Global_Class.m_sProSCANTemporaryDirectory + System.Guid.NewGuid().ToString() + ".TIF";

                    if (m_ScanProfile.sScannerName != "")
                    {
                        try
                        {
                            /* On affiche un indicateur d'occupation */
                            Application.UseWaitCursor = true;

                            /* On Scan The File */
                            ScanOnePageFromScanner(sTemporaryFile);

                            Global_Class.CleanAndReplaceImage(sTemporaryFile);

                             /* On ajoute le fichier avec les autres */
                            if (File.Exists(sTemporaryFile))
                            {
                                m_sScanList.Add(sTemporaryFile);

                            }

                            /* On affiche le nombre de fichier ajouté */
                            RefreshScanCounter();

                            /* Force Refresh The Screen */
                            Application.DoEvents();

                            /* On enlève l'indicateur d'occupation */
                            Application.UseWaitCursor = false;

                        }
                        
                        catch (ExpectedProSCANException)
                        {
                            Application.UseWaitCursor = false;
                            throw;
                        }
                        catch (UnexpectedProSCANException)
                        {
                            Application.UseWaitCursor = false;
                            throw;
                        }
                        catch (Exception ex)
                        {

                            Application.UseWaitCursor = false;

                            // This message reaches the user inside an UnexpectedProSCANException.
                            // The outer catch shows it through clsException.
                            throw new UnexpectedProSCANException(ProSCANTranslations.GetTranslatedString("UnableToScan : " + ex.Message));
                        }
                    }
                    else
                    {
                        throw new ExpectedScanException(ProSCANTranslations.GetTranslatedString("NOSCANSELECTED"));

                    }


                }
            }
            catch (ExpectedProSCANException ep)
            {
                clsException.ShowException((ExpectedProSCANException)ep);
            }
            catch (UnexpectedProSCANException up)
            {
                clsException.ShowException((UnexpectedProSCANException)up);
            }
            catch (Exception gen)
            {
                clsException.ShowException(new UnexpectedProSCANException(gen));
            }
        }

        /// <summary>
        /// The last two statements run on every change, so the scan counter and scan button appear
        /// when flatbed is checked and disappear when another radio takes over. When checked, the
        /// radio sits 19 pixels below the multi-invoice radio. The flatbed panel aligns with the
        /// file panel's x and sits 37 pixels below that radio, at 76 + 37 = 113.
        /// </summary>
        private void rbSingleInvoiceMultiPageFlatBed_CheckedChanged(object sender, EventArgs e)
        {

            try
            {
                if ((rbSingleInvoiceMultiPageFlatBed.Checked))
                {
                    m_ScanProfile.oDocumentType = enumScanProfileDocumentType.SingleInvoiceMultiPageFlatBed;
                    pnlSeparator.Visible = false;
                    pnlFlatBed.Visible = true;
                    rbSingleInvoiceMultiPageFlatBed.Location = new Point(rbMultiInvoiceMultiPage.Location.X, rbMultiInvoiceMultiPage.Location.Y + 19);
                    pnlFlatBed.Location = new Point(pnlFileSystem.Location.X, rbMultiInvoiceMultiPage.Location.Y + 37);
                }

                lblScanCount.Visible = rbSingleInvoiceMultiPageFlatBed.Checked;
                cmdAddScan.Visible = rbSingleInvoiceMultiPageFlatBed.Checked;
            }
            catch (Exception ex)
            {
                clsException.ShowException(new UnexpectedProSCANException(ex));
            }

        }

        /// <summary>
        /// Copies the delete-file choice into bDeleteFile. Any error here is swallowed without
        /// being shown.
        /// </summary>
        private void uxDeleteFile_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                m_ScanProfile.bDeleteFile = uxDeleteFile.Checked;
            }
            catch (Exception)
            {
            }
            
        }

        #endregion
    }
}
