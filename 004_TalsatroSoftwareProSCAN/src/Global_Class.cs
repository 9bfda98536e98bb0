/*
 * Holds the component's shared state in static fields, along with the helpers that use it.
 * PrepareParameters must run before the database and image helpers. It checks required files,
 * creates the working folders, builds the Access or SQL Server connection strings, checks the
 * Jallavio build and loads dossier details and open accounting years into shared fields. The
 * scanner helpers drive the shared VSTwain object twScanner, which is selected by product name,
 * and keep each scanner's chosen settings under a current-user registry key. The remaining helpers
 * check journal and VAT configuration per accounting year, build SQL text, split and merge TIFF
 * pages, build progress step lists and strip strings down to digits or letters.
 */
#region GLOBAL_USING_DIRECTIVES
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Data.OleDb;
using System.Windows.Forms;
using System.Text;
using System.Xml.Serialization;
using System.Reflection;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using Microsoft.Win32;
using Talsatro.Software.ProSCAN.Exceptions;
using Vintasoft.Twain;
using PELMEVEL.TemplateManagement;
using System.ServiceProcess;
using PELMEVEL.Image;
using PELMEVEL.Wrapper;
using System.Security.Cryptography.X509Certificates;
using System.Data.Odbc;
#endregion

namespace Talsatro.Software.ProSCAN
{
    [Serializable]
    static class Global_Class
    {
        #region VSTWAIN VARIABLES
        internal const string m_sVSTwain_User = "Jane Doe";
        internal const string m_sVSTwain_Email = "jane.doe@mail.example";
        internal const string m_sVSTwain_Regcode = "YOUR_VSTWAIN_REGCODE";
        #endregion

        #region VARIABLES

        #region most interesting internal variables
        /// <summary>
        /// Shared trace sink that most helpers here report through. PrepareParameters attaches a
        /// log file listener to it when m_sTraceFile is set.
        /// </summary>
        internal static Tracing trTrace = new Tracing();
        #endregion
        #region Database
        /// <summary>
        /// Filled by PrepareParameters from the DSN, and only for SQL Server connections, so it
        /// stays empty for Access.
        /// </summary>
        internal static string m_sServerName = "";
        /// <summary>
        /// ODBC data source name that RetrieveServerNameFromDSN looks up in the registry to find
        /// the SQL Server host.
        /// </summary>
        internal static string m_sDSN = "";
        /// <summary>
        /// Connection string for the per-dossier database. PrepareParameters builds it, and the
        /// journal, VAT, discount and synchronize helpers open their own connections with it.
        /// </summary>
        internal static string m_sConnectionStringDossier = "";
        /// <summary>
        /// Connection string for the shared common database. PrepareParameters test-opens it, and
        /// GetActiveCompanyWeb reads the Users and CParam tables through it.
        /// </summary>
        internal static string m_sConnectionStringCommon = "";
        /// <summary>
        /// SQL Server only: a server-level connection with no catalog. PrepareParameters opens and
        /// closes it once to test the server and login before either catalog is named.
        /// </summary>
        internal static string m_sConnectionStringNoDB = "";
        /// <summary>
        /// The user ID and password are copied as plain text into each connection string built in
        /// PrepareParameters.
        /// </summary>
        internal static string m_sConnectUserID = "";
        internal static string m_sConnectPassword = "";

        /// <summary>
        /// Path under HKEY_CURRENT_USER. SetValueToRegistry and GetValueToRegistry keep per-scanner
        /// settings below it, in a Settings subkey with one subkey per scanner name.
        /// </summary>
        internal static string m_sJallavioRegistryLocation = "";
        //Dossier
        internal static enumDatabaseConnectionType m_DBConnectionType = enumDatabaseConnectionType.Unknown;
        /// <summary>
        /// Dossier number. It is zero-padded to 3 digits for the Access file name and to 4 digits
        /// for the SQL catalog name, so 7 gives 007soc.mdb or PW0007SOC.
        /// </summary>
        internal static int m_iJallavioDossierID = 0;
        /// <summary>
        /// Requested accounting year ID, compared with the two-digit IDs that PrepareParameters
        /// parses from the A_xx_AParam table names. Unless server processing is on, a value that
        /// matches no open year makes PrepareParameters throw.
        /// </summary>
        internal static int m_iAccountingYear = -1;
        /// <summary>
        /// The dossier name and the VAT fields below are read from the first D_DParam row in
        /// PrepareParameters. The VAT number and VAT format are stored upper-cased.
        /// </summary>
        internal static string m_sJallavioDossierName = "";
        internal static string m_sDossierVATNumber = "";
        internal static string m_sDossierVATFormat = "";
        /// <summary>
        /// Open accounting years found by PrepareParameters, in an array sized to the number found.
        /// It stays null until PrepareParameters has found at least one.
        /// </summary>
        internal static AccountingYear[] m_AccountingYears;
        #endregion
        #region Directories
        //Jallavio
        internal static string m_sJallavioDirectory = "";
        //Processing
        internal static string m_sProSCANTemporaryDirectory = "";
        /// <summary>
        /// Base folder for the Result directory. PrepareParameters places Result inside a Bin
        /// subfolder of this path when one exists.
        /// </summary>
        internal static string m_sProSCANStartupPath = "";
        //Debug
        internal static string m_sProSCANDebugDirectory = "";
        /// <summary>
        /// Set by PrepareParameters to the temporary directory plus Processing and a trailing
        /// separator, for example C:\Tmp\Processing\.
        /// </summary>
        internal static string m_sProSCANProcessingDirectory = "";
        #endregion

        #region ProscanParameters
        internal static Icon m_icApplicationIcon;
        /// <summary>
        /// Log file path. When it is neither null nor empty, PrepareParameters adds it as a file
        /// listener on trTrace before creating any folder.
        /// </summary>
        internal static string m_sTraceFile = "";
        internal static enumTraceType m_iMinimumTraceLevel = enumTraceType.Informational;

        internal static IWin32Window m_iWinOwner;
        internal static ProscanProgress prgProscanProgressBar;

        internal static ProSCANEngineResult m_ProSCANEngineResult = new ProSCANEngineResult();
        /// <summary>
        /// When true, PrepareParameters creates the Debug folder under the temporary directory and
        /// points m_sProSCANDebugDirectory at it.
        /// </summary>
        internal static bool m_bProSCANDebugMode = false;
        /// <summary>
        /// Build number read from the dossier's D_Version table. PrepareParameters accepts only
        /// builds above 3100.
        /// </summary>
        internal static int m_iBuildJallavio = 0;
        /// <summary>
        /// In StartScanning this flag only switches the device's progress indicators on for
        /// multi-page scans. The device UI stays off either way.
        /// </summary>
        internal static bool m_bShowUI = false;
        internal static bool m_bShowInTaskBar = false;
        /// <summary>
        /// When true, PrepareParameters skips the check that m_iAccountingYear names one of the
        /// open years, and any open year is accepted.
        /// </summary>
        internal static bool m_bProSCANServerProcessing = false;
        /// <summary>
        /// Derived from the build number. PrepareParameters throws when it is false, so once that
        /// call has succeeded this flag is true.
        /// </summary>
        internal static bool m_bIsJallavio3SE = false;
        internal static bool m_bCanSelectOCR = false;
        internal static bool m_bCanSelectVerification = false;
        internal static bool m_bIsDemoMode = false;

        internal static string m_sCurrentUser = "";
        internal static enumLanguage m_Language = enumLanguage.English;
        internal static enumProductType m_ProductType = enumProductType.Unknown;
        internal static enumTORLATIXTokenType m_TORLATIXTokenType;

        internal static bool m_bDebugFileDalmeren = false;
        internal static string m_sTestFilesDirectory = "";
        internal static bool m_bAccessGlobalTemplate = false;
        /// <summary>
        /// When true, both progress step lists end with a CreateInvoice step.
        /// </summary>
        internal static bool m_bCreateInvoice = true;

        /// <summary>
        /// The four journal IDs are filled by CheckProScanJournals from the year's A_xx_AParam
        /// table. They stay empty until that check has passed.
        /// </summary>
        internal static string m_sProSCANJrnlID_Sales = "";
        internal static string m_sProSCANJrnlID_CN_Sales = "";
        internal static string m_sProSCANJrnlID_Purchases = "";
        internal static string m_sProSCANJrnlID_CN_Purchases = "";

        /// <summary>
        /// The general account IDs for sales and purchases are filled by CheckProScanJournals from
        /// D_DParam.
        /// </summary>
        internal static string m_sProSCANGnrlID_Sales = "";
        internal static string m_sProSCANGnrlID_Purchases = "";

        internal static DateTime m_dtStart = new DateTime();
        internal static DateTime m_dtEnd = new DateTime();
        #endregion

        #region ImageEngineObject
        /// <summary>
        /// The same licence key is passed to the barcode engine constructor below and to the image
        /// engine constructor in PrepareParameters.
        /// </summary>
        internal static string m_sDalmerenLicenceKey = "YOUR_DALMEREN_LICENCE_KEY";
        /// <summary>
        /// Image engine that PrepareParameters creates only after all of its checks pass.
        /// CleanAndReplaceImage and IsBlankPage both call it, so they need a successful
        /// PrepareParameters first.
        /// </summary>
        internal static ImageEngine ciUtil;
        /// <summary>
        /// Set from the D_DParam CountryID. Codes other than BE, NL, LU, FR and GB set NONE.
        /// </summary>
        internal static PELMEVEL.TemplateManagement.DocumentCountry m_oDocumentCountry = DocumentCountry.NONE;

        /// <summary>
        /// Set to Environment.ProcessorCount at the end of PrepareParameters. It is 1 until then.
        /// </summary>
        internal static int m_iProcessorCount = 1;
        #endregion

        #region BarcodeEngine
        /// <summary>
        /// Created during static initialization. It reads m_sDalmerenLicenceKey, which is declared
        /// above it, and static initializers run in textual order, so moving this field above the
        /// key would pass null.
        /// </summary>
        internal static PELMEVEL.Barcode.BarcodeVALMENOEngine _PELMEVELBarCode = new PELMEVEL.Barcode.BarcodeVALMENOEngine(m_sDalmerenLicenceKey);
        #endregion

        #region Vintasoft Scanner object & settings
        /// <summary>
        /// Shared TWAIN device object used by most scanner helpers below. It is not created in this
        /// class and must be assigned before any of those helpers is called.
        /// </summary>
        internal static VSTwain twScanner;
        internal static TwainGlobalSettings twSettings = new TwainGlobalSettings();
        #endregion

        #region Calvivan Webservice
        internal static string UrlWebServiceCalvivan = "";
        internal static string UserNameCalvivan = "";
        internal static string PasswordCalvivan = "";
        internal static string WorkingDir = "";
        #endregion

        #region Callas
        internal static string ProxyDomain = "";
        internal static string ProxyLogin = "";
        internal static string ProxyPassword = "";
        internal static string ProxyPort = "";
        internal static string ProxyUrl = "";
        internal static bool UseProxy = false;
        /// <summary>
        /// When true, IniProscanProgressWebService leaves out the Dalmeren step on its non-OCR
        /// path.
        /// </summary>
        internal static bool IsDebugFile = false;
        #endregion

        #region WebService

        internal static bool InputMode = false;
        internal static bool ProscanCheckWebService = false;
        /// <summary>
        /// Upper-cased ProSCANWebServiceLicName value read from D_DParam in PrepareParameters.
        /// </summary>
        internal static string FolderNameDalmeren = "";
        internal static DataSet ResultDalmeren = new DataSet();
        internal static ProSCANEngineResultWebService m_ProSCANEngineResultWebService = new ProSCANEngineResultWebService();
        #endregion

        #endregion

        #region Scanner methods

        #region Scanner methods

        /// <summary>
        /// Finds the source index whose product name matches sScannerName, ignoring case by
        /// upper-casing both sides. When no name matches, or the enumeration throws, it returns 0,
        /// so an unknown name selects the first source.
        /// </summary>
        internal static int GetScannerIDByName(string sScannerName)
        {
            try
            {
                // Each product name is traced before it is compared, so the trace lists every
                // source up to and including the match.
                for (int i = 0; i < twScanner.SourcesCount; i++)
                {
                    trTrace.SendTraceMessage(enumTraceType.Informational, "Scanner Found", twScanner.GetSourceProductName(i).ToUpper());
                    if (twScanner.GetSourceProductName(i).ToUpper() == sScannerName.ToUpper())
                    {
                        return i;
                    }
                }
            }
            catch
            {
            }
            // Reached when no name matched and also after any exception, which the empty catch
            // swallows.
            return 0;
        }

