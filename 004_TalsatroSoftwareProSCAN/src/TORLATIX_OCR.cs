/*
 * Runs OCR on invoice images stored in the database and writes the results back. The list
 * constructor keeps only invoices that have image data, no OCR result yet and processed = 0.
 * StartABBYYOCRProcess() then writes each image blob to its own TIFF in a private working
 * directory, hands the files to the OCR engine and deletes the directory. Results arrive per
 * invoice through OnDocPages, which serializes the pages into the invoice row or marks it failed,
 * and in server mode also updates the process queue and the counters in _ResultOcrForThread.
 * StartABBYYOCRProcess(string) instead recognises one named file and returns its pages.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;

using System.Data;
using System.Data.OleDb;

using System.Runtime.Serialization.Formatters.Binary;
using System.Runtime.Serialization.Formatters ;
using PELMEVEL.Lib;
using PELMEVEL.Wrapper;
using PELMEVEL.OcrResults;
using Talsatro.Software.ProSCAN.Exceptions;

namespace Talsatro.Software.ProSCAN
{
    #region OCR_TORLATIX

    class OCR_TORLATIX
    {

        /// <summary>
        /// Holds the IDs as passed in, while _InvoiceIDListForOCR holds the subset that
        /// FilterInvoicesToOCR accepts, in batch then ID order.
        /// </summary>
        private List<int> _InvoiceIDList;
        private List<int> _InvoiceIDListForOCR = new List<int>();
        /// <summary>
        /// Gets one entry per extracted TIFF with its frame count, filled alongside
        /// _DocFileInfoCollection.
        /// </summary>
        private List<TORLATIX_Invoice_File> _InvoiceListForOCR = new List<TORLATIX_Invoice_File>();
        /// <summary>
        /// The GUID gives each instance its own folder under the processing directory, so separate
        /// instances do not share temporary files.
        /// </summary>
        private String _WorkingDir = Global_Class.m_sProSCANProcessingDirectory + Guid.NewGuid().ToString() + Path.DirectorySeparatorChar;
        //keeps track of the pages processed so far
        private DocFileInfoCollection _DocFileInfoCollection = new DocFileInfoCollection();
        /// <summary>
        /// Set at construction, so the timing logged by StartABBYYOCRProcess(string) also counts
        /// the time between creating the object and running OCR.
        /// </summary>
        private DateTime _StartTime = DateTime.Now;
        /// <summary>
        /// Set only when a named file is recognised, and StartABBYYOCRProcess(string) divides by it
        /// to get the per-page rate.
        /// </summary>
        private int _PageCount;
        private TimeSpan _TotalTime;
        /// <summary>
        /// Server-mode counters: an invoice is added to the processed or the failed count as its
        /// result is written.
        /// </summary>
        public ProSCANEngineResult _ResultOcrForThread = new ProSCANEngineResult();
        #region Constructors
        internal OCR_TORLATIX()
        {
        }

        /// <summary>
        /// An empty list raises ExpectedProscanOcrEngineException. The first catch does not rethrow
        /// that type, so it comes out wrapped in UnexpectedProSCANException unless it derives from
        /// that class. A null list fails on Count and is wrapped the same way.
        /// </summary>
        internal OCR_TORLATIX(List<int> iInvoiceIDList)
            : this()
        {
            try
            {
                //stop if there are no invoices specifed
                if (iInvoiceIDList.Count == 0)
                    throw new ExpectedProscanOcrEngineException("No invoices specified");
                //good ,store invoices
                _InvoiceIDList = iInvoiceIDList;

                //filter the invoices
                //  perfom filtering
                FilterInvoicesToOCR();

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

        /// <summary>
        /// Fills _InvoiceIDListForOCR and drops IDs that are not found, already have a result set,
        /// lack image data or are already processed, so the list may end up empty.
        /// </summary>
        private void FilterInvoicesToOCR()
        {
            try
            {
                //convert the list (ex  1,2,4 ) to a sql list (  (1,2,4) )
                string sIDList = Global_Class.ConvertIntListToSQLList(_InvoiceIDList);
                //filter these invoices
                using (OleDbConnection myCon = new OleDbConnection(Global_Class.m_sConnectionStringDossier))
                {
                    myCon.Open();
                    // ISNULL(DATALENGTH(col), '') compares a byte length with an empty string,
                    // which SQL Server converts to 0, so both NULL and zero-length columns count
                    // as empty. For example, IDs (1,2,4) where 2 already has a result set give
                    // [1,4].
                    string sSQl = "Select Distinct I.ID,I.fk_Batch_id " +
                                 "From D_ProScan_Batch B " +
                                 " INNER JOIN D_ProScan_InvoiceImage I " +
                                 " ON B.ID = I.FK_BATCH_ID " +
                                 "Where I.ID in " + sIDList +
                                 " and (ISNULL(DATALENGTH(OCRResultSet), '') = '') " +
                                 "and (ISNULL(DATALENGTH(file_bin), '') <> '') and processed = 0 Order by fk_Batch_id,I.ID";
                    //execute the filter query
                    OleDbDataReader myReader = new OleDbCommand(sSQl, myCon).ExecuteReader();
                    //load the results
                    while (myReader.Read())
                        //we have an invoice to Ocr
                        _InvoiceIDListForOCR.Add(myReader.GetInt32(0));
                    myCon.Close();
                }
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }

        /// <summary>
        /// writes the OCR results of the document to the database for each page
        /// </summary>
        private void WriteOcrResultForInvoiceInDataBase(OcrEngineDocumentPageCollection oOcrResults, int InvoiceID)
        {
            try
            {
                //create the sql query to be executed in the next stage
                string sSql = "";
                Byte[] myblob = null;
                // A collection with pages is stored. An empty one, including one cleared by
                // OnDocPages after a page-count mismatch, takes the failure branch below.
                if (oOcrResults.Count >= 1)//Added because we could receive empty results
                {
                    using (MemoryStream ms = new MemoryStream())
                    {
                        BinaryFormatter formatter = new BinaryFormatter();
                        try
                        {
                            // The whole page collection is serialized with BinaryFormatter, so
                            // reading OCRResultSet back needs the same types to deserialize it.
                            formatter.Serialize(ms, oOcrResults);

                            sSql = string.Format("Update D_ProScan_InvoiceImage " +
                                               "Set OCRResultSet = ? " +                                           
                                               "Where ID = {0} ", InvoiceID);
                            myblob = ms.ToArray();
                            //execute the query
                            using (OleDbConnection myCon = new OleDbConnection(Global_Class.m_sConnectionStringDossier))
                            {
                                myCon.Open();
                                // OleDb binds parameters by position, so this value fills the
                                // single ? in the UPDATE and its name plays no part in matching.
                                OleDbParameter myOleDbParameter = new OleDbParameter("@Image", OleDbType.LongVarBinary, myblob.Length);
                                myOleDbParameter.Value = myblob;
                                OleDbCommand myCommand = new OleDbCommand(sSql, myCon);
                                myCommand.Parameters.Add(myOleDbParameter);
                                myCommand.ExecuteNonQuery();
                                myCommand.Dispose();
                                myCon.Close();
                            }
                            // The row change is recorded for synchronisation once the update has
                            // run. In server mode the invoice is then counted as processed, and
                            // its queue entry in the common database gets IsOcr = 2.
                            Global_Class.AddSynchronize('R', 'U', "D_ProScan_InvoiceImage", "", InvoiceID);

                            myblob = null;//Dispose of myblob for use later
                            //perform additional actions for server processing
                            if (Global_Class.m_bProSCANServerProcessing)
                            {
                                //track the progress
                                _ResultOcrForThread.TotalInvoicesProcessed++;
                                //give a new status to the processqueue table
                                sSql = string.Format("Update ProScan_ProcessQueue " +
                                        "Set IsOcr = 2 " +
                                        "Where InvoiceID = {0} " +
                                        "and DossierID = {1} ", InvoiceID, Global_Class.m_iJallavioDossierID);
                                //execute the query
                                using (OleDbConnection myCon = new OleDbConnection(Global_Class.m_sConnectionStringCommon))
                                {
                                    myCon.Open();
                                    OleDbCommand myComm = new OleDbCommand(sSql, myCon);
                                    myComm.ExecuteNonQuery();
                                    myComm.Dispose();
                                    myCon.Close();
                                }
                                Global_Class.AddSynchronize('R', 'U', "D_ProScan_InvoiceImage", sSql, InvoiceID);


                            }
                        }
                        catch (Exception ex)
                        {
                            // Because the processed counter is raised only after the writes, a
                            // failure here leaves the invoice uncounted before the exception is
                            // traced and wrapped.
                            Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Error in writeOcrOnDb", ex.Message);
                            throw new UnexpectedProSCANException(ex);
                        }

                    }
                }
                else
                {
                    // With no pages, the row gets ErrorMessage 'OcrResult is Empty' and
                    // failed_to_process = 1, and OCRResultSet stays empty. In server mode the
                    // invoice counts as failed and its queue entry is left as it is.
                    try
                    {
                        //Update the invoice for failing.
                        sSql = string.Format("Update D_ProScan_InvoiceImage " +
                               "Set ErrorMessage = {0} ," +
                               "failed_to_process = 1 " +
                               "Where ID = {1} ", "'OcrResult is Empty'", InvoiceID);
                        using (OleDbConnection myCon = new OleDbConnection(Global_Class.m_sConnectionStringDossier))
                        {
                            myCon.Open();
                            OleDbCommand myComm = new OleDbCommand(sSql, myCon);
                            myComm.ExecuteNonQuery();
                            myComm.Dispose();
                            myCon.Close();
                        }

                        Global_Class.AddSynchronize('R', 'U', "D_ProScan_InvoiceImage", "", InvoiceID);
                        
                        if (Global_Class.m_bProSCANServerProcessing)
                            _ResultOcrForThread.TotalInvoicesFailed++;
                    }
                    catch (Exception ex)
                    {
                        Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Error in writeOcrOnDb", ex.Message);
                        throw new UnexpectedProSCANException(ex);
                    }

                }

            }
            catch (UnexpectedProSCANException)
            {
                // Exceptions already wrapped by the inner blocks pass through once instead of
                // being wrapped a second time.
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }

        }

        /// <summary>
        /// Perfom The OCR processing In TORLATIX and Store the results in the db
        /// The databaase Id is used to keep track of the results
        /// </summary>
        internal OcrEngineDocumentCollection StartABBYYOCRProcess(string ImageFile)
        {

            try
            {
                //store in an  array the db Ids of each page
                OcrEngineDocumentCollection myOcrEngineDocumentCollection = new OcrEngineDocumentCollection();
                // The empty collection created above is replaced by the one StartOCRProcess
                // returns, which holds one document for the named file.
                myOcrEngineDocumentCollection = StartOCRProcess(ImageFile);
                _TotalTime = DateTime.Now - _StartTime;
                // For example, 60 s for 20 pages gives 3 seconds per page, and the trace message
                // rounds that rate to two decimals.
                Debug.WriteLine("Total Time in Torlatix is" + _TotalTime.TotalSeconds +  " for " + _PageCount + " pages at " + _TotalTime.TotalSeconds / _PageCount + " Seconds per page.");
                Global_Class.trTrace.SendTraceMessage(enumTraceType.Warning, "Timing", string.Format("---Total TORLATIX Time : H:{0}:M:{1}:S:{2} , for {3} pages at {4} seconds per page", _TotalTime.Hours, _TotalTime.Minutes, _TotalTime.Seconds, _PageCount, Math.Round(_TotalTime.TotalSeconds / _PageCount, 2)));
                return myOcrEngineDocumentCollection;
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
        /// Perfom The OCR processing In TORLATIX and Store the results in the db
        /// The databaase Id is used to keep track of the results
        /// </summary>
        internal ProSCANEngineResult StartABBYYOCRProcess()
        {
           
            // Returns null rather than a result object when filtering left no invoices, so callers
            // have to check for null.
            try
            {
                //stop if there are no invoices to OCR
                if (_InvoiceIDListForOCR.Count == 0)
                    return null;

                string sMergedFile="";
                OcrEngineDocumentCollection myOcrEngineDocumentCollection = new OcrEngineDocumentCollection();
                //store in an  array the db Ids of each page
                CreateMultiTiffForOcrInDocFileInfo();
                // The files must be extracted into _DocFileInfoCollection first. The empty
                // sMergedFile then makes StartOCRProcess pass that collection to the engine, and
                // the results are written through OnDocPages rather than returned.
                StartOCRProcess(sMergedFile);
                
                //delete the working directory
                if (Directory.Exists(_WorkingDir))
                   Directory.Delete(_WorkingDir, true);
                // The working directory is removed together with its extracted TIFFs before the
                // counters are returned.
                return _ResultOcrForThread;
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
        /// Perfom The OCR processing In TORLATIX and Store the results in the db
        /// The databaase Id is used to keep track of the results
        /// </summary>
        private OcrEngineDocumentCollection StartOCRProcess(string MergedFile)
        {
            try
            {
                //use the interface to OCR
                using (OcrEngine myOcrEngine = new OcrEngine(Global_Class.m_sDalmerenLicenceKey, true, Defines.OcrEngineType.ReadRiteEngine))
                {
                    // Only a named file is counted; in the per-invoice run _PageCount keeps
                    // whatever value it had.
                    if (MergedFile != "")
                        _PageCount = Global_Class.GetTiffNumOfPages(MergedFile);
                    
                    //attach event
                    myOcrEngine.OcrLibDocPages += new OcrLibDocPagesEventHandler(OnDocPages);
                    if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI)
                    {   //set the title of the progress bar
                        Global_Class.prgProscanProgressBar.SetProgressTitle();
                    }
                    // The current directory is saved here and restored after the engine is
                    // unloaded, so the rest of the program keeps working from the same directory.
                    string currentdir = Environment.CurrentDirectory;
                    //start the process

                   OcrEngineDocumentCollection docCollection = new OcrEngineDocumentCollection();
                   // The engine is loaded before either processing call and unloaded after it, and
                   // the using block disposes it afterwards.
                   myOcrEngine.LoadEngine();
                   // A named file is recognised itself and its pages returned; otherwise the
                   // per-invoice files are, their results arriving through the events.
                   if (MergedFile != "")
                       docCollection.Add(myOcrEngine._processDocumentWithOCR(null, ref MergedFile, Global_Class.m_bProSCANDebugMode));
                   else
                       myOcrEngine.ProcessDocumentWithOCR(_DocFileInfoCollection,Global_Class.m_bProSCANDebugMode);
                    myOcrEngine.UnloadEngine();
                    Environment.CurrentDirectory = currentdir;
                   
                    if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI)
                    {
                        Global_Class.prgProscanProgressBar.Show();
                    }

                    // Empty for the per-invoice files, whose results arrive through the events.
                    return docCollection;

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
        /// handles the document page events
        /// </summary>
        public void OnDocPages(object sender, OcrLibDocPagesEventArgs e)
        {

            try
            { 
                // TypeAction selects the kind of event, and any value other than Process or Result
                // is ignored.
                switch (e.TypeAction)
                {
                    // Progress events only update the progress bar text with the recognised and
                    // total page counts. This happens only when a UI is shown and at least one
                    // page has been recognised.
                    case "Process":
                        {
 
                            //show information on the progressbar;
                            if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI && e.RecognizedPagesCount != 0)
                                Global_Class.prgProscanProgressBar.SetProgressText(enumProgressProscan.NewOcr, ProSCANTranslations.GetTranslatedStringWithValue("NEWOCRWITHVALUE", e.RecognizedPagesCount.ToString(), e.PagesCount.ToString()));
                            break;
                        }

                    case "Result":
                        {
                            // A null result leaves the invoice row untouched. In server mode the
                            // queue entry is reset to IsOcr = 0 in the common database, with the
                            // ID bound as a parameter.
                            if (e.DocumentPages == null)
                            {
                                System.Diagnostics.Trace.WriteLine("The Id : " + e.ID + " contains " + e.PagesCount + "the result is null");
                                //perform additional actions for server processing
                                if (Global_Class.m_bProSCANServerProcessing)
                                {
                                    string sSql = string.Format("Update ProScan_ProcessQueue " +
                                        "Set IsOcr = 0 " +
                                        "Where InvoiceID = ? " +
                                        "  and DossierID = {0} ", Global_Class.m_iJallavioDossierID);
                                    //execute the query
                                    using (OleDbConnection myCon = new OleDbConnection(Global_Class.m_sConnectionStringCommon))
                                    {
                                        myCon.Open();
                                        OleDbCommand myComm = new OleDbCommand(sSql, myCon);
                                        myComm.Parameters.AddWithValue("@InvoiceID", e.ID);
                                        myComm.ExecuteNonQuery();
                                        myComm.Dispose();
                                        myCon.Close();
                                    }

                                }
                            }
                            else
                            {
                                // A TIFF whose frame count differs from the returned page count is
                                // treated as a failed OCR. Clearing the pages sends it to the
                                // failure branch of WriteOcrResultForInvoiceInDataBase, so a
                                // 3-page file with 2 result pages is marked failed_to_process.
                                if (Global_Class.GetTiffNumOfPages(e.FileName) != e.DocumentPages.Count)
                                    e.DocumentPages.Clear();
                                // e.ID arrives as text and is parsed into the invoice ID; a
                                // non-numeric value throws and is wrapped below.
                                WriteOcrResultForInvoiceInDataBase(e.DocumentPages, Convert.ToInt32(e.ID));

                            }

                            break;
                        }

                    default: break;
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

        //combine tiff files
        internal void CreateMultiTiffForOcrInDocFileInfo()
        {
            try
             {
                 string sTempFile = _WorkingDir + Guid.NewGuid().ToString() + ".TIF";
                 string sTempPage = "";
                 //convert the list (ex  1,2,4 ) to a sql list (  (1,2,4) )
                 string sIdList = Global_Class.ConvertIntListToSQLList(_InvoiceIDListForOCR);
                 int iFrameCount = 0;
                 // The working directory is created on first use. Each invoice image then becomes
                 // its own GUID-named TIFF in it, not one merged file.
                 if (Directory.Exists(_WorkingDir) == false)
                     Directory.CreateDirectory(_WorkingDir);
                 //filter these invoices
                 using (OleDbConnection myCon = new OleDbConnection(Global_Class.m_sConnectionStringDossier))
                 {
                     myCon.Open();
                     // The query reads only IDs that FilterInvoicesToOCR already accepted, so it
                     // does not repeat the result-set and processed checks. It keeps the same
                     // batch then ID order.
                     string sSQl = "Select I.ID,I.fk_Batch_id,file_bin " +
                                  " From D_ProScan_InvoiceImage I " +
                                  " Where I.ID in " + sIdList +
                                  " Order by fk_Batch_id,I.ID";
                
                    //execute the filter query
                    OleDbDataReader myReader = new OleDbCommand(sSQl, myCon).ExecuteReader();
                    
                    //load the results
                    while (myReader.Read())
                    {
                        //do the same tough way
                        sTempPage = _WorkingDir  + Guid.NewGuid().ToString() + ".TIF";
                        // GetBytes with a null buffer returns the field length, which sizes the
                        // array, and the second call copies the bytes into it.
                        Byte[] myblob = new byte[myReader.GetBytes(2, 0, (Byte[])null, 0, int.MaxValue)];
                        myReader.GetBytes(2, 0, myblob, 0, myblob.Length);
                        Global_Class.SaveByteArrayToDisk(myblob, sTempPage);

                        // Image.FromFile keeps the file open until the image is disposed, so it is
                        // disposed before the engine reads the same file. FrameDimension.Page
                        // gives the number of TIFF pages.
                        Image _tempBmp = Image.FromFile(sTempPage);
                        iFrameCount = _tempBmp.GetFrameCount(FrameDimension.Page);
                        //get the number of pages for the file
                        _InvoiceListForOCR.Add(new TORLATIX_Invoice_File(myReader.GetInt32(0), iFrameCount));
                        _tempBmp.Dispose();
                        DocFileInfo docFileInfo = new DocFileInfo();
                        docFileInfo.FileName = sTempPage;
                        docFileInfo.PageCount = iFrameCount;
                        // The ID is kept as text, the form that OnDocPages parses back with
                        // Convert.ToInt32 when it writes the result.
                        docFileInfo.ID = myReader.GetInt32(0).ToString();
                        _DocFileInfoCollection.Add(docFileInfo);
                    }
                    myReader.Dispose();
                    myCon.Close();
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

    }
    #endregion
    #region TORLATIX_PDF_File

    /// <summary>
    /// Pairs an invoice ID with the page count of its extracted TIFF, and the constructor sets both
    /// public fields.
    /// </summary>
    class TORLATIX_Invoice_File
    {
        public int iInvoiceID;
        public int iPageCount;

        public TORLATIX_Invoice_File(int InvoiceID, int PageCount)
        {
            iInvoiceID = InvoiceID;
            iPageCount = PageCount;
        }
    }

    #endregion
}
