/*
 * Runs one scan: pages come either from files on disk (PDFs are first converted to TIFF, and
 * multi-page images are split into one TIFF per page) or from a TWAIN scanner, and are saved in a
 * per-run working directory under names that start with their group GUID. ScanImages fills
 * _InitialFileList with one GUID per source group and _InitialImageList with the page paths. It
 * then calls StartSeparating, which picks a strategy by document type. Each strategy drops blank
 * pages, cleans pages and assembles invoice TIFFs into _FinalFileList. WriteBatchToDb then inserts
 * a batch row and one image row per invoice file, exporting each one to PDF. The methods share the
 * instance lists and Global_Class state, so they only work in this order, and since the lists are
 * never cleared, a second ScanImages call on the same instance would also see the first run's
 * entries.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Drawing;
using Talsatro.Software.ProSCAN.Exceptions;
using System.Data.OleDb;
using Talsatro.Software.ProSCAN.Internal_Classes;
using Vintasoft.Twain;
using System.Diagnostics;
using Talsatro.Software.ProSCAN;

namespace Talsatro.Software.ProSCAN
{
    /// <summary>
    /// the main object of this class, its constructor takes a scan profile object to work with
    /// </summary>
    class Scanning
    {
        #region Declaration

        /// <summary>
        /// Working directory of the current run, ending in a directory separator; it is set in
        /// ScanImages and used as the prefix of every page and invoice file name below.
        /// </summary>
        String _WorkingDir = "";
        /// <summary>
        /// Profile given to the constructor; its source, document type, separator type, duplex
        /// flag, special barcode, file list and delete flag steer every step of the run.
        /// </summary>
        private ScanProfile _ScanProfile;
        /// <summary>
        /// Created at the start of WriteBatchToDb and used there only to export each invoice TIFF
        /// to PDF.
        /// </summary>
        private ProSCANUtil _ProSCANUtil;
        /// <summary>
        /// Replaced with a fresh GUID at the start of ScanImages before it is used; it names the
        /// temporary folder created for the run.
        /// </summary>
        private Guid _ScanID = new Guid();
        /// <summary>
        /// Number of pages acquired from the scanner. It is reset to 0 at the start of
        /// StartScanningFromScanner, serves as each page's index in its file name, and is returned
        /// as the page count.
        /// </summary>
        private int _PageCount = 0;
        /// <summary>
        /// Starts as the number of source files and grows by the extra frames of each multi-frame
        /// file, so it ends at the total page count of a file-system run; for example, two files of
        /// 1 and 3 pages give 2 + 0 + 2 = 4.
        /// </summary>
        private int _PageCountForThread = 0;
        /// <summary>
        /// Group GUID for the pages currently being written; every page file name begins with it,
        /// and the separation methods use that prefix to find the pages of a group.
        /// </summary>
        private Guid _File;

        /// <summary>
        /// One GUID per source group: one per input file in file-system mode and one for the whole
        /// feed in scanner mode. The separation methods walk the groups in this order.
        /// </summary>
        List<Guid> _InitialFileList = new List<Guid>();
        /// <summary>
        /// Full paths of single-page TIFFs in acquisition order, named "&lt;group GUID&gt;.&lt;page
        /// index&gt;.TIF"; the pages of one group are contiguous and in page order.
        /// </summary>
        List<String> _InitialImageList = new List<string>();
        /// <summary>
        /// Invoice TIFFs produced by separation; WriteBatchToDb inserts one image row per entry and
        /// deletes each file once its row is written.
        /// </summary>
        List<String> _FinalFileList = new List<String>();

        #endregion Declaration

        #region Defintion

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="oScanProfile"> the scan profut object used by the scanning engine </param>
        public Scanning(ScanProfile oScanProfile)
        {
            try
            {
                this._ScanProfile = oScanProfile;

                // Validation runs at construction, so an invalid profile fails before any folder
                // is created or any device is touched. A null profile makes this call throw
                // NullReferenceException, which the generic catch below wraps.
                this._ScanProfile.ValidateParameters();
            }
            catch (ExpectedProSCANException)
            {
                // Exceptions that are already ProSCAN exceptions pass through unchanged; only
                // other exception types are wrapped. The same three-catch pattern is repeated by
                // every method in this class.
                throw;
            }
            catch (UnexpectedProSCANException)
            {
                throw;
            }
            catch (Exception ex)
            {
                // The original exception becomes the inner exception, so callers only ever see the
                // two ProSCAN exception categories.
                throw new UnexpectedProSCANException(ex);
            }
        }

        /// <summary>
        /// this method controls all the logic of the scanning task it controls the flow and call all neccesary methods
        /// </summary>
        /// <returns></returns>
        public ProSCANEngineResult ScanImages()
        {

            try
            {
                
                //Check for ScanProfile
                if (this._ScanProfile == null)
                {
                    throw new ExpectedParamException("No ScanProfile");
                }

                //create a temporary folder for this scanning instance
                this._ScanID = Guid.NewGuid();

                // Creates a folder named after _ScanID under the "Processing" subfolder of the
                // temporary directory; the fresh GUID keeps page files of different runs apart.
                Directory.CreateDirectory(Global_Class.m_sProSCANTemporaryDirectory + "Processing" + Path.DirectorySeparatorChar + this._ScanID.ToString());
                // The working path is built from m_sProSCANProcessingDirectory plus the same GUID
                // and a trailing separator, so file names can be appended directly to it.
                this._WorkingDir = Global_Class.m_sProSCANProcessingDirectory + this._ScanID.ToString() + Path.DirectorySeparatorChar;

               
                
                // File-system mode: FilesScanned is the number of input paths, and PagesScanned
                // takes the value StartScanningFromFileSystem returns, which is the number of
                // entries in _InitialFileList, one per input file.
                if (this._ScanProfile.oSource == enumScanProfileSource.FileSystem)
                {
                    // In file-system mode the progress bar is shown before any file is copied; in
                    // scanner mode it is shown only after acquisition has ended, just before
                    // separation.
                    if (Global_Class.m_bShowUI && Global_Class.prgProscanProgressBar != null)
                    {
                        Global_Class.prgProscanProgressBar.ShowProgress();
                    }

                    Global_Class.m_ProSCANEngineResult.ScanningResults.FilesScanned = this._ScanProfile.sFileList.Count;
                    Global_Class.m_ProSCANEngineResult.ScanningResults.PagesScanned = this.StartScanningFromFileSystem();
                }

                // Scanner mode counts the whole acquisition as one file, and PagesScanned is the
                // number of pages saved. The two source checks are separate ifs, so any other
                // source value acquires nothing, leaves _InitialFileList empty and skips
                // separation.
                if (this._ScanProfile.oSource == enumScanProfileSource.Scanner)
                {
                    Global_Class.m_ProSCANEngineResult.ScanningResults.FilesScanned = 1;
                    Global_Class.m_ProSCANEngineResult.ScanningResults.PagesScanned = this.StartScanningFromScanner();

                    if (Global_Class.m_bShowUI && Global_Class.prgProscanProgressBar != null)
                    {
                        Global_Class.prgProscanProgressBar.ShowProgress();
                    }
                }

                //Close Twain Session
                if (Global_Class.twScanner.DataSourceState != DataSourceState.Closed)
                {
                    Global_Class.twScanner.CloseDataSource();
                }
                Global_Class.twScanner.StopDevice();

                // Separation needs at least one group. With no groups, for example an empty file
                // list, no page is processed and no batch is written.
                if (this._InitialFileList.Count > 0)
                {
                   
                        this.StartSeparating();
                  
                }

                // With bDeleteFile set, the input paths are removed only after separation and
                // database writing have finished without an exception; a failure on one file is
                // swallowed so the remaining files are still tried.
                if (this._ScanProfile != null && this._ScanProfile.bDeleteFile)
                {
                    foreach (string file in this._ScanProfile.sFileList)
                    {
                        try
                        {
                            if (File.Exists(file))
                            {
                                File.Delete(file);
                            }
                        }
                        catch (Exception)
                        {
                        }
                    }
                }
            }
            catch (ExpectedProSCANException)
            {
                // On failure the progress bar is disposed and the static reference is cleared, so
                // the null checks that guard every progress call skip it afterwards; the exception
                // itself is rethrown unchanged.
                if (Global_Class.prgProscanProgressBar != null)
                {
                    Global_Class.prgProscanProgressBar.Dispose();
                    Global_Class.prgProscanProgressBar = null;
                }
                throw;
            }
            catch (UnexpectedProSCANException)
            {
                if (Global_Class.prgProscanProgressBar != null)
                {
                    Global_Class.prgProscanProgressBar.Dispose();
                    Global_Class.prgProscanProgressBar = null;
                }
                throw;
            }
            catch (Exception ex)
            {
                // Any other exception is traced with its message and wrapped with an "Error During
                // Scan" prefix, keeping the original as the inner exception.
                Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Error During Scan", ex.Message);

                if (Global_Class.prgProscanProgressBar != null)
                {
                    Global_Class.prgProscanProgressBar.Dispose();
                    Global_Class.prgProscanProgressBar = null;
                }

                throw new UnexpectedProSCANException("Error During Scan : ", ex);
            }
            finally
            {
                //Close Twain Session
                if (Global_Class.twScanner.DataSourceState != DataSourceState.Closed)
                {
                    Global_Class.twScanner.CloseDataSource();
                }
                Global_Class.twScanner.StopDevice();
            }

            // Returns the shared Global_Class result object, whose ScanningResults were filled
            // here and in WriteBatchToDb (invoice count and batch id).
            return Global_Class.m_ProSCANEngineResult;
        }

        /// <summary>
        /// This method is responsible to looking for the document separator and split images consequently
        /// </summary>
        private void StartSeparating()
        {
            try
            {
                #region Switch Document type

                // Each of the three known types runs its own separation method, which ends by
                // calling WriteBatchToDb. Unknown, and any value without a case, leaves the pages
                // in the working directory and writes nothing to the database.
                switch (this._ScanProfile.oDocumentType)
                {
                    case enumScanProfileDocumentType.Unknown:
                        break;

                    case enumScanProfileDocumentType.MultiInvoiceSinglePage:
                        this.StartSeparatingMultiInvoiceSinglePage();
                        break;

                    case enumScanProfileDocumentType.SingleInvoiceMultiPage:
                        this.StartSeparatingSingleInvoiceMultiPage();
                        break;

                    case enumScanProfileDocumentType.MultiInvoiceMultiPageWithSeparator:
                        this.StartSeparatingMultiInvoiceMultiPageWithSeparator();
                        break;
                }

                #endregion Switch Document type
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
        /// This method is responsible for scanning images from the file system,
        /// it verify the type of the file and save the content as one or many .TIF image files
        /// </summary>
        private int StartScanningFromFileSystem()
        {
            Stopwatch m_sw;
            bool bIsPdf = false;
            int iMaxFile, iCurrentFile, iCountThread;
            string sFile, sFileType;
            int iTotalFiles, i;
            try
            {

                m_sw = new Stopwatch();
                m_sw.Start();

                int numCPU = Environment.ProcessorCount;
                bIsPdf = false;
                iMaxFile = 0;
                iCurrentFile = 0;
                sFile = "";
                sFileType = "";
                // Files are handled in rounds of at most ProcessorCount files, one after another
                // on this thread; the round size changes only how the loops nest, not the order in
                // which files are processed.
                iCountThread = Environment.ProcessorCount;
              


                if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI)
                {
                    Global_Class.prgProscanProgressBar.SetProgressTitle();
                }

                iMaxFile = this._ScanProfile.sFileList.Count;
                iTotalFiles = this._ScanProfile.sFileList.Count;
                this._PageCountForThread = this._ScanProfile.sFileList.Count;

             
                
                // Round example with 10 files and 4 processors: the first two rounds take 4 files
                // each (iTotalFiles drops to 6, then 2); then 2 < 4 shrinks the round to 2 and
                // iCurrentFile reaches 10. Shrinking the last round keeps the index inside the
                // list.
                while(iCurrentFile < iMaxFile){

                    if (iTotalFiles < iCountThread){
                        iCountThread = iTotalFiles;
                    }
                   
                    for(i =0;i < iCountThread;i++){
                            iTotalFiles--;
                            if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI)
                            {
                                Global_Class.prgProscanProgressBar.SetProgressText(enumProgressProscan.Copying, ProSCANTranslations.GetTranslatedStringWithValue("COPYINGNOFILE", Convert.ToString(iCurrentFile + 1), this._ScanProfile.sFileList.Count.ToString()));
                            }
                            sFile = this._ScanProfile.sFileList[iCurrentFile];
                            iCurrentFile++;
                           

                            this._File = Guid.NewGuid();

                            bIsPdf = false;
                            // The extension runs from the last dot to the end, for example
                            // "scan.PDF" gives ".PDF". A path without any dot makes LastIndexOf
                            // return -1, Substring then throws, and the error surfaces as
                            // UnexpectedProSCANException.
                            sFileType = sFile.Substring(sFile.LastIndexOf("."), sFile.Length - sFile.LastIndexOf("."));

                            // The PDF check ignores case through ToLower. A PDF is converted to
                            // TIFF by ConvertToPDF, the TIFF path is taken as the returned name
                            // with ".pdf" replaced by ".tif", and bIsPdf marks that TIFF for
                            // deletion once its pages are split.
                            if (sFileType.ToLower() == ".pdf")
                            {
                                bIsPdf = true;
                                sFile = this.ConvertToPDF(sFile);
                                string newName = sFile.Replace(".pdf", ".tif");
                                sFile = newName;
                                sFileType = ".TIF";
                            }

                            // Apart from PDF, any extension is accepted at this point; whether the
                            // file can be read is decided by Image.FromFile, which throws for
                            // formats it cannot load.
                            if (sFileType.ToLower() == ".tiff")
                            {
                                sFileType = ".TIF";
                            }

                            // The loaded image keeps the source file open until Dispose below.
                            // GetFrameCount on the page dimension gives the number of pages, and
                            // each page is saved as a separate TIFF.
                            Image oImage = Image.FromFile(sFile);
                            int numPages = oImage.GetFrameCount(System.Drawing.Imaging.FrameDimension.Page);
                            this._PageCountForThread = this._PageCountForThread + (numPages - 1);
                            // Each source file becomes its own group: every frame j is saved as
                            // "<group GUID>.<j>.TIF", with j formatted by Global_Class.ZeroUp, so
                            // that the separation methods can later match pages to groups by the
                            // GUID prefix.
                            this._File = Guid.NewGuid();
                            for (int j = 0; j < numPages; j++)
                            {
                                // Selecting frame j before Save makes each saved TIFF hold only
                                // that single page.
                                oImage.SelectActiveFrame(System.Drawing.Imaging.FrameDimension.Page, j);



                                oImage.Save(this._WorkingDir + this._File.ToString() + "." + Global_Class.ZeroUp(j, 4) + ".TIF", System.Drawing.Imaging.ImageFormat.Tiff);
                                this._InitialImageList.Add(this._WorkingDir + this._File.ToString() + "." + Global_Class.ZeroUp(j, 4) + ".TIF");
                                
                            }


                            // The group GUID is recorded only after all its pages were saved. The
                            // image is disposed before the converted TIFF is deleted, because the
                            // file stays in use while the Image object is open.
                            this._InitialFileList.Add(this._File);
                            oImage.Dispose();
                            if (bIsPdf)
                            {
                                File.Delete(sFile);
                            }

                      }
                }
              
                
               
                m_sw.Stop();
                Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, String.Format("---Total Time StartScanningFromFileSystem : H:{0} : M:{1} : S:{2}", m_sw.Elapsed.Hours, m_sw.Elapsed.Minutes, m_sw.Elapsed.Seconds));
                Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational,this._InitialImageList.Count+"   "+this._InitialFileList.Count);
 
                // The return value is the number of groups, which equals the number of input files
                // processed.
                return this._InitialFileList.Count;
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
        /// Turns a PDF into a TIFF through PDF2TiffConverter and returns the path the converter
        /// reports; any exception propagates to the caller, whose generic catch wraps it into
        /// UnexpectedProSCANException.
        /// </summary>
        private string ConvertToPDF(string sFileName)
        {
            try
            {
                PDF2TiffConverter oPDFConverter = new PDF2TiffConverter();
                //convert pdf and return the converted file name
                sFileName = oPDFConverter.ConvertPdf2Tiff(sFileName);
                oPDFConverter = null;
            }
            catch (Exception ex)
            {
                throw ex;
            }

            return sFileName;
        }

        /// <summary>
        /// This method is responsible for scanning images from the scanner device,
        /// it group all scanned images in one file container save in the working directory 
        /// to be processed later
        /// </summary>
        private int StartScanningFromScanner()
        {
            Bitmap oBitmap;

            string tmpName;
            bool bError;

            try
            {
                //Begin we assign the page count as zero
                this._PageCount = 0;

                //Generate a unique file Id using GUID functio
                this._File = Guid.NewGuid();

                tmpName = "";

                bError = true;

                try
                {
                    #region Internal Try
                   
                    // Global_Class.StartScanning prepares the device with this profile; the data
                    // source is opened only if it is still closed, so an already open source is
                    // reused.
                    Global_Class.StartScanning(this._ScanProfile, false);

                    if (Global_Class.twScanner.DataSourceState == DataSourceState.Closed)
                    {
                        Global_Class.twScanner.OpenDataSource();
                    }

                    //Get the Values from Stored Parameters, if not foundf, create new record
                    if (!Global_Class.GetValueToRegistry(this._ScanProfile.sScannerName, false))
                    {
                        Global_Class.LoadScannerParameters(this._ScanProfile.sScannerName, this._ScanProfile, false);
                    }

                    #region Scanning

                    try
                    {
                        if (bError)
                        {
                            #region Scanning Try

                            //loop until you get all the pages
                            try
                            {
                                // Each true return from AcquireModal is handled as one acquired
                                // page, and the loop ends when it returns false. All pages are
                                // named after the single run GUID _File and the running
                                // _PageCount, so the whole feed forms one group.
                                while (Global_Class.twScanner.AcquireModal())
                                {
                                    #region while loop

                                    // The page index is _PageCount before its increment, so the
                                    // first page gets index 0, the second 1, and so on.
                                    tmpName = this._WorkingDir + this._File.ToString() + "." + Global_Class.ZeroUp(this._PageCount, 4) + ".TIF";

                                    // The image just acquired is the last one in the device's
                                    // collection, hence index NumImages - 1; any failure to fetch
                                    // it is traced and aborts the scan.
                                    try
                                    {
                                        //Get the BitMap Image of the File
                                        oBitmap = (Bitmap)Global_Class.twScanner.GetImage(Global_Class.twScanner.NumImages - 1);
                                    }
                                    catch (Exception exOOM)
                                    {
                                        //Error Out Of Memory
                                        Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Error Outofmemory : " + this._ScanProfile.sScannerName, exOOM.Message);

                                        // An UnexpectedProSCANException thrown here is let through
                                        // unchanged by the catch around the loop, which only wraps
                                        // other exception types.
                                        throw new UnexpectedProSCANException("Error Outofmemory : " + exOOM);
                                    }

                                    #region Set Resoltion

                                    try
                                    {
                                        // Resolution example: a scanner reporting 240 dpi keeps
                                        // 240, while 150 or 600 dpi are stored as 300 dpi.
                                        // SetResolution changes only the resolution recorded in
                                        // the bitmap, not its pixels.
                                        if ((Global_Class.twScanner.Resolution <= 300) && (Global_Class.twScanner.Resolution >= 200))
                                        {
                                            oBitmap.SetResolution(Global_Class.twScanner.Resolution, Global_Class.twScanner.Resolution);
                                        }
                                        else
                                        {
                                            oBitmap.SetResolution(300f, 300f);
                                        }
                                    }
                                    catch (Exception ex2nd)
                                    {
                                        //Error During Actions
                                        Global_Class.trTrace.SendTraceMessage(enumTraceType.Warning, "Error SetResolution Default 240 : ", ex2nd.Message);

                                        // If setting the resolution throws, 240 dpi is tried
                                        // instead; a second failure is only logged, so the page is
                                        // still saved with whatever resolution it has.
                                        try
                                        {
                                            oBitmap.SetResolution(240f, 240f);
                                        }
                                        catch (Exception exTMP)
                                        {
                                            //Error During Actions
                                            Global_Class.trTrace.SendTraceMessage(enumTraceType.Warning, "Error SetResolution noSetResolution : ", exTMP.Message);
                                        }
                                    }
                                    #endregion Set Resoltion

                                    //Save the TIF File
                                    oBitmap.Save(tmpName, System.Drawing.Imaging.ImageFormat.Tiff);

                                    // The path is recorded only after Save succeeded, so every
                                    // listed page exists on disk when separation starts.
                                    this._InitialImageList.Add(tmpName);

                                    //Image images are stored in memory (not written to disk) and are owned by the TwainControl object
                                    //All image must be deleted after call the Save method
                                    this._PageCount = this._PageCount + 1;

                                    try
                                    {
                                        // The acquired image is removed from the device's
                                        // collection right after it is saved; a failure here
                                        // aborts the scan with an UnexpectedProSCANException.
                                        Global_Class.twScanner.DeleteImage(Global_Class.twScanner.NumImages - 1);
                                    }
                                    catch (Exception exCollection)
                                    {
                                        //Error During Actions
                                        Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Error Delete Image  : " + this._ScanProfile.sScannerName, exCollection.Message);
                                        throw new UnexpectedProSCANException("Error Delete Image  : " + exCollection);
                                    }

                                    // Disposing the bitmap releases it before the next acquisition
                                    // starts.
                                    oBitmap.Dispose();

                                    Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, "Scanning Page " + (this._PageCount + 1) + " on " + this._ScanProfile.sScannerName);
                                    Global_Class.twScanner.AutoCleanBuffer = true;

                                    #endregion while loop
                                }
                            }
                            catch (UnexpectedProSCANException)
                            {
                                throw;
                            }
                            catch (Exception ex5th)
                            {
                                Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Error During Scanning on " + this._ScanProfile.sScannerName, ex5th.Message);
                                throw new UnexpectedProSCANException("Error During Scanning on " + ex5th);
                            }

                            #endregion Scanning Try
                        }

                        // The group GUID is added once, after the loop, even when no page was
                        // acquired; ScanImages then still runs separation over an empty page list.
                        this._InitialFileList.Add(this._File);
                    }
                    #region Catch All Remaining Exception
                    catch (Exception ex4th)
                    {
                        Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Error During Scanning on " + this._ScanProfile.sScannerName, ex4th.Message);

                        throw new UnexpectedProSCANException("Error During Scanning on " + ex4th);
                    }
                    #endregion Catch All Remaining Exception

                    #endregion Scanning

                    #endregion Internal Try
                }
                catch (ExpectedProSCANException)
                {
                    throw;

                }
                catch (UnexpectedProSCANException)
                {
                    throw;

                }
                catch (Exception exFinalCatch)
                {
                    //Error During Scanning
                    Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Error During Scanning on " + this._ScanProfile.sScannerName, exFinalCatch.Message);

                    throw new UnexpectedProSCANException("Error During Scanning on " + this._ScanProfile.sScannerName, exFinalCatch);

                }
                finally
                {
                    //Close Twain Source
                    #region Close Twain
                    try
                    {
                        // The source is closed inside its own try, so a failure while closing is
                        // only logged as a warning and does not replace an exception that is
                        // already propagating; the device is stopped afterwards in either case.
                        if (Global_Class.twScanner.DataSourceState != DataSourceState.Closed)
                        {
                            Global_Class.twScanner.CloseDataSource();
                        }
                    }
                    catch (Exception exCloseTwain)
                    {
                        //Error During Close DataSource
                        Global_Class.trTrace.SendTraceMessage(enumTraceType.Warning, "Error During Close DataSource " + this._ScanProfile.sScannerName, exCloseTwain.Message);

                    }
                    #endregion Close Twain

                    Global_Class.twScanner.StopDevice();
                }
               

                // Returns the number of pages saved during this acquisition.
                return this._PageCount;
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
        /// Insert the batch and its invoice images to D_ProScan_Batch and D_ProScan_InvoiceImage in the Data Base
        /// </summary>
        private void WriteBatchToDb()
        {
            try
            {
               

                #region Initialize Local Variables

                //Begin Time Capture
                Stopwatch m_sw = new Stopwatch();
                m_sw.Start();

                //Store File
                String sFileName = "";
                String Result = "";

                //Get Batch ID
                Int32 iBatchID = 0;

                //Set 200 to SalesInvoice - 100 to Purchase
                Int32 iDocuTyp = 0;

                // Value taken from the product type: 1 for the first group of products, 5 and 6
                // for the two other cases; a product value with no case leaves 0.
                Int32 iAccting = 0;

                //Connection
                OleDbConnection oCon = new OleDbConnection(Global_Class.m_sConnectionStringDossier);
                this._ProSCANUtil = new ProSCANUtil();

                OleDbCommand oCommand;
                OleDbDataReader oDataReader;
                OleDbCommand cmd;
                Byte[] oByte;

                oCon.Open();

                //Read Batch ID
                String sCommandText = "";
                #endregion Initialize Local Variables

                // The batch type gives the document code (Sales 200, Purchases 100); Unknown and
                // any other value return before anything is written. Inside each case the
                // connection type picks the SQL dialect, and Unknown or other connection types
                // also return without writing.
                switch (this._ScanProfile.oBatchType)
                {
                    
                    case enumDocumentBatchType.Unknown:
                        return;
     
                    case enumDocumentBatchType.Sales:
                        iDocuTyp = 200;
                        #region BatchID

                        switch (Global_Class.m_DBConnectionType)
                        {
                            
                            case enumDatabaseConnectionType.Unknown:
                                return;
                                
                            case enumDatabaseConnectionType.Access:
                                switch (Global_Class.m_ProductType)
                                {
                                    case enumProductType.Unknown:
                                    case enumProductType.Jallavio:
                                    case enumProductType.Light:
                                    case enumProductType.JallavioLightPurchases:
                                    case enumProductType.JallavioLightSales:
                                        iAccting = 1;
                                        break;

                                    case enumProductType.JallavioFidNoProSCANPurchases:
                                        iAccting = 5;
                                        break;

                                    case enumProductType.JallavioFidNoProSCANSales:
                                        iAccting = 6;
                                        break;
                                }

                                // Next batch id is the current maximum plus one, in Access syntax
                                // where IIF(ISNULL(...)) covers an empty table; for example, an
                                // empty table yields 1 and a maximum of 41 yields 42.
                                oCommand = new OleDbCommand("Select IIF(ISNULL(Max(ID)),0,Max(ID)) + 1 as BatchID From D_ProScan_Batch", oCon);

                                oDataReader = oCommand.ExecuteReader();

                                if (oDataReader.Read())
                                {
                                    // TryParse leaves 0 when the value cannot be parsed, and 0
                                    // also remains when no row is read; both cases raise
                                    // ExpectedScanException below.
                                    Int32.TryParse(oDataReader["BatchID"].ToString(), out iBatchID);
                                }
                                oDataReader.Close();

                                if (iBatchID == 0)
                                {
                                    //Unable to fetch next BatchID
                                    //Trace
                                    Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Unable to fetch next BatchID");
                                    //Trace End

                                    throw new ExpectedScanException("Unable to fetch next BatchID");
                                }
                                else
                                {
                                    // The command text embeds the id, the codes and the accounting
                                    // year as literals; only the user name goes through the single
                                    // ? parameter, which is added just before execution. Access
                                    // uses Now() for the scan date.
                                    sCommandText = "Insert Into D_ProScan_Batch(ID," +
                                                                                "Scan_Date," +
                                                                                "Scan_User," +
                                                                                "Type," +
                                                                                "BatchType," +
                                                                                "Accting) " +
                                                            "Select " +
                                                                                iBatchID + "," +
                                                                               "Now()" + "," +
                                                                               "?" + "," +
                                                                               iDocuTyp.ToString() + "," +
                                                                               iAccting.ToString() + "," +
                                                                               Global_Class.m_iAccountingYear;
                                }
                                break;

                            case enumDatabaseConnectionType.SQL:
                                switch (Global_Class.m_ProductType)
                                {
                                    case enumProductType.Unknown:
                                    case enumProductType.Jallavio:
                                    case enumProductType.Light:
                                    case enumProductType.JallavioLightPurchases:
                                    case enumProductType.JallavioLightSales:
                                        iAccting = 1;
                                        break;

                                    case enumProductType.JallavioFidNoProSCANPurchases:
                                        iAccting = 5;
                                        break;

                                    case enumProductType.JallavioFidNoProSCANSales:
                                        iAccting = 6;
                                        break;
                                }

                                // Same id computation in SQL Server syntax, ISNULL(Max(ID),0) + 1;
                                // the rest of this branch mirrors the Access one apart from
                                // GetDate() for the date.
                                oCommand = new OleDbCommand("Select ISNULL(Max(ID),0) + 1 as BatchID From D_ProScan_Batch", oCon);



                                oDataReader = oCommand.ExecuteReader();

                                if (oDataReader.Read())
                                {
                                    Int32.TryParse(oDataReader["BatchID"].ToString(), out iBatchID);
                                }
                                oDataReader.Close();

                                if (iBatchID == 0)
                                {
                                    //Unable to fetch next BatchID
                                    //Trace
                                    Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Unable to fetch next BatchID");
                                    //Trace End

                                    throw new ExpectedScanException("Unable to fetch next BatchID");
                                }
                                else
                                {
                                    sCommandText = "Insert Into D_ProScan_Batch(ID," +
                                                                                "Scan_Date," +
                                                                                "Scan_User," +
                                                                                "Type," +
                                                                                "BatchType," +
                                                                                "Accting) " +
                                                        "Select " +
                                                                                iBatchID + "," +
                                                                               "GetDate()" + "," +
                                                                               "?" + "," +
                                                                               iDocuTyp.ToString() + "," +
                                                                               iAccting.ToString() + "," +
                                                                               Global_Class.m_iAccountingYear;
                                }
                                break;

                            default:
                                return;
                        }

                        #endregion BatchID

                        break;

                    // Purchases repeats the Sales logic exactly, with document code 100 instead of
                    // 200.
                    case enumDocumentBatchType.Purchases:
                        iDocuTyp = 100;

                        #region BatchID

                        switch (Global_Class.m_DBConnectionType)
                        {
                            
                            case enumDatabaseConnectionType.Unknown:
                                return;

                            case enumDatabaseConnectionType.Access:

                                switch (Global_Class.m_ProductType)
                                {
                                    case enumProductType.Unknown:
                                    case enumProductType.Jallavio:
                                    case enumProductType.Light:
                                    case enumProductType.JallavioLightPurchases:
                                    case enumProductType.JallavioLightSales:
                                        iAccting = 1;
                                        break;

                                    case enumProductType.JallavioFidNoProSCANPurchases:
                                        iAccting = 5;
                                        break;

                                    case enumProductType.JallavioFidNoProSCANSales:
                                        iAccting = 6;
                                        break;
                                }

                                oCommand = new OleDbCommand("Select IIF(ISNULL(Max(ID)),0,Max(ID)) + 1 as BatchID From D_ProScan_Batch", oCon);

                                oDataReader = oCommand.ExecuteReader();

                                if (oDataReader.Read())
                                {
                                    Int32.TryParse(oDataReader["BatchID"].ToString(), out iBatchID);
                                }
                                oDataReader.Close();

                                if (iBatchID == 0)
                                {
                                    //Unable to fetch next BatchID
                                    //Trace
                                    Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Unable to fetch next BatchID");
                                    //Trace End

                                    throw new ExpectedScanException("Unable to fetch next BatchID");
                                }
                                else
                                {
                                    sCommandText = "Insert Into D_ProScan_Batch(ID," +
                                                                                "Scan_Date," +
                                                                                "Scan_User," +
                                                                                "Type," +
                                                                                "BatchType," +
                                                                                "Accting) " +                                                               
                                                            "Select " +
                                                                                iBatchID + "," +
                                                                               "Now()" + "," +
                                                                               "?" + "," +
                                                                               iDocuTyp.ToString() + "," +
                                                                               iAccting.ToString() + "," +
                                                                               Global_Class.m_iAccountingYear;
                                }
                                break;

                            case enumDatabaseConnectionType.SQL:

                                switch (Global_Class.m_ProductType)
                                {
                                    case enumProductType.Unknown:
                                    case enumProductType.Jallavio:
                                    case enumProductType.Light:
                                    case enumProductType.JallavioLightPurchases:
                                    case enumProductType.JallavioLightSales:
                                        iAccting = 1;
                                        break;

                                    case enumProductType.JallavioFidNoProSCANPurchases:
                                        iAccting = 5;
                                        break;

                                    case enumProductType.JallavioFidNoProSCANSales:
                                        iAccting = 6;
                                        break;
                                }

                                oCommand = new OleDbCommand("Select ISNULL(Max(ID),0) + 1 as BatchID From D_ProScan_Batch", oCon);

                               
                                
                                oDataReader = oCommand.ExecuteReader();

                                if (oDataReader.Read())
                                {
                                    Int32.TryParse(oDataReader["BatchID"].ToString(), out iBatchID);
                                }
                                oDataReader.Close();

                                if (iBatchID == 0)
                                {
                                    //Unable to fetch next BatchID
                                    //Trace
                                    Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Unable to fetch next BatchID");
                                    //Trace End

                                    throw new ExpectedScanException("Unable to fetch next BatchID");
                                }
                                else
                                {
                                    sCommandText = "Insert Into D_ProScan_Batch(ID," +
                                                                                "Scan_Date," +
                                                                                "Scan_User," +
                                                                                "Type," +
                                                                                "BatchType," +
                                                                                "Accting) " +
                                                            "Select " +
                                                                                iBatchID + "," +
                                                                               "GetDate()" + "," +
                                                                               "?" + "," +
                                                                               iDocuTyp.ToString() + "," +
                                                                               iAccting.ToString() + "," +
                                                                               Global_Class.m_iAccountingYear;
                                }
                                break;

                            default:
                                return;
                        }
                        #endregion BatchID

                        break;

                    default:
                        return;
                }


                //BatchId and Batch Type are set
                //So we write the Batch to the databse
                oCommand = new OleDbCommand(sCommandText, oCon);
                // OleDb binds parameters by position, so this single parameter fills the one ? in
                // the text; a null current user is sent as an empty string.
                oCommand.Parameters.Add(new OleDbParameter("@User", (object)Global_Class.m_sCurrentUser ?? String.Empty));
                oCommand.ExecuteNonQuery();
                // Registers the new batch row with Global_Class.AddSynchronize under its batch id,
                // after the insert has run.
                Global_Class.AddSynchronize('R', 'I', "D_ProScan_Batch", "", iBatchID);

                #region Invoice (Tiff) Image
                int iFile = 0;
                if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI)
                {
                    Global_Class.prgProscanProgressBar.SetProgressTitle();
                }

                // For each invoice file: cleaning if it has several pages, PDF export, a copy into
                // the scanner folder for Access, the image row insert, a read-back of its id, an
                // optional queue entry, and deletion of the TIFF.
                foreach (string file in this._FinalFileList)
                {
                    iFile++;
                    if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI)
                    {
                        Global_Class.prgProscanProgressBar.SetProgressText(enumProgressProscan.Saving, ProSCANTranslations.GetTranslatedStringWithValue("SAVINGFILE", iFile.ToString(), this._FinalFileList.Count.ToString()));
                    }

                    // Multi-page TIFFs go through CleanAndReplaceImage before export; single-page
                    // files are exported as they are.
                    if (Global_Class.GetTiffNumOfPages(file) > 1)
                    {
                        Global_Class.CleanAndReplaceImage(file);
                    }

                    // ExportTiffToPdf returns the path of the PDF it produced; that path is what
                    // gets copied for Access and read into the binary column for SQL Server.
                    Result = this._ProSCANUtil.ExportTiffToPdf(file);

                    if (Global_Class.m_DBConnectionType == enumDatabaseConnectionType.Access)
                    {
                        #region Copy to scanner folder
                        // For Access the PDF is not stored in the database: the ScannerFolder
                        // value read from D_DParam gives a target folder, and the PDF is copied
                        // there, overwriting any file with the same name.
                        OleDbConnection oConnOnBaan = new OleDbConnection(Global_Class.m_sConnectionStringDossier);

                        String AssistantCommandText = String.Format("Select ScannerFolder From D_DParam");
                        OleDbCommand oCommandOnBaan = new OleDbCommand(AssistantCommandText, oConnOnBaan);

                        oConnOnBaan.Open();

                        OleDbDataReader oReaderOnBaan = oCommandOnBaan.ExecuteReader();
                        int posOfEndLinefeed = 0;

                        if (oReaderOnBaan.HasRows)
                        {
                            oReaderOnBaan.Read();
                            AssistantCommandText = oReaderOnBaan["ScannerFolder"].ToString();
                        }
                        oReaderOnBaan.Close();

                        oConnOnBaan.Close();

                        posOfEndLinefeed = Result.LastIndexOf("\\");

                        // sFileName is the part of Result that starts two characters after the
                        // last backslash; the same value is later passed as the FileName parameter
                        // of the Access insert.
                        sFileName = Result.Substring(posOfEndLinefeed + 2, Result.Length - posOfEndLinefeed - 2);
                       
                        string apptmpFileName = Path.Combine(AssistantCommandText, sFileName);
                        File.Copy(Result, apptmpFileName, true);
                        #endregion Copy to scanner folder
                    }

                    #region Asisstant Command Text

                    // Unknown and unlisted connection types already returned while the batch id
                    // was computed, so only Access and SQL reach this switch. Both statements
                    // compute the image id as maximum plus one inside INSERT ... SELECT and mark
                    // the row as neither failed nor processed.
                    switch (Global_Class.m_DBConnectionType)
                    {
                        case enumDatabaseConnectionType.Unknown:
                            return;

                        case enumDatabaseConnectionType.Access:
                            sCommandText = "Insert Into D_ProScan_InvoiceImage(ID," +
                                                                                        "fk_batch_id," +
                                                                                        "Failed_To_Process," +
                                                                                        "Processed," +
                                                                                        "NumberOfPages, FileName) " +
                                                    "Select " + "IIF(ISNULL(Max(ID)),0,Max(ID)) + 1," + iBatchID + ",0,0,?,?  From D_ProScan_InvoiceImage";
                            break;

                        case enumDatabaseConnectionType.SQL:
                            // The SQL text holds two statements: the insert, with the PDF bytes
                            // and the page count as parameters and '.pdf' as the file name,
                            // followed by a SELECT of the maximum id.
                            sCommandText = "Insert Into D_ProScan_InvoiceImage(ID," +
                                                                                      "fk_batch_id," +
                                                                                      "file_bin," +
                                                                                      "Failed_To_Process," +
                                                                                      "Processed," +
                                                                                      "NumberOfPages,FileName) " +
                                                    "Select " + "ISNULL(Max(ID),0) + 1," + iBatchID + ",?,0,0,?,'.pdf' From D_ProScan_InvoiceImage Select Max(ID) as NewID From D_ProScan_InvoiceImage";
                            break;

                        default:
                            return;
                    }
                    #endregion Asisstant Command Text

                    cmd = new OleDbCommand(sCommandText, oCon);

                    // Parameters must be added in the order of the ? marks: for SQL the file bytes
                    // come first and then the page count; for Access the page count comes first
                    // and then the file name.
                    if (Global_Class.m_DBConnectionType == enumDatabaseConnectionType.SQL)
                    {
                        OleDbParameter as_FileImage = new OleDbParameter("@File", System.Data.SqlDbType.Image);

                        FileInfo oFileInfo = new FileInfo(Result);
                        FileStream oFileStream = new FileStream(Result, FileMode.Open);

                        // The whole PDF is read into a single array sized from the stream length
                        // and bound as an image-typed parameter.
                        oByte = new Byte[oFileStream.Length];
                        oFileStream.Read(oByte, 0, (Int32)oFileStream.Length);
                        oFileStream.Close();

                        as_FileImage.Value = oByte;

                        cmd.Parameters.Add(as_FileImage);
                    }
                    OleDbParameter as_FileImage2 = new OleDbParameter("@PageCount", System.Data.SqlDbType.Int);
                    // The page count is read from the TIFF after the cleaning above, so it counts
                    // the pages that were exported.
                    as_FileImage2.Value = Global_Class.GetTiffNumOfPages(file);

                    cmd.Parameters.Add(as_FileImage2);

                    if (Global_Class.m_DBConnectionType == enumDatabaseConnectionType.Access)
                    {
                        OleDbParameter as_FileName = new OleDbParameter("@FileName", sFileName);
                        cmd.Parameters.Add(as_FileName);
                    }

                    // The insert runs in a transaction on the shared connection and is committed
                    // right away; ExecuteReader is used because the SQL text also returns a SELECT
                    // result, and that reader is closed without being read.
                    OleDbTransaction oTrans = oCon.BeginTransaction();

                    cmd.Transaction = oTrans;

                    cmd.ExecuteReader().Close();

                    oTrans.Commit();

                    #region Get New InvoiceImageID for synchronization
                    // The new image id is read back as the table's maximum id on a second
                    // connection after the commit, so the committed row is visible. The cast
                    // requires ID to come back as a 32-bit integer, and an empty result skips
                    // synchronization.
                    OleDbConnection oCon2 = new OleDbConnection(Global_Class.m_sConnectionStringDossier);

                    String AssistantCommandText2 = String.Format("Select Max(ID) as NewID From D_ProScan_InvoiceImage");
                    OleDbCommand oCommand2 = new OleDbCommand(AssistantCommandText2, oCon2);

                    oCon2.Open();

                    OleDbDataReader oReader2 = oCommand2.ExecuteReader();
                    Int32 iNewInvoiceImageID = 0;

                    if (oReader2.HasRows)
                    {
                        oReader2.Read();
                        iNewInvoiceImageID = (Int32)oReader2["NewID"];

                        Global_Class.AddSynchronize('R', 'I', "D_ProScan_InvoiceImage", "", iNewInvoiceImageID);
                    }
                    oReader2.Close();

                    oCon2.Close();
                    #endregion Get New InvoiceImageID for synchronization

                    // A server processing queue entry is created only for SQL Server, the Jallavio
                    // product and server processing. QueueID -1 is the value written for a new
                    // entry.
                    if (Global_Class.m_DBConnectionType == enumDatabaseConnectionType.SQL && Global_Class.m_ProductType == enumProductType.Jallavio && Global_Class.m_bProSCANServerProcessing)
                    {
                        // On this path AddSynchronize is called a second time for the same image
                        // id, this time with the insert command text.
                        Global_Class.AddSynchronize('R', 'I', "D_ProScan_InvoiceImage",sCommandText, iNewInvoiceImageID);

                       sCommandText = "Insert into PWCOMMON..ProScan_ProcessQueue(InvoiceID,DossierID,QueueID) Select "+iNewInvoiceImageID.ToString()+","+Global_Class.m_iJallavioDossierID.ToString()+",-1";

                        cmd = new OleDbCommand(sCommandText, oCon);
                        cmd.ExecuteNonQuery();
                    }

                    //Free memory
                    oByte = new Byte[0];
                    // The invoice TIFF is deleted once its rows are written; the exported PDF is
                    // not deleted here.
                    System.IO.File.Delete(file);
                }
                #endregion Invoice (Tiff) Image

                //Update Counter in Form
                //Total Invoices / Invoice IDS
                Global_Class.m_ProSCANEngineResult.ScanningResults.InvoicesDetected = this._FinalFileList.Count;
                // The batch id and the invoice count become part of the result that ScanImages
                // returns.
                Global_Class.m_ProSCANEngineResult.ScanningResults.BatchID = iBatchID;
               
                oCon.Close();
                m_sw.Stop();
                //End Time Capture
                Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, String.Format("---Total Time WriteBatchToDb : H:{0} : M:{1} : S:{2}", m_sw.Elapsed.Hours, m_sw.Elapsed.Minutes, m_sw.Elapsed.Seconds));
              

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
        /// This method is responsible for clean images nothing else
        /// </summary>
        private void StartSeparatingMultiInvoiceSinglePage()
        {
            int iCumul;
            Stopwatch m_sw;

            try
            {
                m_sw = new Stopwatch();
                m_sw.Start();
                iCumul = 0;


                // Progress calls run only when the UI is enabled and a bar exists; each stage
                // first resets the title and then reports "n of total" per item.
                if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI)
                {
                    Global_Class.prgProscanProgressBar.SetProgressTitle();
                }

                // Every non-blank page becomes its own invoice: it is cleaned in place and its
                // path goes straight into _FinalFileList. Blank pages are skipped and stay in the
                // working directory. Example: pages A.0000, A.0001 (blank) and A.0002 give two
                // invoices.
                foreach (String oFile in this._InitialImageList)
                {
                    iCumul++;

                    if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI)
                    {
                        Global_Class.prgProscanProgressBar.SetProgressText(enumProgressProscan.Cleaning, ProSCANTranslations.GetTranslatedStringWithValue("CLEANINGFILE", iCumul.ToString(), this._InitialImageList.Count.ToString()));
                    }

                    if (!(Global_Class.IsBlankPage(oFile)))
                    {
                        Global_Class.CleanAndReplaceImage(oFile);
                        this._FinalFileList.Add(oFile);
                    }
                }
                m_sw.Stop();

                Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, "Timing", String.Format("DocumentRepair StartSeparatingMultiInvoiceSinglePage : H:{0}:M:{1}:S:{2}", m_sw.Elapsed.Hours, m_sw.Elapsed.Minutes, m_sw.Elapsed.Seconds));

                // WriteBatchToDb runs even when every page was blank, which writes a batch row
                // with no image rows.
                this.WriteBatchToDb();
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
        /// This method is responsible to split the scanned images and generate one image per invoice
        /// </summary>
        private void StartSeparatingSingleInvoiceMultiPage()
        {
            Stopwatch m_sw;
            Int32 iCumul = 0;
            try
            {
                m_sw = new Stopwatch();
                m_sw.Start();


                Int32 iCumul2 = 0;
                List<String> lstBlankFiles = new List<String>();

                if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI)
                {
                    Global_Class.prgProscanProgressBar.SetProgressTitle();
                }

                // The first pass only detects blank pages. They are removed in a separate loop
                // because removing items from _InitialImageList while enumerating it would throw
                // InvalidOperationException.
                foreach (String oFile in this._InitialImageList)
                {
                    iCumul++;

                    if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI)
                    {
                        Global_Class.prgProscanProgressBar.SetProgressText(enumProgressProscan.Cleaning, ProSCANTranslations.GetTranslatedStringWithValue("CLEANINGFILE", iCumul.ToString(), this._InitialImageList.Count.ToString()));
                    }

                    if (Global_Class.IsBlankPage(oFile))
                    {
                        lstBlankFiles.Add(oFile);
                    }
                }

                foreach (String sFile in lstBlankFiles)
                {
                    // Blank pages leave the shared list, so the merge below never sees them; their
                    // files stay on disk.
                    this._InitialImageList.Remove(sFile);
                }

                // If every page was blank, nothing is merged and no batch is written.
                if (this._InitialImageList.Count > 0)
                {
                    //We don't take into account the separators (blank pages)
                    //Foreach invoice, we store the pages in a tiff file

                    int iFile = 0;
                    int iCumul1 = 0;
                    String sFileName = "";
                    List<String> lstMergePages = new List<String>();

                    if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI)
                    {
                        Global_Class.prgProscanProgressBar.SetProgressTitle();
                    }

                    //Begin file processing
                    foreach (Guid iFileId in this._InitialFileList)
                    {
                        iCumul1 = iCumul1 + 1;
                        iCumul2 = 0;
                        lstMergePages.Clear();

                        //Begin pages processing
                        if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI)
                        {
                            Global_Class.prgProscanProgressBar.SetProgressText(enumProgressProscan.Merging,
                              ProSCANTranslations.GetTranslatedStringWithValue("MERGINGFILE", iCumul1.ToString(), this._InitialFileList.Count.ToString()));
                        }

                        // The invoice name is the group GUID without a page index, so it differs
                        // from every page name of the group, which carries an extra dot-separated
                        // index.
                        sFileName = this._WorkingDir + iFileId.ToString() + ".TIF";
                        foreach (String oPage in this._InitialImageList)
                        {
                            // A page belongs to the group when the text right after its last
                            // directory separator starts with the group GUID string, matching how
                            // page files were named; the whole list is scanned for every group.
                            if (iFileId.ToString() == oPage.Substring(oPage.LastIndexOf(Path.DirectorySeparatorChar) + 1, iFileId.ToString().Length))
                            {
                                iFile = iFile + 1;
                                iCumul2 = iCumul2 + 1;

                                // The first page is renamed to the invoice name rather than
                                // copied; a group whose pages were all blank produces no invoice
                                // file.
                                if (iCumul2 == 1)
                                {
                                    //The first page becomes the invoice file
                                    System.IO.File.Move(oPage, sFileName);
                                    this._FinalFileList.Add(sFileName);
                                }
                                else
                                {
                                    //The next pages are merged into the invoice file
                                    lstMergePages.Add(oPage);
                                }
                            }
                        }

                        if (lstMergePages.Count > 0)
                        {
                            // The remaining pages are appended to the invoice file by
                            // MergeTiffFiles, in the order they were collected.
                            Global_Class.MergeTiffFiles(sFileName, lstMergePages);
                        }
                    }

                    m_sw.Stop();

                    Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, "Timing", String.Format("DocumentRepair StartSeparatingSingleInvoiceMultiPage : H:{0}:M:{1}:S:{2}", m_sw.Elapsed.Hours, m_sw.Elapsed.Minutes, m_sw.Elapsed.Seconds));


                    this.WriteBatchToDb();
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
        /// This method is responsible to split the scanned images and generate one image per invoice
        /// </summary>
        private void StartSeparatingMultiInvoiceMultiPageWithSeparator()
        {
            try
            {
                Guid iFileId;
                //We have an image generated from the scanning or file loading, we have to split the group of pages into a serial of multi pages files
                //We know that each invoice is seprated by a blank page or a bar code (specified in the containr processing object)
                //For each separator found, we cut the image log and we store cleaned pages in a .TIF file
                //At th end of the scan, the engine will produce a collection of .TIF images

                string sFileName = "";
                // bNewFile true means no invoice is open and the next non-blank page starts one;
                // iBlankCount counts consecutive blank pages; iPages counts pages in the open
                // invoice; iCumul counts pages across all groups for the progress text.
                bool bNewFile = true;
                int iBlankCount = 0;
                int iPages = 0;
                int iCumul1 = 0;
                int iCumul2 = 0;
                int iCumul = 0;

                Stopwatch m_sw = new Stopwatch();
                m_sw.Start();

                if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI)
                {
                    Global_Class.prgProscanProgressBar.SetProgressTitle();
                }

                //Begin outer loop trough group of files
                foreach (Guid oGroupId in this._InitialFileList)
                {
                    iCumul1 = iCumul1 + 1;
                    iCumul2 = 0;

                    //Set Initial Counter and Status
                    bNewFile = true;
                    iBlankCount = 0;
                    iPages = 0;

                    //All images with the same group id belong to the same group of pages
                    foreach (String oPage in this._InitialImageList)
                    {
                        // Pages are matched to the group by the GUID prefix of their file name,
                        // the same test as in the single-invoice method.
                        if (oGroupId.ToString() == oPage.Substring(oPage.LastIndexOf(Path.DirectorySeparatorChar) + 1, oGroupId.ToString().Length))
                        {
                            iCumul = iCumul + 1;
                            iCumul2 = iCumul2 + 1;

                            if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI)
                            {
                                Global_Class.prgProscanProgressBar.SetProgressText(enumProgressProscan.Merging, ProSCANTranslations.GetTranslatedStringWithValue("MERGINGCLEANFILE", iCumul.ToString(), this._InitialImageList.Count.ToString()));
                            }

                            //Check start of a new invoice
                            if (bNewFile)
                            {
                                //It's a new file, we process the image as the starter of a file group
                                iPages = 0;

                                // While no invoice is open, blank pages are dropped; the first
                                // non-blank page is cleaned and renamed to a new GUID file, which
                                // becomes the open invoice.
                                if (!(Global_Class.IsBlankPage(oPage)))
                                {
                                    //Create file and save current valid page
                                    //otherwise we drop it
                                    iFileId = Guid.NewGuid();
                                    sFileName = this._WorkingDir + iFileId.ToString() + ".TIF";

                                    Global_Class.CleanAndReplaceImage(oPage);
                                    // The page file is renamed, so it no longer exists under its
                                    // old name once it has become the invoice file.
                                    System.IO.File.Move(oPage, sFileName);

                                    bNewFile = false;
                                    iBlankCount = 0;
                                    iPages = iPages + 1;
                                }
                            }
                            //If we are here, it's not the beginning of a new invoice
                            else
                            {
                                // Unknown and Automatic leave every page after an invoice's first
                                // page unprocessed, so in those modes each group yields one
                                // invoice holding only its first non-blank page.
                                switch (this._ScanProfile.oSeparatorType)
                                {
                                    case enumScanProfileSeparatorType.Unknown:
                                        break;
                                    case enumScanProfileSeparatorType.Automatic:
                                        break;
                                    case enumScanProfileSeparatorType.BlankPage:
                                        #region Blank Page
                                        // Blank-page mode: a separator is one blank page, or two
                                        // in a row when duplex. Duplex example: P1, P2, blank,
                                        // blank, P3 gives an invoice of P1 and P2, stored at the
                                        // second blank, and P3 starts the next one.
                                        if (Global_Class.IsBlankPage(oPage))
                                        {
                                            //Blank Page count set to 2 if duplex or set to 1 if not duplex
                                            iBlankCount = iBlankCount + 1;
                                            // The | evaluates both comparisons, which gives the
                                            // same result as || here. Simplex example: P1, blank,
                                            // P2 yields two invoices. Resetting iPages to 0 after
                                            // storing keeps the end-of-group check from storing
                                            // the same file twice.
                                            if ((this._ScanProfile.bDuplex && iBlankCount == 2) | (!this._ScanProfile.bDuplex && iBlankCount == 1))
                                            {
                                                //It is the expected number of blank pages detect, store the file
                                                if (iPages > 0)
                                                {
                                                    //Store the file, reset pages count
                                                    this._FinalFileList.Add(sFileName);
                                                    iPages = 0;
                                                }
                                                bNewFile = true;
                                            }
                                        }
                                        else
                                        {
                                            //Clean the page and merge it into the current invoice file
                                            Global_Class.CleanAndReplaceImage(oPage);
                                            // Non-blank pages are cleaned and appended to the open
                                            // invoice, and the blank counter is reset, so in
                                            // duplex a lone blank between two content pages is not
                                            // a separator.
                                            Global_Class.MergeTiffFiles(sFileName, oPage);

                                            iBlankCount = 0;
                                            iPages = iPages + 1;
                                        }
                                        #endregion Blank Page
                                        break;
                                    case enumScanProfileSeparatorType.BarCode:
                                    case enumScanProfileSeparatorType.TalsatroStamp:
                                        #region Bar Code

                                        // Barcode mode: a page whose barcode reads as
                                        // sSpecialBarcode stores the open invoice (if it has
                                        // pages) and starts a new one with that page as its first
                                        // page, so the separator page is kept. The case stacked on
                                        // BarCode is handled the same way.
                                        if (Global_Class._PELMEVELBarCode.ReadBarcode(oPage, true) == this._ScanProfile.sSpecialBarcode)
                                        {
                                            Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, "----BarCodeOk------ : ", oPage);

                                            if (iPages > 0)
                                            {
                                                // We store the file
                                                this._FinalFileList.Add(sFileName);
                                            }

                                            //Create new file
                                            iFileId = Guid.NewGuid();
                                            // The new invoice gets a fresh GUID name rather than
                                            // the group GUID, since one group can yield several
                                            // invoices.
                                            sFileName = this._WorkingDir + iFileId.ToString() + ".TIF";

                                            Global_Class.CleanAndReplaceImage(oPage);
                                            System.IO.File.Move(oPage, sFileName);

                                            bNewFile = false;
                                            iBlankCount = 0;
                                            iPages = iPages + 1;
                                        }
                                        else
                                        {
                                            Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, "KOKOKOOKOKOKO: ", oPage);

                                            // Non-matching pages that are not blank are cleaned,
                                            // appended to the open invoice, and their page files
                                            // deleted; non-matching blank pages are dropped.
                                            if (Global_Class.IsBlankPage(oPage) == false)
                                            {
                                                Global_Class.CleanAndReplaceImage(oPage);
                                                Global_Class.MergeTiffFiles(sFileName, oPage);
                                                System.IO.File.Delete(oPage);

                                                iPages = iPages + 1;
                                            }
                                        }
                                        #endregion Bar Code
                                        break;
                                    default:
                                        break;
                                }
                            }
                        }
                    }

                    //Add this file on completed invoices
                    if (iPages > 0)
                    {
                        this._FinalFileList.Add(sFileName);
                    }
                }

                m_sw.Stop();

                #region Datrace Log

                Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, "Timing", String.Format("DocumentRepair StartSeparatingMultiInvoiceMultiPageWithSeparator : H:{0}:M:{1}:S:{2}", m_sw.Elapsed.Hours, m_sw.Elapsed.Minutes, m_sw.Elapsed.Seconds));

                #endregion Datrace Log

                // The batch is written even when no invoice was found, giving a batch row without
                // image rows.
                this.WriteBatchToDb();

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

        #endregion Defintion
    }
}
