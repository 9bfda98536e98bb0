// The parameter container a host fills and hands to ProSCANEngine, the result of a scanning run, and the
// OCR result holders of the Dalmeren process.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Talsatro.Software.ProSCAN.Exceptions;

namespace Talsatro.Software.ProSCAN
{
    /// <summary>
    /// Host-filled settings held as public fields; strings start empty rather than null, so
    /// ValidateParameters reports an untouched field as missing through IsNullOrEmpty.
    /// </summary>
    public class ProSCANEngineParameters
    {
        public enumLanguage Language = enumLanguage.English;
        /// <summary>
        /// The Unknown default makes ValidateParameters throw until the host picks Access or SQL.
        /// </summary>
        public enumDatabaseConnectionType DBConnectType = enumDatabaseConnectionType.Unknown;
        public string ConnectPassword = "";
        public string ConnectUserID = "";
        public string JallavioDSN = "";
        /// <summary>
        /// Defaults to 0, and ValidateParameters rejects any value of 0 or below, so this and
        /// AccountingYear must be set explicitly.
        /// </summary>
        public int JallavioDossierID;
        public int AccountingYear;
        public string JallavioDirectory = "";
        public string ProSCANTemporaryDirectory = "";
        public string JallavioRegistryLocation = "";
        public bool ProSCANDebugMode;
        public Icon ApplicationIcon;
        public IWin32Window OwnerWindow;
        public bool CanSelectOCR;
        public bool ShowUI;
        public string TraceLogFile = "";
        public enumTraceType MinimumTraceLevel = enumTraceType.Informational;
        public bool CanSelectVerification;
        public string CurrentJallavioUser = "";
        public enumProductType ProductType = enumProductType.Unknown;
        public bool IsDemoMode;
        public bool ShowInTaskBar;
        public bool DebugFileDalmeren;
        public string TestFilesDirectory = "";
        public bool AccessGlobalTemplate;
        public bool ProSCANServerProcessing;
        public bool CreateInvoice;
        public string ProxyDomain = "";
        public string ProxyLogin = "";
        public string ProxyPassword = "";
        public string ProxyPort = "";
        public string ProxyUrl = "";
        public string UrlWebService = "";
        public string JVNameWebService = "";
        public string LicKeyWebService = "";
        public bool UseProxy;
        public bool IsDebugFile;
        public bool ProscanCheckWebService;
        public bool InputMode;

        /// <summary>Checks that the parameters the engine cannot start without are present and valid.</summary>
        public void ValidateParameters()
        {
            // Only the location for the chosen connection is required: an Access setup with an
            // empty JallavioDSN passes, and an SQL setup needs no JallavioDirectory.
            switch (DBConnectType)
            {
                case enumDatabaseConnectionType.Access:
                    if (string.IsNullOrEmpty(JallavioDirectory)) throw new ExpectedParamException("JallavioDirectory is missing");
                    break;
                case enumDatabaseConnectionType.SQL:
                    if (string.IsNullOrEmpty(JallavioDSN)) throw new ExpectedParamException("JallavioDSN is missing");
                    break;
                default:
                    throw new ExpectedParamException("DBConnectType must be Access or SQL");
            }
            // Checks run in order and stop at the first failure, so one call reports only one
            // missing parameter.
            if (JallavioDossierID <= 0) throw new ExpectedParamException("JallavioDossierID is missing");
            if (AccountingYear <= 0) throw new ExpectedParamException("AccountingYear is missing");
            // A trace file is required only when ProSCANDebugMode is on.
            if (ProSCANDebugMode && string.IsNullOrEmpty(TraceLogFile)) throw new ExpectedParamException("TraceLogFile is missing");
            // Only ProxyUrl is checked; proxy port, login, password and domain may stay empty.
            if (UseProxy && string.IsNullOrEmpty(ProxyUrl)) throw new ExpectedParamException("ProxyUrl is missing");
        }
    }

    public class ScanningResults
    {
        public int PagesScanned;
        public int FilesScanned;
        public int InvoicesDetected;
        public int BatchID;
    }

    public class ProSCANEngineResult
    {
        /// <summary>
        /// Created together with the result, so callers can write the scan counters without a null
        /// check.
        /// </summary>
        public ScanningResults ScanningResults = new ScanningResults();
        public bool OcrAfterScan;
        public bool VerificationAfterOcr;
        public int TotalInvoicesProcessed;
        public int TotalInvoicesFailed;
    }

    public class OCRInvoiceResult
    {
        public string ExceptionMessage = "";
        public string FirmTemplate = "";
        public bool FoundDossierVATNumber;
        public string ImageLocation = "";
        /// <summary>
        /// This list and oTestResults start non-null, so results can be appended as soon as the
        /// object exists.
        /// </summary>
        public List<double> arVatRateList = new List<double>();
        public int iBatchLineID;
        public TestResultSet oTestResults = new TestResultSet();
    }

    public class OCRResult
    {
    }
}