        /// <summary>
        /// Returns the product name of the selected source, or an empty string when SourceIndex is
        /// -1. Any failure is wrapped in UnexpectedProSCANException.
        /// </summary>
        internal static string GetCurrentScannerName()
        {
            try
            {
                if (twScanner.SourceIndex != -1)
                {
                    return twScanner.GetSourceProductName(twScanner.SourceIndex);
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
        /// Lists the product names in source index order, so the position of a name in the list is
        /// the index that twScanner.SourceIndex takes for it.
        /// </summary>
        internal static List<string> GetScannerList()
        {
            try
            {
                List<string> oScannerList = new List<string>();
                for (int i = 0; i < twScanner.SourcesCount; i++)
                {
                    trTrace.SendTraceMessage(enumTraceType.Informational, "Scanner Found", twScanner.GetSourceProductName(i).ToUpper());
                    oScannerList.Add(twScanner.GetSourceProductName(i));
                }
                return oScannerList;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }

        /// <summary>
        /// Opens the selected source, reads DeviceOnline and closes the source again. Any failure
        /// to open it or to read its state is reported as false rather than thrown. After a
        /// successful open, each return path closes the source, so callers get it back closed.
        /// </summary>
        internal static bool IsSelectedScannerOnline()
        {
            try
            {
                twScanner.OpenDataSource();
            }
            catch (Exception ex)
            {
                // The open itself failed, so there is nothing to close before returning false.
                trTrace.SendTraceMessage(enumTraceType.Warning, "Failed OpenDataSource, " + twScanner.GetSourceProductName(twScanner.SourceIndex) + " not online", ex.Message);
                return false;
            }
            try
            {
                if (twScanner.DeviceOnline)
                {
                    trTrace.SendTraceMessage(enumTraceType.Informational, "Scanner Online", twScanner.GetSourceProductName(twScanner.SourceIndex));
                    twScanner.CloseDataSource();
                    return true;
                }
                else
                {
                    trTrace.SendTraceMessage(enumTraceType.Warning, "Failed Online-test, " + twScanner.GetSourceProductName(twScanner.SourceIndex) + " not online", twScanner.ErrorCode + "\n" + twScanner.ErrorString);
                    twScanner.CloseDataSource();
                    return false;
                }
            }
            catch (Exception ex)
            {
                trTrace.SendTraceMessage(enumTraceType.Warning, "Failed Online-test, " + twScanner.GetSourceProductName(twScanner.SourceIndex) + " not online", ex.Message);
                // Closes only when the source is still open, so the method returns with it closed
                // whichever step failed.
                if (twScanner.DataSourceState != DataSourceState.Closed)
                {
                    twScanner.CloseDataSource();
                }
                return false;
            }
        }

        /// <summary>
        /// Convenience overload that passes a 0 to 10000 range. An UnexpectedProSCANException from
        /// the inner call passes through without being wrapped again.
        /// </summary>
        internal static MyDataTable GetScannerResolutionDataTable()
        {
            try
            {
                return GetScannerResolutionDataTable(0, 10000);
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
        /// Builds a one-column Int32 table holding three rows: 200, 240 and 300.
        /// </summary>
        internal static MyDataTable GetScannerResolutionDataTable(int iMinimumResolution, int iMaximumResolution)
        {
            try
            {
                MyDataTable oResolutions = new MyDataTable();
                oResolutions.Clear();
                if (oResolutions.Columns.Count == 0)
                {
                    oResolutions.Columns.Add("Resolution", System.Type.GetType("System.Int32"));
                }
                DataRow oRow;
                oRow = oResolutions.NewRow();
                // The string values are converted to Int32 by the column's data type when they are
                // stored, so each row holds a number.
                oRow["Resolution"] = "200";
                oResolutions.Rows.Add(oRow);
                oRow = oResolutions.NewRow();
                oRow["Resolution"] = "240";
                oResolutions.Rows.Add(oRow);
                oRow = oResolutions.NewRow();
                oRow["Resolution"] = "300";
                oResolutions.Rows.Add(oRow);
                return oResolutions;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }

        /// <summary>
        /// Opens the selected source and reports duplex support as any Duplex mode other than None,
        /// then closes the source. Unlike IsSelectedScannerOnline, exceptions from the device are
        /// not caught here and reach the caller.
        /// </summary>
        internal static bool IsSelectedScannerDuplex()
        {
            twScanner.OpenDataSource();
            if (twScanner.Duplex == DuplexMode.None)
            {
                trTrace.SendTraceMessage(enumTraceType.Informational, "No Duplex Support for : " + twScanner.GetSourceProductName(twScanner.SourceIndex));
                twScanner.CloseDataSource();
                return false;
            }
            else
            {
                trTrace.SendTraceMessage(enumTraceType.Warning, "Duplex Support Found for : " + twScanner.GetSourceProductName(twScanner.SourceIndex));
                twScanner.CloseDataSource();
                return true;
            }
        }

        /// <summary>
        /// Saves each property as a string value under
        /// HKCU\&lt;m_sJallavioRegistryLocation&gt;\Settings\&lt;scanner name&gt;, creating the
        /// Settings and scanner subkeys when they are missing. Any failure, including a missing
        /// base key, is traced and returns false instead of throwing.
        /// </summary>
        internal static bool SetValueToRegistry(string sScannerName, List<ExtendedProperty> iListProperty)
        {
            try
            {
                RegistryKey rkJallavio = Registry.CurrentUser.OpenSubKey(m_sJallavioRegistryLocation, true);
                RegistryKey rkParent = rkJallavio.OpenSubKey("Settings", true);
                if (rkParent == null)
                {
                    // The result of CreateSubKey is discarded and the key is reopened writable.
                    // The scanner subkey below is created the same way.
                    rkJallavio.CreateSubKey("Settings");
                    rkParent = rkJallavio.OpenSubKey("Settings", true);
                }
                rkParent = rkParent.OpenSubKey(sScannerName, true);
                if (rkParent == null)
                {
                    // rkParent is null at this point, so Settings is reopened before the scanner
                    // subkey is created under it.
                    rkParent = rkJallavio.OpenSubKey("Settings", true);
                    rkParent.CreateSubKey(sScannerName);
                    rkParent = rkParent.OpenSubKey(sScannerName, true);
                }
                foreach (ExtendedProperty oProp in iListProperty)
                {
                    // Values are written with RegistryValueKind.String, so true is stored as True
                    // and 1000 as 1000. GetValueToRegistry parses them back with bool.TryParse and
                    // int.TryParse.
                    rkParent.SetValue(oProp.sName, oProp.obValue, RegistryValueKind.String);
                }
                return true;
            }
            catch (Exception ex)
            {
                trTrace.SendTraceMessage(enumTraceType.Warning, "Error in SetValueToRegistry with scanner : " + sScannerName + ex.Message);
                return false;
            }
        }
        /// <summary>
        /// Reads the settings saved by SetValueToRegistry and applies them to twScanner. It returns
        /// false when the Settings key or the scanner key is missing or anything throws, and true
        /// otherwise, even when none of the values was present.
        /// </summary>
        internal static bool GetValueToRegistry(string sScannerName, bool bIsOnePage)
        {
            try
            {
                RegistryKey rkJallavio = Registry.CurrentUser.OpenSubKey(m_sJallavioRegistryLocation);
                RegistryKey rkParent = rkJallavio.OpenSubKey("Settings");
                if (rkParent == null)
                {
                    return false;
                }
                rkParent = rkParent.OpenSubKey(sScannerName, true);
                if (rkParent == null)
                {
                    return false;
                }
                int iValue = 0;
                bool bValue = false;
                string sValue = "";
                // A value is applied only when it is present. A value that fails to parse still
                // applies the TryParse default, so a MaxImages of abc sets MaxImages to 0 and an
                // unreadable bool sets false.
                sValue = (string)rkParent.GetValue("DisableAfterAcquire");
                if (sValue != null)
                {
                    bool.TryParse(sValue, out bValue);
                    twScanner.DisableAfterAcquire = bValue;
                }
                // The multi-page settings MaxImages, FeederEnabled, AutoFeed and XferCount are
                // skipped for one-page scans, which matches what LoadScannerParameters saves for
                // that mode.
                if (!bIsOnePage)
                {
                    sValue = (string)rkParent.GetValue("MaxImages");
                    if (sValue != null)
                    {
                        int.TryParse(sValue, out iValue);
                        twScanner.MaxImages = iValue;
                    }
                }
                sValue = (string)rkParent.GetValue("Resolution");
                if (sValue != null)
                {
                    int.TryParse(sValue, out iValue);
                    twScanner.Resolution = iValue;
                }
                sValue = (string)rkParent.GetValue("TiffMultiPage");
                if (sValue != null)
                {
                    bool.TryParse(sValue, out bValue);
                    twScanner.TiffMultiPage = bValue;
                }
                if (!bIsOnePage)
                {
                    sValue = (string)rkParent.GetValue("FeederEnabled");
                    if (sValue != null)
                    {
                        bool.TryParse(sValue, out bValue);
                        twScanner.FeederEnabled = bValue;
                    }
                    sValue = (string)rkParent.GetValue("AutoFeed");
                    if (sValue != null)
                    {
                        bool.TryParse(sValue, out bValue);
                        twScanner.AutoFeed = bValue;
                    }
                    sValue = (string)rkParent.GetValue("XferCount");
                    if (sValue != null)
                    {
                        int.TryParse(sValue, out iValue);
                        twScanner.XferCount = iValue;
                    }
                }
                sValue = (string)rkParent.GetValue("DuplexEnabled");
                if (sValue != null)
                {
                    bool.TryParse(sValue, out bValue);
                    twScanner.DuplexEnabled = bValue;
                }
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Applies the standard settings to twScanner one at a time, collects the ones that took in
        /// a list of ExtendedProperty, and finally saves that list to the registry through
        /// SetValueToRegistry. Each property is added to the list before its device setter runs and
        /// is removed again in that setter's catch, so a setting the device rejects is left out of
        /// the saved values.
        /// </summary>
        internal static void LoadScannerParameters(string sScannername, ScanProfile m_ScanProfile, bool bIsOnePage)
        {
            List<ExtendedProperty> iListProperty = new List<ExtendedProperty>();
            // Each setting has its own ExtendedProperty object, so removing one after a failure
            // does not affect any other entry in the list.
            ExtendedProperty oProp = new ExtendedProperty();
            ExtendedProperty oExtendedProp1 = new ExtendedProperty();
            ExtendedProperty oExtendedProp2 = new ExtendedProperty();
            ExtendedProperty oExtendedProp3 = new ExtendedProperty();
            ExtendedProperty oExtendedProp4 = new ExtendedProperty();
            ExtendedProperty oExtendedProp5 = new ExtendedProperty();
            ExtendedProperty oExtendedProp6 = new ExtendedProperty();
            ExtendedProperty oExtendedProp7 = new ExtendedProperty();
            ExtendedProperty oExtendedProp8 = new ExtendedProperty();
            #region Misc
            try
            {
                oProp.sName = "DisableAfterAcquire";
                oProp.obValue = true;
                iListProperty.Add(oProp);
                twScanner.DisableAfterAcquire = true;
            }
            catch (Exception ex)
            {
                trTrace.SendTraceMessage(enumTraceType.Error, "Function : DisableAfterAcquire " + m_ScanProfile.sScannerName, ex.Message);
                iListProperty.Remove(oProp);
            }
            if (!bIsOnePage)
            {
                try
                {
                    oExtendedProp1.sName = "MaxImages";
                    oExtendedProp1.obValue = 1000;
                    iListProperty.Add(oExtendedProp1);
                    twScanner.MaxImages = 1000;
                }
                catch (Exception ex)
                {
                    trTrace.SendTraceMessage(enumTraceType.Error, "Function : MaxImages " + m_ScanProfile.sScannerName, ex.Message);
                    iListProperty.Remove(oExtendedProp1);
                }
            }

            #endregion

            #region Scanner Settings Resolution

            try
            {
                // A profile resolution from 200 to 300 inclusive is used as given. Any other value
                // is replaced by a resolution that the device offers.
                if (m_ScanProfile.iResolution <= 300 && m_ScanProfile.iResolution >= 200)
                {
                    oExtendedProp2.sName = "Resolution";
                    oExtendedProp2.obValue = m_ScanProfile.iResolution;
                    iListProperty.Add(oExtendedProp2);
                    twScanner.Resolution = m_ScanProfile.iResolution;
                }
                else
                {
                    #region  Resolution is not defined in the ScanProfile by Input
                    // The loop does not stop at the first match, so the last offered resolution in
                    // the 200 to 300 range wins: offered 150, 200, 300 and 600 gives 300. Removing
                    // before adding keeps a single Resolution entry. If no offered value is in
                    // range, nothing is set and the profile keeps its value.
                    foreach (int iResolution in twScanner.GetResolutions())
                    {
                        if (iResolution >= 200 && iResolution <= 300)
                        {
                            twScanner.Resolution = iResolution;
                            m_ScanProfile.iResolution = iResolution;
                            iListProperty.Remove(oExtendedProp2);
                            oExtendedProp2.sName = "Resolution";
                            oExtendedProp2.obValue = iResolution;
                            iListProperty.Add(oExtendedProp2);
                        }
                    }

                }
                #endregion
            }
            catch
            {
                // Runs only when the first attempt threw. It repeats the search with a wider 200
                // to 400 range and again keeps the last match, which it also writes back into the
                // profile.
                try
                {
                    foreach (int iResolution in twScanner.GetResolutions())
                    {
                        if (iResolution >= 200 && iResolution <= 400)
                        {
                            iListProperty.Remove(oExtendedProp2);
                            oExtendedProp2.sName = "Resolution";
                            oExtendedProp2.obValue = iResolution;
                            iListProperty.Add(oExtendedProp2);
                            System.Diagnostics.Trace.WriteLine(iResolution.ToString());
                            twScanner.Resolution = iResolution;
                            m_ScanProfile.iResolution = iResolution;
                        }
                    }
                    ;
                }
                catch (Exception ex)
                {
                    trTrace.SendTraceMessage(enumTraceType.Error, "Resolution is not capability .The defaultresolution : 240 :  " + ex.Message);
                }
                oExtendedProp2.sName = "Resolution";
                oExtendedProp2.obValue = "240";
                iListProperty.Add(oExtendedProp2);
            }
            #endregion

            #region Tiff Image Saving Settings
            try
            {
                oExtendedProp5.sName = "TiffMultiPage";
                oExtendedProp5.obValue = false;
                iListProperty.Add(oExtendedProp5);
                twScanner.TiffMultiPage = false;
            }
            catch (Exception ex)
            {
                trTrace.SendTraceMessage(enumTraceType.Error, "Function : TiffMultiPage " + m_ScanProfile.sScannerName, ex.Message);
                iListProperty.Remove(oExtendedProp5);
            }
            #endregion

            #region Scanner Settings Feeder
            // Feeder settings apply only to multi-page scans and only when the device reports a
            // feeder. If reading FeederPresent throws, all three feeder settings are skipped.
            if (!bIsOnePage)
            {
                try
                {
                    if (twScanner.FeederPresent == true)
                    {
                        try
                        {
                            oExtendedProp3.sName = "FeederEnabled";
                            oExtendedProp3.obValue = true;
                            iListProperty.Add(oExtendedProp3);
                            twScanner.FeederEnabled = true;
                        }
                        catch (Exception ex)
                        {
                            iListProperty.Remove(oExtendedProp3);
                            trTrace.SendTraceMessage(enumTraceType.Error, "Function : FeederEnabled: " + m_ScanProfile.sScannerName, ex.Message);
                        }
                        try
                        {
                            oExtendedProp6.sName = "AutoFeed";
                            oExtendedProp6.obValue = true;
                            iListProperty.Add(oExtendedProp6);
                            twScanner.AutoFeed = true;
                        }
                        catch (Exception ex)
                        {
                            iListProperty.Remove(oExtendedProp6);
                            trTrace.SendTraceMessage(enumTraceType.Error, "Function : AutoFeed: " + m_ScanProfile.sScannerName, ex.Message);
                        }
                        try
                        {
                            oExtendedProp4.sName = "XferCount";
                            oExtendedProp4.obValue = -1;
                            iListProperty.Add(oExtendedProp4);
                            // In TWAIN, an XferCount of -1 asks the source to transfer every page
                            // it has.
                            twScanner.XferCount = -1;
                        }
                        catch (Exception ex)
                        {
                            trTrace.SendTraceMessage(enumTraceType.Error, "Function : XferCount: " + m_ScanProfile.sScannerName, ex.Message);
                            iListProperty.Remove(oExtendedProp4);
                        }
                    }
                }
                catch (Exception ex)
                {
                    trTrace.SendTraceMessage(enumTraceType.Error, "Function : FeederPresent: " + m_ScanProfile.sScannerName, ex.Message);
                }
            }

            #endregion

            #region Scanner Settings Duplex


            // The enable path has no try, so an exception from DuplexEnabled = true leaves this
            // method and the registry save never runs. The disable path traces the error and drops
            // the entry instead.
            if (m_ScanProfile.bDuplex)
            {
                oExtendedProp7.sName = "DuplexEnabled";
                oExtendedProp7.obValue = true;
                iListProperty.Add(oExtendedProp7);
                twScanner.DuplexEnabled = true;
            }
            else
            {
                try
                {
                    oExtendedProp7.sName = "DuplexEnabled";
                    oExtendedProp7.obValue = false;
                    iListProperty.Add(oExtendedProp7);
                    twScanner.DuplexEnabled = false;
                }
                catch (Exception ex)
                {
                    trTrace.SendTraceMessage(enumTraceType.Error, "Function : DuplexEnabled: " + m_ScanProfile.sScannerName, ex.Message);
                    iListProperty.Remove(oExtendedProp7);
                }
            }
            #endregion

            #region Scanner Feeder Property
            try
            {
                // FeederLoaded is only read, as a probe. Its entry stays in the list with the
                // value true when the read succeeds and is removed when the read throws.
                oExtendedProp8.sName = "FeederLoaded";
                oExtendedProp8.obValue = true;
                iListProperty.Add(oExtendedProp8);
                if (twScanner.FeederLoaded) { }
            }
            catch (Exception ex)
            {
                trTrace.SendTraceMessage(enumTraceType.Error, "Function :FeederLoaded : " + m_ScanProfile.sScannerName, ex.Message);
                iListProperty.Remove(oExtendedProp8);
            }
            #endregion

            #region Look at the result
            // The bool result is ignored, so a registry failure shows up only in the trace.
            SetValueToRegistry(m_ScanProfile.sScannerName, iListProperty);
            #endregion
        }
        /// <summary>
        /// Prepares the device for a scan in this order: start it, close any open source, select
        /// the profile's scanner by name, open the source, then set UI, unit, pixel type and TIFF
        /// compression. Most steps trace their own failure and continue, and the method returns
        /// true whenever it completes. Because the source is found through GetScannerIDByName, an
        /// unknown scanner name selects source 0.
        /// </summary>
        internal static bool StartScanning(ScanProfile m_ScanProfile, bool bIsOnePage)
        {
            try
            {
                // A failure of StartDevice is ignored and the later steps still run.
                twScanner.StartDevice();
            }
            catch (Exception)
            {
            }
            #region Close datasource if open
            // A source left open by an earlier call is closed first, so the source selected below
            // is opened fresh.
            try
            {
                if (twScanner.DataSourceState != DataSourceState.Closed)
                {
                    twScanner.CloseDataSource();
                }
            }
            catch (Exception ex)
            {
                trTrace.SendTraceMessage(enumTraceType.Warning, "Error During Close DataSource " + m_ScanProfile.sScannerName, ex.Message);
            }
            #endregion
            #region Open the datasource   
            // SourceIndex is set outside any try, so an exception here leaves the method before
            // the source is opened.
            twScanner.SourceIndex = GetScannerIDByName(m_ScanProfile.sScannerName);
            trTrace.SendTraceMessage(enumTraceType.Informational, "Opening Datasource " + m_ScanProfile.sScannerName);
            try
            {
                twScanner.AutoCleanBuffer = true;
            }
            catch (Exception ex)
            {
                trTrace.SendTraceMessage(enumTraceType.Error, "Function :AutoCleanBuffer " + m_ScanProfile.sScannerName, ex.Message);
            }
            try
            {
                // A failed open is only traced, and the method carries on with the settings below.
                twScanner.OpenDataSource();
            }
            catch (Exception ex)
            {
                trTrace.SendTraceMessage(enumTraceType.Error, "Function : OpenDataSource" + m_ScanProfile.sScannerName, ex.Message);
            }
            #endregion

            #region UI display
            trTrace.SendTraceMessage(enumTraceType.Informational, "Set UI Options for " + m_ScanProfile.sScannerName);
            // All three branches turn the device's own UI off. Only the progress indicators
            // differ: they are shown for one-page scans or when m_bShowUI is set.
            if (bIsOnePage)
            {
                twScanner.ShowUI = false;
                twScanner.ShowIndicators = true;
            }
            else if (m_bShowUI)
            {
                twScanner.ShowUI = false;
                twScanner.ShowIndicators = true;
            }
            else
            {
                twScanner.ShowUI = false;
                twScanner.ShowIndicators = false;
            }
            #endregion

            #region Misc
            trTrace.SendTraceMessage(enumTraceType.Informational, "Set Misc Options for " + m_ScanProfile.sScannerName);
            #region Set scanner settings Unit of Measure
            try
            {
                // Unit, pixel type and compression are each guarded on their own, so a device that
                // refuses one of them still receives the others.
                twScanner.UnitOfMeasure = UnitOfMeasure.Inches;
            }
            catch (Exception ex)
            {
                trTrace.SendTraceMessage(enumTraceType.Error, "Function : UnitOfMeasure " + m_ScanProfile.sScannerName, ex.Message);
            }
            #endregion

            #region Set scanner settings Pixels
            trTrace.SendTraceMessage(enumTraceType.Informational, "Set PixelType RGB for " + m_ScanProfile.sScannerName);
            try
            {
                twScanner.PixelType = PixelType.RGB;
            }
            catch (Exception ex)
            {
                trTrace.SendTraceMessage(enumTraceType.Error, "Function : PixelType " + m_ScanProfile.sScannerName, ex.Message);
            }
            #endregion

            #region Set Tiff Image Compression
            try
            {
                twScanner.TiffCompression = TiffCompression.Group4;
            }
            catch (Exception ex)
            {
                trTrace.SendTraceMessage(enumTraceType.Error, "Function : TiffCompression " + m_ScanProfile.sScannerName, ex.Message);
            }
            #endregion

            #endregion

            return true;
        }

        #endregion

        #endregion

        #region TORLATIX Token
        /// <summary>
        /// Reads StartupPath\FREngine\FREngine.ini until the first line that contains
        /// PROTECTIONTYPE= in any case, and maps the text after it to File, Hardlock or Server. A
        /// missing file, no such line, or any other value gives Unknown. Read errors are wrapped in
        /// UnexpectedProSCANException.
        /// </summary>
        internal static enumTORLATIXTokenType GetTORLATIXTokenType()
        {
            try
            {
                string sFileName = System.Windows.Forms.Application.StartupPath + "\\FREngine\\FREngine.ini";
                if (!File.Exists(sFileName))
                {
                    return enumTORLATIXTokenType.Unknown;
                }
                StreamReader textReader = File.OpenText(sFileName);
                string sLine = "";
                string sValue = "";
                while ((sLine = textReader.ReadLine()) != null)
                {
                    if (sLine.ToUpper().Contains("PROTECTIONTYPE="))
                    {
                        // The offset 15 is the length of PROTECTIONTYPE=, so
                        // ProtectionType=Hardlock yields Hardlock, which upper-cases to HARDLOCK.
                        sValue = sLine.Substring(sLine.ToUpper().LastIndexOf("PROTECTIONTYPE=") + 15);
                        switch (sValue.ToUpper())
                        {
                            // The first matching line decides, even when its value is
                            // unrecognised, because every case returns.
                            case "FILE":
                                #region FILE
                                textReader.Close();
                                return enumTORLATIXTokenType.File;
                                #endregion
                            case "HARDLOCK":
                                #region HARDLOCK
                                textReader.Close();
                                return enumTORLATIXTokenType.Hardlock;
                                #endregion
                            case "SERVER":
                                #region SERVER
                                textReader.Close();
                                return enumTORLATIXTokenType.Server;
                                #endregion
                            default:
                                textReader.Close();
                                return enumTORLATIXTokenType.Unknown;
                        }
                    }
                }
                textReader.Close();
                return enumTORLATIXTokenType.Unknown;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException("Unable to retrieve Abby Token " + ex);
            }

        }


        /// <summary>
        /// Returns the text after SERVERNAME= from the last line that starts with that key in any
        /// case, so ServerName=LIC01 gives LIC01. It returns an empty string when the file or the
        /// key is missing.
        /// </summary>
        internal static string GetTORLATIXTokenServerName()
        {
            try
            {
                string sFileName = System.Windows.Forms.Application.StartupPath + "\\FREngine\\FREngine.ini";
                if (!File.Exists(sFileName))
                {
                    return "";
                }
                StreamReader textReader = File.OpenText(sFileName);
                string sLine = "";
                string sValue = "";
                while ((sLine = textReader.ReadLine()) != null)
                {
                    if (sLine.ToUpper().Contains("SERVERNAME="))
                    {
                        // LastIndexOf returning 0 means the key starts the line and does not
                        // appear again later in it. A line such as ;ServerName=X has the key at
                        // position 1 and is skipped.
                        if (sLine.ToUpper().LastIndexOf("SERVERNAME=") == 0)
                        {
                            sValue = sLine.Substring(sLine.ToUpper().LastIndexOf("SERVERNAME=") + 11);
                        }
                    }
                }
                textReader.Close();
                return sValue;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException("Unable to retrieve Server Name" + ex);
            }

        }

        /// <summary>
        /// Returns the number after the last TCPIPPORT= found anywhere in a line, in any case. It
        /// returns 3825 when the file, the key or a parseable number is missing, so TcpIpPort=4000
        /// gives 4000 and TcpIpPort=abc gives 3825.
        /// </summary>
        internal static int GetTORLATIXTokenServerPort()
        {
            try
            {
                string sFileName = System.Windows.Forms.Application.StartupPath + "\\FREngine\\FREngine.ini";
                if (!File.Exists(sFileName))
                {
                    return 3825;
                }
                StreamReader textReader = File.OpenText(sFileName);
                string sLine = "";
                string sValue = "";
                int iValue = 0;
                while ((sLine = textReader.ReadLine()) != null)
                {
                    if (sLine.ToUpper().Contains("TCPIPPORT="))
                    {
                        // The offset 10 is the length of TCPIPPORT=. Later matches overwrite
                        // earlier ones.
                        sValue = sLine.Substring(sLine.ToUpper().LastIndexOf("TCPIPPORT=") + 10);
                    }
                }
                textReader.Close();
                if (int.TryParse(sValue, out iValue))
                {
                    return iValue;
                }
                else
                {
                    return 3825;
                }
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException("Unable to retrieve Token Server port " + ex);
            }

        }
        #endregion

        #region PrepareParameters
        /// <summary>
        /// Must run before the database and image helpers, because it sets the connection strings,
        /// the dossier fields, m_AccountingYears and ciUtil that they read. The stages run in a
        /// fixed order, and the first failure stops the rest. ExpectedProSCANException and
        /// UnexpectedProSCANException pass through unchanged, and any other exception is traced and
        /// wrapped.
        /// </summary>
        internal static void PrepareParameters()
        {
            try
            {
                // Becomes true when one of the open years found below has the ID in
                // m_iAccountingYear.
                bool bCheckYear = false;

                #region Check Files
                // Runs first, before any folder, listener or connection is touched.
                Check_Required_Files _CheckRequiredFiles = new Check_Required_Files();
                _CheckRequiredFiles.Check_Files_For_Scanning();
                _CheckRequiredFiles = null;
                #endregion

                #region Setup Trace file
                if (m_sTraceFile != "" && m_sTraceFile != null)
                {
                    trTrace.AddLogFileListener(m_sTraceFile);
                }
                #endregion

                #region Create Directories

                #region ProSCAN Result Directory
                #region Attempt to set to a directory next to the bin - change the : USE Bin Folder
                string sResultDirectory = m_sProSCANStartupPath;
                // Result goes under StartupPath\Bin\Result\ when a Bin folder exists and under
                // StartupPath\Result\ otherwise. Either folder is created when missing.
                if (System.IO.Directory.Exists(sResultDirectory + "\\Bin"))
                {
                    sResultDirectory = sResultDirectory + "\\Bin" + @"\Result\";
                    #region Create Result directory if it doesn't exist
                    if (!Directory.Exists(sResultDirectory))
                    {
                        System.IO.Directory.CreateDirectory(sResultDirectory);
                    }
                    #endregion
                }
                else
                {
                #endregion
                    sResultDirectory = sResultDirectory + @"\Result\";
                    #region Create Result directory if it doesn't exist
                    if (!Directory.Exists(sResultDirectory))
                    {
                        System.IO.Directory.CreateDirectory(sResultDirectory);
                    }
                    #endregion
                }
                #endregion

                #region Create Debug directory if it doesn't exist
                // Debug and Processing are appended to m_sProSCANTemporaryDirectory without a
                // separator, so that path must end with one: C:\Tmp\ gives C:\Tmp\Debug\. Outside
                // debug mode, m_sProSCANDebugDirectory keeps its previous value.
                if (m_bProSCANDebugMode)
                {
                    if (!Directory.Exists(m_sProSCANTemporaryDirectory + "Debug"))
                    {
                        System.IO.Directory.CreateDirectory(m_sProSCANTemporaryDirectory + "Debug");
                    }
                    m_sProSCANDebugDirectory = m_sProSCANTemporaryDirectory + @"Debug\";
                }
                #endregion

                #region Create Processing directory if it doesn't exist
                if (!Directory.Exists(m_sProSCANTemporaryDirectory + "Processing"))
                {
                    System.IO.Directory.CreateDirectory(m_sProSCANTemporaryDirectory + "Processing");
                }
                m_sProSCANProcessingDirectory = m_sProSCANTemporaryDirectory + "Processing" + Path.DirectorySeparatorChar;
                #endregion

                #endregion

                #region Determine Database type
                // A single OleDbConnection is reused, and its connection string is swapped between
                // the test opens below.
                OleDbConnection oCon = new OleDbConnection();
                switch (m_DBConnectionType)
                {
                    // An Unknown connection type stops preparation here with an expected parameter
                    // error.
                    case enumDatabaseConnectionType.Unknown:
                        throw new ExpectedParamException("NO DATABASE");
                    case enumDatabaseConnectionType.Access:
                        #region Access DataBase
                        // For Access, common.mdb and the dossier file both sit in
                        // m_sJallavioDirectory, which must end with a separator, and share the
                        // Weldetec.mdw workgroup file. The dossier file name is the 3-digit padded
                        // ID plus soc.mdb, so ID 12 gives 012soc.mdb.
                        m_sConnectionStringCommon = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + m_sJallavioDirectory + "common.mdb; Jet OLEDB:System Database=" + m_sJallavioDirectory + "Weldetec.mdw;User Id=" + m_sConnectUserID + ";Password=" + m_sConnectPassword;
                        m_sConnectionStringDossier = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + m_sJallavioDirectory + ZeroUp(m_iJallavioDossierID, 3) + "soc.mdb; Jet OLEDB:System Database=" + m_sJallavioDirectory + "Weldetec.mdw;" + "User Id=" + m_sConnectUserID + ";Password =" + m_sConnectPassword;
                        #endregion
                        break;
                    case enumDatabaseConnectionType.SQL:
                        #region SQL Server
                        // For SQL Server, the host comes from the DSN's registry entry. An empty
                        // result means no DSN key was found in any of the registry locations
                        // checked.
                        m_sServerName = RetrieveServerNameFromDSN(m_sDSN);
                        if (m_sServerName == "")
                        {
                            throw new ExpectedParamException("Unable to retrieve server from DSN");
                        }

                        m_sConnectionStringCommon = "Provider=SQLOLEDB;Data Source=" + m_sServerName + ";Initial Catalog=PWCOMMON;User Id=" + m_sConnectUserID + ";Password=" + m_sConnectPassword + ";";
                        // The dossier catalog is PW plus the 4-digit padded ID plus SOC, so ID 12
                        // gives PW0012SOC. The common catalog is PWCOMMON.
                        m_sConnectionStringDossier = "Provider=SQLOLEDB;Data Source=" + m_sServerName + ";Initial Catalog=PW" + ZeroUp(m_iJallavioDossierID, 4) + "SOC;User Id=" + m_sConnectUserID + ";Password=" + m_sConnectPassword + ";";
                        m_sConnectionStringNoDB = "Provider=SQLOLEDB;Data Source=" + m_sServerName + ";User Id=" + m_sConnectUserID + ";Password=" + m_sConnectPassword + ";";
                        // Opened and closed before either catalog is named, so a wrong server or
                        // login fails here before any catalog is tried.
                        oCon.ConnectionString = m_sConnectionStringNoDB;
                        oCon.Open();
                        oCon.Close();
                        #endregion
                        break;
                }
                // Both connection types test the common connection. After that, the connection
                // points at the dossier database for the rest of the method.
                oCon.ConnectionString = m_sConnectionStringCommon;
                oCon.Open();
                oCon.Close();
                oCon.ConnectionString = m_sConnectionStringDossier;
                
                #endregion

                #region Open connection to common and checkversion
                // Reads Build from the dossier's D_Version table. With no rows, m_iBuildJallavio
                // keeps its earlier value, which is 0 by default, and the build check below fails.
                oCon.Open();
                OleDbCommand oVersCmd = new OleDbCommand("Select [Build] From [D_Version]", oCon);
                OleDbDataReader oVersRead = oVersCmd.ExecuteReader();
                if (oVersRead.HasRows)
                {
                    oVersRead.Read();
                    m_iBuildJallavio = (int)Nz(oVersRead["Build"], 0);
                    oVersRead.Close();
                }

                // Only builds above 3100 pass: 3100 is rejected and 3101 is accepted.
                m_bIsJallavio3SE = (m_iBuildJallavio > 3100);

                if (!m_bIsJallavio3SE)
                {
                    throw new ExpectedParamException("This component can only be used for Jallavio version 3.0.802 and up");
                }
                #endregion

                #region Retrieve Accounting Year IDs
                // iCounter counts the open years stored so far and is also the next free slot in
                // iYears.
                int iCounter = 0;
                // The per-year queries run on this second connection while the reader over the
                // table names stays open on oCon.
                OleDbConnection oYearCon = new OleDbConnection(m_sConnectionStringDossier);
                oYearCon.Open();
                // Fixed buffer of 100 slots. A 101st open year would overrun it and end in
                // UnexpectedProSCANException.
                AccountingYear[] iYears = new AccountingYear[100];
                string sSql = "";
                // Always true at this point, because the build check above throws otherwise.
                if (m_bIsJallavio3SE)
                {
                    #region Retrieve ProSCAN Webservice user, Vatnumber, Country                    
                    // Only the first D_DParam row is read. With no rows, all of these dossier
                    // fields keep their previous values.
                    string sCommand = "Select Name,CountryID,VATNum,VATFormat,ProSCANWebServiceLicName From [D_DParam]";
                    OleDbCommand oCom = new OleDbCommand(sCommand, oCon);
                    OleDbDataReader QryD_DParam = oCom.ExecuteReader();
                    if (QryD_DParam.HasRows)
                    {
                        QryD_DParam.Read();
                        m_sJallavioDossierName = (string)Nz(QryD_DParam["Name"], "");
                        m_sDossierVATFormat = QryD_DParam["VATFormat"].ToString().ToUpper();
                        m_sDossierVATNumber = QryD_DParam["VATNum"].ToString().ToUpper();
                        FolderNameDalmeren = QryD_DParam["ProSCANWebServiceLicName"].ToString().ToUpper();
                        switch (QryD_DParam["CountryID"].ToString())
                        {
                            case "BE":
                                m_oDocumentCountry = DocumentCountry.Belgium;
                                break;
                            case "NL":
                                m_oDocumentCountry = DocumentCountry.Netherlands;
                                break;
                            case "LU":
                                m_oDocumentCountry = DocumentCountry.LUXEMBURG;
                                break;
                            case "FR":
                                m_oDocumentCountry = DocumentCountry.France;
                                break;
                            case "GB":
                                m_oDocumentCountry = DocumentCountry.UK;
                                break;
                            default:
                                m_oDocumentCountry = DocumentCountry.NONE;
                                break;
                        }
                        QryD_DParam.Close();
                    }
                    #endregion

                    #region Retrieve Access Year From DB
                    // Both queries list the dossier's tables whose names start with A_ and end
                    // with AParam, in descending name order, from the Access or SQL Server system
                    // catalog.
                    switch (m_DBConnectionType)
                    {
                        case enumDatabaseConnectionType.Access:
                            sSql = "Select name From msysobjects Where type = 1 and left(Name,2) = 'A_' and right(name,6) = 'AParam' order by name desc";
                            break;
                        case enumDatabaseConnectionType.SQL:
                            sSql = "Select name From sysobjects Where xtype = 'U' and left(Name,2) = 'A_' and right(name,6) = 'AParam' order by name desc";
                            break;
                        default:
                            break;
                    }
                    OleDbCommand oCmd = new OleDbCommand(sSql, oCon);
                    OleDbDataReader QryA_AParam = oCmd.ExecuteReader();
                    while (QryA_AParam.Read())
                    {
                        // An AParam table counts as an open year when it has a row with
                        // ClosingFinal = 0. Only the first such row is read, for its AcctingYear
                        // name.
                        OleDbCommand oYearCmd = new OleDbCommand("Select * From " + QryA_AParam["Name"] + " Where ClosingFinal = 0", oYearCon);
                        OleDbDataReader QryA_AccountingYear = oYearCmd.ExecuteReader();
                        if (QryA_AccountingYear.HasRows)
                        {
                            QryA_AccountingYear.Read();
                            iYears[iCounter] = new AccountingYear();
                            // The ID comes from the two characters after A_, and the prefix is the
                            // first five characters, so A_05_AParam gives ID 5 and prefix A_05_. A
                            // non-numeric pair gives ID 0.
                            int.TryParse(QryA_AParam["Name"].ToString().Substring(2, 2), out iYears[iCounter].iID);
                            iYears[iCounter].sName = (string)Nz(QryA_AccountingYear["AcctingYear"], "");
                            iYears[iCounter].sPrefix = QryA_AParam["Name"].ToString().Substring(0, 5);
                            if (m_iAccountingYear == iYears[iCounter].iID)
                            {
                                bCheckYear = true;
                            }
                            iCounter += 1;
                        }
                        QryA_AccountingYear.Close();
                    }
                    #endregion
                }
                oYearCon.Close();
                oCon.Close();

                // Interactive runs need the requested year to be among the open years, while
                // server processing accepts any of them.
                if ((m_bProSCANServerProcessing == false) && (bCheckYear == false))
                {
                    throw new ExpectedParamException("Invalid AccountingYear " + m_iAccountingYear.ToString());
                }

                // Copies the used slots into an array of exactly that size. When no year was
                // found, m_AccountingYears keeps whatever an earlier call left in it, and the
                // check below throws only if that is null or empty.
                if (iCounter != 0)
                {
                    m_AccountingYears = new AccountingYear[iCounter];
                    for (int i = 0; i < iCounter; i++)
                    {
                        m_AccountingYears[i] = iYears[i];
                    }
                }
                if (m_AccountingYears == null || m_AccountingYears.Length == 0)
                {
                    throw new ExpectedParamException("No Accounting Years Found");
                }
                #endregion

                // These two steps run only after every check above has passed, so a failed call
                // leaves ciUtil unset unless an earlier call created it.
                m_iProcessorCount = Environment.ProcessorCount;
                ciUtil = new ImageEngine(m_sDalmerenLicenceKey);

            }
            catch (ExpectedProSCANException)
            {
                // ExpectedProSCANException and its subclasses, such as ExpectedParamException,
                // reach the caller unchanged.
                throw;
            }
            catch (UnexpectedProSCANException)
            {
                throw;
            }
            catch (Exception ex)
            {
                // Any other failure, for example an OleDb open that fails, is traced and wrapped
                // with its message.
                trTrace.SendTraceMessage(enumTraceType.Error, "Error During PrepareParameters", ex.Message);
                throw new UnexpectedProSCANException("Error During PrepareParameters : " + ex.Message, ex);
            }
        }
        #endregion

        #region Tiff Methods

        #region  Method for Getting A Specific Page In A Tiff Image And Save as In memory MemoryStream
        /// <summary>
        /// Returns a new stream holding page pageNumber (0-based) of the file as a single-frame
        /// TIFF, or traces and returns null when loading, selecting or saving fails. The caller
        /// owns the stream and closes it, as MergeTiffFiles does.
        /// </summary>
        internal static MemoryStream GetTiffSpecificPage(string FileName, int pageNumber)
        {
            trTrace.SendTraceMessage(enumTraceType.Informational, "Getting Page " + pageNumber.ToString() + " of " + FileName);
            try
            {
                System.Drawing.Image img = System.Drawing.Image.FromFile(FileName);
                MemoryStream YourImageStream = null;
                YourImageStream = new MemoryStream();
                // For a TIFF, the first frame dimension is the page dimension. pageNumber indexes
                // into it, so an index past the last page throws and the method returns null.
                Guid objGuid = img.FrameDimensionsList[0];
                FrameDimension objDimension = new FrameDimension(objGuid);
                img.SelectActiveFrame(objDimension, pageNumber);
                // Saved through a copy of the frame: libgdiplus writes no readable TIFF from one frame of a multi-page image.
                using (System.Drawing.Bitmap page = new System.Drawing.Bitmap(img)) page.Save(YourImageStream, ImageFormat.Tiff);
                img.Dispose();
                return YourImageStream;
            }
            catch (Exception)
            {
                trTrace.SendTraceMessage(enumTraceType.Error, "Error Getting Page " + pageNumber.ToString() + " of " + FileName);
                return null;
            }
        }
        #endregion

        #region  Method for Getting A Specific Page In A Tiff Image And Save as In memory Image
        /// <summary>
        /// Selects a page the same way as GetTiffSpecificPage but returns the Image itself with
        /// that frame active. Image.FromFile keeps the file locked until the returned image is
        /// disposed, so the caller must dispose it.
        /// </summary>
        internal static System.Drawing.Image GetTiffSpecificPageToImage(string FileName, int pageNumber)
        {
            trTrace.SendTraceMessage(enumTraceType.Informational, "Getting Page " + pageNumber.ToString() + " of " + FileName);
            try
            {
                System.Drawing.Image img = System.Drawing.Image.FromFile(FileName);
                Guid objGuid = img.FrameDimensionsList[0];
                FrameDimension objDimension = new FrameDimension(objGuid);
                img.SelectActiveFrame(objDimension, pageNumber);
                return img;
            }
            catch (Exception)
            {
                trTrace.SendTraceMessage(enumTraceType.Error, "Error Getting Page " + pageNumber.ToString() + " of " + FileName);
                return null;
            }
        }
        #endregion

        #region checkTiffImageProfile
        /// <summary>
        /// Returns the number of frames in the first frame dimension. A missing file raises
        /// ExpectedScanException, which passes through, and decoding errors are wrapped together
        /// with the file name.
        /// </summary>
        internal static int GetTiffNumOfPages(string FileName)
        {
            try
            {
                int iValue = 0;
                if (!File.Exists(FileName))
                {
                    throw new ExpectedScanException("The file : " + FileName + "does not exist !");
                }
                trTrace.SendTraceMessage(enumTraceType.Informational, "Getting Pagecount of " + FileName);
                System.Drawing.Image tiff = System.Drawing.Image.FromFile(FileName);
                Guid objGuid = tiff.FrameDimensionsList[0];
                FrameDimension objDimension = new FrameDimension(objGuid);
                iValue = tiff.GetFrameCount(objDimension);
                trTrace.SendTraceMessage(enumTraceType.Informational, "Pagecount of " + FileName + " is " + iValue.ToString());
                tiff.Dispose();
                return iValue;
            }
            catch (ExpectedProSCANException)
            {
                throw;
            }
            catch (Exception ex)
            {                
                throw new UnexpectedProSCANException("Error GetTiffNumOfPages : " + FileName, ex);
            }
        }
        #endregion

        #endregion

        #region Event Log methods

        #region My WriteToEventLog
        /// <summary>
        /// Writes one entry to the event log under the source sAppName, registering that source in
        /// sLogName first when it does not exist yet. Any failure, including a lack of rights to
        /// create the source, is swallowed.
        /// </summary>
        internal static void WriteToEventLog(string sEntry, string sAppName, System.Diagnostics.EventLogEntryType eEventType, string sLogName)
        {
            EventLog oLog = new EventLog();

            try
            {
                if (!EventLog.SourceExists(sAppName))
                {
                    EventLog.CreateEventSource(sAppName, sLogName);
                }
                oLog.Source = sAppName;
                oLog.WriteEntry(sEntry, eEventType);
            }
            catch
            {
            }
        }
        #endregion

        #endregion

        #region FindProcess
        /// <summary>
        /// True when any process on sComputerName has the given name, compared upper-cased.
        /// ProcessName carries no .exe extension, so pass winword rather than winword.exe.
        /// </summary>
        internal static bool FindProcess(string sProcessName, string sComputerName)
        {
            try
            {
                Process[] processlist = Process.GetProcesses(sComputerName);
                foreach (Process theprocess in processlist)
                {
                    if (theprocess.ProcessName.ToUpper() == sProcessName.ToUpper())
                    {
                        return true;
                    }
                }
                return false;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }
        #endregion

        #region FindService
        /// <summary>
        /// Compares against each service's display name, not its service name, and ignores case by
        /// upper-casing both sides.
        /// </summary>
        internal static bool FindService(string sServiceName)
        {
            try
            {
                ServiceController[] processlist = ServiceController.GetServices();
                foreach (ServiceController theprocess in processlist)
                {
                    if (sServiceName.ToUpper() == theprocess.DisplayName.ToUpper())
                    {
                        return true;
                    }
                }
                return false;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }
        #endregion

        #region Some Usefull methods

        #region GetCurrentClassName
        /// <summary>
        /// Get the name of the current class
        /// </summary>       
        internal static string GetCurrentClassName()
        {
            try
            {
                // Frame 0 is this method and frame 1 is its caller, so frame 2 is the caller's
                // caller. When that frame is Tracing.SendTraceMessage, one more frame is skipped
                // to reach the code that sent the trace. The result is the type name followed by a
                // dot.
                System.Diagnostics.StackFrame stackFrame = new System.Diagnostics.StackFrame(2, true);
                if (stackFrame.GetMethod().ReflectedType.Name + "." + stackFrame.GetMethod().Name == "Tracing.SendTraceMessage")
                {
                    stackFrame = new System.Diagnostics.StackFrame(3, true);
                }
                return (stackFrame.GetMethod().ReflectedType.Name + ".");
            }
            catch (Exception ex)
            {
                // A failure comes back as a text marker instead of an exception.
                return ("UNABLE TO RETRIEVE FUNCTIONNAME : " + ex.Message);
            }
        }
        #endregion

        #region GetCurrentFunctionName
        /// <summary>
        /// Get the name of the current function
        /// </summary>       
        internal static string GetCurrentFunctionName()
        {
            try
            {
                // Walks the frames the same way as GetCurrentClassName but returns Type.Method,
                // for example Global_Class.PrepareParameters.
                System.Diagnostics.StackFrame stackFrame = new System.Diagnostics.StackFrame(2, true);
                if (stackFrame.GetMethod().ReflectedType.Name + "." + stackFrame.GetMethod().Name == "Tracing.SendTraceMessage")
                {
                    stackFrame = new System.Diagnostics.StackFrame(3, true);
                }
                return (stackFrame.GetMethod().ReflectedType.Name + "." + stackFrame.GetMethod().Name);
            }
            catch (Exception ex)
            {
                return ("UNABLE TO RETRIEVE FUNCTIONNAME : " + ex.Message);
            }
        }
        #endregion

        #region SQLBool
        /// <summary>
        /// Returns "1" when the value is true or equal to 1, otherwise "0".
        /// </summary>     
        /// <param name="value">The value to convert.</param>
        /// <returns>"1" or "0".</returns> 
        internal static string SQLBool(object value)
        {
            try
            {
                if (value != null)
                {
                    // The type is matched by its full name, so other types such as decimal or byte
                    // give 0. Strings must be exactly 1, so true or 1.0 as text also give 0.
                    switch (value.GetType().ToString())
                    {
                        case "System.String":
                            if ((string)value == "1") return "1";
                            break;
                        case "System.Int32":
                            if ((int)value == 1) return "1";
                            break;
                        case "System.Double":
                            if ((Double)value == 1) return "1";
                            break;
                        case "System.Single":
                            if ((float)value == 1) return "1";
                            break;
                        case "System.Int64":
                            if ((Int64)value == 1) return "1";
                            break;
                        case "System.Int16":
                            if ((Int16)value == 1) return "1";
                            break;
                        case "System.Boolean":
                            if ((bool)value) return "1";
                            break;
                    }
                }
                return "0";
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }
        #endregion

        #region ConHak
        /// <summary>
        /// Changes each occurrence of a single quote to two single quotes.
        /// </summary>
        /// <param name="value">The value to use, Example when using ' in questionsafe('I','re'), value is 'I''re'</param>
        /// <returns>A string in which any occurrence of a single quote has been changed to two single quotes.</returns>       
        internal static string ConHak(string value)
        {
            try
            {
                // A null value throws here, and the exception is wrapped in
                // UnexpectedProSCANException.
                return value.Replace("'", "''");
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }
        #endregion

        #region SQLDate
        internal static string SQLDate(DateTime value)
        {
            try
            {
                // Builds a SQL Server convert with style 101, which is month/day/year, from the
                // date part only and without zero padding: month 3, day 5 gives '3/5/' followed by
                // the year. The time of day is dropped.
                string sDay = value.Day.ToString();
                string sMonth = value.Month.ToString();
                string sYear = value.Year.ToString();
                return String.Format("convert(datetime,'{0}/{1}/{2}',101)", sMonth, sDay, sYear);
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }

        }
        #endregion

        #region SQL
        /// <summary>
        /// SQL converts the passed in parameter to its text for an SQL statement. In straight text
        /// each occurrence of a ' character is changed to two of them.
        /// </summary>      
        /// <param name="value">The value to use, Example when using ' in questionsafe('I','re'), value is 'I''re'</param>
        /// <returns>The SQL text for the value, or "Null".</returns>       
        internal static string SQL(object value)
        {
            if (value == null) { return "Null"; }
            try
            {
                // Strings are escaped but not quoted, so the caller supplies the surrounding
                // quotes. Numbers, booleans and dates are emitted bare.
                switch (value.GetType().ToString())
                {

                    case "System.String":
                        return ConHak((string)value);

                    case "System.Boolean":
                        return SQLBool(value);

                    case "System.Int32":
                        return value.ToString();

                    case "System.Double":
                        // A double is formatted in the current culture and a decimal comma is
                        // turned into a point: 21.5 under a comma culture prints as 21,5 and
                        // becomes 21.5. A Single uses the invariant culture directly.
                        String test = value.ToString();
                        value = test.Replace(',', '.');
                        return value.ToString();

                    case "System.Single":
                        return ((Single)value).ToString(System.Globalization.CultureInfo.InvariantCulture);

                    case "System.Int64":
                        return value.ToString();

                    case "System.Int16":
                        return value.ToString();

                    case "System.DateTime":
                        return SQLDate((DateTime)value);
                    // Unlisted types such as decimal give the literal Null, and so does any
                    // conversion error caught below.
                    default:
                        return "Null";
                }
            }
            catch (Exception ex)
            {
                trTrace.SendTraceMessage(enumTraceType.Error, "Error in value convertion for SQL query", ex.Message);
                return "Null";
            }
        }
        #endregion

        #region Nz
        /// <summary>
        /// Picks a default by the runtime type of value and delegates to the two-argument overload.
        /// A null value throws on GetType and is wrapped, and unlisted types return the text Null
        /// instead of the value.
        /// </summary>
        internal static object Nz(object value)
        {
            try
            {
                switch (value.GetType().ToString())
                {
                    case "System.String":
                        return Nz(value, "");
                    case "System.DBNull":
                        return Nz(value, "");
                    case "System.Boolean":
                        return Nz(value, false);
                    case "System.Int32":
                        return Nz(value, 0);
                    case "System.Double":
                        return Nz(value, 0D);
                    case "System.Single":
                        return Nz(value, 0F);
                    case "System.Int64":
                        return Nz(value, 0L);
                    case "System.Int16":
                        return Nz(value, (short)0);
                    case "System.DateTime":
                        return Nz(value, "");
                    default:
                        return "Null";
                }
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
        /// Returns value unless it is null, DBNull or an empty string; in that case valueIfNull is
        /// returned. When valueIfNull is also null, an empty value chosen by type is returned.
        /// Nz(DBNull.Value, 0) gives 0, Nz("", "n/a") gives n/a, Nz(5, 0) gives 5 and
        /// Nz(DBNull.Value, null) gives an empty string.
        /// </summary>
        internal static object Nz(object value, object valueIfNull)
        {
            try
            {
                object emptyValue = null;
                // When both arguments are null, GetType below throws and the caller gets an
                // UnexpectedProSCANException.
                if (value == null)
                {
                    emptyValue = valueIfNull;
                }
                else
                {
                    emptyValue = value;
                }
                // Maps the type of value, or of valueIfNull when value is null, to its empty
                // value. Strings, DBNull and unlisted types map to an empty string, numbers to 0
                // and DateTime to DBNull.
                switch (emptyValue.GetType().ToString())
                {
                    case "System.String":
                    case "System.DBNull":
                        emptyValue = "";
                        break;
                    case "System.Boolean":
                        emptyValue = false;
                        break;
                    case "System.Int32":
                    case "System.Double":
                    case "System.Single":
                    case "System.Int64":
                    case "System.Int16":
                        emptyValue = 0;
                        break;
                    case "System.DateTime":
                        emptyValue = DBNull.Value;
                        break;
                    default:
                        emptyValue = "";
                        break;
                }

                if (value != null && value != DBNull.Value)
                {
                    // Only values whose type maps to an empty string, meaning strings and unlisted
                    // types, are tested for emptiness. A numeric 0 or false is returned as it is.
                    if (emptyValue.GetType().ToString() == "System.String")
                    {
                        if (value.Equals(emptyValue))
                        {
                            if (valueIfNull != null)
                            {
                                return valueIfNull;
                            }
                        }
                        return value;
                    }
                    return value;
                }
                else
                {
                    if (valueIfNull != null)
                    {

                        return valueIfNull;
                    }
                    return emptyValue;
                }
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }
        #endregion

        #region CheckJallavioDossier
        internal static string CheckJallavioDossier()
        {
            try
            {
                // Returns the dossier ID padded to four digits, so 7 gives 0007.
                return ZeroUp(m_iJallavioDossierID, 4).ToString();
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

        #region CheckProScanParameters
        internal static void CheckProScanParameters(enumDocumentBatchType oBatchType, int iAccountingYear)
        {
            try
            {
                // Journals are checked before VAT codes, so a missing journal is reported first.
                // Configuration gaps from either check arrive as ExpectedProscanOcrEngineException
                // and pass through.
                CheckProScanJournals(oBatchType, iAccountingYear);
                CheckProScanStandardVatCodes(oBatchType, iAccountingYear);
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

        #region CheckProScanJournals
        /// <summary>
        /// Reads the two general accounts from D_DParam and the four journal IDs from the year's
        /// A_xx_AParam table, using the first row of each. It throws an
        /// ExpectedProscanOcrEngineException naming the first empty value and fills the shared
        /// fields from a table only after all of that table's values have passed.
        /// </summary>
        internal static void CheckProScanJournals(enumDocumentBatchType oBatchType, int iAccountingYear)
        {
            OleDbConnection myConnection = new OleDbConnection(m_sConnectionStringDossier);
            OleDbCommand SQLQuery = new OleDbCommand();
            OleDbDataReader reader = null;
            try
            {
                myConnection.Open();

                SQLQuery = new OleDbCommand("Select ProscanGnrlID,ProscanGnrlID_Sale From D_DParam", myConnection);
                reader = SQLQuery.ExecuteReader();
                reader.Read();
                // ToString of a DBNull gives an empty string, so a NULL column fails this test
                // just like an empty one.
                if (reader["ProscanGnrlID"].ToString() == "" | reader["ProscanGnrlID"].ToString() == null)
                {
                    throw new ExpectedProscanOcrEngineException("Standard ProSCAN General Account for purchases not configured correctly");
                }
                if (reader["ProscanGnrlID_Sale"].ToString() == "" | reader["ProscanGnrlID_Sale"].ToString() == null)
                {
                    throw new ExpectedProscanOcrEngineException("Standard ProSCAN General Account for sales not configured correctly");
                }
                m_sProSCANGnrlID_Purchases = reader["ProscanGnrlID"].ToString();
                m_sProSCANGnrlID_Sales = reader["ProscanGnrlID_Sale"].ToString();
                reader.Close();

                // The table name is A_ plus the year padded to two digits, so year 5 reads
                // A_05_AParam.
                SQLQuery = new OleDbCommand("Select [ProscanJrnlID],[ProscanJrnlIDCN],[ProscanJrnlID_Sale],[ProscanJrnlIDCN_Sale] From A_" + ZeroUp(iAccountingYear, 2) + "_AParam", myConnection);
                reader = SQLQuery.ExecuteReader();
                reader.Read();
                if (reader["ProscanJrnlID"].ToString() == "" | reader["ProscanJrnlID"].ToString() == null)
                {
                    throw new ExpectedProscanOcrEngineException("Standard ProSCAN Invoice Journal for purchases not configured correctly");
                }
                if (reader["ProscanJrnlIDCN"].ToString() == "" | reader["ProscanJrnlIDCN"].ToString() == null)
                {
                    throw new ExpectedProscanOcrEngineException("Standard ProSCAN Credit Note Journal for purchases not configured correctly");
                }
                if (reader["ProscanJrnlID_Sale"].ToString() == "" | reader["ProscanJrnlID_Sale"].ToString() == null)
                {
                    throw new ExpectedProscanOcrEngineException("Standard ProSCAN Invoice Journal for sales not configured correctly");
                }
                if (reader["ProscanJrnlIDCN_Sale"].ToString() == "" | reader["ProscanJrnlIDCN_Sale"].ToString() == null)
                {
                    throw new ExpectedProscanOcrEngineException("Standard ProSCAN Credit Note Journal for sales not configured correctly");
                }
                m_sProSCANJrnlID_Purchases = reader["ProscanJrnlID"].ToString();
                m_sProSCANJrnlID_CN_Purchases = reader["ProscanJrnlIDCN"].ToString();
                m_sProSCANJrnlID_Sales = reader["ProscanJrnlID_Sale"].ToString();
                m_sProSCANJrnlID_CN_Sales = reader["ProscanJrnlIDCN_Sale"].ToString();
                reader.Close();
                myConnection.Close();
            }
            catch (ExpectedProSCANException)
            {
                // Configuration errors reach the caller exactly as they were thrown.
                throw;
            }
            catch (Exception ex)
            {
                // Other failures close the reader and the connection before wrapping. Examples are
                // a missing A_xx_AParam table, or a table with no rows, where reading a column
                // after a failed Read throws.
                if (reader != null)
                {
                    reader.Close();
                }
                myConnection.Close();
                throw new UnexpectedProSCANException(ex);
            }
        }
        #endregion

        #region CheckProScanStandardVatCodes
        /// <summary>
        /// For each VAT rate in use for the batch type, requires exactly two rows in
        /// A_xx_ProScanVatCodes with AcctType 0, the matching JrnlType and that rate. Any other
        /// count, including zero or three, throws ExpectedProscanOcrEngineException naming the
        /// rate.
        /// </summary>
        internal static void CheckProScanStandardVatCodes(enumDocumentBatchType oBatchType, int iAccountingYear)
        {
            int iJrnltype = 0;
            int iCounter = 0;
            try
            {
                OleDbConnection myConnection = new OleDbConnection(m_sConnectionStringDossier);
                OleDbCommand SQLQuery = new OleDbCommand();
                OleDbDataReader reader;
                List<double> dblRates = new List<double>();
                dblRates = GetVatRates(oBatchType, iAccountingYear);
                double dblCode;
                // Batch types other than Sales and Purchases leave JrnlType at 0.
                switch (oBatchType)
                {
                    case enumDocumentBatchType.Sales:
                        iJrnltype = (int)enumInvoiceType.Sales; //Market
                        break;
                    case enumDocumentBatchType.Purchases:
                        iJrnltype = (int)enumInvoiceType.Purchase; //Bought
                        break;
                }
                myConnection.Open();
                foreach (double dbl in dblRates)
                {
                    dblCode = dbl;
                    iCounter = 0;

                    // The rate is written through SQL(), which prints a point decimal, so 21.0
                    // renders as 21 and 5.5 as 5.5.
                    SQLQuery = new OleDbCommand("Select * From A_" + ZeroUp(iAccountingYear, 2) + "_ProScanVatCodes Where AcctType = 0 and JrnlType = " + iJrnltype.ToString() + " and VatRate = " + SQL(dblCode),
                    myConnection);
                    reader = SQLQuery.ExecuteReader();
                    if (reader.HasRows)
                    {
                        while (reader.Read())
                        {
                            iCounter += 1;
                        };
                    }
                    reader.Close();
                    // With one row for rate 21, for example, this throws "VATCodes for vatrate 21
                    // not configured correctly".
                    if (iCounter != 2)
                    {
                        throw new ExpectedProscanOcrEngineException("VATCodes for vatrate " + dblCode.ToString() + " not configured correctly");
                    }
                }
                myConnection.Close();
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

        #region GetVatRates
        /// <summary>
        /// Returns the distinct visible VAT rates with JrnlSubType 1 from the year's A_xx_VatCode
        /// table, highest first, using JrnlType 1 for sales and 2 for purchases. Any other batch
        /// type leaves the query empty, so the execute fails and is wrapped.
        /// </summary>
        internal static List<double> GetVatRates(enumDocumentBatchType oBatchType, int iAccountingYear)
        {
            try
            {
                List<double> dblRates = new List<double>();
                string strSQL = "";
                double dblResult = 0;
                switch (oBatchType)
                {
                    case enumDocumentBatchType.Sales:
                        #region sales
                        strSQL = "Select distinct(VatRate) as VatRate From A_" + ZeroUp(iAccountingYear, 2) + "_VatCode "
                                               + "Where Invisible = 0 and JrnlType = 1 and JrnlSubType = 1 Order by VatRate DESC";
                        break;
                    #endregion
                    case enumDocumentBatchType.Purchases:
                        #region purchase
                        strSQL = "Select distinct(VatRate) as VatRate From A_" + ZeroUp(iAccountingYear, 2) + "_VatCode "
                                              + "Where Invisible = 0 and JrnlType = 2 and JrnlSubType = 1 Order by VatRate DESC";
                        break;
                        #endregion
                }

                OleDbConnection myConnection = new OleDbConnection(m_sConnectionStringDossier);
                OleDbCommand SQLQuery = new OleDbCommand(strSQL, myConnection);
                myConnection.Open();
                OleDbDataReader reader = SQLQuery.ExecuteReader();

                while (reader.Read())
                {
                    // Each rate goes through text and is parsed in the current culture. Rows that
                    // do not parse as a double are skipped.
                    if (double.TryParse(reader["VatRate"].ToString(), out dblResult))
                    {
                        dblRates.Add(dblResult);
                    }
                }
                myConnection.Close();
                return dblRates;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }
        #endregion

        #region GetDiscountType
        /// <summary>
        /// Returns an open reader over D_DueTable holding the discount terms of the given supplier
        /// or customer ID, already advanced to the first row when there is one.
        /// CommandBehavior.CloseConnection means that closing the reader also closes its
        /// connection, so the caller must close it.
        /// </summary>
        internal static OleDbDataReader GetDiscountType(string sFirm, enumInvoiceType eType)
        {
            try
            {
                string SQLrequest = "";
                if (eType == enumInvoiceType.Purchase)
                {
                    SQLrequest = "SELECT DiscountRate,DiscountDelay,DiscountType FROM D_DueTable where DueDateID =(SELECT DueDateID FROM D_AcctSupplier where SuppID = ? )";
                }
                if (eType == enumInvoiceType.Sales)
                {
                    SQLrequest = "SELECT DiscountRate,DiscountDelay,DiscountType FROM D_DueTable where DueDateID =(SELECT DueDateID FROM D_AcctCustomer where CustID = ? )";
                }
                OleDbConnection myConnection = new OleDbConnection(Global_Class.m_sConnectionStringDossier);
                OleDbCommand SQLQuery = new OleDbCommand(SQLrequest, myConnection);
                // OleDb binds parameters by position, so @Firm is only a label for the single ?
                // placeholder. A null ID is sent as an empty string.
                SQLQuery.Parameters.AddWithValue("@Firm", sFirm ?? "");
                myConnection.Open();
                OleDbDataReader reader = SQLQuery.ExecuteReader(CommandBehavior.CloseConnection);
                if (reader.HasRows)
                {
                    reader.Read();
                    return reader;
                }
                return reader;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }

        #endregion

        /// <summary>
        /// Creates or overwrites sFileName with the bytes. A null array throws and is wrapped.
        /// </summary>
        internal static void SaveByteArrayToDisk(byte[] bArray, string sFileName)
        {
            try
            {
                System.IO.FileStream oStream = new System.IO.FileStream(sFileName, System.IO.FileMode.Create);
                oStream.Write(bArray, 0, bArray.Length);
                oStream.Close();
                bArray = null;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }

        #region ZeroUp
        /// <summary>
        /// Left-pads the decimal text of iIn with zeros to iNum characters: (7, 4) gives 0007 and
        /// (12345, 4) stays 12345. A negative number is padded in front of its sign, so (-5, 3)
        /// gives 0-5.
        /// </summary>
        internal static string ZeroUp(int iIn, int iNum)
        {
            try
            {
                return ZeroUp(iIn.ToString(), iNum);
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
        /// Strings at least iNum long are returned unchanged and never truncated. A null strIn
        /// throws and is wrapped.
        /// </summary>
        internal static string ZeroUp(string strIn, int iNum)
        {
            try
            {
                if (strIn.Length < iNum)
                {
                    return new string('0', iNum - strIn.Length) + strIn;
                }
                else
                {
                    return strIn;
                }
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }
        #endregion

        /// <summary>
        /// Runs the image engine's DocumentRepair on the file with automatic colour and rotation.
        /// ciUtil must already exist; PrepareParameters creates it, and otherwise the call throws
        /// and is wrapped with the file name.
        /// </summary>
        internal static void CleanAndReplaceImage(string sFileName)
        {
            try
            {
                trTrace.SendTraceMessage(enumTraceType.Informational, "Clean file " + sFileName);
                ciUtil.DocumentRepair(sFileName, ImageEngineBase.colorType.autoColor, ImageEngineBase.autoRotateType.autoRotateAll, ImageEngine.imageType.None);
            }
            catch (ExpectedProSCANException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException("Error with DocumentRepair : " + sFileName, ex);
            }
        }
        /// <summary>
        /// Delegates to ciUtil, so it also needs PrepareParameters to have created the engine.
        /// </summary>
        internal static bool IsBlankPage(string sFileName)
        {
            try
            {
                trTrace.SendTraceMessage(enumTraceType.Informational, "IsBlankPage " + sFileName);
                return ciUtil.IsBlankPage(sFileName);
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }

        /// <summary>
        /// True only for the three lines Table VAT, Table Total and Table Discount, matched exactly
        /// and case-sensitively.
        /// </summary>
        internal static bool UseFieldLine(string sLine)
        {
            bool bReturn = false;
            switch (sLine)
            {
                case "Table VAT":
                    bReturn = true;
                    break;
                case "Table Total":
                    bReturn = true;
                    break;
                case "Table Discount":
                    bReturn = true;
                    break;
            }


            return bReturn;
        }

        /// <summary>
        /// True only for the twelve header names whose case sets bReturn, matched exactly and
        /// case-sensitively. The other listed names and any unlisted name give false.
        /// </summary>
        internal static bool UseFieldHeader(string sHeader)
        {
            bool bReturn = false;
            switch (sHeader)
            {
                case "OwnerID":
                    break;
                case "FirmID":
                    break;
                case "SupplierID":
                    break;
                case "FirmName":
                    break;
                case "InvoiceType":
                    bReturn = true;
                    break;
                case "IsInvoice":
                    break;
                case "Payment Reference":
                    bReturn = true;
                    break;
                case "Invoice Date":
                    bReturn = true;
                    break;
                case "Due Date":
                    bReturn = true;
                    break;
                case "Invoice Number":
                    bReturn = true;
                    break;
                case "Invoice PO Number":
                    break;
                case "Invoice Order Number":
                    break;
                case "Invoice Currency":
                    bReturn = true;
                    break;
                case "Invoice DeliveryNote":
                    break;
                case "Reference":
                    bReturn = true;
                    break;
                case "Reference2":
                    break;
                case "Deposit":
                    break;
                case "DepositBack":
                    break;
                case "Points":
                    break;
                case "CountFirms":
                    break;
                case "VATNumber":
                    break;
                case "Phone":
                    break;
                case "AccountNumber":
                    break;
                case "ClearingNumber":
                    break;
                case "VAT Percentage":
                    bReturn = true;
                    break;
                case "Total Amount (VAT excl.)":
                    bReturn = true;
                    break;
                case "Total Discount":
                    bReturn = true;
                    break;
                case "Total VAT":
                    bReturn = true;
                    break;
                case "Total Amount":
                    bReturn = true;
                    break;
                case "Total Deposit":
                    break;
                case "SuspectTotals":
                    break;
            }
            return bReturn;
        }

        /// <summary>
        /// Returns true as soon as a row is found with both LoginCompanyWeb and PWDCompanyWeb
        /// non-empty, looking first in Users and then in CParam of the common database. It returns
        /// false when neither table has such a row. Any database error, such as a missing column,
        /// is wrapped with the no login message.
        /// </summary>
        internal static bool GetActiveCompanyWeb()
        {
            try
            {
                string SQLrequest = "";
                SQLrequest = String.Format("SELECT LoginCompanyWeb,PWDCompanyWeb FROM Users");
                using (OleDbConnection myConnection = new OleDbConnection(m_sConnectionStringCommon))
                {
                    OleDbCommand SQLQuery = new OleDbCommand(SQLrequest, myConnection);

                    myConnection.Open();
                    OleDbDataReader reader = SQLQuery.ExecuteReader();
                    if (reader.HasRows)
                    {
                        while (reader.Read())
                        {
                            if (reader.GetValue(0).ToString() != "" && reader.GetValue(1).ToString() != "")
                            {
                                return true;
                            }
                        }
                    }
                    // CParam is consulted only when no Users row qualified.
                    SQLrequest = String.Format("SELECT LoginCompanyWeb,PWDCompanyWeb FROM CParam");
                    SQLQuery = new OleDbCommand(SQLrequest, myConnection);
                    reader = SQLQuery.ExecuteReader();
                    if (reader.HasRows)
                    {
                        while (reader.Read())
                        {
                            if (reader.GetValue(0).ToString() != "" && reader.GetValue(1).ToString() != "")
                            {
                                return true;
                            }
                        }
                    }
                }
                return false;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException("There is no login,password found for CompanyWeb", ex);
            }

        }

        /// <summary>
        /// Appends every page of each file in sFilesToAdd to sOriginalFile, in list order after the
        /// original's own pages. The original is first renamed to its name plus .TIF, its pages are
        /// re-encoded into a new multi-frame TIFF at the original path, the added pages follow, and
        /// the renamed copy is deleted at the end. An empty list returns before anything is
        /// touched, and File.Move throws when a file with the .TIF name already exists.
        /// </summary>
        internal static void MergeTiffFiles(string sOriginalFile, List<string> sFilesToAdd)
        {
            try
            {
                #region Return if no other files
                if (sFilesToAdd.Count == 0)
                {
                    #region Return
                    return;
                    #endregion
                }
                #endregion

                trTrace.SendTraceMessage(enumTraceType.Informational, "Merging file " + sOriginalFile + " with " + sFilesToAdd.Count + " other files");

                #region Rename original File
                string sNewFile = sOriginalFile + ".TIF";
                File.Move(sOriginalFile, sNewFile);
                #endregion

                #region Code to add a new page         
                ImageCodecInfo myImageCodecInfo = null;
                System.Drawing.Imaging.Encoder myEncoder = System.Drawing.Imaging.Encoder.SaveFlag;
                // Picks the TIFF encoder. If several codecs report image/tiff, the last one wins.
                foreach (ImageCodecInfo ici in ImageCodecInfo.GetImageEncoders())
                {
                    if (ici.MimeType == "image/tiff")
                    {
                        myImageCodecInfo = ici;
                    }
                }
                // The first page is saved with MultiFrame so that later pages can be appended with
                // SaveAdd and FrameDimensionPage. A final SaveAdd with Flush finishes the file.
                EncoderParameters myEncoderParameters = new EncoderParameters(2);
                myEncoderParameters.Param[0] = new EncoderParameter(myEncoder, (long)EncoderValue.MultiFrame);
                myEncoderParameters.Param[1] = new EncoderParameter(myEncoder, (long)EncoderValue.CompressionCCITT3);
                #endregion

                #region Merge
                #region Local Variables
                MonoBitmap.Bitmap img = null;
                System.Drawing.Image imgBase = null;
                MemoryStream currentimg = null;
                #endregion
                #region Read the original file and save it
                int iCountIn = GetTiffNumOfPages(sNewFile);
                for (int i = 0; i < iCountIn; i++)
                {
                    // The first page is round-tripped through an in-memory JPEG and reloaded
                    // before it becomes the base image, which is saved with MultiFrame at the
                    // original path.
                    if (i == 0)
                    {
                        imgBase = System.Drawing.Image.FromFile(sNewFile);
                        imgBase.SelectActiveFrame(FrameDimension.Page, 0);
                        MemoryStream msTemp;
                        msTemp = new MemoryStream();
                        imgBase.Save(msTemp, System.Drawing.Imaging.ImageFormat.Jpeg);
                        imgBase.Dispose();
                        img = (MonoBitmap.Bitmap)System.Drawing.Image.FromStream(msTemp);
                        img.Save(sOriginalFile, myImageCodecInfo, myEncoderParameters);
                        msTemp.Close();
                    }
                    else
                    {
                        // Pages of the original from the second onward are appended with CCITT3
                        // compression. Pages of the added files use CCITT4.
                        myEncoderParameters.Param[0] = new EncoderParameter(myEncoder, (long)EncoderValue.FrameDimensionPage);
                        myEncoderParameters.Param[1] = new EncoderParameter(myEncoder, (long)EncoderValue.CompressionCCITT3);
                        // GetTiffSpecificPage returns null on failure, so Image.FromStream then
                        // throws and the merge ends with UnexpectedProSCANException.
                        currentimg = GetTiffSpecificPage(sNewFile, i);
                        img.SaveAdd(System.Drawing.Image.FromStream(currentimg), myEncoderParameters);
                        currentimg.Close();
                    }
                }
                #endregion
                #region Add files
                foreach (string sFileName in sFilesToAdd)
                {
                    trTrace.SendTraceMessage(enumTraceType.Informational, "Merging file " + sOriginalFile + " with " + sFileName);
                    int iCount = GetTiffNumOfPages(sFileName);
                    for (int i = 0; i < iCount; i++)
                    {
                        myEncoderParameters.Param[0] = new EncoderParameter(myEncoder, (long)EncoderValue.FrameDimensionPage);
                        myEncoderParameters.Param[1] = new EncoderParameter(myEncoder, (long)EncoderValue.CompressionCCITT4);
                        currentimg = GetTiffSpecificPage(sFileName, i);
                        img.SaveAdd(System.Drawing.Image.FromStream(currentimg), myEncoderParameters);
                        currentimg.Close();
                    }
                }
                #endregion
                #region Close
                // Flush completes the multi-frame file before the base image is disposed.
                myEncoderParameters = new EncoderParameters(1);
                myEncoderParameters.Param[0] = new EncoderParameter(myEncoder, (long)EncoderValue.Flush);
                img.SaveAdd(myEncoderParameters);
                img.Dispose();
                myEncoderParameters.Dispose();
                myEncoder = null;
                #endregion               
                #endregion

                #region Remove the temp file
                // Reached only when every step has succeeded. After a failure, the renamed copy
                // with the .TIF name is left in place.
                File.Delete(sNewFile);
                #endregion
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
        /// Single-file form of the list overload. Exceptions from the list overload pass through.
        /// </summary>
        internal static void MergeTiffFiles(string sOriginalFile, string sFileToAdd)
        {
            try
            {
                List<string> sList = new List<string>();
                sList.Add(sFileToAdd);
                MergeTiffFiles(sOriginalFile, sList);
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
        /// Builds the ordered progress steps for web-service processing. Without new OCR the steps
        /// are Dalmeren (left out when IsDebugFile is set), CreateBatch and SavingDb; with new OCR
        /// they are Recreate and Dalmeren. Invoiceprocess follows in both cases, then CreateInvoice
        /// when m_bCreateInvoice is set. Labels come from ProSCANTranslations.
        /// </summary>
        internal static List<ProscanProgressKeyWebService> IniProscanProgressWebService(bool bNewOCR)
        {
            try
            {
                List<ProscanProgressKeyWebService> oProgresssKeys = new List<ProscanProgressKeyWebService>();

                if (!bNewOCR)
                {
                    if (!IsDebugFile)
                    {
                        oProgresssKeys.Add(new ProscanProgressKeyWebService(enumProgressProscanWebService.Dalmeren, ProSCANTranslations.GetTranslatedString("INIPROGRESSKIREAN")));
                    }
                    oProgresssKeys.Add(new ProscanProgressKeyWebService(enumProgressProscanWebService.CreateBatch, ProSCANTranslations.GetTranslatedString("INIPROGRESSCREATEBATCH")));
                    oProgresssKeys.Add(new ProscanProgressKeyWebService(enumProgressProscanWebService.SavingDb, ProSCANTranslations.GetTranslatedString("INIPROGRESSSAVINGDB")));
                }
                else
                {
                    oProgresssKeys.Add(new ProscanProgressKeyWebService(enumProgressProscanWebService.Recreate, ProSCANTranslations.GetTranslatedString("INIPROGRESSCREATEBATCH")));
                    oProgresssKeys.Add(new ProscanProgressKeyWebService(enumProgressProscanWebService.Dalmeren, ProSCANTranslations.GetTranslatedString("INIPROGRESSSAVINGDB")));
                }

                oProgresssKeys.Add(new ProscanProgressKeyWebService(enumProgressProscanWebService.Invoiceprocess, ProSCANTranslations.GetTranslatedString("INIPROGRESSPROCESSINVOICE")));
                if (m_bCreateInvoice)
                {
                    oProgresssKeys.Add(new ProscanProgressKeyWebService(enumProgressProscanWebService.CreateInvoice, ProSCANTranslations.GetTranslatedString("INIPROGRESSCREATEINVOICE")));
                }
                return oProgresssKeys;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }
        /// <summary>
        /// Builds the ordered progress steps for a scan profile. Copying comes first for
        /// file-system sources, then Cleaning and Merging depending on the document type, then
        /// Saving. NewOcr, Invoiceprocess and an optional CreateInvoice follow only when
        /// bOCRAfterScan is set. A null profile yields only those OCR steps. A file-system
        /// SingleInvoiceMultiPage profile with OCR gives Copying, Cleaning, Merging, Saving,
        /// NewOcr, Invoiceprocess, then CreateInvoice when m_bCreateInvoice is set.
        /// </summary>
        internal static List<ProscanProgressKey> IniProscanProgress(ScanProfile oScanProfil)
        {
            try
            {
                List<ProscanProgressKey> oProgresssKeys = new List<ProscanProgressKey>();

                if (oScanProfil != null)
                {
                    if (oScanProfil.oSource == enumScanProfileSource.FileSystem)
                    {
                        oProgresssKeys.Add(new ProscanProgressKey(enumProgressProscan.Copying, ProSCANTranslations.GetTranslatedString("COPYING")));
                    }
                    if (oScanProfil.oDocumentType == enumScanProfileDocumentType.MultiInvoiceSinglePage || oScanProfil.oDocumentType == enumScanProfileDocumentType.SingleInvoiceMultiPage)
                    {
                        oProgresssKeys.Add(new ProscanProgressKey(enumProgressProscan.Cleaning, ProSCANTranslations.GetTranslatedString("CLEANING")));
                    }
                    if (oScanProfil.oDocumentType == enumScanProfileDocumentType.MultiInvoiceMultiPageWithSeparator || oScanProfil.oDocumentType == enumScanProfileDocumentType.SingleInvoiceMultiPage)
                    {
                        oProgresssKeys.Add(new ProscanProgressKey(enumProgressProscan.Merging, ProSCANTranslations.GetTranslatedString("MERGING")));
                    }
                    oProgresssKeys.Add(new ProscanProgressKey(enumProgressProscan.Saving, ProSCANTranslations.GetTranslatedString("SAVING")));
                    if (!oScanProfil.bOCRAfterScan)
                    {
                        return oProgresssKeys;
                    }
                }
                oProgresssKeys.Add(new ProscanProgressKey(enumProgressProscan.NewOcr, ProSCANTranslations.GetTranslatedString("NEWOCR")));
                oProgresssKeys.Add(new ProscanProgressKey(enumProgressProscan.Invoiceprocess, ProSCANTranslations.GetTranslatedString("INVOICEPROCESS")));
                if (m_bCreateInvoice)
                {
                    oProgresssKeys.Add(new ProscanProgressKey(enumProgressProscan.CreateInvoice, ProSCANTranslations.GetTranslatedString("CREATEINVOICE")));
                }
                return oProgresssKeys;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }
        /// <summary>
        /// Reads the server value of the ODBC DSN from HKLM, then from the 32-bit Wow6432Node view
        /// of HKLM, then from HKCU, stopping at the first key found. A key without a server value
        /// yields the DSN name itself. Registry errors are traced and the next location is tried.
        /// The result is upper-cased, or empty when no key exists.
        /// </summary>
        internal static string RetrieveServerNameFromDSN(string strDSN)
        {
            string strServer = "";
            RegistryKey reg = Registry.LocalMachine;
            try
            {
                reg = reg.OpenSubKey("SOFTWARE\\ODBC\\ODBC.ini\\" + strDSN);
                if (reg != null)
                {
                    strServer = ((String)reg.GetValue("server"));
                    if (strServer == "" | strServer == null)
                    {
                        strServer = strDSN;
                    }
                }                
            }
            catch (Exception ex)
            {
                trTrace.SendTraceMessage(enumTraceType.Warning, "Unable to Retrieve ServerName From DSN", ex.Message);
            }
            try
            {
                if ((strServer == "" | strServer == null))
                {
                    reg = Registry.LocalMachine;
                    reg = reg.OpenSubKey("SOFTWARE\\Wow6432Node\\ODBC\\ODBC.ini\\" + strDSN);
                    if (reg != null)
                    {
                        strServer = ((String)reg.GetValue("server"));
                        if (strServer == "" | strServer == null)
                        {
                            strServer = strDSN;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                trTrace.SendTraceMessage(enumTraceType.Warning, "Unable to Retrieve ServerName From DSN", ex.Message);
            }
            try
            {
                if ((strServer == "" | strServer == null))
                {
                    reg = Registry.CurrentUser;
                    reg = reg.OpenSubKey("SOFTWARE\\ODBC\\ODBC.ini\\" + strDSN);
                    if (reg != null)
                    {
                        strServer = ((String)reg.GetValue("server"));
                        if (strServer == "" | strServer == null)
                        {
                            strServer = strDSN;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                trTrace.SendTraceMessage(enumTraceType.Warning, "Unable to Retrieve ServerName From DSN", ex.Message);
            }
            // Compared before upper-casing, so only the lower-case (local) becomes the machine
            // name, while (LOCAL) stays as it is.
            if (strServer == "(local)") { strServer = Environment.MachineName; }
            return strServer.ToUpper();
        }
        /// <summary>
        /// Keeps characters whose upper-case code is 48 to 57 or 65 to 90, meaning ASCII digits and
        /// ASCII letters of either case, each in its original case. be-0123.456 gives be0123456,
        /// and accented letters are dropped.
        /// </summary>
        internal static string StripToNumbersAndLetters(string sValue)
        {
            try
            {
                int iStrippedValue;
                int iCounter;
                string sReturn = "";
                for (iCounter = 0; iCounter < sValue.Length; iCounter++)
                {
                    iStrippedValue = Convert.ToInt16(Convert.ToChar(sValue.Substring(iCounter, 1).ToUpper()));
                    // & binds tighter than |, so the test reads as two separate ranges: digits or
                    // upper-case letters.
                    if (iStrippedValue > 47 & iStrippedValue < 58 | iStrippedValue > 64 & iStrippedValue < 91)
                    {
                        sReturn += sValue.Substring(iCounter, 1);
                    }
                }
                return sReturn;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }

        }
        /// <summary>
        /// True only for a single ASCII letter of either case. Strings of any other length give
        /// false, so ab is false.
        /// </summary>
        internal static bool IsLetter(string sValue)
        {
            try
            {
                if (sValue.Length != 1)
                {
                    return false;
                }
                sValue = sValue.ToUpper();
                int iStrippedValue = 0;
                char cValue = Convert.ToChar(sValue);
                iStrippedValue = Convert.ToInt16(cValue);
                if (iStrippedValue > 64 & iStrippedValue < 91)
                {
                    return true;
                }
                return false;

            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }
        /// <summary>
        /// Keeps only the ASCII digits 0 to 9, so +32 (0)2 gives 3202.
        /// </summary>
        internal static string StripToNumbers(string sValue)
        {
            try
            {
                int iStrippedValue;
                int iCounter;
                string sReturn = "";
                for (iCounter = 0; iCounter < sValue.Length; iCounter++)
                {
                    iStrippedValue = Convert.ToInt16(Convert.ToChar(sValue.Substring(iCounter, 1).ToUpper()));
                    if (iStrippedValue > 47 & iStrippedValue < 58)
                    {
                        sReturn += sValue.Substring(iCounter, 1);
                    }
                }
                return sReturn;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }
        /// <summary>
        /// Keeps ASCII digits and the plus sign, which is code 43, so +32 (0)2 gives +3202.
        /// </summary>
        internal static string StripToNumbersAndPlus(string sValue)
        {
            try
            {
                int iStrippedValue;
                int iCounter;
                string sReturn = "";
                for (iCounter = 0; iCounter < sValue.Length; iCounter++)
                {
                    iStrippedValue = Convert.ToInt16(Convert.ToChar(sValue.Substring(iCounter, 1)));
                    if (iStrippedValue > 47 & iStrippedValue < 58 | iStrippedValue == 43)
                    {
                        sReturn += sValue.Substring(iCounter, 1);
                    }
                }
                return sReturn;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }

        /// <summary>
        /// Returns true only when it inserts a new D_Synchronize row. It returns false when the
        /// dossier is not flagged, when an identical row already exists, or on any error, which is
        /// traced. KeyID is stored as the text ID = n, so iId 42 gives ID = 42.
        /// </summary>
        internal static bool AddSynchronize(char cDataType, char cOperation, string strParentName, string strSqlQuery, int iId)
        {
            OleDbConnection oCon;
            OleDbCommand oCmd;
            string strSql;
            oCon = new OleDbConnection(m_sConnectionStringDossier);
            oCmd = new OleDbCommand();
            try
            {
                //verifier si la table de synchronisation peut recevoir la demande de synchronisation 
                //en verifiant la presence du dossier dans la table D_DParam
                //et ne memoriser la synchro que si le dossier est un dossier lite"               
                oCmd = new OleDbCommand("SELECT IsJallavioLightDossier FROM D_DParam where IsJallavioLightDossier <> 0", oCon);
                oCon.Open();
                OleDbDataReader oDrread = oCmd.ExecuteReader();
                if (oDrread.HasRows)
                {
                    // The duplicate check matches all four columns, so the same ID with a
                    // different operation gets a row of its own.
                    strSql = "Select * From D_Synchronize where DataType = ? and Operation = ? and ParentName = ? and KeyID = ?";
                    oCmd = new OleDbCommand(strSql, oCon);
                    oCmd.Parameters.AddWithValue("@DataType", cDataType.ToString());
                    oCmd.Parameters.AddWithValue("@Operation", cOperation.ToString());
                    oCmd.Parameters.AddWithValue("@ParentName", strParentName ?? "");
                    oCmd.Parameters.AddWithValue("@KeyID", "ID = " + iId.ToString());
                    OleDbDataReader oDrcheck = oCmd.ExecuteReader();
                    if (!oDrcheck.HasRows)
                    {
                        strSql = "INSERT INTO D_Synchronize (DataType ,Operation ,KeyID, ParentName) VALUES (?,?,?,?)";
                        oCmd = new OleDbCommand(strSql, oCon);
                        // Parameters follow the order of the ? placeholders in this INSERT, where
                        // KeyID comes before ParentName unlike in the SELECT above, because OleDb
                        // binds them by position.
                        oCmd.Parameters.AddWithValue("@DataType", cDataType.ToString());
                        oCmd.Parameters.AddWithValue("@Operation", cOperation.ToString());
                        oCmd.Parameters.AddWithValue("@KeyID", "ID = " + iId.ToString());
                        oCmd.Parameters.AddWithValue("@ParentName", strParentName ?? "");
                        oCmd.ExecuteNonQuery();
                        return true;
                    }
                    else
                    {
                        oCon.Close();
                        return false;
                    }
                }
                else
                {
                    oCon.Close();
                    return false;
                }
            }
            catch (Exception ex)
            {
                oCon.Close(); trTrace.SendTraceMessage(enumTraceType.Error, "Error With AddSynchronize", ex.Message);
                return false;
            }
        }

        #region ConvertIntListToSQLList
        /// <summary>
        /// Builds an SQL IN list such as (1,2,3) from the IDs. An empty list makes Substring
        /// receive a length of -1, and the resulting ArgumentOutOfRangeException is not wrapped
        /// here.
        /// </summary>
        internal static string ConvertIntListToSQLList(List<int> iIntList)
        {
            string strList = "";
            foreach (int iAccountId in iIntList)
            {
                strList = strList + iAccountId.ToString() + ",";
            }
            strList = "(" + strList.Substring(0, strList.Length - 1) + ")";
            return strList;
        }
        #endregion

        #endregion

    }

}
