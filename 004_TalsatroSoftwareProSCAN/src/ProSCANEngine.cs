using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Vintasoft.Twain;
using System.Data;
using System.Xml.Serialization;
using System.Net;
using System.IO;
using Talsatro.Software.ProSCAN.Exceptions;
using System.Data.OleDb;
using Talsatro.Software.ProSCAN.UI;
using Talsatro.Software.ProSCAN.com.calvivan.webbroker;

namespace Talsatro.Software.ProSCAN
{
    /// <summary>
    /// Is the main class of the ProSCAN Engine
    /// Contains a few public functions to prefrom OCR functions
    /// </summary>
    /// <remarks>
    /// Can be used in VB6, VB.Net, C# or other .Net compatible enviroments
    /// Calling DLL's: "Vintasoft.Twain"  for scanning works only on a 32 bits system
    ///                "System.Windows.Forms"
    /// </remarks>
    [Serializable()]
    public class ProSCANEngine : IDisposable
    {
        /// <summary>
        /// Variable to determine if we already ran the Dispose function.
        /// Needed for the disposable pattern.
        /// </summary>
        private bool _disposed = false;
        /// <summary>
        /// This variable passes on the status of the Parameters Initialization.
        /// The parameters in SetParameters function sets this variable to true. This is done through an overload of the constructor accepting the parameters.
        /// </summary>
        private bool bParametersInitialized = false;
        private bool bUpdateBatch = false;
        private bool _Logged = false;
        private List<ProscanProgressKey> _ListOfProgress = new List<ProscanProgressKey>();
        private List<ProscanProgressKeyWebService> _ListOfProgressWebService = new List<ProscanProgressKeyWebService>();
        private DataSet _ResultDalmerenTemp = new DataSet();
        private BatchWebService _batchTemp = new BatchWebService();
        private Talsatro.Software.ProSCAN.com.calvivan.webbroker.Service _ObService = new Talsatro.Software.ProSCAN.com.calvivan.webbroker.Service();
        public List<int> ListBatchInvoiceId = new List<int>();
        // test FR
        public List<string> ListDebugFileTestApp = new List<string>();
        /// <summary>
        /// Constructor without any parameters passed on
        /// Creates all required directories, Checks files for scanning, checks Twain enabled scanners compatible with Twain version 1.9
        /// Translation files loaded
        /// </summary>        
        public ProSCANEngine()
        {
            // Every public method wraps unknown exceptions in UnexpectedProSCANException and
            // rethrows the ProSCAN exceptions unchanged, so callers only need to handle those two
            // families.
            try
            {
                    // Required files are checked before the TWAIN device starts, so a missing file
                    // fails before any scanner is opened.
                    Check_Required_Files cls = new Check_Required_Files();
                    cls.Check_Files_For_Scanning();
                    cls = null;
                    // check twain scanners attached to the PC
                    
                    //Loading the KeyFile for Scanning and Printing
                    Global_Class.twSettings.Register("Registered User", "registered.user@company.example", "YOUR_VINTASOFT_TWAIN_REGISTRATION_KEY");
                    Global_Class.twScanner = new VSTwain();
                    // The device is opened in TWAIN 1.x mode, matching the 1.9 compatibility noted
                    // in the class remarks.
                    Global_Class.twScanner.IsTwain2Compatible = false;
                    Global_Class.twScanner.StartDevice();
                    
                    // call the translation functions to load TranslationsTXT
                    ProSCANTranslations.InitializeTranslations();

                    _disposed = false;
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
        /// Destructor function for the dispose pattern. Does the same as the dispose functionality defined  in the Dispose(bool disposing) procedure.
        /// </summary>
        /// <returns>
        /// No return values
        /// </returns>
        ~ProSCANEngine()
        {
            try
            {
                // Failures during finalization are swallowed in every mode, because an exception
                // leaving the finalizer thread would end the process.
                Global_Class.twScanner.StopDevice();
                if (Global_Class.prgProscanProgressBar != null)
                {
                    Global_Class.prgProscanProgressBar.Dispose();
                    Global_Class.prgProscanProgressBar = null;
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Function to implement the IDisposable Interface.
        /// </summary>
        /// <returns>
        /// No return values
        /// </returns>
        public void Dispose()
        {
            Dispose(true);
            // Dispose(true) already stops the device and releases the progress window, so the
            // finalizer cleanup must not run a second time.
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Private function, implements the dispose pattern.
        /// </summary>
        /// <returns>
        /// No return values
        /// </returns>
        protected virtual void Dispose(bool disposing)
        {
            try
            {
                // The _disposed flag makes repeated Dispose calls do nothing.
                if (!this._disposed)
                {
                    if (disposing)
                    {
                        //Close the scanning device
                        Global_Class.twScanner.StopDevice();
                        //cleanup the result and tracefiles
                        //Cleanup working directory for next run
                        if (!Global_Class.m_bProSCANServerProcessing)
                        {
                            string sStartUpfolder = Global_Class.m_sProSCANStartupPath;
                            string sFolderResult = "";
                            string sFolderTemp = "";
                            // The result and temporary folders are under Bin when that folder
                            // exists, and under the startup path otherwise.
                            if (Directory.Exists(sStartUpfolder + @"\Bin"))
                            {
                                sFolderResult = sStartUpfolder + @"\Bin\Result\";
                                sFolderTemp = sStartUpfolder + @"\Bin\Temp\";
                            }
                            else
                            {
                                sFolderResult = sStartUpfolder + @"\Result\";
                                sFolderTemp = sStartUpfolder + @"\Temp\";
                            }
                            if (Directory.Exists(sFolderResult))
                            {
                                foreach (string sFile in Directory.GetFiles(sFolderResult))
                                {
                                    // The match is a case-insensitive substring, so any name
                                    // containing ".OCR" is deleted, not only names ending with it.
                                    if (sFile.ToUpper().Contains(".OCR")) File.Delete(sFile);
                                }
                            }
                            if (Directory.Exists(sFolderTemp))
                            {
                                foreach (string sFile in Directory.GetFiles(sFolderTemp))
                                {
                                    if (sFile.ToUpper().Contains(".TIF")) File.Delete(sFile);
                                }
                            }
                        }
                    }
                    // The progress window is released even when called from the finalizer path.
                    if (Global_Class.prgProscanProgressBar != null)
                    {
                        Global_Class.prgProscanProgressBar.Dispose();
                        Global_Class.prgProscanProgressBar = null;
                    }
                    this._disposed = true;
                }
            }
            catch (ExpectedProSCANException)
            {
                if (!Global_Class.m_bProSCANServerProcessing) throw;
            }
            catch (UnexpectedProSCANException)
            {
                if (!Global_Class.m_bProSCANServerProcessing) throw;
            }

            catch (Exception ex)
            {
                if (!Global_Class.m_bProSCANServerProcessing) throw new UnexpectedProSCANException(ex);
            }
        }

        /// <summary>
        /// Constructor with parameters passed on.
        /// Same as without parameters. The SetParameters procedure is executed
        /// which is defined as a separate function
        /// </summary>
        /// <param name="objParameters">ProSCANEngineParameters() class.</param>
        /// <remarks>
        /// :objParameters.Language = English or French
        /// :objParameters.DBConnectType = ADO or DAO
        /// :objParameters.ConnectPassword = JALLAVIO connection password
        /// :objParameters.ConnectUserID = JALLAVIO database userID
        /// :objParameters.JallavioDSN = JALLAVIO DSN name
        /// :objParameters.JallavioDossierID = Jallavio DossierID
        /// :objParameters.AccountingYear = Year in which the OCR import must take place
        /// :objParameters.JallavioDirectory = JALLAVIO working directory
        /// :objParameters.ProSCANTemporaryDirectory = using "WORKING_DIR" parameter to declare a working directory used by ProSCAN
        ///                                            if Value is "" (empty) the the jallavio directory is used
        /// :objParameters.JallavioRegistryLocation = String.  
        ///                                        Data point to the position of the JALLAVIO Registry in the Windows Registry
        ///                                        For example:
        ///                                        "SOFTWARE\Talsatro\JALLAVIO\Scanning\ScanTemplate" (Workstation)
        /// :objParameters.ProSCANDebugMode = True or false . with TraceLogFile Var and MinimumTraceLevel Var and DebugFileDalmeren Var
        /// :objParameters.ApplicationIcon = System.Drawing.Icon
        /// :objParameters.OwnerWindow = Parent ID
        /// :objParameters.CanSelectOCR = Boolean Value. Can a user select OCR after scanning.
        /// :objParameters.ShowUI = Boolean value. Can the components open with an own user interface.
        /// :objParameters.TraceLogFile = Path to the trace file. use TraceLogFile Var if ProscanDebugMode is equal to true.
        /// :objParameters.MinimumTraceLevel = Select the level of tracing use MinimumTraceLevel Var if ProscanDebugMode is equal to true.
        /// :objParameters.CanSelectVerification = Boolean value. 
        /// :objParameters.CurrentJallavioUser = Username to use during OCR verification.
        /// :objParameters.ProductType = 'None' OR 'OCR'
        /// :objParameters.IsDemoMode = Boolean value. Is the jallavio OCR demonstration module. 
        /// :objParameters.ShowInTaskBar = Boolean value. Let the component appear as a Window.
        /// :objParameters.DebugFileDalmeren = Boolean value. Indicate where the file is a debug file.
        /// :objParameters.TestFilesDirectory = Directory in which the proscan Test files are put in.
        /// :objParameters.AccessGlobalTemplate = Boolean value. use Template OCRPROSCAN.xls 
        /// :objParameters.ProSCANServerProcessing = Boolean value.
        /// :objParameters.CreateInvoice = Boolean value. create invoice from webservice
        /// :objParameters.ProxyDomain = Proxy Domain when using ProxyUrl option : 
        /// :objParameters.ProxyLogin = Proxy Login when using ProxyUrl option : 
        /// :objParameters.ProxyPassword = Proxy Password when using ProxyUrl option : 
        /// :objParameters.ProxyPort = Proxy Url when using ProxyUrl option :
        /// :objParameters.ProxyUrl = Proxy use when accessing Calvivan : 
        /// :objParameters.UrlWebService = WebService Url for accessing calvivan 
        /// :objParameters.JVNameWebService = Web user name for accessing calvivan
        /// :objParameters.LicKeyWebService = Web user password for accessing calvivan
        /// :objParameters.UseProxy = use internet connection proxy 
        /// :objParameters.IsDebugFile = If true use Default file 
        /// :objParameters.ProscanCheckWebService = If true Only call webservice to check if there a pending batch
        /// :objParameters.InputMode = Input Mode for proscan - none,scanning,importation
        /// </remarks>        
        public ProSCANEngine(ProSCANEngineParameters objParameters)            
        : this()
        {
            // The parameterless constructor has already run at this point, so the scanner is
            // started before the parameters are validated.
            try
            {
                    //sets parameters to respective variable ( pass on variables)
                    SetParameters(objParameters);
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
        /// Returns the status of the ProSCANEngine. Is variable bParametersInitialized set to True.
        /// </summary>
        /// <returns>
        /// Boolean :  Returns TRUE if the ProSCANEngine Class is correctly initialized.
        ///            If Engine is not initialized then an exeption is thrown if any function is accessed and parameters not initialized is set to true.
        /// </returns>
        public bool IsInitialized()
        {
            return bParametersInitialized;
        }

        public ProSCANEngineResultWebService StartWebServiceNewOcr()
        {
            try
            {
                bool bWebServiceYears = false;
                // A non-empty ListBatchInvoiceId switches to the mode that rebuilds batches
                // already stored in the database, instead of fetching new results from the web
                // service.
                if (ListBatchInvoiceId.Count > 0) bWebServiceYears = true;
                // Check whether Initialization of the parameters has been executed. If not an exception is thrown.
                if (!bParametersInitialized)
                {
                    // The progress window is disposed before throwing, so that a failed call does
                    // not leave it on screen.
                    if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI)
                    {
                        Global_Class.prgProscanProgressBar.Dispose();
                        Global_Class.prgProscanProgressBar = null;
                    }
                    throw new ExpectedParamException("Parameters not initialized");
                }
                // need new batch
                DB cls = new DB();
                cls.CreateDirectory();
                Global_Class.m_ProSCANEngineResultWebService = new ProSCANEngineResultWebService();
                Global_Class.m_ProSCANEngineResultWebService.TotalInvoicesFailed = 0;
                Global_Class.m_ProSCANEngineResultWebService.TotalInvoicesProcessed = 0;
                Global_Class.m_ProSCANEngineResultWebService.Batchs = new List<BatchWebService>();
                InvoicesResultWebService objInvoice;
                // This is the fetch path. Results come either from local debug XML files or from
                // the web service, and they are then written to the database.
                if (!bWebServiceYears)
                {
                    if (Global_Class.prgProscanProgressBar == null && Global_Class.m_bShowUI)
                    {
                        Global_Class.prgProscanProgressBar = new ProscanProgress(Global_Class.IniProscanProgressWebService(false));
                        Global_Class.prgProscanProgressBar.ShowProgress();
                    }
                    if (Global_Class.IsDebugFile)
                    {
                        Global_Class.m_ProSCANEngineResultWebService = new ProSCANEngineResultWebService();
                        objInvoice = new InvoicesResultWebService();
                        // test recovery DebugFile ---------------------
                        if (ListDebugFileTestApp.Count > 0)
                        {
                            foreach (string Debugtest in ListDebugFileTestApp)
                            {
                                FileStream myFileStream = new FileStream(Debugtest, FileMode.Open, FileAccess.Read, FileShare.Read);
                                XmlSerializer mySerializerInvoice = new XmlSerializer(typeof(InvoicesResultWebService));
                                objInvoice = (InvoicesResultWebService)mySerializerInvoice.Deserialize(myFileStream);
                                // cr√©er le batch y relatif
                                cls.CreateBatchWithDataSet(objInvoice);
                            }
                        }
                    }
                    else
                    {
                        if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI) Global_Class.prgProscanProgressBar.SetProgressTitle();
                        RetrieveInvoiceForWebService();
                        // first create batch
                        cls.CreateBatchWithDataSet(null);
                    }
                // The common copy is deleted only after WriteBatchToDb has run. A failure before
                // that point leaves the received data available for another attempt.
                cls.WriteBatchToDb();
                if (!Global_Class.IsDebugFile)
                {
                    // Delete Batch in Common Database.
                    if (Global_Class.m_bDebugFileDalmeren)
                    {
                        // Would you Delete all Batch in Common?
                        if (MessageBox.Show((string.Format("Would You deleted all batch in  Common ?")), "Deleted Batch", MessageBoxButtons.YesNo) == DialogResult.Yes)
                        {
                            cls.DeleteBatchInCommon();
                        }
                    }
                    else
                    {
                        cls.DeleteBatchInCommon();
                    }
                }
                }
                else
                {
                    if (Global_Class.prgProscanProgressBar == null && Global_Class.m_bShowUI)
                    {
                        Global_Class.prgProscanProgressBar = new ProscanProgress(Global_Class.IniProscanProgressWebService(true));
                        Global_Class.prgProscanProgressBar.ShowProgress();
                    }
                    if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI) Global_Class.prgProscanProgressBar.SetProgressTitle();
                    // retrieve result
                    cls.RetrieveBatchToDb(ListBatchInvoiceId);
                    List<BatchWebService> listBatchWebService = Global_Class.m_ProSCANEngineResultWebService.Batchs;
                    // total counter
                    int icountX = 0;
                    foreach (BatchWebService batchX in listBatchWebService)
                    {
                        foreach (InvoicesResultWebService itemX in batchX.InvoicesResult)
                        {
                            icountX++;
                        }
                    }
                    int iCounter = 0;
                    foreach (BatchWebService batch in listBatchWebService)
                    {
                        foreach (InvoicesResultWebService item in batch.InvoicesResult)
                        {
                            iCounter++;
                            if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI) Global_Class.prgProscanProgressBar.SetProgressTextWebService(enumProgressProscanWebService.Recreate, ProSCANTranslations.GetTranslatedStringWithValue("RECREATESTART", iCounter.ToString(), icountX.ToString()));
                            // ReCreateBatch reads _ResultDalmerenTemp, so it must be pointed at this
                            // invoice's DataSet before the call.
                            _ResultDalmerenTemp = item.ResultDalmeren;
                            // get parents
                            foreach (DataRow mypar in _ResultDalmerenTemp.Tables["TBatch"].Select("ID = " + item.BatchIdDalmeren.ToString()))
                            {
                                ReCreateBatch(mypar,batch,item);                                
                            }
                        }
                    }
                }
                int iCnt = 0;
                if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI) Global_Class.prgProscanProgressBar.SetProgressTitle();
                // Both paths end here, so the processing and totals apply equally to new and
                // recreated batches.
                foreach (BatchWebService batch in Global_Class.m_ProSCANEngineResultWebService.Batchs)
                {          
                    iCnt++;
                    if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI) Global_Class.prgProscanProgressBar.SetProgressTextWebService(enumProgressProscanWebService.Invoiceprocess, ProSCANTranslations.GetTranslatedStringWithValue("PROGRESSINVOICEPROCESS", iCnt.ToString() , Global_Class.m_ProSCANEngineResultWebService.Batchs.Count.ToString()));                    
                    Dalmeren_Process oDalmeren = new Dalmeren_Process(batch);
                    oDalmeren.StartDalmerenProcessWebService();
                    // The totals are accumulated from zero, because they were reset when the
                    // result object was created above.
                    Global_Class.m_ProSCANEngineResultWebService.TotalInvoicesProcessed += batch.InvoicesProcessed;
                    Global_Class.m_ProSCANEngineResultWebService.TotalInvoicesFailed += batch.InvoicesFailed;

                }
                return Global_Class.m_ProSCANEngineResultWebService;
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
                throw;
            }

        }
        // method vérification
        public ProSCANVerification OpenVerificationWindow(enumDocumentBatchType oBatchType)
        {
            try
            {
                // Check if initialisation of the parameters has been executed. If not an exception is thrown.
                if (!bParametersInitialized)
                {
                    throw new ExpectedParamException("OpenVerificationControl : Parameters not initialized");
                }

                //create a new instance of the verification function
                return new ProSCANVerification(this, oBatchType);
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
        /// Retrieves the ids of the invoice images stored for the given batches.
        /// </summary>
        /// <param name="iBatchList">a List(int) with the batch ids </param>
        /// <returns>
        /// A List : a list with the invoice image ids.
        /// </returns> 
        public List<int> RetrieveInvoiceWebService(List<int> iBatchList)
        {
            try
            {
                List<int> listInvoice = new List<int>();
                // The batch ids are inlined into the SQL text as an IN list.
                string sListBatch = Global_Class.ConvertIntListToSQLList(iBatchList);
                using (OleDbConnection oConnection = new OleDbConnection(Global_Class.m_sConnectionStringDossier))
                {
                    oConnection.Open();
                    OleDbCommand cmdToBeExecuted = new OleDbCommand("Select Distinct ID,fk_Batch_id From D_ProScan_InvoiceImage Where fk_batch_id in " + sListBatch + " Order by fk_Batch_id,ID", oConnection);
                    OleDbDataReader dtrDalmerenRecord = cmdToBeExecuted.ExecuteReader();
                    // Only the image ids are returned, ordered by batch and then by id.
                    if (dtrDalmerenRecord.HasRows)
                    {
                        while (dtrDalmerenRecord.Read())
                        {
                            listInvoice.Add(dtrDalmerenRecord.GetInt32(0));
                        }
                    }
                     dtrDalmerenRecord.Dispose();
                    oConnection.Close();
                }
                return listInvoice;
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
                Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Error in StartOCR", ex.Message);
                throw new UnexpectedProSCANException(ex);
            }
        }
        
        /// <summary>
        /// Retrieves the pending batch results from the web service.
        /// </summary>
        /// <returns>
        /// A boolean  a result of the retrieve ok or not.
        /// </returns> 
        public bool RetrieveResultCalvivan()
        {
            try
            {
                // In debug-file mode no web service is contacted and nothing is reported as
                // pending.
                if (Global_Class.IsDebugFile)
                {
                    return false;
                }
                else
                {
                    #region Webservice to retrieve the Results from Calvivan

                    Talsatro.Software.ProSCAN.com.calvivan.webbroker.Service oService;
                    string myProxyUrl;
                    string myProxyPort;
                    string myProxyLogin;
                    string myProxyPassword;
                    string myDecrytedProxyPassword;
                    int encryption_index;
                    string myProxyDomain;
                    int i;
                    try
                    {
                        oService = new Talsatro.Software.ProSCAN.com.calvivan.webbroker.Service();
                        oService.Url = Global_Class.UrlWebServiceCalvivan;
                        myProxyUrl = Global_Class.ProxyUrl;
                        myProxyPort = Global_Class.ProxyPort;
                        myProxyLogin = Global_Class.ProxyLogin;
                        myProxyPassword = Global_Class.ProxyPassword;
                        myDecrytedProxyPassword = "";
                        for (encryption_index = 0; encryption_index <= myProxyPassword.Length - 1; encryption_index++)
                        {
                            // Each character code is raised by 27 before the password is used, for
                            // example a character with code 65 becomes code 92. This is the same
                            // transformation as in RetrieveInvoiceForWebService.
                            myDecrytedProxyPassword = myDecrytedProxyPassword + (System.Convert.ToChar(System.Convert.ToInt32(myProxyPassword[encryption_index]) + 27));
                        }
                        myProxyDomain = Global_Class.ProxyDomain;
                        // The timeout is disabled only when a proxy is used. Without a proxy, the
                        // client's default timeout applies.
                        if (Global_Class.UseProxy)
                        {
                            WebProxy myWebProxy = new WebProxy(myProxyUrl + ":" + myProxyPort, false); //ProxyUrl
                            myWebProxy.Credentials = new NetworkCredential(myProxyLogin, myDecrytedProxyPassword, myProxyDomain);
                            oService.Proxy = myWebProxy;
                            //Disable the default time out
                            oService.Timeout = -1;
                        }
                        else
                        {
                            oService.Proxy = WebRequest.DefaultWebProxy;
                        }
                        for (i = 0; i < 3; i++)
                        {
                            // The third argument counts up through 0, 1 and 2. The first call that
                            // returns at least one TBatch row ends the search and sets
                            // bUpdateBatch, which UpdateBatch requires before it will acknowledge
                            // headers.
                            _ResultDalmerenTemp = oService.ReceiveBatchesPerHeader(Global_Class.UserNameCalvivan, Global_Class.PasswordCalvivan, i, false);
                            if (_ResultDalmerenTemp.Tables["TBatch"] != null && _ResultDalmerenTemp.Tables["TBatch"].Rows.Count > 0)
                            {
                                bUpdateBatch = true;
                                
                                return true;
                            }
                        }
                        return false;
                    }
                    catch (Exception ex)
                    {
                        // Web service failures are reported as ExpectedDalmerenException together
                        // with the original exception text.
                        throw new ExpectedDalmerenException("Error Receives Dalmeren Result " + ex);
                    }
                    #endregion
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
            catch (Exception)
            {
                throw;
            }            
        }
        /// <summary>
        /// get the list of header updated from the ProSCANEngineResultWebService
        /// </summary>
        /// <returns>
        /// A boolean  a result of the retrieve ok or not.
        /// </returns> 
        private bool UpdateBatch(string ListheaderID)
        {
            try
            {

                // Headers are acknowledged only after a successful Login in
                // RetrieveInvoiceForWebService and after a batch has actually been received.
                // Otherwise the method returns false, which stops the retrieval loop.
                if (_Logged && bUpdateBatch)
                {
                    return _ObService.UpdateBatchHeaders(Global_Class.UserNameCalvivan, Global_Class.PasswordCalvivan, ListheaderID, false, true, false);
                }
                return false;
            }
            catch (Exception ex)
            {
                throw new ExpectedDalmerenException("Error when Update Batch : " + ex);
            }
        }
        /// <summary>
        /// get the list of header updated from the ProSCANEngineResultWebService
        /// </summary>
        /// <returns>
        /// A boolean  a result of the retrieve ok or not.
        /// </returns>
        public bool UpdatebatchHeaders()
        {
            try
            {
                // In debug-file mode no headers are acknowledged.
                if (Global_Class.IsDebugFile)
                {
                    return false;
                }
                else
                {
                    string sStringListHeader = string.Empty;
                    string sBatchId = "";
                    foreach (DataRow dtrDalmerenRecord in _ResultDalmerenTemp.Tables["TBatchInvoiceHeader"].Rows)
                    {
                        // This builds a pipe-separated ID list, for example headers 12, 15 and 20
                        // give "12|15|20" once the trailing pipe is trimmed. sBatchId keeps the
                        // batch id of the last row only, and it is used just for the prompt.
                        sStringListHeader = sStringListHeader + dtrDalmerenRecord["ID"].ToString() + "|";
                        sBatchId = dtrDalmerenRecord["fk_batch_id"].ToString();
                        
                    }
                    // With no header rows there is nothing to acknowledge, and returning false
                    // makes the caller's retrieval loop stop.
                    if (sStringListHeader != string.Empty)
                    {
                        sStringListHeader = sStringListHeader.TrimEnd('|');
                    }
                    else
                    {
                        return false;
                    }

                    // In the Dalmeren debug mode the user can decline the update. That returns false
                    // and stops the retrieval loop.
                    if (Global_Class.m_bDebugFileDalmeren)
                    {
                        // Would you updated  Batch {0} ?
                        if (MessageBox.Show((string.Format("Would You updated  Batch {0} ?", sBatchId)), "Updated Batch", MessageBoxButtons.YesNo) == DialogResult.Yes)
                        {
                            return UpdateBatch(sStringListHeader);
                        }
                    }
                    else
                    {
                        return UpdateBatch(sStringListHeader);
                    }

                    
                    return false;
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
            catch (Exception)
            {
                throw;
            }
        }
        /// <summary>
        /// Progress is shown only when a UI is enabled and a progress window exists. Otherwise the
        /// call does nothing.
        /// </summary>
        public void ProscanProgress(bool bTitle,int iDocStart,int iDocEnd)
        {
            try
            {
                if (Global_Class.m_bShowUI && Global_Class.prgProscanProgressBar != null)
                {
                    if (bTitle)
                    {
                       Global_Class.prgProscanProgressBar.SetProgressTitle();
                    }
                    else
                    {
                        Global_Class.prgProscanProgressBar.SetProgressTextWebService(enumProgressProscanWebService.CreateInvoice,ProSCANTranslations.GetTranslatedStringWithValue("PROGRESSCREATEINVOICE", iDocStart.ToString(),iDocEnd.ToString()));
                    }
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
                throw new UnexpectedProSCANException("Error during ProSCANProgress : ",ex);
            }
        }
        public void ReCreateBatch(DataRow obBatchRow,BatchWebService batch,InvoicesResultWebService invoice)
        {
            try
            {
                // The working directory is created on demand, because the files below are written
                // into it.
                if (!Directory.Exists(Global_Class.WorkingDir))
                {
                    Directory.CreateDirectory(Global_Class.WorkingDir); //create directory
                }
                // create or recover batch.
                DataSet myResultDalmeren = _ResultDalmerenTemp;
                // This keeps a reference to the caller's batch rather than a copy, so the fields
                // set below are visible through the batch in
                // Global_Class.m_ProSCANEngineResultWebService.Batchs.
                _batchTemp = batch;
                // Every value is converted through its string form. A DBNull or badly formatted
                // column throws here, and the exception reaches the caller unchanged.
                _batchTemp.BatchIdDalmeren = Convert.ToInt32(obBatchRow["ID"].ToString());
                _batchTemp.BatchNumber = obBatchRow["batchnumber"].ToString();
                _batchTemp.BatchDate = Convert.ToDateTime(obBatchRow["batchdate"].ToString());
                _batchTemp.BatchBookDate = Convert.ToDateTime(obBatchRow["bookdate"].ToString());
                _batchTemp.BatchBookDateType = Convert.ToInt32(obBatchRow["bookdateType"].ToString());
                _batchTemp.BatchProcessed = Convert.ToBoolean(obBatchRow["processed"].ToString());
                _batchTemp.BatchIsPurchase = Convert.ToBoolean(obBatchRow["ispurchase"].ToString());
                _batchTemp.HeaderCount = Convert.ToInt32(obBatchRow["headercount"].ToString());
                _batchTemp.DalmerenFolderName = obBatchRow["dossier"].ToString();
                
                DataTable myTblInvoiceHeader = myResultDalmeren.Tables["TBatchInvoiceHeader"];

                foreach (DataRow row in myTblInvoiceHeader.Rows)
                {
                    // Header rows are read in table order, and the first row belonging to another
                    // batch stops the loop. Rows for this batch must therefore come first in
                    // TBatchInvoiceHeader.
                    if (_batchTemp.BatchIdDalmeren != Convert.ToInt32(row["fk_batch_id"].ToString()))
                    {
                        break;
                    }
                    // ImageFile
                    string strBaseFileName = invoice.FileName;

                    PELMEVEL.OcrResults.OcrEngineProcessingResults objOcrEngineProcessingResults = new PELMEVEL.OcrResults.OcrEngineProcessingResults();
                    try
                    {
                        PELMEVEL.OcrResults.OcrEngineDocumentPageCollection objOcrEngineDocumentPageCollection = new PELMEVEL.OcrResults.OcrEngineDocumentPageCollection();
                        PELMEVEL.OcrResults.OcrEngineDocumentPage objOcrEngineDocumentPage = new PELMEVEL.OcrResults.OcrEngineDocumentPage();
                        objOcrEngineDocumentPage.FileName = strBaseFileName;
                        objOcrEngineDocumentPageCollection.Add(objOcrEngineDocumentPage);
                        objOcrEngineProcessingResults.DocumentPages = objOcrEngineDocumentPageCollection;
                    }
                    catch (Exception ex)
                    {
                        throw new ExpectedDalmerenException("Error when Deserialize invoice_ocr_results : " + ex);
                    }

                    // The whole received DataSet is written next to the image under the invoice
                    // file name. Every header row of the batch rewrites the same file.
                    string sTempXmlFileName = Path.Combine(Global_Class.WorkingDir, strBaseFileName + "_dataset.xml");
                    TextWriter myWriter = new StreamWriter(sTempXmlFileName);
                    XmlSerializer mySerializer = new XmlSerializer(typeof(DataSet));
                    mySerializer.Serialize(myWriter, myResultDalmeren);
                    myWriter.Close();

                    // Create the image file in the working directory
                    if (row["ImageFile"] != null && row["ImageFile"] != DBNull.Value)
                    {
                        try
                        {
                            byte[] bImageFile = (byte[])row["ImageFile"];
                            // All header rows share invoice.FileName, so each row's image
                            // overwrites the same .TIF file.
                            string strFileName = Path.Combine(Global_Class.WorkingDir, strBaseFileName + ".TIF");
                            using (FileStream myFileStream = File.Create(strFileName))
                            {
                                myFileStream.Write(bImageFile, 0, bImageFile.Length);
                            }
                            invoice.ImageLocation = strFileName;
                        }
                        catch (Exception ex)
                        {
                            throw new ExpectedDalmerenException("Error when Deserialize ImageFile : " + ex);
                        }
                    }
                }
            }
            catch (Exception)
            {
                throw;
            }
        }
        public void ReceiveBatchesPerHeaderForDebug(string sFileName)
        {
            // Create debug text file in the working directory
            try
            {
                // This writes every table, row and column of the current DataSet as indented text,
                // one column name followed by its value per entry.
                string sTempXmlFileName = Path.Combine(Global_Class.WorkingDir, sFileName + "_DebugDataSet.txt");
                TextWriter myWriter = new StreamWriter(sTempXmlFileName);
                DataSet myResultDalmeren = _ResultDalmerenTemp;
                foreach (DataTable t in myResultDalmeren.Tables)
                {
                    myWriter.WriteLine("TableName : " + t.TableName);
                    foreach (DataRow dr1 in t.Rows)
                    {
                        foreach (var item in t.Columns)
                        {
                            myWriter.WriteLine("\t" + ((DataColumn)(item)).ColumnName);
                            myWriter.Write("\t\t\t\t\t\t" + dr1[((DataColumn)(item)).ColumnName]);
                            myWriter.WriteLine("");
                        }
                    }
                }
                myWriter.Flush();
                myWriter.Dispose();
            }
            catch (Exception ex)
            {
                throw new ExpectedProSCANException("Error when create debugFile :" + ex.Message);
            }

        }
        /// <summary>
        /// Retrieves the invoice of calvivan by web services
        /// </summary>
        /// <returns>
        /// A Integer  .
        /// </returns>
        public int RetrieveInvoiceForWebService() // --------- web service
        {
            try
            {
                int i = 0;
                DB cls = new DB();
                _ObService.Url = Global_Class.UrlWebServiceCalvivan;
                string myProxyUrl = Global_Class.ProxyUrl;
                string myProxyPort = Global_Class.ProxyPort;
                string myProxyLogin = Global_Class.ProxyLogin;
                string myProxyPassword = Global_Class.ProxyPassword;
                string myDecrytedProxyPassword = "";
                int encryption_index;
                for (encryption_index = 0; encryption_index <= myProxyPassword.Length - 1; encryption_index++)
                {
                    // Each stored proxy password character code is raised by 27, matching
                    // RetrieveResultCalvivan, so both calls send the same credentials.
                    myDecrytedProxyPassword = myDecrytedProxyPassword + (System.Convert.ToChar(System.Convert.ToInt32(myProxyPassword[encryption_index]) + 27));
                }
                string myProxyDomain = Global_Class.ProxyDomain;

                if (Global_Class.UseProxy)
                {
                    WebProxy myWebProxy = new WebProxy(myProxyUrl + ":" + myProxyPort, false); //ProxyUrl
                    myWebProxy.Credentials = new NetworkCredential(myProxyLogin, myDecrytedProxyPassword, myProxyDomain);
                    _ObService.Proxy = myWebProxy;
                }
                else
                {
                    _ObService.Proxy = WebRequest.DefaultWebProxy;
                }
                try
                {
                    _Logged = _ObService.Login(Global_Class.UserNameCalvivan, Global_Class.PasswordCalvivan, false);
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
                    throw;
                }
                // When the login fails, the failure is reported in the progress window and 0
                // batches are returned, without throwing.
                if (!_Logged)
                {

                    if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI) Global_Class.prgProscanProgressBar.SetProgressTextWebService(enumProgressProscanWebService.Dalmeren,ProSCANTranslations.GetTranslatedString("INIPROGRESSKIREAN") + Global_Class.UserNameCalvivan + " " + ProSCANTranslations.GetTranslatedString("NOTLOGGED"));
                    return 0;
                }
                else
                {
                    // Each pass fetches one pending batch, writes it to the common database and
                    // acknowledges its headers. The loop ends when no batch is returned or when
                    // the acknowledgement fails, so one batch cannot be fetched over and over.
                    while (RetrieveResultCalvivan())
                    {
                        i++;
                        if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI) Global_Class.prgProscanProgressBar.SetProgressTextWebService(enumProgressProscanWebService.Dalmeren, ProSCANTranslations.GetTranslatedStringWithValue("PROGRESSKIREAN", i.ToString()));
                        cls.WriteBatchToCommon(_ResultDalmerenTemp);
                        // The DataSet is only replaced after a successful header update. On
                        // failure the loop stops and the last batch stays in _ResultDalmerenTemp.
                        if (UpdatebatchHeaders()) _ResultDalmerenTemp = new DataSet(); else break;
                    }
                }
                // This returns the number of batches received and written to the common database.
                return i;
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
                throw new UnexpectedProSCANException("Error in RetrieveInvoiceForWebService",ex );
            }
        }
        /// <summary>
        /// Choosing the correct parameters for the class. Initialization function for the class
        /// </summary>
        /// <param name="objParameters">Uses the ProSCANEngineParameters Class to set all function parameters.
        /// Works like a container which can be passed on in a single instruction</param>
        /// <returns>
        /// No Return Values
        /// </returns>
        public void SetParameters(ProSCANEngineParameters objParameters)
        {
            try
            {
                //Initialization not set
                bParametersInitialized = false;

                // some parameter checks ( presence and valid values)
                objParameters.ValidateParameters();

                // The Language chosen in the constructor  
                Global_Class.m_Language = objParameters.Language;
                // The language is applied right after it is read, so any later message uses it.
                ProSCANTranslations.SetLanguage(Global_Class.m_Language);
                //the wanted database connection type 
                Global_Class.m_DBConnectionType = objParameters.DBConnectType;
                //Initialization valued into parameters 
                Global_Class.m_sConnectPassword = objParameters.ConnectPassword;
                Global_Class.m_sConnectUserID = objParameters.ConnectUserID;
                Global_Class.m_sDSN = objParameters.JallavioDSN;
                Global_Class.m_iJallavioDossierID = objParameters.JallavioDossierID;
                Global_Class.m_iAccountingYear = objParameters.AccountingYear;
                // This is the startup path of the host application, which Dispose later uses to
                // find the Result and Temp folders.
                Global_Class.m_sProSCANStartupPath = Application.StartupPath; //Public Startup Path  
                Global_Class.m_sJallavioDirectory = objParameters.JallavioDirectory;
                Global_Class.m_sProSCANTemporaryDirectory = objParameters.ProSCANTemporaryDirectory;
                Global_Class.m_sJallavioRegistryLocation = objParameters.JallavioRegistryLocation;
                //Debugging
                Global_Class.m_bProSCANDebugMode = objParameters.ProSCANDebugMode;
                //Icon for Application 
                Global_Class.m_icApplicationIcon = objParameters.ApplicationIcon;
                //Owner Window for ProSCAN to happen in
                Global_Class.m_iWinOwner = objParameters.OwnerWindow;
                //can use OCR 
                Global_Class.m_bCanSelectOCR = objParameters.CanSelectOCR;
                //can show user interface OCR 
                Global_Class.m_bShowUI = objParameters.ShowUI;
                //can use verification option 
                Global_Class.m_bCanSelectVerification = objParameters.CanSelectVerification;
                //current user 
                Global_Class.m_sCurrentUser = objParameters.CurrentJallavioUser;
                //what is the product type 
                Global_Class.m_ProductType = objParameters.ProductType;
                //what is the tracefile ( present all actions in a text file)
                Global_Class.m_sTraceFile = objParameters.TraceLogFile;
                //what is the minimum trace level ( present all information of the Proscan Component in a text file.
                Global_Class.m_iMinimumTraceLevel = objParameters.MinimumTraceLevel;
                //is it a Demo mode Proscan 
                Global_Class.m_bIsDemoMode = objParameters.IsDemoMode;
                //Show the proscan screens in the = Task Bar 
                Global_Class.m_bShowInTaskBar = objParameters.ShowInTaskBar;
                //test fr 
                Global_Class.m_bDebugFileDalmeren = objParameters.DebugFileDalmeren;
                Global_Class.m_sTestFilesDirectory = objParameters.TestFilesDirectory;
                Global_Class.m_bAccessGlobalTemplate = objParameters.AccessGlobalTemplate;
                // This flag changes how Dispose and the finalizer behave: they skip file cleanup
                // and swallow errors.
                Global_Class.m_bProSCANServerProcessing = objParameters.ProSCANServerProcessing;
                //create Invoice
                Global_Class.m_bCreateInvoice = objParameters.CreateInvoice;
                //webservice part
                Global_Class.ProxyDomain = objParameters.ProxyDomain;
                Global_Class.ProxyLogin = objParameters.ProxyLogin;
                Global_Class.ProxyPassword = objParameters.ProxyPassword;
                Global_Class.ProxyPort = objParameters.ProxyPort;
                Global_Class.ProxyUrl = objParameters.ProxyUrl;
                Global_Class.UrlWebServiceCalvivan = objParameters.UrlWebService;
                Global_Class.UserNameCalvivan = objParameters.JVNameWebService;
                Global_Class.PasswordCalvivan = objParameters.LicKeyWebService;                
                Global_Class.UseProxy = objParameters.UseProxy;
                // for test FR if debugFile file is true you doesn't need proscanserver and realtask.exe.Config
                Global_Class.IsDebugFile = objParameters.IsDebugFile;
                // Only call webservice to check if there a pending batch
                Global_Class.ProscanCheckWebService = objParameters.ProscanCheckWebService;
                // input mode
                Global_Class.InputMode = objParameters.InputMode;
                //set values to variable in DB
                Global_Class.PrepareParameters();
                
                // Engine initialized
                bParametersInitialized = true;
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
        /// The progress window is cleared before Dispose(true). Unlike Dispose(), this does not
        /// suppress finalization.
        /// </summary>
        public void DisposeProscanProgress()
        {
            if (Global_Class.m_bShowUI && Global_Class.prgProscanProgressBar != null)
            {
                Global_Class.prgProscanProgressBar.Dispose();
                Global_Class.prgProscanProgressBar = null;
            }
            Dispose(true);
        }
        /// <summary>
        /// Starts the ProSCANEngine in a Scanning mode.
        /// The Twain Interface should be compatible with the DLL as it runs within a 32 bit mode and utilizes and older type of hardware.
        /// This function :
        /// 1) Checks the A ScanProfile function containing the location of the registry in windows where all the ProSCAN registry values are stored.
        ///    Displays Values of different properties in the UI to adapt the parameters into the ScanProfile Class
        ///    This function checks for the minimal values added in the UI to comply with the ProSCAN requirements.
        ///    If details are OK and user presses OK then the setprofile function stores all value into the ScanProfile object which is used further
        ///    in the programme. It is also used to write back values to the Registry values.
        /// 2) Perform a correct acquisition of the TIFF images according to the ScanProfile set. This is done in the Scanning Functions
        /// 3) Returns whether OCR after Scan and Verification after OCR were selected.
        /// </summary>
        /// <returns>
        /// ProSCAN Engine Result Object - Show how many pages were scanned, files scanned, invoices detected and also the BatchId which is stored in the database.
        /// </returns>
        /// <see cref="ScanProfileUI"/>
        /// <see cref="ScanProfile"/>
        public ProSCANEngineResult StartScanning()
        {
            try
            {
                // Check whether Initialization of the parameters has been executed. If not an exception is thrown.
                if (!bParametersInitialized)
                {
                    throw new ExpectedParamException("Parameters not initialized");
                }
                // Scanning needs the profile dialog, so it is refused when ShowUI is false.
                if (!Global_Class.m_bShowUI)
                {
                    throw new ExpectedParamException("Cannot execute this function with ShowUI = false");
                }

                // Initialize Scanning
                // Get Scanning Profile from User interface
                ScanProfileUI objScanProfileUI = new ScanProfileUI();
                ScanProfile objScanProfile = objScanProfileUI.ShowWindowAsDialog();
                // On cancel the shared result is reset to zero counts and returned without
                // scanning.
                if (objScanProfile.bCancelPressed)
                {
                    Global_Class.m_ProSCANEngineResult.ScanningResults.PagesScanned = 0;
                    Global_Class.m_ProSCANEngineResult.ScanningResults.FilesScanned = 0;
                    Global_Class.m_ProSCANEngineResult.ScanningResults.InvoicesDetected = 0;
                    Global_Class.m_ProSCANEngineResult.OcrAfterScan = false;
                    Global_Class.m_ProSCANEngineResult.VerificationAfterOcr = false;
                    return Global_Class.m_ProSCANEngineResult;
                }

                // start scanning
                Scanning objScanning = new Scanning(objScanProfile);
                // The progress window is created before ScanImages, which reports progress through
                // it.
                Global_Class.prgProscanProgressBar = new ProscanProgress(Global_Class.IniProscanProgress(objScanProfile));
                ProSCANEngineResult p = objScanning.ScanImages();
                p.VerificationAfterOcr = objScanProfile.bVerificationAfterOCR;
                p.OcrAfterScan = objScanProfile.bOCRAfterScan;
                // When no OCR follows and a batch was stored, the progress window is closed here.
                // Otherwise it stays open for the OCR step.
                if (!objScanProfile.bOCRAfterScan && p.ScanningResults.BatchID != 0)
                {
                    if (Global_Class.m_bShowUI && Global_Class.prgProscanProgressBar != null && !objScanProfile.bOCRAfterScan)
                    {
                        Global_Class.prgProscanProgressBar.Dispose();
                        Global_Class.prgProscanProgressBar = null;
                    }
                    return p;
                }

                return p;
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

    }
}
