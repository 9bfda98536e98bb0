/*
 * Moves scanned invoice batches between two OLE DB databases: a dossier database (D_ProScan_Batch,
 * D_ProScan_InvoiceImage, D_DParam) and a common database (Proscan_BatchDalmeren), whose
 * BatchResult column holds a whole DataSet serialised as XML. WriteBatchToCommon stores one such
 * DataSet. FoundDossierDalmeren and the first half of RetrieveBatchForDossierToCommon scan the
 * stored DataSets for a firm whose VAT number matches the current dossier, then record its code in
 * Global_Class.FolderNameDalmeren and in D_DParam. CreateBatchWithDataSet and
 * RetrieveBatchForDossierToCommon rebuild BatchWebService objects into
 * Global_Class.m_ProSCANEngineResultWebService, write image and debug files into
 * Global_Class.WorkingDir, and fill ListGlobalBatchID, which DeleteBatchInCommon later consumes on
 * the same instance. WriteBatchToDb then saves the global batches, images and XML results to the
 * dossier database, and UpdateInvoiceToDb rewrites one invoice row.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Diagnostics;
using System.IO;
using System.Text;
using System.Xml.Serialization;
using PELMEVEL.OcrResults;
using Talsatro.Software.ProSCAN.Exceptions;
using System.Data.SqlClient;

namespace Talsatro.Software.ProSCAN
{
    /// <summary>
    /// Classe de gestion de la base de données (automatisation) [--> serveur distant]
    /// </summary>
    internal class DB
    {
        /// <summary>
        /// Liste des Batch ID dans la database dalmeren
        /// </summary>
        List<int> ListGlobalBatchID = new List<int>();

        /// <summary>
        /// Global variable.
        /// </summary>
        InvoicesResultWebService _InvoiceResult = new InvoicesResultWebService ();

        /// <summary>
        /// Does no setup: every method reads its connection strings, paths and flags from
        /// Global_Class when it is called. ListGlobalBatchID is the only state kept between calls
        /// on an instance.
        /// </summary>
        public DB()
        {
        }

        /// <summary>
        /// Création d'un répertoire Proscan_temp/processing*3
        /// </summary>
        public void CreateDirectory()
        {
            // ProSCAN exceptions pass through unchanged; any other failure, such as an invalid
            // path or missing rights, becomes an UnexpectedProSCANException.
            try
            {
                // A new GUID on every call means each run gets its own folder, so files from
                // earlier runs are not overwritten.
                Guid guiID = Guid.NewGuid();
                // The folder is created under m_sProSCANTemporaryDirectory + "Processing" +
                // separator + GUID; Directory.CreateDirectory also creates any missing parent
                // folders.
                Directory.CreateDirectory(Global_Class.m_sProSCANTemporaryDirectory + "Processing" + Path.DirectorySeparatorChar + guiID.ToString());
                // WorkingDir is built from m_sProSCANProcessingDirectory and ends with a
                // separator, so it names the folder just created only when that setting equals the
                // temporary directory plus "Processing" and a separator. The other methods put
                // their files in WorkingDir.
                Global_Class.WorkingDir = Global_Class.m_sProSCANProcessingDirectory + guiID.ToString() + Path.DirectorySeparatorChar;
            }
            catch (ExpectedProSCANException ex)
            {
                throw;
            }
            catch (UnexpectedProSCANException ex)
            {
                throw;
            }
            catch (Exception ex)
            {
                // Only the message of the original exception is kept, prefixed with "CREATE
                // DIRECTORY : "; its stack trace is not carried into the new exception.
                throw new UnexpectedProSCANException("CREATE DIRECTORY : " + ex.Message);
            }
        }

        /// <summary>
        /// Ecriture du batch dans la base de données
        /// </summary>
        public void WriteBatchToDb()
        {
            // Walks every batch in the global result, inserts one D_ProScan_Batch row per batch
            // and one D_ProScan_InvoiceImage row per invoice, and stores the new IDs back on the
            // objects. Callers later use these IDs, for example UpdateInvoiceToDb through
            // InvoiceId.
            try
            {
                // The progress bar is touched only when it exists and the UI is shown, so the same
                // code also runs without a window.
                if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI)
                {
                    Global_Class.prgProscanProgressBar.SetProgressTitle();
                }

                int iNewBatchId, iBatchIsPurchase, iBatchType;

                // A single dossier connection serves every batch and invoice in this call; it is
                // opened once and closed after the last batch.
                OleDbConnection DBConnectionDossier = new OleDbConnection(Global_Class.m_sConnectionStringDossier);
                OleDbCommand DBCommandDossier;
                OleDbTransaction DBTransactionDossier;

                DBConnectionDossier.Open();

                OleDbDataReader DBReaderDossier;
                OleDbParameter parameter;
                OleDbParameter parameterTiff;
                string strSQL = "";

                // The total batch count feeds the "x of y" progress text below.
                int iCounterBatch = Global_Class.m_ProSCANEngineResultWebService.Batchs.Count;
                int iCounterCurrentBatch = 0;
                var progressInfo = "";

                // The batches come from Global_Class.m_ProSCANEngineResultWebService, filled
                // earlier by CreateBatchWithDataSet, RetrieveBatchForDossierToCommon or
                // RetrieveBatchToDb.
                foreach (var batch in Global_Class.m_ProSCANEngineResultWebService.Batchs)
                {
                    iNewBatchId = 0;
                    iBatchType = 0;
                    iBatchIsPurchase = 0;

                    // The purchase flag becomes the number written to the Type column: 100 for a
                    // purchase batch, 200 for any other.
                    if (batch.BatchIsPurchase == true)
                    {
                        iBatchIsPurchase = 100;
                    }
                    else
                    {
                        iBatchIsPurchase = 200;
                    }

                    // The product type sets the BatchType column. Unknown and the Jallavio and
                    // Light variants give 1, the two FidNoProSCAN variants give 5 and 6, and any
                    // product type not listed keeps the 0 set above.
                    switch ((int)Global_Class.m_ProductType)
                    {
                        case (int)enumProductType.Unknown:
                        case (int)enumProductType.Jallavio:
                        case (int)enumProductType.Light:
                        case (int)enumProductType.JallavioLightPurchases:
                        case (int)enumProductType.JallavioLightSales:
                            iBatchType = 1;
                            break;
                        case (int)enumProductType.JallavioFidNoProSCANPurchases:
                            iBatchType = 5;
                            break;
                        case (int)enumProductType.JallavioFidNoProSCANSales:
                            iBatchType = 6;
                            break;
                    }

                    // The next batch ID is the current maximum plus one, and ISNULL turns an empty
                    // table into 1. For example, with IDs up to 41 the new batch gets 42.
                    DBCommandDossier = new OleDbCommand("Select ISNULL(Max(ID),0) + 1 as BatchID From D_ProScan_Batch", DBConnectionDossier);

                    DBReaderDossier = DBCommandDossier.ExecuteReader();
                    // TryParse leaves iNewBatchId at 0 when no row comes back or the value does
                    // not parse, and the check below turns that case into an
                    // ExpectedScanException.
                    if (DBReaderDossier.Read())
                    {
                        int.TryParse(DBReaderDossier["BatchID"].ToString(), out iNewBatchId);
                    }
                    DBReaderDossier.Close();

                    if (iNewBatchId == 0)
                    {
                        throw new ExpectedScanException("Unable to fetch next BatchID");
                    }

                    // Values are placed into the SQL text with string.Format. The user name goes
                    // through Global_Class.ConHak and sits inside quotes, while Scan_Date comes
                    // from the server's GetDate().
                    strSQL = "Insert Into D_ProScan_Batch(ID,Scan_Date,Scan_User,Type,BatchType,Accting)"
                            + " Select {0},GetDate(),'{1}',{2},{3},{4}";

                    strSQL = string.Format(strSQL,
                    iNewBatchId,
                    Global_Class.ConHak(Global_Class.m_sCurrentUser),
                    iBatchIsPurchase.ToString(),
                    iBatchType.ToString(),
                    Global_Class.m_iAccountingYear);

                    // The new ID is stored on the batch before its invoices are handled, because
                    // each invoice copies it below.
                    batch.BatchId = iNewBatchId;

                    DBCommandDossier = new OleDbCommand(strSQL, DBConnectionDossier);
                    DBCommandDossier.ExecuteNonQuery();

                    // The counter is raised after the insert, so the first batch reports as 1 of
                    // the total, not 0.
                    iCounterCurrentBatch++;

                    progressInfo = ProSCANTranslations.GetTranslatedStringWithValue("PROGRESSSAVINGDB",
                        iCounterCurrentBatch.ToString(), iCounterBatch.ToString());

                    if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI)
                    {
                        Global_Class.prgProscanProgressBar.SetProgressTextWebService(enumProgressProscanWebService.SavingDb,
                            progressInfo);
                    }

                    // The invoice counter restarts for each batch, so the text reads, for example,
                    // batch 2 of 3 followed by invoice 1 of 4.
                    int iCounterInvoice = batch.InvoicesResult.Count;
                    int iCounterCurrentInvoice = 0;

                    foreach (var invoice in batch.InvoicesResult)
                    {
                        iCounterCurrentInvoice++;

                        // The invoice progress is appended to the batch progress text, so both
                        // counts show in one line.
                        var invoiceInfo = progressInfo + ProSCANTranslations.GetTranslatedStringWithValue
                        ("PROGRESSSAVINGDBINVOICE", iCounterCurrentInvoice.ToString(), iCounterInvoice.ToString());

                        if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI)
                        {
                            Global_Class.prgProscanProgressBar.SetProgressTextWebService(enumProgressProscanWebService.SavingDb,
                                invoiceInfo);
                        }

                        // Both batch IDs are copied onto the invoice before it is serialised
                        // below, so the stored XML carries them.
                        invoice.BatchId = batch.BatchId;
                        invoice.BatchIdDalmeren = batch.BatchIdDalmeren;

                        // ImageLocation must name a readable file, written earlier by the
                        // retrieval methods as a .tif in WorkingDir; a missing file throws from
                        // the FileStream below.
                        var strImagePath = invoice.ImageLocation;

                        // OLE DB binds "?" markers by position, not by name, so the parameters
                        // must be added in this order: image bytes first, then page count. The new
                        // ID is again the table maximum plus one.
                        strSQL = string.Format("Insert Into D_ProScan_InvoiceImage(ID,fk_batch_id,file_bin,Failed_To_Process,Processed,NumberOfPages) "
                            + "Select ISNULL(Max(ID),0) + 1,{0},?,0,0,? From D_ProScan_InvoiceImage Select Max(ID) as NewID From D_ProScan_InvoiceImage"
                            , iNewBatchId);

                        // Value is replaced by the file bytes a few lines below, so the bytes are
                        // what the first "?" receives.
                        parameter = new OleDbParameter("@File", System.Data.SqlDbType.Image);
                        FileInfo fi = new FileInfo(strImagePath);

                        // The whole image file is read into memory in one Read call, sized from
                        // the stream length, and the array becomes the binary value of the insert.
                        FileStream fileStream = new FileStream(strImagePath, FileMode.Open);
                        byte[] blob = new byte[fileStream.Length];
                        fileStream.Read(blob, 0, (int)fileStream.Length);
                        fileStream.Close();

                        parameter.Value = blob;

                        DBCommandDossier = new OleDbCommand(strSQL, DBConnectionDossier);
                        DBCommandDossier.Parameters.Add(parameter);

                        parameterTiff = new OleDbParameter("@PageCount", System.Data.SqlDbType.Int);
                        // The page count comes from Global_Class.GetTiffNumOfPages on the same
                        // file and fills the second "?", the NumberOfPages column.
                        parameterTiff.Value = Global_Class.GetTiffNumOfPages(strImagePath);

                        DBCommandDossier.Parameters.Add(parameterTiff);

                        // The transaction groups the insert with the Max(ID) read that follows, so
                        // both run before the commit.
                        DBTransactionDossier = DBConnectionDossier.BeginTransaction();

                        DBCommandDossier.Transaction = DBTransactionDossier;
                        // The insert runs inside its own transaction, and the new ID is read
                        // within that transaction before it is committed.
                        DBCommandDossier.ExecuteNonQuery();

                        // The ID of the row just inserted is read back as the table maximum. A
                        // command on a connection with an open transaction must be given that
                        // transaction, so it is passed here.
                        OleDbCommand DBCommandNewId = new OleDbCommand("Select Max(ID) as NewID From D_ProScan_InvoiceImage", DBConnectionDossier, DBTransactionDossier);
                        int iNewImageID = Convert.ToInt32(DBCommandNewId.ExecuteScalar());

                        // After the commit the row exists with Processed = 0 and Failed_To_Process
                        // = 0; the two updates below then fill the result columns and set
                        // Processed to 1.
                        DBTransactionDossier.Commit();

                        // The new image row is registered through Global_Class.AddSynchronize with
                        // its table name and ID.
                        Global_Class.AddSynchronize('R', 'I', "D_ProScan_InvoiceImage", "", iNewImageID);

                        // InvoiceId keeps the database row ID on the object; UpdateInvoiceToDb
                        // uses it in its WHERE clause.
                        invoice.InvoiceId = iNewImageID;

                        var resultName = Global_Class.WorkingDir + Guid.NewGuid();

                        // XmlSerializer writes public properties and fields, so every serialisable
                        // member of the invoice object ends up in ResultSet.
                        XmlSerializer xsInvoiceResult = new XmlSerializer(typeof(InvoicesResultWebService));
                        MemoryStream memoryStreamInvoiceResult = new MemoryStream();
                        // The complete invoice result, including ResultDalmeren, is serialised as
                        // XML into ResultSet.
                        xsInvoiceResult.Serialize(memoryStreamInvoiceResult, invoice);

                        byte[] byInvoiceResult = memoryStreamInvoiceResult.ToArray();

                        // ResultSet is bound through the single "?"; the row ID goes into the text
                        // with string.Format.
                        string strQuery = string.Format("Update D_ProScan_InvoiceImage Set ResultSet = ?,Processed = 1,ErrorMessage = '',failed_to_process = 0 Where ID = {0}", iNewImageID);

                        DBCommandDossier = new OleDbCommand(strQuery, DBConnectionDossier);
                        // LongVarBinary with the exact length lets the provider send the whole XML
                        // byte array.
                        parameter =
                            new OleDbParameter("@image", OleDbType.LongVarBinary, byInvoiceResult.Length);

                        parameter.Value = byInvoiceResult;
                        DBCommandDossier.Parameters.Add(parameter);

                        DBCommandDossier.ExecuteNonQuery();
                        DBCommandDossier.Dispose();

                        byInvoiceResult = null;

                        blob = new byte[0];

                        #region DATASET
                        // invoice.FileName names the temporary DataSet file. The retrieval methods
                        // build it from a folder name, an ID and a timestamp down to milliseconds.
                        var strFile = invoice.FileName;

                        string datasetName = Path.Combine(Global_Class.WorkingDir, strFile +
                            "_dataset2.xml");

                        var xsBatchResult = new XmlSerializer(typeof(DataSet));
                        // FileMode.CreateNew throws if the file already exists, so two invoices in
                        // one working folder must not share a FileName.
                        FileStream dataSetFile = File.Open(datasetName, System.IO.FileMode.CreateNew, System.IO.FileAccess.Write);
                        var msDataSet = new MemoryStream();

                        // The DataSet is serialised twice: once to the file and once to memory.
                        // The memory copy goes into OCRResultSet, and the file is deleted once the
                        // update has run.
                        xsBatchResult.Serialize(dataSetFile, invoice.ResultDalmeren);
                        xsBatchResult.Serialize(msDataSet, invoice.ResultDalmeren);
                        dataSetFile.Close();

                        var byDataSet = msDataSet.ToArray();

                        // OCRResultSet receives the DataSet XML, while ResultSet above holds the
                        // serialised invoice object.
                        strQuery = string.Format("Update D_ProScan_InvoiceImage Set OCRResultSet = ?,Processed = 1,ErrorMessage = '',failed_to_process = 0 Where ID = {0}", iNewImageID);

                        DBCommandDossier = new OleDbCommand(strQuery, DBConnectionDossier);
                        parameter = new OleDbParameter("@image", OleDbType.LongVarBinary, byDataSet.Length);

                        parameter.Value = byDataSet;
                        DBCommandDossier.Parameters.Add(parameter);

                        DBCommandDossier.ExecuteNonQuery();
                        DBCommandDossier.Dispose();

                        byDataSet = null;

                        blob = new byte[0];

                        // The temporary DataSet file is removed only after the update has
                        // succeeded; when an exception is thrown earlier, the file stays in
                        // WorkingDir.
                        if (File.Exists(datasetName))
                        {
                            File.Delete(datasetName);
                        }
                        #endregion
                    }
                }
                DBConnectionDossier.Close();
            }
            catch (ExpectedProSCANException ex)
            {
                throw;
            }
            catch (UnexpectedProSCANException ex)
            {
                throw;
            }
            catch (Exception ex)
            {
                // Exceptions outside the ProSCAN hierarchy, such as OleDbException or IOException,
                // are wrapped into UnexpectedProSCANException.
                throw new UnexpectedProSCANException(ex);
            }
        }

        /// <summary>
        /// Update Invoice
        /// </summary>
        /// <param name="invoicesResultWebService"></param>
        public void UpdateInvoiceToDb(InvoicesResultWebService invoicesResultWebService)
        {
            // Serialises the given invoice result again and writes it to the
            // D_ProScan_InvoiceImage row named by its InvoiceId, setting the status columns from
            // whether the invoice carries an error.
            try
            {
                // A new dossier connection is opened for this single update.
                OleDbConnection DBConnectionDossier = new OleDbConnection(Global_Class.m_sConnectionStringDossier);

                DBConnectionDossier.Open();

                var resultName = Global_Class.WorkingDir + Guid.NewGuid();

                // The full object, including any ExceptionMessage, becomes the new ResultSet
                // bytes.
                XmlSerializer xsInvoiceResult = new XmlSerializer(typeof(InvoicesResultWebService));
                MemoryStream memoryStreamInvoiceResult = new MemoryStream();
                xsInvoiceResult.Serialize(memoryStreamInvoiceResult, invoicesResultWebService);

                byte[] byInvoiceResult = memoryStreamInvoiceResult.ToArray();

                // bUpdateFailed starts as true and becomes false only when ErrorException is set.
                // It fills Processed directly and failed_to_process negated: with no error the row
                // gets Processed true and failed false; with an error it gets Processed false,
                // failed true and the exception message.
                var bUpdateFailed = true;
                var errorMessage = "";

                if (invoicesResultWebService.ErrorException != null)
                {
                    bUpdateFailed = false;
                    errorMessage = invoicesResultWebService.ExceptionMessage;
                }

                // The flags and the message are quoted inside the text; the message goes through
                // Global_Class.ConHak. Only ResultSet is bound through "?".
                var query =
                            "Update D_ProScan_InvoiceImage Set ResultSet = ?,Processed = '{0}',ErrorMessage = '{1}',failed_to_process = '{2}' Where ID = {3}";

                // InvoiceId is the row ID set by WriteBatchToDb or read back from a stored
                // ResultSet; an ID that matches no row updates nothing and raises no error.
                query = string.Format(query,
                                        Global_Class.SQLBool(bUpdateFailed), Global_Class.ConHak(errorMessage),
                                        Global_Class.SQLBool(!bUpdateFailed), invoicesResultWebService.InvoiceId);

                OleDbCommand DBCommandDossier = new OleDbCommand(query, DBConnectionDossier);

                // The XML bytes are bound as LongVarBinary with their exact length, as in
                // WriteBatchToDb.
                OleDbParameter parameter =
                    new OleDbParameter("@image", OleDbType.LongVarBinary, byInvoiceResult.Length);
                parameter.Value = byInvoiceResult;
                DBCommandDossier.Parameters.Add(parameter);

                DBCommandDossier.ExecuteNonQuery();
                DBCommandDossier.Dispose();

                DBConnectionDossier.Close();
            }
            catch (ExpectedProSCANException ex)
            {
                throw;
            }
            catch (UnexpectedProSCANException ex)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }

        /// <summary>
        /// Création dans la database.
        /// </summary>
        /// <param name="resultDalmeren">batch result</param>
        public void WriteBatchToCommon(DataSet resultDalmeren)
        {
            // Reads batch and header values out of the DataSet, then, only for an SQL connection
            // type, inserts one Proscan_BatchDalmeren row holding the DataSet XML as BatchResult.
            try
            {
                // These variables hold whatever the last rows processed in the loops below leave
                // in them; only those final values reach the insert.
                int iDossierID = 0;
                int iFkDossierId = 0;
                int iBatchID = 0;
                String strBatchNummer = "";
                DateTime dateBatch = new DateTime();
                int iBatchInvoicesCount = 0;
                String strKirCode = "";
                String strSocietyName = "";

                bool bBatchIsPurchase = false;

                DataSet dSet = new DataSet();

                // The connection is created here but opened only after the DataSet has been read,
                // so a DataSet that fails to read never opens it.
                OleDbConnection DBConnectionCommon = new OleDbConnection(Global_Class.m_sConnectionStringCommon);

                OleDbCommand DBCommandCommon;
                OleDbTransaction DBTransactionCommon;

                OleDbDataReader DBReaderCommon;
                OleDbParameter parameter;

                String strSQL = "";

                /*
                 * TBatch
                 */
                foreach (DataRow r in resultDalmeren.Tables["TBatch"].Rows)
                {
                    // Each TBatch row overwrites these values, so with several TBatch rows only
                    // the last one is used.
                    iBatchID = Convert.ToInt32(r["ID"].ToString());
                    strBatchNummer = r["batchnumber"].ToString();
                    dateBatch = Convert.ToDateTime(r["batchdate"].ToString());
                    iBatchInvoicesCount = Convert.ToInt32(r["headercount"].ToString());
                    // The dossier code starts from TBatch and is replaced below by
                    // TDossier.DossierCode when a header points to a known dossier.
                    strKirCode = r["dossier"].ToString();

                    /*
                     * TBatchInvoiceHeader
                     */


                    foreach (DataRow h in resultDalmeren.Tables["TBatchInvoiceHeader"].Rows)
                    {
                        // The header loop runs over all header rows for every TBatch row, not only
                        // those of that batch; the last header's ID becomes the InvoiceID column.
                        iDossierID = Convert.ToInt32(h["ID"].ToString());
                        // Convert.ToBoolean accepts only "True" or "False" text, in any case;
                        // other text such as "1" throws FormatException, which the outer catch
                        // wraps.
                        bBatchIsPurchase = Convert.ToBoolean(h["purchase"].ToString());
                        iFkDossierId = Convert.ToInt32(h["fk_dossier_id"].ToString());

                        /*
                         * Search in TDossier
                         */

                        if (iFkDossierId != 0)
                        {
                            // The DataTable.Select filter compares ID with a quoted value;
                            // DataTable expressions convert the string to the column type. Every
                            // matching row overwrites the code and firm name, so the last match
                            // wins.
                            DataRow[] drFirm = resultDalmeren.Tables["TDossier"].Select("ID  = '" + iFkDossierId + "'");

                            foreach (DataRow rF in drFirm)
                            {
                                strKirCode = rF["DossierCode"].ToString();
                                strSocietyName = rF["FirmName"].ToString();
                            }
                        }

                    }
                }

                // The connection opens even for the Unknown and Access types, which write nothing
                // below.
                DBConnectionCommon.Open();

                switch ((int)Global_Class.m_DBConnectionType)
                {
                    case (int)enumDatabaseConnectionType.Unknown:
                        break;
                    case (int)enumDatabaseConnectionType.Access:
                        break;
                    case (int)enumDatabaseConnectionType.SQL:

                        /*
                         * Get SQL Server last ID
                         */

                        int iNewBatchId = 0;

                        // The new row ID is the current maximum plus one, 1 on an empty table,
                        // computed the same way as in WriteBatchToDb.
                        DBCommandCommon = new OleDbCommand("Select ISNULL(Max(ID),0) + 1 as ID From Proscan_BatchDalmeren", DBConnectionCommon);

                        DBReaderCommon = DBCommandCommon.ExecuteReader();
                        if (DBReaderCommon.Read())
                        {
                            int.TryParse(DBReaderCommon["ID"].ToString(), out iNewBatchId);
                        }
                        DBReaderCommon.Close();

                        if (iNewBatchId == 0)
                        {
                            throw new ExpectedScanException("Unable to fetch next BatchID");
                        }

                        // The two "?" markers are bound by position: BatchResult first,
                        // SocietyName second. Text values go through ConHak, flags and dates
                        // through SQLBool and SQLDate.
                        strSQL = "Insert Into Proscan_BatchDalmeren(ID,KirCode,BatchID,BatchNummer,BatchInvoicesCount,BatchIsPurchase,BatchDateNow,BatchDateBook,BatchResult,InvoiceID,SocietyName)values({0},'{1}',{2},'{3}',{4},{5},{6},{7},?,{8},?)";

                        strSQL = string.Format(
                            strSQL,
                            iNewBatchId,
                            Global_Class.ConHak(strKirCode),
                            iBatchID,
                            Global_Class.ConHak(strBatchNummer),
                            iBatchInvoicesCount,
                            Global_Class.SQLBool(bBatchIsPurchase),
                            Global_Class.SQLDate(DateTime.Now),
                            Global_Class.SQLDate(dateBatch),
                            iDossierID
                            );

                        // File name pattern: "__", the header ID, "__", then year, month, day,
                        // hour, minute, second and milliseconds joined by underscores. Header 17,
                        // for example, gives "__17__" followed by the timestamp parts.
                        var strFile = "__" + iDossierID + "__" + DateTime.Now.Year.ToString("0000") + "_" + DateTime.Now.Month.ToString("00") + "_" + DateTime.Now.Day.ToString("00") + "_" + DateTime.Now.Hour.ToString("00") + "_" + DateTime.Now.Minute.ToString("00") + "_" + DateTime.Now.Second.ToString("00") + "_" + DateTime.Now.Millisecond.ToString("000");

                        // The XML file is written to the debug directory and is not deleted
                        // afterwards; its bytes are also what the insert stores.
                        string datasetName = Path.Combine(Global_Class.m_sProSCANDebugDirectory, strFile +
                                    "_dataset.xml");

                        // The check comes after resultDalmeren has already been used in the loops
                        // above, so a null data set fails before this point.
                        if (resultDalmeren != null)
                        {
                            try
                            {
                                // StreamWriter creates or overwrites the file with UTF-8 text.
                                System.IO.TextWriter writer = new StreamWriter(datasetName);
                                var xsBatchResult = new XmlSerializer(typeof(System.Data.DataSet));
                                xsBatchResult.Serialize(writer, resultDalmeren);
                                writer.Close();
                            }
                            catch (Exception ex)
                            {
                                // Serialisation errors become ExpectedDalmerenException, which the
                                // outer catch lets through unchanged.
                                throw new ExpectedDalmerenException("Error when Serialize dataset : " + ex);
                            }
                        }

                        //serialize final data to database
                        parameter = new OleDbParameter("@File", System.Data.SqlDbType.Image);
                        FileInfo fi = new FileInfo(datasetName);

                        // The file just written is read back in full, so BatchResult holds exactly
                        // the XML found on disk.
                        FileStream fileStream = new FileStream(datasetName, System.IO.FileMode.Open);
                        var blob = new byte[fileStream.Length];
                        fileStream.Read(blob, 0, (int)fileStream.Length);
                        fileStream.Close();

                        parameter.Value = blob;

                        // A new command with the formatted SQL; both binary and text parameters
                        // are added before the transaction starts.
                        DBCommandCommon = new OleDbCommand(strSQL, DBConnectionCommon);
                        DBCommandCommon.Parameters.Add(parameter);
                        // The parameter name is ignored by OLE DB; this value fills the second
                        // "?", the SocietyName column.
                        DBCommandCommon.Parameters.AddWithValue("@SocietyName", strSocietyName);

                        // The insert runs inside a transaction that is committed right after, so
                        // the new row is written in one step.
                        DBTransactionCommon = DBConnectionCommon.BeginTransaction();

                        DBCommandCommon.Transaction = DBTransactionCommon;
                        DBCommandCommon.ExecuteReader();

                        DBTransactionCommon.Commit();
                        break;
                } //switch

            } //try
            catch (ExpectedProSCANException ex)
            {
                throw;
            }
            catch (UnexpectedProSCANException ex)
            {
                throw;
            }
            catch (Exception ex)
            {
                // A failure to open or read the debug file, or a database error, arrives here and
                // is wrapped into UnexpectedProSCANException.
                throw new UnexpectedProSCANException(ex);
            }

        }

        /// <summary>
        /// Retrieve batch From Dalmeren side + create batch
        /// </summary>
        /// <param name="ListBatchId">List of batch to retrieve from the database</param>
        public void RetrieveBatchToDb(List<int> ListBatchId)
        {
            // Rebuilds the global result from D_Proscan_InvoiceImage rows, with one batch object
            // per listed row ID, by deserialising each row's ResultSet back into an
            // InvoicesResultWebService.
            try
            {
                int iBatchId = 0;

                // The global result is replaced, so any batches already held there are dropped
                // before the rows are read.
                Global_Class.m_ProSCANEngineResultWebService = new ProSCANEngineResultWebService();

                // Each value in the list is used as an ID of D_Proscan_InvoiceImage, not of
                // D_ProScan_Batch.
                foreach (var resultbatch in ListBatchId)
                {
                    /*
                     * CREATE BATCH
                     */

                    var batchWS = new BatchWebService();
                    // A new batch object per listed ID means each row becomes its own batch in the
                    // global result.
                    var invoiceResultWebService = new InvoicesResultWebService();

                    // Each ID opens its own dossier connection, which is closed at the end of the
                    // same pass.
                    OleDbConnection DBConnectionDossier = new OleDbConnection(Global_Class.m_sConnectionStringDossier);
                    DBConnectionDossier.Open();

                    // The integer ID is placed straight into the SQL text.
                    OleDbCommand DBCommandDossier = new OleDbCommand("Select * From D_Proscan_InvoiceImage where ID = " + resultbatch, DBConnectionDossier);

                    OleDbDataReader DBReaderDossier = DBCommandDossier.ExecuteReader();
                    if (DBReaderDossier.HasRows)
                    {
                        while (DBReaderDossier.Read())
                        {
                            OcrEngineProcessingResults new_processing_results = new OcrEngineProcessingResults();
                            DataSet resultDalmeren = new DataSet();

                            // iBatchId holds the image row's ID, which then serves as the batch ID
                            // of the rebuilt batch.
                            iBatchId = Convert.ToInt32(DBReaderDossier["ID"].ToString());

                            // Rows whose ResultSet is database NULL are skipped and add no batch.
                            if (DBReaderDossier["ResultSet"] != System.DBNull.Value)
                            {
                                invoiceResultWebService = new InvoicesResultWebService();

                                /*
                                 * InvoiceWebService
                                 */
                                using (MemoryStream memoryData = new MemoryStream())
                                {
                                    try
                                    {
                                        // Calling GetBytes with a null buffer returns the length
                                        // of the column, which sizes the array filled by the
                                        // second call.
                                        int ndxField = DBReaderDossier.GetOrdinal("ResultSet");
                                        long bytesRead = DBReaderDossier.GetBytes(ndxField, 0, null, 0, Int32.MaxValue);

                                        byte[] blob2 = new byte[bytesRead];
                                        DBReaderDossier.GetBytes(DBReaderDossier.GetOrdinal("ResultSet"), 0, blob2, 0, blob2.Length);


                                        MemoryStream msData = new MemoryStream(blob2);
                                        msData.Position = 0;

                                        // The deserialised object comes back with the InvoiceId,
                                        // BatchIdDalmeren and ResultDalmeren values that
                                        // WriteBatchToDb or UpdateInvoiceToDb stored.
                                        XmlSerializer xsDataSet = new XmlSerializer(typeof(InvoicesResultWebService));
                                        invoiceResultWebService = (InvoicesResultWebService)xsDataSet.Deserialize(msData);

                                        // The invoice is added to the batch before the batch is
                                        // registered, so the batch already holds it when it joins
                                        // the global list.
                                        batchWS.InvoicesResult.Add(invoiceResultWebService);

                                        // The batch is registered once it is given this row's ID,
                                        // and its BatchIdDalmeren is taken from the invoice just
                                        // read.
                                        if (batchWS.BatchId != iBatchId)
                                        {
                                            batchWS.BatchId = iBatchId;
                                            batchWS.BatchIdDalmeren = invoiceResultWebService.BatchIdDalmeren;

                                            Global_Class.m_ProSCANEngineResultWebService.Batchs.Add(batchWS);
                                        }
                                    }
                                    catch (Exception ex)
                                    {
                                        throw;
                                    }
                                    finally
                                    {
                                        if (memoryData != null)
                                        {
                                            memoryData.Dispose();
                                        }
                                    }
                                }
                            }
                        }
                    }
                    // The reader and the connection opened for that entry are closed for each
                    // entry.
                    DBReaderDossier.Close();
                    DBConnectionDossier.Close();
                }
            }
            catch (ExpectedProSCANException ex)
            {
                throw;
            }
            catch (UnexpectedProSCANException ex)
            {
                throw;
            }
            catch (Exception ex)
            {
                // Database and XML errors outside the ProSCAN hierarchy are wrapped into
                // UnexpectedProSCANException.
                throw new UnexpectedProSCANException(ex);
            }
        }

        /// <summary>
        /// Check if it's a firm Dalmeren in the database (SQL)
        /// </summary>
        /// <returns>T/F</returns>
        public bool FoundDossierDalmeren()
        {
            // Scans every stored DataSet whose KirCode is not empty for a TDossier row whose VAT
            // number matches the current dossier. On the first match it writes that DossierCode to
            // D_DParam and to Global_Class.FolderNameDalmeren and returns true.
            bool bVatNumberFound;

            try
            {
                bVatNumberFound = false;

                // Reads from the common database; UpdateDossier, called on a match, writes to the
                // dossier database.
                OleDbConnection DBConnectionCommon = new OleDbConnection(Global_Class.m_sConnectionStringCommon);
                DBConnectionCommon.Open();

                // Only rows with a non-empty KirCode are looked at, and they are read in the order
                // the database returns them.
                OleDbCommand DBCommandCommon = new OleDbCommand("Select BatchResult From Proscan_BatchDalmeren where KirCode <> ''", DBConnectionCommon);

                OleDbDataReader DBReaderCommon = DBCommandCommon.ExecuteReader();
                // With no rows the method returns false without checking the VAT number and
                // without touching _InvoiceResult.
                if (DBReaderCommon.HasRows)
                {
                    while (DBReaderCommon.Read())
                    {
                        /*
                         * Check if vat number is found in the batch
                         * 
                         */
                        if (bVatNumberFound == true)
                        {
                            break;
                        }

                        // The VAT check runs inside the loop, so an empty VAT number throws only
                        // when at least one row exists.
                        if (Global_Class.m_sDossierVATNumber == "")
                        {
                            throw new Exception(ProSCANTranslations.GetTranslatedString("KIRCODEISEMPTY"));
                        }

                        if (DBReaderCommon["BatchResult"] != null)
                        {
                            DataSet resultDalmeren = new DataSet();

                            using (MemoryStream memoryData = new MemoryStream())
                            {
                                try
                                {
                                    // The first GetBytes call, with a null buffer, returns the
                                    // BatchResult length used to size the array.
                                    byte[] blob2 = new byte[DBReaderCommon.GetBytes(DBReaderCommon.GetOrdinal("BatchResult"), 0, null, 0, Int32.MaxValue)];


                                    DBReaderCommon.GetBytes(DBReaderCommon.GetOrdinal("BatchResult"), 0, blob2, 0, blob2.Length);

                                    MemoryStream msData = new MemoryStream(blob2);
                                    msData.Position = 0;

                                    XmlSerializer xsDataSet = new XmlSerializer(typeof(System.Data.DataSet));
                                    // The BatchResult bytes are XML written by WriteBatchToCommon
                                    // through XmlSerializer for DataSet.
                                    resultDalmeren = (DataSet)xsDataSet.Deserialize(msData);

                                    var strFile = Path.Combine(Global_Class.WorkingDir, Guid.NewGuid() + "_resultdataset.txt");

                                    /*
                                     * Get vat number from InvoiceHeader
                                     */

                                    string strVatNumber = "";

                                    // Header rows link to TDossier through fk_dossier_id, and the
                                    // firm's VAT number is read from that dossier row.
                                    DataTable dBatchInvoice = resultDalmeren.Tables["TBatchInvoiceHeader"];
                                    string strDossier = "";
                                    int iFirmId = 0;

                                    foreach (DataRow r in dBatchInvoice.Rows)
                                    {
                                        iFirmId = Convert.ToInt32(r["fk_dossier_id"].ToString());

                                        // A header with fk_dossier_id 0 has no dossier and is
                                        // skipped.
                                        if (iFirmId != 0)
                                        {
                                            /*
                                             * Search dossiercode in tdossier
                                             */

                                            DataRow[] dr = resultDalmeren.Tables["TDossier"].Select("ID  = '" + iFirmId + "'");

                                            /*
                                             * Search In DossierFirm
                                             */

                                            foreach (DataRow rDr in dr)
                                            {
                                                // DossierCode is kept so that on a match it becomes
                                                // the folder name and the D_DParam value.
                                                strDossier = rDr["DossierCode"].ToString();
                                                strVatNumber = rDr["vatnumber"].ToString();

                                                /*
                                                 * Check vat number
                                                 */

                                                VATNumberReturn vat = new VATNumberReturn();
                                                // VATNumberConverter splits the raw text into a
                                                // number and a country, returned as VATNumberReturn.
                                                VATNumberConverter tmpCon = new VATNumberConverter(strVatNumber);
                                                vat = tmpCon.GetVATNumber();

                                                // Both parts must be non-empty. Only the parts read
                                                // from the DataSet are upper-cased, so
                                                // m_sDossierVATNumber and m_sDossierVATFormat must
                                                // already be upper case: a number read as "ab123"
                                                // matches only when m_sDossierVATNumber is "AB123".
                                                if (vat.VATNumber != "" && vat.CountryID != "" &&
                                                    vat.VATNumber.ToUpper() == Global_Class.m_sDossierVATNumber &&
                                                    vat.CountryID.ToUpper() == Global_Class.m_sDossierVATFormat)
                                                {
                                                    bVatNumberFound = true;
                                                    
                                                    /*
                                                     * Update dossier
                                                     */

                                                    UpdateDossier(strDossier);
                                                    // CreateBatchWithDataSet and
                                                    // RetrieveBatchForDossierToCommon read
                                                    // FolderNameDalmeren to pick the rows of this
                                                    // dossier.
                                                    Global_Class.FolderNameDalmeren = strDossier;

                                                    return true;
                                                }
                                            }
                                        }
                                    }
                                }
                                catch (ExpectedProSCANException ex)
                                {
                                    throw;
                                } 
                                catch (UnexpectedProSCANException ex)
                                {
                                    throw;
                                }
                                catch (Exception ex)
                                {
                                    // Every exception here, ProSCAN or not, reaches the caller
                                    // unchanged; this method wraps nothing.
                                    throw;
                                }
                                finally
                                {
                                    if (memoryData != null)
                                    {
                                        memoryData.Dispose();
                                    }
                                }
                            }
                        }
                    }

                    DBReaderCommon.Close();

                    // _InvoiceResult is written only here, when rows exist but none matched.
                    _InvoiceResult.FoundDossierVATNumber = false;

                    return false;
                }

                return false;
            }
            catch (Exception ex)
            {
                // Unlike most methods here, other exceptions are not wrapped into
                // UnexpectedProSCANException.
                throw;
            }

        }

        /// <summary>
        /// Creation batch en local avec le DataSet
        /// </summary>
        /// <param name="InvoiceResult">if null retrieve for folderDalmeren else retrieve for batchid</param>
        public void CreateBatchWithDataSet(InvoicesResultWebService InvoiceResult)
        {
            // Turns stored DataSets into batches in the global result. With a null argument it
            // loads every Proscan_BatchDalmeren row for the current folder name; otherwise it uses
            // the DataSet of the given invoice. It also records the processed keys in
            // ListGlobalBatchID for DeleteBatchInCommon.
            try
            {
                bool bFoundDossierDalmeren = false;

                int iBatchDalmerenId = 0;
                int iBatchCount = 0;
                int iBatchFinishedCount = 0;
                int iBatchIdToUpdate = 0;
                // Keyed by Proscan_BatchDalmeren row ID, or by 1 when a single invoice is given;
                // the key is what is later added to ListGlobalBatchID.
                Dictionary<int, DataSet> ListBatchToCheck = new Dictionary<int, DataSet>();

                // In debug-file mode the global result is kept, so the batches built here are
                // added after the ones already present.
                if (!Global_Class.IsDebugFile)
                {
                    Global_Class.m_ProSCANEngineResultWebService = new ProSCANEngineResultWebService();
                }

                BatchWebService batchWS = new BatchWebService();
                InvoicesResultWebService invoiceResultWS = InvoiceResult;

                OleDbConnection DBConnectionCommon = new OleDbConnection(Global_Class.m_sConnectionStringCommon);
                // The list is reset on every call, so DeleteBatchInCommon only sees the keys of
                // the latest retrieval on this instance.
                ListGlobalBatchID = new List<int>();

                if (Global_Class.FolderNameDalmeren != "")
                {
                    bFoundDossierDalmeren = true;
                }

                // WorkingDir must be set beforehand, for example by CreateDirectory; the images
                // and debug files below are written into it.
                if (!System.IO.Directory.Exists(Global_Class.WorkingDir))
                {
                    System.IO.Directory.CreateDirectory(Global_Class.WorkingDir);
                }


                DBConnectionCommon.Open();

                /*
                 * FoundDossierDalmeren set variables + get folderDalmeren
                 */

                if (invoiceResultWS == null)
                {
                    // FoundDossierDalmeren runs only when no folder name is known yet. Its return
                    // value is not used; the empty-name check below decides instead.
                    if (bFoundDossierDalmeren == false)
                    {
                        FoundDossierDalmeren();
                    }

                    if (Global_Class.FolderNameDalmeren == "")
                    {
                        // A plain Exception with the key text; the outer catch passes it on
                        // unchanged.
                        throw new Exception("KIRCODEISEMPTY");
                    }
                }

                /*
                 * CREATE BATCH
                 */

                if (invoiceResultWS == null) //batch by batch
                {
                    if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI)
                    {
                        Global_Class.prgProscanProgressBar.SetProgressTitle();
                    }

                    // Rows are filtered on the folder name bound to the "?" and ordered by
                    // BatchID.
                    OleDbCommand DBCommandCommon = new OleDbCommand(
                        "Select ID,KirCode, BatchResult From Proscan_BatchDalmeren where KirCode = ? order by BatchID ", DBConnectionCommon);
                    // A null folder name is sent as an empty string; rows with an empty KirCode
                    // are never written by WriteBatchToCommon, so that matches nothing.
                    DBCommandCommon.Parameters.AddWithValue("@KirCode", Global_Class.FolderNameDalmeren ?? "");

                    OleDbDataReader DBReaderCommon = DBCommandCommon.ExecuteReader();

                    iBatchCount = 0;

                    if (DBReaderCommon.HasRows)
                    {
                        while (DBReaderCommon.Read())
                        {
                            if (DBReaderCommon["BatchResult"] != null)
                            {
                                // The row ID becomes the dictionary key and, after a successful
                                // pass, an entry in ListGlobalBatchID.
                                iBatchDalmerenId = Convert.ToInt32(DBReaderCommon["ID"].ToString());

                                DataSet resultDalmeren = new DataSet();

                                using (MemoryStream memoryData = new MemoryStream())
                                {
                                    try
                                    {
                                        // The first GetBytes call, with a null buffer, returns the
                                        // blob length, which sizes the array that the second call
                                        // fills.
                                        byte[] blob2 = new byte[DBReaderCommon.GetBytes(DBReaderCommon.GetOrdinal("BatchResult"), 0, null, 0, Int32.MaxValue)];


                                        DBReaderCommon.GetBytes(DBReaderCommon.GetOrdinal("BatchResult"), 0, blob2, 0, blob2.Length);

                                        MemoryStream msData = new MemoryStream(blob2);
                                        msData.Position = 0;

                                        XmlSerializer xsDataSet = new XmlSerializer(typeof(DataSet));
                                        resultDalmeren = (DataSet)xsDataSet.Deserialize(msData);
                                    }
                                    catch (ExpectedProSCANException Pex)
                                    {
                                        throw;
                                    }
                                    catch (UnexpectedProSCANException Pex)
                                    {
                                        throw;
                                    }
                                    catch (Exception ex)
                                    {
                                        // Only failures outside the ProSCAN hierarchy are turned
                                        // into ExpectedDalmerenException; the caller sees the
                                        // inner error's text in the message.
                                        throw new ExpectedDalmerenException("Error when Deserialize ImageFile : " + ex);
                                    }

                                    // The key is the row ID in Proscan_BatchDalmeren. A repeated
                                    // ID would make Add throw, but IDs come from the key column.
                                    ListBatchToCheck.Add(iBatchDalmerenId, resultDalmeren);
                                    // iBatchCount counts the loaded DataSets and becomes the total
                                    // in the "x of y" progress text.
                                    iBatchCount++;

                                }
                            }
                        }
                    }
                    DBReaderCommon.Close();
                }
                else
                {
                    // With a given invoice its ResultDalmeren is used under key 1; when processing
                    // succeeds, that 1 is the value DeleteBatchInCommon later matches against
                    // Proscan_BatchDalmeren IDs.
                    ListBatchToCheck.Add(1, invoiceResultWS.ResultDalmeren);
                    iBatchCount = 1;
                }

                DataSet resultKire;
                DataTable dtBatch;
                DataTable dtInvoiceHeader;
                var sFileName = "";

                // Dictionary enumeration order is not guaranteed, so batches are not necessarily
                // processed in BatchID order.
                foreach (int iBatchId in ListBatchToCheck.Keys)
                {
                    resultKire = new DataSet();
                    // TryGetValue replaces the empty DataSet created above with the stored one.
                    ListBatchToCheck.TryGetValue(iBatchId, out resultKire);

                    iBatchFinishedCount++;

                    if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI)
                    {
                        Global_Class.prgProscanProgressBar.SetProgressTextWebService(enumProgressProscanWebService.CreateBatch,
                            ProSCANTranslations.GetTranslatedStringWithValue("PROGRESSCREATEBATCH",
                            iBatchFinishedCount.ToString(), iBatchCount.ToString()));
                    }

                    /*
                     * BATCH
                     */

                    dtBatch = resultKire.Tables["TBatch"];
                    // Each DataSet is expected to hold TBatch and TBatchInvoiceHeader tables; a
                    // missing one is null and throws at its loop.
                    dtInvoiceHeader = resultKire.Tables["TBatchInvoiceHeader"];

                    // A TBatch row with the same ID as the previous one, even from an earlier
                    // DataSet, reuses the current batch object instead of creating one. For
                    // example, IDs 4, 4 and 9 give two batches.
                    foreach (DataRow r in dtBatch.Rows)
                    {
                        iBatchDalmerenId = Convert.ToInt32(r["ID"].ToString());
                        if (iBatchDalmerenId != iBatchIdToUpdate)
                        {
                            /* Create batch */
                            iBatchIdToUpdate = iBatchDalmerenId;
                            batchWS = new BatchWebService();
                            batchWS.BatchIdDalmeren = iBatchDalmerenId;
                            batchWS.BatchNumber = r["batchnumber"].ToString();
                            batchWS.BatchDate = Convert.ToDateTime(r["batchdate"].ToString());
                            batchWS.BatchBookDate = Convert.ToDateTime(r["bookdate"].ToString());

                            batchWS.HeaderCount = Convert.ToInt32(r["headercount"].ToString());
                            batchWS.DalmerenFolderName = r["dossier"].ToString();

                            // The batch joins the global result as soon as it is created, before
                            // any invoice is added to it.
                            Global_Class.m_ProSCANEngineResultWebService.Batchs.Add(batchWS);
                        }

                        // These two values are set for every TBatch row, so for repeated IDs the
                        // last row wins.
                        batchWS.BatchBookDateType = Convert.ToInt32(r["bookdateType"].ToString());
                        batchWS.BatchProcessed = Convert.ToBoolean(r["processed"].ToString());
                    }

                    /*
                     * InvoiceHeaderQuery
                     * Load resultDalmeren == invoicelist in one batch
                     */

                    foreach (DataRow r in dtInvoiceHeader.Rows)
                    {
                        // The purchase flag is set on the batch for each header, so the last
                        // header of the DataSet decides it.
                        batchWS.BatchIsPurchase = Convert.ToBoolean(r["purchase"].ToString());

                        /*
                         * Get original invoice
                         */
                        invoiceResultWS = new InvoicesResultWebService();

                        // Starts with the batch ID; once the image step succeeds it is replaced by
                        // the header row ID, as the existing note below says.
                        invoiceResultWS.BatchIdDalmeren = iBatchIdToUpdate;
                        invoiceResultWS.InvoiceIdDalmeren = Convert.ToInt32(r["ID"].ToString());
                        // Every invoice keeps a reference to the whole DataSet; WriteBatchToDb
                        // later writes it to OCRResultSet.
                        invoiceResultWS.ResultDalmeren = resultKire;
                        // This reads fk_firm_id from the header row, while the dossier search
                        // elsewhere uses fk_dossier_id.
                        invoiceResultWS.FirmIDDalmeren = Convert.ToInt32(r["fk_firm_id"].ToString());

                        // The name joins folder name, "__", header ID, "__" and the current time
                        // down to milliseconds. It names the .tif file, the debug dump and, in
                        // WriteBatchToDb, the temporary DataSet file.
                        invoiceResultWS.FileName = batchWS.DalmerenFolderName + "__" + invoiceResultWS.InvoiceIdDalmeren + "__" + DateTime.Now.Year.ToString("0000") + "_" + DateTime.Now.Month.ToString("00") + "_" + DateTime.Now.Day.ToString("00") + "_" + DateTime.Now.Hour.ToString("00") + "_" + DateTime.Now.Minute.ToString("00") + "_" + DateTime.Now.Second.ToString("00") + "_" + DateTime.Now.Millisecond.ToString("000");

                        sFileName = invoiceResultWS.FileName;

                        // Writes a text dump of the DataSet next to the images, named from
                        // sFileName with "_DebugDataSet.txt" appended.
                        ReceiveBatchesPerHeaderForDebug(sFileName, resultKire);

                        /*
                         * Get OCR Results
                         */
                        OcrEngineProcessingResults new_processing_results = new OcrEngineProcessingResults();

                        if (r["invoice_ocr_results"] != null)
                        {
                            // The OCR result holds only one page object carrying the file name;
                            // nothing is read from the invoice_ocr_results column.
                            using (MemoryStream memoryData = new MemoryStream())
                            {
                                try
                                {
                                    OcrEngineDocumentPageCollection ocr_results = new OcrEngineDocumentPageCollection();

                                    OcrEngineDocumentPage new_result = new OcrEngineDocumentPage();
                                    new_result.FileName = sFileName;
                                    ocr_results.Add(new_result);

                                    new_processing_results.DocumentPages = ocr_results;
                                }
                                catch (ExpectedProSCANException Pex)
                                {
                                    throw;
                                }
                                catch (UnexpectedProSCANException Pex)
                                {
                                    throw;
                                }
                                catch (Exception ex)
                                {
                                    // Setting the invoice to null marks the header as failed; the
                                    // check below then stops this DataSet.
                                    invoiceResultWS = null;

                                    System.Diagnostics.Trace.WriteLine("-----Error when Deserialize invoice_ocr_results : " + ex.ToString());
                                }
                                finally
                                {
                                    if (memoryData != null)
                                    {
                                        memoryData.Dispose();
                                    }
                                }
                            }
                        }

                        /*
                         * If NO OCR result
                         */
                        if (invoiceResultWS == null)
                        {
                            // The break ends the header loop for this DataSet, so its remaining
                            // headers are skipped and the DataSet is not added to
                            // ListGlobalBatchID.
                            break;
                        }

                        /*
                         * Write value...
                         */

                        invoiceResultWS.EngineOCRResult = new_processing_results;

                        // The ImageFile column is cast straight to a byte array; any other type
                        // throws InvalidCastException, which the catch below logs before marking
                        // the invoice as failed.
                        if (r["ImageFile"] != null)
                        {
                            try
                            {
                                byte[] blob = (byte[])r["ImageFile"];

                                // The image is written as "<FileName>.tif" in WorkingDir;
                                // WriteBatchToDb later reads it back through ImageLocation.
                                string imagePath = Path.Combine(Global_Class.WorkingDir, sFileName + ".tif");

                                // File.Create overwrites an existing file of the same name.
                                FileStream fs = File.Create(imagePath);
                                try
                                {
                                    fs.Write(blob, 0, blob.Length);
                                }
                                finally
                                {
                                    if (fs != null)
                                    {
                                        fs.Dispose();
                                    }
                                }

                                // ImageLocation is set only after the write has finished, so a
                                // failed write leaves it unset and the invoice null.
                                invoiceResultWS.ImageLocation = imagePath;
                            }
                            catch (ExpectedProSCANException Pex)
                            {
                                throw;
                            }
                            catch (UnexpectedProSCANException Pex)
                            {
                                throw;
                            }
                            catch (Exception ex)
                            {
                                // An image failure drops only this invoice; the loop goes on with
                                // the next header.
                                invoiceResultWS = null;
                                System.Diagnostics.Trace.WriteLine("-----Error when Deserialize ImageFile : " + ex.ToString());
                            }
                        }

                        // Only headers that passed both the OCR and the image steps are added to
                        // the batch.
                        if (invoiceResultWS != null)
                        {
                            // BatchIdDalmeren is overwritten with the header row ID, replacing the
                            // batch ID set above.
                            invoiceResultWS.BatchIdDalmeren = Int32.Parse(r["ID"].ToString());

                            /*
                             * Create Web batch
                             */
                            batchWS.InvoicesResult.Add(invoiceResultWS);
                        }
                    }

                    // invoiceResultWS is then the last header's object, null after a failure, or
                    // its earlier value when the DataSet has no header rows. Only a non-null value
                    // puts the key into ListGlobalBatchID.
                    if (invoiceResultWS != null)
                    {
                        ListGlobalBatchID.Add(iBatchId);
                    }
                }
            }
            catch (ExpectedProSCANException Pex)
            {
                throw;
            }
            catch (UnexpectedProSCANException Pex)
            {
                throw;
            }
            catch (Exception ex)
            {
                // All exceptions leave this method unchanged; none are wrapped.
                throw;
            }
        }

        /// <summary>
        /// Retrieve batch for dossier
        /// </summary>
        public int RetrieveBatchForDossierToCommon()
        {
            // Finds the folder name by VAT number when none is known, loads every
            // Proscan_BatchDalmeren row for it into the global result with one invoice per header
            // row, and returns the number of matching rows.
            try
            {
                bool bFoundDossierDalmeren = false;

                if (Global_Class.FolderNameDalmeren != "")
                {
                    bFoundDossierDalmeren = true;
                }


                int iBatchCount = 0;

                // The global result is always replaced here, unlike CreateBatchWithDataSet in
                // debug-file mode.
                Global_Class.m_ProSCANEngineResultWebService = new ProSCANEngineResultWebService();
                BatchWebService batchWS = new BatchWebService();
                // Before the batch rows are read, this object only carries the
                // FoundDossierVATNumber flag; later it is replaced by the per-header objects.
                InvoicesResultWebService invoiceResultWS = new InvoicesResultWebService();

                // The list is reset, so DeleteBatchInCommon deletes only the rows loaded by this
                // call.
                ListGlobalBatchID = new List<int>();

                OleDbConnection DBConnectionCommon = new OleDbConnection(Global_Class.m_sConnectionStringCommon);

                if (!System.IO.Directory.Exists(Global_Class.WorkingDir))
                {
                    System.IO.Directory.CreateDirectory(Global_Class.WorkingDir);
                }

                /*
                 * Get dossierkirean
                 */

                DBConnectionCommon.Open();

                // The search by VAT number runs only when FolderNameDalmeren is empty.
                if (bFoundDossierDalmeren == false)
                {
                    // An empty VAT number throws here, before any row is read, even though the
                    // message speaks of the KirCode.
                    if (Global_Class.m_sDossierVATNumber == "")
                    {
                        throw new Exception("KirCode is empty");
                    }

                    // Every stored row is read, with no KirCode filter, until one matches.
                    OleDbCommand DBCommandCommon1 = new OleDbCommand(
                        "Select KirCode,BatchResult From Proscan_BatchDalmeren", DBConnectionCommon);

                    OleDbDataReader DBReaderCommon1 = DBCommandCommon1.ExecuteReader();
                    if (DBReaderCommon1.HasRows)
                    {
                        while (DBReaderCommon1.Read())
                        {
                            // After a match the next Read stops the loop, so only the first
                            // matching row sets the folder name.
                            if (bFoundDossierDalmeren == true)
                            {
                                break;
                            }

                            if (DBReaderCommon1["BatchResult"] != null)
                            {
                                DataSet resultDalmeren = new DataSet();

                                using (MemoryStream memoryData = new MemoryStream())
                                {
                                    try
                                    {
                                        // The first GetBytes call, with a null buffer, returns the
                                        // blob length, which sizes the array.
                                        byte[] blob2 = new byte[DBReaderCommon1.GetBytes(DBReaderCommon1.GetOrdinal("BatchResult"), 0, null, 0, Int32.MaxValue)];

                                        DBReaderCommon1.GetBytes(DBReaderCommon1.GetOrdinal("BatchResult"), 0, blob2, 0, blob2.Length);

                                        MemoryStream msData = new MemoryStream(blob2);
                                        msData.Position = 0;

                                        XmlSerializer xsDataSet = new XmlSerializer(typeof(DataSet));
                                        resultDalmeren = (DataSet)xsDataSet.Deserialize(msData);

                                        // sFileName is already a full path in WorkingDir; the dump
                                        // gets "_DebugDataSet.txt" appended to it.
                                        var sFileName = Path.Combine(Global_Class.WorkingDir, Guid.NewGuid() + "_resultdataset.txt");

                                        ReceiveBatchesPerHeaderForDebug(sFileName, resultDalmeren);

                                        // The row's KirCode becomes the folder name on a match;
                                        // FoundDossierDalmeren uses DossierCode instead.
                                        var sKirCode = DBReaderCommon1["KirCode"].ToString();

                                        string strVatNumber = "";
                                        DataTable dBatchInvoice = resultDalmeren.Tables["TBatchInvoiceHeader"];
                                        string strDossier = "";

                                        // The dossier code comes from the "dossier" column of the
                                        // header rows; the last header row wins.
                                        foreach (DataRow r in dBatchInvoice.Rows)
                                        {
                                            strDossier = r["dossier"].ToString();
                                        }

                                        /*
                                         * Search dossiercode in tdossier
                                         */

                                        DataRow[] drDossier = resultDalmeren.Tables["TDossier"].Select("DossierCode = '" + strDossier + "'");

                                        // Stays 0 when no TDossier row has that code or its
                                        // fk_firm_id is 0.
                                        int iFirmId = 0;

                                        foreach (DataRow r in drDossier)
                                        {
                                            // The last TDossier row with that code provides the
                                            // firm ID.
                                            iFirmId = Convert.ToInt32(r["fk_firm_id"].ToString());
                                        }

                                        // A data set without a firm is skipped, and the batches
                                        // after it are still scanned.
                                        if (iFirmId == 0)
                                        {
                                            continue;
                                        }

                                        /*
                                         * Search In DossierFirm
                                         */

                                        DataRow[] dr = resultDalmeren.Tables["TDossierFirm"].Select("ID = " + iFirmId);

                                        // The VAT number is read from the TDossierFirm row, where
                                        // FoundDossierDalmeren reads TDossier.
                                        foreach (DataRow r in dr)
                                        {
                                            strVatNumber = r["firm_vatnumber"].ToString();

                                            /*
                                             * Check vat number
                                             */

                                            VATNumberReturn vat = new VATNumberReturn();
                                            VATNumberConverter tmpCon = new VATNumberConverter(strVatNumber);
                                            // The parsed number and country are compared with the
                                            // dossier values below.
                                            vat = tmpCon.GetVATNumber();

                                            // Same rule as in FoundDossierDalmeren: both parts
                                            // must be non-empty and equal the upper-case dossier
                                            // values.
                                            if (vat.VATNumber != "" && vat.CountryID != "" &&
                                                vat.VATNumber.ToUpper() == Global_Class.m_sDossierVATNumber &&
                                                vat.CountryID.ToUpper() == Global_Class.m_sDossierVATFormat)
                                            {
                                                bFoundDossierDalmeren = true;
                                                // On a match the row's KirCode is written to
                                                // D_DParam through a separate dossier connection,
                                                // then kept as the folder name for the queries
                                                // below.
                                                UpdateDossier(sKirCode);
                                                Global_Class.FolderNameDalmeren = sKirCode;
                                            }
                                        }
                                    }
                                    catch (ExpectedProSCANException Pex)
                                    {
                                        throw;
                                    }
                                    catch (UnexpectedProSCANException Pex)
                                    {
                                        throw;
                                    }
                                    catch (Exception ex)
                                    {
                                        // Any deserialisation or lookup error stops the search and
                                        // leaves the method unchanged.
                                        throw;
                                    }
                                }

                                // This only records whether a match has been found so far.
                                invoiceResultWS.FoundDossierVATNumber = bFoundDossierDalmeren;

                            }
                        }
                        DBReaderCommon1.Close();
                    }
                }

                // Whether the folder name was already known or was just found, it must be
                // non-empty before batches are loaded.
                if (Global_Class.FolderNameDalmeren == "")
                {
                    throw new Exception("KirCode is empty");
                }

                /*
                 * Get batches
                 */

                if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI)
                {
                    // The progress title is set only when the bar exists and the UI is shown.
                    Global_Class.prgProscanProgressBar.SetProgressTitle();
                }

                // These hold the values of the row being read and are overwritten for each row.
                var iBatchDalmerenId = 0;
                int iBatchID = 0;
                String strBatchNummer = "";
                DateTime dateBatch = new DateTime();
                DateTime dateBook = new DateTime();
                Boolean bBatchIsPurchase = false;
                int iBatchInvoicesCount = 0;
                String strKirCode = "";
                int iInvoiceID = 0;

                var progressInfo = "";
                var iCounterBatch = 0;
                var iCounterCurrentBatch = 0;

                /*
                 * Get number of batch
                 */

                OleDbCommand DBCommandCommon2 = new OleDbCommand("Select ID,KirCode,BatchID,BatchNummer,BatchInvoicesCount,BatchIsPurchase,BatchResult,BatchDateNow,BatchDateBook,invoiceID From Proscan_BatchDalmeren where KirCode = ? order by BatchID ", DBConnectionCommon);
                // The first query only counts the rows for the folder, giving the total for the
                // progress text and the return value.
                DBCommandCommon2.Parameters.AddWithValue("@KirCode", Global_Class.FolderNameDalmeren ?? "");

                OleDbDataReader DBReaderCommon2 = DBCommandCommon2.ExecuteReader();

                if (DBReaderCommon2.HasRows)
                {
                    while (DBReaderCommon2.Read())
                    {
                        iCounterBatch++;
                    }
                }
                // The counting reader is closed before the second reader opens on the same
                // connection.
                DBReaderCommon2.Close();

                /*
                 * Get batch
                 */

                OleDbCommand DBCommandCommon = new OleDbCommand("Select ID,KirCode,BatchID,BatchNummer,BatchInvoicesCount,BatchIsPurchase,BatchResult,BatchDateNow,BatchDateBook,invoiceID From Proscan_BatchDalmeren where KirCode = ? order by BatchID ", DBConnectionCommon);
                // Same filter and order as the counting query, so both see the same rows as long
                // as the table does not change in between.
                DBCommandCommon.Parameters.AddWithValue("@KirCode", Global_Class.FolderNameDalmeren ?? "");
                // Rows arrive ordered by BatchID, which keeps rows of one batch next to each other
                // for the grouping below.
                OleDbDataReader DBReaderCommon = DBCommandCommon.ExecuteReader();

                if (DBReaderCommon.HasRows)
                {
                    while (DBReaderCommon.Read())
                    {
                        // ID is the Proscan_BatchDalmeren row key; BatchID is the value that
                        // groups rows into batches.
                        iBatchDalmerenId = Convert.ToInt32(DBReaderCommon["ID"].ToString());
                        iBatchID = Convert.ToInt32(DBReaderCommon["BatchID"].ToString());
                        strBatchNummer = DBReaderCommon["BatchNummer"].ToString();
                        dateBatch = Convert.ToDateTime(DBReaderCommon["BatchDateNow"].ToString());
                        dateBook = Convert.ToDateTime(DBReaderCommon["BatchDateBook"].ToString());
                        // Convert.ToBoolean parses the text of the column; text that is not "True"
                        // or "False" throws FormatException.
                        bBatchIsPurchase = Convert.ToBoolean(DBReaderCommon["BatchIsPurchase"].ToString());
                        iBatchInvoicesCount = Convert.ToInt32(DBReaderCommon["BatchInvoicesCount"].ToString());
                        strKirCode = DBReaderCommon["KirCode"].ToString();
                        // InvoiceID is the header ID stored by WriteBatchToCommon; every invoice
                        // built from this row gets it as InvoiceIdDalmeren.
                        iInvoiceID = Convert.ToInt32(DBReaderCommon["InvoiceID"].ToString());

                        /*
                         * Create new batch
                         */

                        if (iBatchID != iBatchCount)
                        {
                            /* Create batch */
                            iBatchCount = iBatchID;
                            // A new batch starts whenever BatchID changes. For example, BatchIDs
                            // 5, 5 and 7 give two batches, and the second row adds its invoices to
                            // the first. iBatchCount starts at 0, so a first BatchID of 0 fills
                            // the initial batch object, which is never added to the global result.
                            batchWS = new BatchWebService();
                            batchWS.BatchIdDalmeren = iBatchID;
                            batchWS.BatchNumber = strBatchNummer;
                            batchWS.BatchDate = dateBatch;
                            batchWS.BatchBookDate = dateBook;
                            batchWS.BatchIsPurchase = bBatchIsPurchase;
                            batchWS.HeaderCount = iBatchInvoicesCount;
                            batchWS.DalmerenFolderName = strKirCode;

                            // The batch is added to the global result before its invoices are
                            // attached.
                            Global_Class.m_ProSCANEngineResultWebService.Batchs.Add(batchWS);
                        }

                        /*
                     * Feed with result
                     */

                        if (DBReaderCommon["BatchResult"] != null)
                        {
                            // The progress counter advances once per row.
                            iCounterCurrentBatch++;
                            progressInfo = ProSCANTranslations.GetTranslatedStringWithValue("PROGRESSCREATEBATCH",
                                iCounterCurrentBatch.ToString(), iCounterBatch.ToString());
                            if (Global_Class.prgProscanProgressBar != null && Global_Class.m_bShowUI)
                            {
                                Global_Class.prgProscanProgressBar.SetProgressTextWebService(enumProgressProscanWebService.CreateBatch,
                                    progressInfo);
                            }

                            /*
                             * Get resultDalmeren
                             */
                            DataSet resultDalmeren = new DataSet();

                            using (MemoryStream memoryData = new MemoryStream())
                            {
                                try
                                {
                                    // The first GetBytes call, with a null buffer, returns the
                                    // blob length used to size the array.
                                    byte[] blob2 = new byte[DBReaderCommon.GetBytes(DBReaderCommon.GetOrdinal("BatchResult"), 0, null, 0, Int32.MaxValue)];
                                    DBReaderCommon.GetBytes(DBReaderCommon.GetOrdinal("BatchResult"), 0, blob2, 0, blob2.Length);

                                    MemoryStream msData = new MemoryStream(blob2);
                                    msData.Position = 0;

                                    XmlSerializer xsDataSet = new XmlSerializer(typeof(DataSet));
                                    // The BatchResult XML is the DataSet stored by
                                    // WriteBatchToCommon.
                                    resultDalmeren = (DataSet)xsDataSet.Deserialize(msData);

                                    /*
                                     * TInvoice
                                     */

                                    invoiceResultWS = new InvoicesResultWebService();

                                    invoiceResultWS.BatchIdDalmeren = iBatchID;
                                    invoiceResultWS.InvoiceIdDalmeren = iInvoiceID;
                                    invoiceResultWS.ResultDalmeren = resultDalmeren;

                                    // The DataSet must hold TBatch and TBatchInvoiceHeader; a
                                    // missing table is null and throws in the loops below.
                                    DataTable dtBatch = resultDalmeren.Tables["TBatch"];
                                    DataTable dtInvoiceHeader = resultDalmeren.Tables["TBatchInvoiceHeader"];

                                    foreach (DataRow r in dtBatch.Rows)
                                    {
                                        // These column names differ from the ones
                                        // CreateBatchWithDataSet reads: batch_bookdateType and
                                        // batch_processed here, bookdateType and processed there.
                                        // The last TBatch row wins.
                                        batchWS.BatchBookDateType = Convert.ToInt32(r["batch_bookdateType"].ToString());
                                        batchWS.BatchProcessed = Convert.ToBoolean(r["batch_processed"].ToString());
                                    }

                                    // Every header row adds its own invoice result object, with
                                    // its own file name and image path.
                                    foreach (DataRow r in dtInvoiceHeader.Rows)
                                    {
                                        invoiceResultWS = new InvoicesResultWebService();
                                        // Every invoice of this row gets the row's BatchID and
                                        // InvoiceID; BatchIdDalmeren is later replaced by the
                                        // header ID.
                                        invoiceResultWS.BatchIdDalmeren = iBatchID;
                                        invoiceResultWS.InvoiceIdDalmeren = iInvoiceID;
                                        invoiceResultWS.ResultDalmeren = resultDalmeren;

                                        // Header rows must have an fk_firm_id column with a
                                        // numeric value; an empty value makes Convert.ToInt32
                                        // throw.
                                        invoiceResultWS.FirmIDDalmeren = Convert.ToInt32(r["fk_firm_id"].ToString());

                                        // The file name joins folder name, "__", InvoiceID, "__"
                                        // and the current time down to milliseconds.
                                        invoiceResultWS.FileName = batchWS.DalmerenFolderName + "__" + invoiceResultWS.InvoiceIdDalmeren + "__" + DateTime.Now.Year.ToString("0000") + "_" + DateTime.Now.Month.ToString("00") + "_" + DateTime.Now.Day.ToString("00") + "_" + DateTime.Now.Hour.ToString("00") + "_" + DateTime.Now.Minute.ToString("00") + "_" + DateTime.Now.Second.ToString("00") + "_" + DateTime.Now.Millisecond.ToString("000");

                                        var strFileName = invoiceResultWS.FileName;

                                        // Writes the text dump for this header into WorkingDir.
                                        ReceiveBatchesPerHeaderForDebug(strFileName, resultDalmeren);

                                        /*
                                         * Get OCR Results
                                         */
                                        OcrEngineProcessingResults new_processing_results = new OcrEngineProcessingResults();

                                        try
                                        {
                                            // The OCR result carries one page that holds only the
                                            // file name.
                                            OcrEngineDocumentPageCollection ocr_results = new OcrEngineDocumentPageCollection();

                                            OcrEngineDocumentPage new_result = new OcrEngineDocumentPage();
                                            new_result.FileName = strFileName;
                                            ocr_results.Add(new_result);

                                            new_processing_results.DocumentPages = ocr_results;
                                        }
                                        catch (ExpectedProSCANException Pex)
                                        {
                                            throw;
                                        }
                                        catch (UnexpectedProSCANException Pex)
                                        {
                                            throw;
                                        }
                                        catch (Exception ex)
                                        {
                                            // Unlike CreateBatchWithDataSet, failures here end the
                                            // whole method instead of skipping the header.
                                            throw new ExpectedDalmerenException("Error when Deserialize invoice_ocr_results : " + ex);
                                        }

                                        invoiceResultWS.EngineOCRResult = new_processing_results;

                                        // A copy of the whole DataSet is written per header as
                                        // "<FileName>_dataset.xml" in WorkingDir and is not
                                        // removed here.
                                        string debugDataSetFile = Path.Combine(Global_Class.WorkingDir, strFileName + "_dataset.xml");

                                        System.IO.TextWriter writer = new StreamWriter(debugDataSetFile);
                                        var serializerDataSet = new XmlSerializer(typeof(System.Data.DataSet));
                                        serializerDataSet.Serialize(writer, resultDalmeren);
                                        writer.Close();

                                        if (r["ImageFile"] != null)
                                        {
                                            try
                                            {
                                                // The ImageFile column is cast straight to a byte
                                                // array; any other type throws, and the failure ends
                                                // the method as ExpectedDalmerenException.
                                                byte[] blob = (byte[])r["ImageFile"];

                                                // The .tif path becomes ImageLocation, which
                                                // WriteBatchToDb reads back.
                                                var imagePath = Path.Combine(Global_Class.WorkingDir, strFileName + ".tif");
                                                // File.Create overwrites an existing file with that
                                                // name.
                                                FileStream fs = File.Create(imagePath);
                                                try
                                                {
                                                    fs.Write(blob, 0, blob.Length);
                                                }
                                                finally
                                                {
                                                    if (fs != null)
                                                    {
                                                        fs.Dispose();
                                                    }
                                                }

                                                invoiceResultWS.ImageLocation = imagePath;

                                            }
                                            catch (ExpectedProSCANException Pex)
                                            {
                                                throw;
                                            }
                                            catch (UnexpectedProSCANException Pex)
                                            {
                                                throw;
                                            }
                                            catch (Exception ex)
                                            {
                                                throw new ExpectedDalmerenException("Error when Deserialize ImageFile : " + ex);
                                            }
                                        }

                                        // BatchIdDalmeren ends up as the header row ID, replacing
                                        // the BatchID set above.
                                        invoiceResultWS.BatchIdDalmeren = Int32.Parse(r["ID"].ToString());

                                        // All headers of the row are added to the current batch,
                                        // which may already hold invoices from earlier rows with
                                        // the same BatchID.
                                        batchWS.InvoicesResult.Add(invoiceResultWS);
                                    }

                                }
                                catch (ExpectedProSCANException Pex)
                                {
                                    throw;
                                }
                                catch (UnexpectedProSCANException Pex)
                                {
                                    throw;
                                }
                                catch (Exception ex)
                                {
                                    // Every exception here leaves unchanged, and the caller gets
                                    // no partial result list.
                                    throw;
                                }
                                finally
                                {
                                    if (memoryData != null)
                                    {
                                        memoryData.Dispose();
                                    }
                                }
                            }

                            // The row ID is recorded only after all its headers were handled, so
                            // DeleteBatchInCommon removes only rows that were fully loaded.
                            ListGlobalBatchID.Add(iBatchDalmerenId);
                        }
                    }
                    DBReaderCommon.Close();
                }

                // The count comes from the first query and includes every row for the folder,
                // whether or not an invoice was built from it.
                return iCounterBatch;
            }
            catch (ExpectedProSCANException ex)
            {
                throw;
            }
            catch (UnexpectedProSCANException ex)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw;
            }
        }

        /// <summary>
        /// Writes a plain-text dump of selected tables of the DataSet into WorkingDir, named from
        /// sFileName with "_DebugDataSet.txt" appended; any failure other than a ProSCAN exception
        /// becomes ExpectedProSCANException.
        /// </summary>
        public void ReceiveBatchesPerHeaderForDebug(string sFileName, DataSet resultDalmeren)
        {
            try
            {
                var TXTResult = Path.Combine
                (Global_Class.WorkingDir, 
                 sFileName + "_DebugDataSet.txt");
                // StreamWriter creates or overwrites the dump file.
                System.IO.TextWriter writerResultTextFile = new StreamWriter(TXTResult);

                DataSet dSet = resultDalmeren;
                List<string> lstColumn = new List<string>();
                List<string> lstValue = new List<string>();
                foreach (DataTable dt in dSet.Tables)
                {
                    // The table names are compared with ==, which is exact and case-sensitive, so
                    // only tables whose names equal one of the listed strings are dumped.
                    if (dt.TableName == "Tdossier" || dt.TableName == "TBatch" || dt.TableName == "TBatchInvoiceHeader" || dt.TableName == "TBatchInvoiceLine" || dt.TableName == "TFirm")
                    {
                        // Layout: one "TableName : " line per table, then for each row and column
                        // a line with a tab and the column name, followed by the value after six
                        // tabs.
                        writerResultTextFile.WriteLine("TableName : " + dt.TableName);

                        foreach (DataRow dr in dt.Rows)
                        {
                            foreach (DataColumn col in dt.Columns)
                            {
                                writerResultTextFile.WriteLine("\t" + col.ColumnName);
                                // Each value is written through ToString, so a database NULL
                                // prints as an empty string.
                                writerResultTextFile.Write("\t\t\t\t\t\t" + dr[col.ColumnName].ToString());
                                writerResultTextFile.WriteLine("");
                            }
                        }
                    }
                }

                // Flush and Dispose are reached only when no exception was thrown; an error leaves
                // the writer open until it is collected.
                writerResultTextFile.Flush();
                writerResultTextFile.Dispose();
            }
            catch (ExpectedProSCANException ex)
            {
                throw;
            }
            catch (UnexpectedProSCANException ex)
            {
                throw;
            }
            catch (Exception ex)
            {
                // Failures are wrapped into ExpectedProSCANException, which the callers'
                // ExpectedProSCANException catches pass on unchanged.
                throw new ExpectedProSCANException("Error when create debugFile :" + ex.Message);
            }
        }

        /// <summary>
        /// DeleteBatch
        /// </summary>
        public void DeleteBatchInCommon()
        {
            // Deletes every Proscan_BatchDalmeren row listed in ListGlobalBatchID by the last
            // CreateBatchWithDataSet or RetrieveBatchForDossierToCommon call on this instance;
            // with an empty list it only opens and closes the connection.
            try
            {
                // The folder name is read once, so every delete uses the same KirCode.
                var KirCode = Global_Class.FolderNameDalmeren;

                OleDbConnection DBConnectionCommon = new OleDbConnection(Global_Class.m_sConnectionStringCommon);
                DBConnectionCommon.Open();

                foreach (int iBatchID in ListGlobalBatchID)
                {
                    // A row is deleted only when both its ID and its KirCode match; an ID
                    // belonging to another folder deletes nothing.
                    string sRequest = string.Format(
                        "Delete FROM Proscan_BatchDalmeren where KirCode = ? and ID = {0}", iBatchID);

                    OleDbCommand DBCommandCommon = new OleDbCommand(
                        sRequest, DBConnectionCommon);
                    DBCommandCommon.Parameters.AddWithValue("@KirCode", KirCode ?? "");
                    // Each ID runs its own statement with no shared transaction, so a failure
                    // leaves the rows deleted before it deleted.
                    DBCommandCommon.ExecuteNonQuery();
                }

                DBConnectionCommon.Close();
            }
            catch (ExpectedProSCANException ex)
            {
                throw;
            }
            catch (UnexpectedProSCANException ex)
            {
                throw;
            }
            catch (Exception ex)
            {
                // Every exception, ProSCAN or not, reaches the caller unchanged.
                throw;
            }
        }

        /// <summary>
        /// Update Dossier in Sql Database
        /// </summary>
        /// <param name="KirCode">Folder Server</param>
        public void UpdateDossier(string KirCode)
        {
            // Stores the given code in the ProSCANWebServiceLicName column of D_DParam;
            // FoundDossierDalmeren and RetrieveBatchForDossierToCommon call it when a VAT number
            // matches.
            try
            {
                // This connects to the dossier database through m_sConnectionStringDossier, even
                // though the variable is named for the common one.
                OleDbConnection DBConnectionCommon = new OleDbConnection(Global_Class.m_sConnectionStringDossier);
                DBConnectionCommon.Open();

                // The statement has no WHERE clause, so every D_DParam row gets the same value.
                string sRequest = "Update D_DParam Set ProSCANWebServiceLicName = ?";

                OleDbCommand DBCommandCommon = new OleDbCommand(sRequest, DBConnectionCommon);
                // A null code is written as an empty string; the parameter name does not matter,
                // since OLE DB binds the single "?" by position.
                DBCommandCommon.Parameters.AddWithValue("@KirCode", KirCode ?? "");
                DBCommandCommon.ExecuteNonQuery();

                DBConnectionCommon.Close();
            }
            catch (ExpectedProSCANException ex)
            {
                throw;
            }
            catch (UnexpectedProSCANException ex)
            {
                throw;
            }
            catch (Exception ex)
            {
                // Every exception reaches the caller unchanged, including database errors.
                throw;
            }
        }
    }
}
