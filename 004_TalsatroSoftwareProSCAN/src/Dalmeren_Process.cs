/*
 * Finds which of the given invoice images have stored image data, builds per-batch-type OCR search
 * format tables for them, and runs OCR results for a web service batch. The list constructor
 * rejects an empty ID list, keeps the IDs that have file bytes, and, if any remain, loads common
 * formats before building the sales (customer) and purchases (supplier) tables.
 * DalmerenSearchFormats hands out copies of those two tables. The BatchWebService constructor only
 * stores the batch; StartDalmerenProcessWebService then handles each invoice in it, counts
 * successes and failures, and saves every invoice back through DB.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.IO;
using System.Diagnostics;
using Talsatro.Software.ProSCAN.Exceptions;

namespace Talsatro.Software.ProSCAN
{
    class Dalmeren_Process
    {
        #region Private field

        private List<int> _InvoiceIDList;
        /// <summary>
        /// IDs from _InvoiceIDList that have non-empty file_bin, in batch then ID order; filled
        /// once by FilterInvoicesToOCR during construction.
        /// </summary>
        private List<int> _InvoiceIDListForOCR = new List<int>();
        /// <summary>
        /// A new GUID is made for each instance, so every object gets its own folder name under the
        /// processing directory.
        /// </summary>
        private string _WorkingDir = Global_Class.m_sProSCANProcessingDirectory + Guid.NewGuid().ToString() + Path.DirectorySeparatorChar;
        private int _InitialInvoiceCount;
        private Dalmeren_Process_Invoice _ProcessInvoice;
        private Stopwatch _TimingAllProcess = new Stopwatch();
        /// <summary>
        /// Loaded once per instance and merged into both the customer and the supplier tables.
        /// </summary>
        private DataTable _CommonSearchFormats = new DataTable();
        private DataTable _CustomerSearchFormats = new DataTable();
        private DataTable _SupplierSearchFormats = new DataTable();
        /// <summary>
        /// Replaced by the caller's batch in the web service constructor; the list constructor
        /// keeps this empty default.
        /// </summary>
        private BatchWebService _BatchWebService = new BatchWebService();
        private OCRResult _OCRResult = new OCRResult();

        #endregion

        #region Internal method

        internal Dalmeren_Process(List<int> iInvoiceIDList)
        {
            try
            {
                _TimingAllProcess.Start();
                //check if there are some invoices which need to process.
                //Each OCR Grouping should contain at least one invoice ID.
                if (iInvoiceIDList.Count == 0)
                {
                    // A null list fails on Count with a NullReferenceException, which the general
                    // handler below wraps as UnexpectedProSCANException.
                    throw new ExpectedProscanOcrEngineException("No invoices specified");
                }

                _InvoiceIDList = iInvoiceIDList;
                FilterInvoicesToOCR();
                // Search formats are loaded only when at least one invoice has an image. If none
                // do, the customer and supplier tables stay empty and DalmerenSearchFormats returns
                // empty copies.
                if (_InvoiceIDListForOCR.Count != 0)
                {
                    //This format is in the cleansing table (Sorted) to do it quick we do it one time per execution
                    FillCommonSearchFormats();
                    // FillCommonSearchFormats must run first, because both calls merge
                    // _CommonSearchFormats into their tables; reversed, the customer and supplier
                    // tables would lack the common rows.
                    FillCustomerSupplierFormats(enumDocumentBatchType.Sales);
                    FillCustomerSupplierFormats(enumDocumentBatchType.Purchases);
                }
            }

            catch (ExpectedProSCANException)
            {
                // Exceptions of these two types are rethrown unchanged; any other type is wrapped
                // once at the general handler.
                throw;
            }
            catch (UnexpectedProSCANException)
            {
                throw;
            }
            catch (Exception ex)
            {
                UnexpectedProSCANException ue = new UnexpectedProSCANException(ex);
                throw ue;
            }
        }

        /// <summary>
        /// Reduces _InvoiceIDList to the IDs whose image row joins a batch and carries image bytes,
        /// appending them to _InvoiceIDListForOCR.
        /// </summary>
        private void FilterInvoicesToOCR()
        {
            try
            {
                // The resulting text is spliced into the IN clause below.
                string PageIDList = Global_Class.ConvertIntListToSQLList(_InvoiceIDList);
                
                // Only these batches are allowed Map fields or Run OCR.
                string SQLCSV =
                " Select Distinct I.ID,I.fk_Batch_id " +
                " From D_ProScan_Batch B INNER JOIN D_ProScan_InvoiceImage I ON B.ID = I.FK_BATCH_ID " +
                " Where I.ID in " + PageIDList + "  and (ISNULL(DATALENGTH(file_bin), '') <> '') " +
                " Order by fk_Batch_id,I.ID";

                // ISNULL turns a NULL length into 0 (the int type of DATALENGTH), and '' compares
                // as 0, so rows with NULL or zero-length file_bin are both dropped. For example,
                // lengths NULL, 0 and 512 keep only the 512-byte image.
                using (OleDbConnection myConnection = new OleDbConnection(Global_Class.m_sConnectionStringDossier))
                {
                    myConnection.Open();
                    OleDbCommand mycmd = new OleDbCommand(SQLCSV, myConnection);
                    {
                        OleDbDataReader reader = mycmd.ExecuteReader();
                        while (reader.Read())
                        {                       
                            // Only the image ID is kept; the batch ID is selected just for the
                            // ordering.
                            _InvoiceIDListForOCR.Add(reader.GetInt32(0));
                        }
                        reader.Close();
                    }
                    myConnection.Close();
                }
            }
            catch (Exception e)
            {
                throw new UnexpectedProSCANException(e);
            }
        }

        /// <summary>
        /// Reads the shared format list through a three-part name in PWCOMMON rather than from the
        /// dossier database.
        /// </summary>
        private void FillCommonSearchFormats()
        {
            try
            {
                using (OleDbConnection myConnection = new OleDbConnection(Global_Class.m_sConnectionStringDossier))
                {
                    myConnection.Open();

                    OleDbDataAdapter adapter = new OleDbDataAdapter("SELECT ID, Language,  FieldName, format, type, length, isnumeric, words, sort FROM PWCOMMON..Proscan_SearchFormat", myConnection);
                    // A fresh table is assigned, so a repeated call replaces the rows instead of
                    // appending to them.
                    _CommonSearchFormats = new DataTable();
                    adapter.Fill(_CommonSearchFormats);
                    Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, "ProscanSearchFormat in common : " + _CommonSearchFormats.Rows.Count + " found");
                    myConnection.Close();
                }
            }
            catch (Exception e)
            {
                throw new UnexpectedProSCANException(e);
            }
        }

        /// <summary>
        /// Builds one batch type's table: dossier formats plus one "Special Field" row per distinct
        /// email and firm_special value from the customer or supplier table, then merged after the
        /// common formats.
        /// </summary>
        private void FillCustomerSupplierFormats(enumDocumentBatchType BatchType)
        {
            try
            {
                string Table = "";
                string SQL = "";
                switch (BatchType)
                {
                    case enumDocumentBatchType.Sales:
                        Table = "D_AcctCustomer";
                        break;
                    case enumDocumentBatchType.Purchases:
                        Table = "D_AcctSupplier";
                        break;

                }

                // Local to each call, so the sales and purchases runs start from separate copies
                // of the dossier formats.
                DataTable _DalmerenSearchFormat = new DataTable();

                using (OleDbConnection myConnection = new OleDbConnection(Global_Class.m_sConnectionStringDossier))
                {
                    myConnection.Open();

                    // This query has no ID column, so after the merge these rows hold DBNull in
                    // the ID column that the common rows bring in.
                    SQL = "SELECT Language, FieldName, format, type, length, isnumeric, words, sort FROM D_TSearchFormat";
                    OleDbDataAdapter adapter = new OleDbDataAdapter(SQL, myConnection);
                    adapter.Fill(_DalmerenSearchFormat);
                    Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, "TSearchFormat in dossier : " + _DalmerenSearchFormat.Rows.Count + " found");

                    SQL = "Select Distinct email from " + Table + " Where IsNull(email,'') <> ''";
                    OleDbDataReader myreader = new OleDbCommand(SQL, myConnection).ExecuteReader();
                    while (myreader.Read())
                    {
                        DataRow myrow;
                        myrow = _DalmerenSearchFormat.NewRow();
                        myrow["Language"] = "ALL";  //Language
                        myrow["FieldName"] = "Special Field";	//FieldName
                        myrow["format"] = myreader["email"].ToString();	//format
                        myrow["type"] = 1;	//type
                        myrow["length"] = myreader["email"].ToString().Length;	//length
                        myrow["isnumeric"] = 0;	//isnumeric
                        myrow["words"] = 1;	//words
                        _DalmerenSearchFormat.Rows.Add(myrow);
                    }
                    myreader.Close();

                    // Same row shape as the email rows, using each distinct non-empty firm_special
                    // value as the format text.
                    SQL = "Select Distinct firm_special from " + Table + " Where IsNull(firm_special,'') <> ''";
                    myreader = new OleDbCommand(SQL, myConnection).ExecuteReader();
                    while (myreader.Read())
                    {
                        DataRow myrow;
                        myrow = _DalmerenSearchFormat.NewRow();
                        myrow["Language"] = "ALL";  //Language
                        myrow["FieldName"] = "Special Field";	//FieldName
                        myrow["format"] = myreader["firm_special"].ToString();	//format
                        myrow["type"] = 1;	//type
                        myrow["length"] = myreader["firm_special"].ToString().Length;	//length
                        myrow["isnumeric"] = 0;	//isnumeric
                        myrow["words"] = 1;	//words
                        _DalmerenSearchFormat.Rows.Add(myrow);
                    }
                    myreader.Close();

                    myConnection.Close();
                }

                // Fill sets no primary key here, so Merge appends rows: the common formats first,
                // then the dossier and special field rows.
                switch (BatchType)
                {
                    case enumDocumentBatchType.Sales:
                        _CustomerSearchFormats.Merge(_CommonSearchFormats);
                        _CustomerSearchFormats.Merge(_DalmerenSearchFormat);
                        break;
                    case enumDocumentBatchType.Purchases:
                        _SupplierSearchFormats.Merge(_CommonSearchFormats);
                        _SupplierSearchFormats.Merge(_DalmerenSearchFormat);
                        break;
                }
            }
            catch (Exception e)
            {
                throw new UnexpectedProSCANException(e);
            }
        }

        /// <summary>
        /// Returns a Copy so callers can change rows without touching the shared tables. Types
        /// other than Sales and Purchases get null. If no invoice had an image, the tables were
        /// never filled and the copies are empty.
        /// </summary>
        internal DataTable DalmerenSearchFormats(enumDocumentBatchType BatchType)
        {
            try
            {
                switch (BatchType)
                {
                    case enumDocumentBatchType.Sales:
                        return _CustomerSearchFormats.Copy();
                    case enumDocumentBatchType.Purchases:
                        return _SupplierSearchFormats.Copy();
                    default:
                        return null;
                }
            }
            catch (Exception e)
            {
                throw new UnexpectedProSCANException(e);
            }
        }

        /// <summary>
        /// Flags the image row as failed, stores the escaped exception message, and records the
        /// same SQL text and ID through AddSynchronize. Any error is swallowed, so recording a
        /// failure never raises.
        /// </summary>
        private void SaveErrorInDB(OCRInvoiceResult ocrInvoiceResult)
        {
            try
            {
                using (OleDbConnection myConnection = new OleDbConnection(Global_Class.m_sConnectionStringDossier))
                {
                    string SQL = string.Format("UPDATE D_Proscan_InvoiceImage Set failed_to_process = 1,ErrorMessage = '{0}' WHERE ID = {1}", Global_Class.SQL(ocrInvoiceResult.ExceptionMessage), ocrInvoiceResult.iBatchLineID);
                    using (OleDbCommand myCMD = new OleDbCommand(SQL, myConnection))
                    {
                        myConnection.Open();
                        myCMD.ExecuteNonQuery();
                        // Runs only after ExecuteNonQuery succeeded, so a failed update is not
                        // passed on.
                        Global_Class.AddSynchronize('R', 'U', "D_ProScan_InvoiceImage", SQL, ocrInvoiceResult.iBatchLineID);
                    }
                }
            }
            catch (Exception)
            {
                //Nothing
            }
        }
        #endregion

        #region WebService

        /// <summary>
        /// Only stores the batch; no invoice filtering or search format loading happens on this
        /// path.
        /// </summary>
        internal Dalmeren_Process(BatchWebService batchWebService)
        {
            try
            {
                _BatchWebService = batchWebService;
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
                UnexpectedProSCANException ue = new UnexpectedProSCANException(ex);
                throw ue;
            }
        }

        /// <summary>
        /// Processes the stored batch in place and returns the same object with its counters set.
        /// </summary>
        internal BatchWebService StartDalmerenProcessWebService()
        {
            try
            {
                //processing invoices for webservice.
                _BatchWebService.InvoicesFailed = 0;
                _BatchWebService.InvoicesProcessed = 0;
                // This checks the global working directory, not the per-instance _WorkingDir
                // field.
                if (!Directory.Exists(Global_Class.WorkingDir))
                {
                    // Create the working folder.
                    Directory.CreateDirectory(Global_Class.WorkingDir);
                }

                foreach (InvoicesResultWebService ir in _BatchWebService.InvoicesResult)
                {
                    // A new Dalmeren_Process_Invoice is created for each invoice, so no state
                    // carries over from one invoice to the next.
                    _ProcessInvoice = new Dalmeren_Process_Invoice();
                    // An invoice counts as failed only when its result carries a non-null
                    // ErrorException; otherwise it counts as processed.
                    if (_ProcessInvoice.ProcessInvoiceWebService(ir).ErrorException != null)
                    {
                        _BatchWebService.InvoicesFailed++;
                    }
                    else
                    {
                        _BatchWebService.InvoicesProcessed++;
                    }
                    // Every invoice is written back, whether it failed or not.
                    DB db = new DB();
                    db.UpdateInvoiceToDb(ir);
                }
                return _BatchWebService;
            }
            catch (UnexpectedProSCANException)
            {
                throw;
            }
            catch (Exception ex)
            {
                UnexpectedProSCANException ue = new UnexpectedProSCANException(ex);
                throw ue;
            }
        }

        #endregion WebService        
    }
}
