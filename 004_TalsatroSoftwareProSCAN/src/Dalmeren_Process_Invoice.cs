/*
 * Turns one stored invoice image row into an invoice proposal and saves that proposal back to the
 * dossier database. ProcessInvoiceWebService loads the image row and its batch, and deserializes
 * the stored OCR DataSet into the shared Global_Class.ResultDalmeren. After checking the ProSCAN
 * parameters, it runs the firm lookup and then builds the proposal from that DataSet. The private
 * lookup helpers fill the proposal fields for currency, journal, debit or credit side, VAT code,
 * general account and period. They read _AcctingID and _BatchType, so those fields must be set
 * before the helpers run. Many failures are written into the row and into ErrorException on the
 * returned object, while others reach the outer catch and are rethrown wrapped.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Data.OleDb;
using System.Xml.Serialization;
using System.IO;
using Talsatro.Software.ProSCAN.Exceptions;
using System.Collections;
using PELMEVEL.InvoiceLib;
using System.Collections.Generic;
using PELMEVEL.OcrResults;

namespace Talsatro.Software.ProSCAN
{
    /// <summary>
    /// Keeps the state for one invoice in instance fields that ProcessInvoiceWebService overwrites.
    /// Two calls running at the same time on one instance would share and overwrite these fields.
    /// </summary>
    class Dalmeren_Process_Invoice
    {
        /// <summary>
        /// Holds the D_ProScan_InvoiceImage ID taken from the request. Every SQL statement and
        /// trace message about the current invoice uses this ID.
        /// </summary>
        private int _InvoiceIDWebService = 0;
        /// <summary>
        /// Starts at -1 and is set from the batch's Accting column. If that column does not parse,
        /// int.TryParse leaves it at 0. Global_Class.ZeroUp(_AcctingID, 2) uses it to build every
        /// A_..._ table name.
        /// </summary>
        private int _AcctingID = -1;
        /// <summary>
        /// Set from the batch's type column: "100" gives Purchases and "200" gives Sales.
        /// GetCompanyForWebService and FillFirmLookUp use it to choose between the customer and
        /// supplier tables and their ID columns.
        /// </summary>
        private enumDocumentBatchType _BatchType;
        private string _InvoiceFileName;
        /// <summary>
        /// Holds the image bytes read from file_bin. It stays null when that column is NULL, and
        /// the processing treats that as an error.
        /// </summary>
        private byte[] _InvoiceImageArray = null;
        /// <summary>
        /// Receives the OCRResultSet bytes first and then the ResultSet bytes. When both columns
        /// hold data, it ends up holding ResultSet.
        /// </summary>
        private byte[] _InvoiceResultSetArray = null;
        private string _SepGuid = "";
        private Guid _InvoiceGuid = Guid.NewGuid();
        /// <summary>
        /// Receives FoundDossierVATNumber during a VAT-number firm search, and the VAT rates and
        /// template from SetDossierParametersForWebService.
        /// </summary>
        private OCRInvoiceResult _OCRInvoiceResult = new OCRInvoiceResult();
        private InvoicesResultWebService _OCRInvoiceResultWenService = new InvoicesResultWebService();
        /// <summary>
        /// Collects the results of every firm search for the current invoice. Its FindFirm flag
        /// stops LookUpCompanyForWebService from starting further searches once a firm has been
        /// matched. At the end of that method the whole object becomes the result's FirmLookUp.
        /// </summary>
        private FirmLookUpResultWebService _FirmLookUpResultWebService = new FirmLookUpResultWebService();

        /// <summary>
        /// Replaces the lookup accumulator. Any exception thrown while doing so is wrapped in
        /// UnexpectedProSCANException.
        /// </summary>
        internal Dalmeren_Process_Invoice()
       {
            try
            {
                _FirmLookUpResultWebService = new FirmLookUpResultWebService();
            }
            catch (System.Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }

        /// <summary>
        /// Every call written as GetField(row["col"]) binds to this object overload. A database
        /// NULL arrives as DBNull.Value, which is not null, but its ToString() is the empty string.
        /// So callers get "" for both a missing value and a NULL cell, and they test only against
        /// "".
        /// </summary>
        public string GetField(object dr)
        {
            try
            {
                if (dr != null)
                {
                    return dr.ToString();
                }
                else
                {
                    return "";
                }
            }
            catch(Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }

        /// <summary>
        /// Checks whether the OCR currency code exists in A_..._CrcyRate; if it does, the code is
        /// returned unchanged. If not, the method returns the CrcyID of the first row in
        /// A_..._AParam, or "" when that table is empty. For example, if "USD" has no rate row and
        /// AParam holds "EUR", the proposal gets "EUR".
        /// </summary>
        private string LookUpCrcyID(string sCrcyID)
        {
            try
            {

                OleDbConnection myConnection = new OleDbConnection(Global_Class.m_sConnectionStringDossier);
                OleDbCommand myCommand;
                OleDbDataReader dr;
                string sResult = "";
                bool bFoundCurrency = false;

                myConnection.Open();
                // OleDb binds "?" placeholders by position, so the "@CrcyID" name only labels the
                // value. The order of the AddWithValue calls is what matches them to the
                // placeholders.
                myCommand = new OleDbCommand("Select CrcyID From A_" + Global_Class.ZeroUp(_AcctingID, 2) + "_CrcyRate Where CrcyID = ?", myConnection);
                myCommand.Parameters.AddWithValue("@CrcyID", sCrcyID);
                dr = myCommand.ExecuteReader();
                if (dr.HasRows)
                {
                    bFoundCurrency = true;
                }
                dr.Close();

                if (bFoundCurrency)
                {
                    // The connection is not inside a using block, so each return path closes the
                    // reader and the connection itself before leaving.
                    myConnection.Close();
                    return sCrcyID;
                }
                else
                {

                    // In this fallback query only the first row is read, even if the table holds
                    // more than one.
                    myCommand = new OleDbCommand("Select CrcyID From A_" + Global_Class.ZeroUp(_AcctingID, 2) + "_AParam", myConnection);
                    dr = myCommand.ExecuteReader();
                    if (dr.HasRows)
                    {
                        dr.Read();
                        sResult = dr["CrcyID"].ToString();
                        dr.Close();
                        myConnection.Close();
                        return sResult;
                    }
                    else
                    {
                        dr.Close();
                        myConnection.Close();
                        return "";
                    }
                }
            }
            catch (UnexpectedProSCANException Ex)
            {
                // An exception that is already an UnexpectedProSCANException passes through
                // unchanged, so it is not wrapped a second time. Any other exception is wrapped
                // below. The other lookup helpers handle exceptions the same way.
                throw;
            }
            catch(Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }
        /// <summary>
        /// Maps an invoice type and subtype to one of four journal IDs configured in Global_Class.
        /// For example, Purchase with CreditNote gives m_sProSCANJrnlID_CN_Purchases. Any other
        /// combination returns "".
        /// </summary>
        private string LookUpJrnlID(enumInvoiceType oInvoiceType, enumInvoiceSubType oInvoiceSubType)
        {
            try
            {
                switch (oInvoiceType)
                {
                    case enumInvoiceType.Sales:

                        switch (oInvoiceSubType)
                        {
                            case enumInvoiceSubType.Invoice:
                                return Global_Class.m_sProSCANJrnlID_Sales;
                            case enumInvoiceSubType.CreditNote:
                                return Global_Class.m_sProSCANJrnlID_CN_Sales;
                            default:
                                return "";
                        }

                    case enumInvoiceType.Purchase:

                        switch (oInvoiceSubType)
                        {
                            case enumInvoiceSubType.Invoice:
                                return Global_Class.m_sProSCANJrnlID_Purchases;
                            case enumInvoiceSubType.CreditNote:
                                return Global_Class.m_sProSCANJrnlID_CN_Purchases;
                            default:
                                return "";
                        }
                    default:
                        return "";
                }


            }
            catch (System.Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }

        }
        /// <summary>
        /// Chooses the side of the entry from the type, the subtype and the sign of the amount.
        /// Zero counts as positive because only a value below 0 flips the side. For example, a
        /// purchase invoice line of 100 is Debit and one of -100 is Credit. On a sales invoice, 100
        /// is Credit. Credit notes reverse the invoice rule. Any other subtype or type returns
        /// Unknown.
        /// </summary>
        private enumInvoiceLineDC LookUpFlagDC(enumInvoiceType oInvoiceType, enumInvoiceSubType oInvoiceSubType, double dAmount)
        {
            try
            {
                switch (oInvoiceType)
                {
                    case enumInvoiceType.Sales:

                        switch (oInvoiceSubType)
                        {
                            case enumInvoiceSubType.Invoice:
                                if (dAmount < 0)
                                {
                                    return enumInvoiceLineDC.Debit;
                                }
                                else
                                {
                                    return enumInvoiceLineDC.Credit;
                                }

                            case enumInvoiceSubType.CreditNote:
                                if (dAmount < 0)
                                {
                                    return enumInvoiceLineDC.Credit;
                                }
                                else
                                {
                                    return enumInvoiceLineDC.Debit;
                                }

                            default:
                                return enumInvoiceLineDC.Unknown;
                        }

                    case enumInvoiceType.Purchase:

                        switch (oInvoiceSubType)
                        {
                            case enumInvoiceSubType.Invoice:
                                if (dAmount < 0)
                                {
                                    return enumInvoiceLineDC.Credit;
                                }
                                else
                                {
                                    return enumInvoiceLineDC.Debit;
                                }

                            case enumInvoiceSubType.CreditNote:
                                if (dAmount < 0)
                                {
                                    return enumInvoiceLineDC.Debit;
                                }
                                else
                                {
                                    return enumInvoiceLineDC.Credit;
                                }

                            default:
                                return enumInvoiceLineDC.Unknown;
                        }
                    default:
                        return enumInvoiceLineDC.Unknown;
                }


            }
            catch (System.Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }
        /// <summary>
        /// Searches in tiers for a VAT code and a general account. First it tries a ProScanVatCodes
        /// row for this account, then the customer or supplier record, then D_AcctGeneral when the
        /// firm gave the general account. After that it tries the ProScanVatCodes row with AcctType
        /// 0, and finally the default general ID from Global_Class. The method returns as soon as
        /// both outputs are non-empty. Each tier fills only the outputs that are still empty.
        /// </summary>
        private void LookUpVATCodeAndAcctID(enumInvoiceType oInvoiceType, enumInvoiceSubType oInvoiceSubType, string sAcctID, double dVATRate, out string sVATCode, out string sGeneralID)
        {
            try
            {

                OleDbConnection myConnection = new OleDbConnection(Global_Class.m_sConnectionStringDossier);
                OleDbCommand myCommand;
                OleDbDataReader dr;

                string sSQL = "";
                string sAcctType = "";
                bool bFoundCustomerGeneral = false;

                // Both out parameters start as "". They are filled tier by tier, and the "" checks
                // decide whether the next tier runs.
                sVATCode = "";
                sGeneralID = "";

                // Sales uses AcctType "10" and Purchase uses "20" in the account-specific
                // ProScanVatCodes query.
                switch (oInvoiceType)
                {
                    case enumInvoiceType.Sales:
                        sAcctType = "10";
                        break;
                    case enumInvoiceType.Purchase:
                        sAcctType = "20";
                        break;
                }

                myConnection.Open();

                // With no account ID from the firm lookup, the account-specific row and the firm
                // record are skipped. The search goes straight to the generic AcctType 0 row and
                // the configured default.
                if (sAcctID != "")
                {
                    // The rate, the types and the subtype are written into the SQL text, and only
                    // the account ID is bound as a parameter. Because the comparison uses LIKE, a
                    // plain ID matches exactly unless it contains % or _.
                    sSQL = "Select * From A_" + Global_Class.ZeroUp(_AcctingID, 2) + "_ProScanVatCodes Where AcctType = " + sAcctType
                        + " and JrnlType = " + (int)oInvoiceType
                        + " and JrnlSubType = " + (int)oInvoiceSubType
                        + " and VatRate = " + Global_Class.SQL(dVATRate)
                        + " and AcctID LIKE ?";


                    myCommand = new OleDbCommand(sSQL, myConnection);
                    myCommand.Parameters.AddWithValue("@AcctID", sAcctID);
                    dr = myCommand.ExecuteReader();
                    if (dr.HasRows)
                    {
                        dr.Read();
                        sVATCode = dr["VATCode"].ToString();
                        sGeneralID = dr["GeneralID"].ToString();
                    }

                    dr.Close();

                    // Both operands are bool, so the non-short-circuit & gives the same result as
                    // &&. For example, VAT "V21" with general "700000" returns here. An empty
                    // general account lets the search continue.
                    if (sVATCode != "" & sGeneralID != "")
                    {
                        myConnection.Close();
                        return;
                    }

                    // The account ID is compared with CustID for sales and SuppID for purchases,
                    // and the firm's InputID and VATCode are read from that record.
                    switch (oInvoiceType)
                    {
                        case enumInvoiceType.Sales:
                            sSQL = "Select InputID,VATCode From D_AcctCustomer Where CustID = ?";
                            break;
                        case enumInvoiceType.Purchase:
                            sSQL = "Select InputID,VATCode From D_AcctSupplier Where SuppID = ?";
                            break;
                    }

                    myCommand = new OleDbCommand(sSQL, myConnection);
                    myCommand.Parameters.AddWithValue("@AcctID", sAcctID);
                    dr = myCommand.ExecuteReader();
                    if (dr.HasRows)
                    {
                        dr.Read();
                        //InputID
                        if (sGeneralID == "")
                        {
                            // The firm's InputID is used only when the ProScanVatCodes row gave no
                            // general account. When it is used, bFoundCustomerGeneral records
                            // where it came from, so that the D_AcctGeneral tier may look up its
                            // VAT code.
                            sGeneralID = dr["InputID"].ToString();
                            if (sGeneralID != "")
                            {
                                bFoundCustomerGeneral = true;
                            }
                        }

                        //VATCode
                        if (sVATCode == "" && dr["VATCode"].ToString().Contains(dVATRate.ToString().Substring(0, dVATRate.ToString().Length)))
                        {
                            // The firm's VAT code is accepted only if its text contains the rate's
                            // text; the Substring over the full length is the whole string. For
                            // example, rate 21 gives "21", which accepts "V21" but not "V06". The
                            // text depends on the current culture, so a rate of 5.5 may appear as
                            // "5.5" or "5,5".
                            sVATCode = dr["VATCode"].ToString();
                        }

                    }

                    dr.Close();

                }

                // This tier runs only when the VAT code is still missing and the general account
                // came from the firm record. It then reads that general account's own VAT code
                // with the same text test.
                if (sVATCode == "")
                {
                    if (bFoundCustomerGeneral)
                    {
                        sSQL = "Select GeneralID,VATCode From D_AcctGeneral where GeneralID = ?";
                        myCommand = new OleDbCommand(sSQL, myConnection);
                        myCommand.Parameters.AddWithValue("@GeneralID", sGeneralID);
                        dr = myCommand.ExecuteReader();
                        if (dr.HasRows)
                        {
                            dr.Read();
                            //VATCode
                            if (dr["VATCode"].ToString().Contains(dVATRate.ToString().Substring(0, dVATRate.ToString().Length)))
                            {
                                sVATCode = dr["VATCode"].ToString();
                            }
                        }
                        dr.Close();

                    }

                }

                // Example: a sales invoice for account "C001" at rate 21 finds no ProScanVatCodes
                // row. The customer record then gives InputID "700000" and VATCode "V21". Both
                // outputs are now set, so the method returns here.
                if (sVATCode != "" & sGeneralID != "")
                {
                    myConnection.Close();
                    return;
                }

                // This generic row ignores the account and matches only on the journal type,
                // subtype and rate. It fills only the outputs that are still empty, so a VAT code
                // already found is kept.
                sSQL = "Select * From A_" + Global_Class.ZeroUp(_AcctingID, 2) + "_ProScanVatCodes Where AcctType = 0"
                      + " and JrnlType = " + (int)oInvoiceType
                      + " and JrnlSubType = " + (int)oInvoiceSubType
                      + " and VatRate = " + Global_Class.SQL(dVATRate);

                myCommand = new OleDbCommand(sSQL, myConnection);
                dr = myCommand.ExecuteReader();
                if (dr.HasRows)
                {
                    dr.Read();
                    if (sVATCode == "")
                    {
                        sVATCode = dr["VATCode"].ToString();
                    }

                    if (sGeneralID == "")
                    {
                        sGeneralID = dr["GeneralID"].ToString();
                    }
                }


                dr.Close();
                // The connection is closed here because the last tier reads only configuration
                // values.
                myConnection.Close();

                if (sVATCode != "" & sGeneralID != "")
                {
                    return;
                }

                // If no tier produced a general account, the sales or purchase default from
                // Global_Class is used. sVATCode can still be "" when the method returns.
                if (sGeneralID == string.Empty)
                {
                    switch (oInvoiceType)
                    {
                        case enumInvoiceType.Sales:
                            sGeneralID = Global_Class.m_sProSCANGnrlID_Sales;
                            break;
                        case enumInvoiceType.Purchase:
                            sGeneralID = Global_Class.m_sProSCANGnrlID_Purchases;
                            break;
                    } 
                }
            }
            catch (UnexpectedProSCANException Ex)
            {
                throw;
            }
            catch(Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
            

        }
        /// <summary>
        /// Values shorter than 12 characters are returned unchanged. Longer ones are lowercased and
        /// trimmed, and *, +, /, spaces, dots and the letters a to z are removed; other characters
        /// such as '-' stay. The result is then cut to 12 characters. For example,
        /// "+++090/1234/56789+++" has 20 characters and becomes "090123456789", which is exactly
        /// 12.
        /// </summary>
        private string TryCorrectVcs(string sValue)
        {
            if (sValue.Length >= 12)
            {

                sValue = sValue.ToLower();
                sValue = sValue.Trim();
                sValue = sValue.Replace("*", "");
                sValue = sValue.Replace("+", "");
                sValue = sValue.Replace("//", "");
                sValue = sValue.Replace("/", "");
                sValue = sValue.Replace("a", "");
                sValue = sValue.Replace("b", "");
                sValue = sValue.Replace("c", "");
                sValue = sValue.Replace("d", "");
                sValue = sValue.Replace("e", "");
                sValue = sValue.Replace("f", "");
                sValue = sValue.Replace("g", "");
                sValue = sValue.Replace("h", "");
                sValue = sValue.Replace("i", "");
                sValue = sValue.Replace("j", "");
                sValue = sValue.Replace("k", "");
                sValue = sValue.Replace("l", "");
                sValue = sValue.Replace("m", "");
                sValue = sValue.Replace("n", "");
                sValue = sValue.Replace("o", "");
                sValue = sValue.Replace("p", "");
                sValue = sValue.Replace("q", "");
                sValue = sValue.Replace("r", "");
                sValue = sValue.Replace("s", "");
                sValue = sValue.Replace("t", "");
                sValue = sValue.Replace("u", "");
                sValue = sValue.Replace("v", "");
                sValue = sValue.Replace("w", "");
                sValue = sValue.Replace("x", "");
                sValue = sValue.Replace("y", "");
                sValue = sValue.Replace("z", "");
                sValue = sValue.Replace(" ", "");
                sValue = sValue.Replace(".", "");

                sValue = sValue.Trim();
           }

            // The cut to 12 characters applies only after cleanup, so a cleaned value shorter than
            // 12 keeps its length.
            if(sValue.Length>=12)
            {
                sValue = sValue.Substring(0, 12);
            }                

 
            return sValue;
            
        }
        /// <summary>
        /// Finds the PeriodID whose BeginDate to EndDate range contains the date, and returns 0
        /// when none does. If that period is closed or VAT-closed, it moves to the lowest later
        /// PeriodID with both flags at 0. When no such period exists, it returns 13. For example, a
        /// date in closed period 4 with period 5 open gives 5.
        /// </summary>
        private int LookUpPeriod(DateTime dtDate)
        {
            try
            {
               OleDbConnection myConnection = new OleDbConnection(Global_Class.m_sConnectionStringDossier);
               OleDbCommand myCommand;
               OleDbDataReader dr;

               string sSQL = "";

               int iPeriod = 0;

               bool bVATClosed = false;

                //Find Period

               myConnection.Open();

               // Global_Class.SQLDate produces the date text, which is written straight into the
               // SQL string rather than bound as a parameter.
               sSQL = string.Format("Select * From A_{0}_Period Where {1} between BeginDate and EndDate", Global_Class.ZeroUp(_AcctingID, 2), Global_Class.SQLDate(dtDate));

               myCommand = new OleDbCommand(sSQL, myConnection);
               dr = myCommand.ExecuteReader();
               if (dr.HasRows)
               {
                   dr.Read();
                   // When ranges overlap, the first row the reader returns decides the period. A
                   // PeriodID that cannot be converted throws an exception, which is wrapped by
                   // the catch below.
                   iPeriod = System.Convert.ToInt32(dr["PeriodID"].ToString());

               }

               dr.Close();

               if (iPeriod > 0)
               {
                   // Each reader is closed after use, and the connection before the method
                   // returns.
                   sSQL = string.Format(" Select * From A_{0}_Period Where PeriodID = {1} and (VATClosed = 1 or Closed =1)", Global_Class.ZeroUp(_AcctingID, 2), iPeriod);

                   myCommand = new OleDbCommand(sSQL, myConnection);
                   dr = myCommand.ExecuteReader();
                   if (dr.HasRows)
                   {
                       bVATClosed = true;
                   }
                   dr.Close();

                   if (bVATClosed)
                   {
                       // TOP(1) combined with order by PeriodID picks the nearest open period
                       // after the closed one.
                       sSQL = string.Format("SELECT TOP(1)* From A_{0}_Period Where PeriodID > {1} and Closed = 0 and VATClosed = 0 order by PeriodID", Global_Class.ZeroUp(_AcctingID, 2), iPeriod);
                       myCommand = new OleDbCommand(sSQL, myConnection);
                       dr = myCommand.ExecuteReader();
                       if (dr.HasRows)
                       {
                           dr.Read();
                           iPeriod = System.Convert.ToInt32(dr["PeriodID"].ToString());
                       }
                       else
                       {
                           iPeriod = 13; //Set open item period.
                       }
                       dr.Close();
                   }
               }

               myConnection.Close();

               return iPeriod;
           }
            catch(UnexpectedProSCANException Ex)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }       

        /// <summary>
        /// Processes one invoice and returns the same object it was given. ErrorException is null
        /// on success and holds the reason on a handled failure. Failures after the checks of the
        /// image row also update D_ProScan_InvoiceImage and call AddSynchronize. Exceptions outside
        /// these handled paths, including an ExpectedProSCANException from proposal building, reach
        /// the outer catch and are thrown wrapped.
        /// </summary>
        internal InvoicesResultWebService ProcessInvoiceWebService(InvoicesResultWebService invoicesResultWebService)
        {
            try
            {

                // The caller's object is changed in place, so every field set below is visible to
                // the caller whether or not processing succeeds.
                _OCRInvoiceResultWenService = invoicesResultWebService;

                string sSQL = string.Empty;
                _InvoiceIDWebService = _OCRInvoiceResultWenService.InvoiceId;
                int iBatchID = _OCRInvoiceResultWenService.BatchId;
                // This batch ID belongs to the OCR DataSet, and it selects which
                // TBatchInvoiceHeader rows become the proposal.
                int iBatchIDDalmeren = _OCRInvoiceResultWenService.BatchIdDalmeren;
                int iInvoiceIdDalmeren = _OCRInvoiceResultWenService.InvoiceIdDalmeren;

                // This clears any error left from an earlier use of the object, so that null means
                // success when the method returns.
                _OCRInvoiceResultWenService.ErrorException = null;

                // The using block disposes the connection on every return, including the early
                // returns that do not call Close.
                using (OleDbConnection myConnection = new OleDbConnection(Global_Class.m_sConnectionStringDossier))
                {

                    try
                    {
                        // A failed open is reported only through ErrorException and the trace. The
                        // image row is not marked failed because there is no connection to update
                        // it with.
                        myConnection.Open();
                    }
                    catch(Exception ex)
                    {
                        UnexpectedProSCANException myBusinessOr = null;
                        Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Connection Problem for Invoice with ID " + _InvoiceIDWebService.ToString() + " : " + ex.Message);
                        myBusinessOr = new UnexpectedProSCANException("Invalid ProscanOcrEngine : Connection Problem for Invoice with ID " + _InvoiceIDWebService.ToString() + " : " + ex.Message, ex);

                        _OCRInvoiceResultWenService.ErrorException = myBusinessOr;
                        return _OCRInvoiceResultWenService;
                    }

                    // The image row is joined to its batch. The integer invoice ID is added to the
                    // SQL text, and only the first joined row is read.
                    sSQL = "Select B.Id,B.type,B.BatchType,B.Accting,sep_guid,file_bin,ResultSet,OCRResultSet From D_ProSCAN_Batch B INNER JOIN D_ProScan_InvoiceImage I ON B.ID = I.fk_batch_id Where I.ID = " + _InvoiceIDWebService.ToString();


                    OleDbCommand myCommand = new OleDbCommand(sSQL, myConnection);

                    OleDbDataReader sqlDataReader = myCommand.ExecuteReader();

                    // When the image row is missing or the batch type is not "1", an error is
                    // returned without changing the database row.
                    if (!sqlDataReader.HasRows)
                    {
                        Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Invalid InvoiceID for Invoice with ID " + _InvoiceIDWebService.ToString());
                        _OCRInvoiceResultWenService.ErrorException = new UnexpectedProSCANException("Invalid ProscanOcrEngine Invalid InvoiceID for Invoice with ID " + _InvoiceIDWebService.ToString());
                        return _OCRInvoiceResultWenService;
                    }
                    sqlDataReader.Read();
                    if(sqlDataReader["BatchType"].ToString()!="1")
                    {
                        Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Invalid BatchType for Invoice with ID " + _InvoiceIDWebService.ToString());
                        _OCRInvoiceResultWenService.ErrorException = new UnexpectedProSCANException("Invalid ProscanOcrEngine Invalid BatchType for Invoice with ID " + _InvoiceIDWebService.ToString());
                        return _OCRInvoiceResultWenService;
                    }
                    _SepGuid = sqlDataReader["sep_guid"].ToString();

                    // Any type value other than "100" or "200" leaves _BatchType as it was. On a
                    // new instance that is the enum's default value.
                    switch (sqlDataReader["type"].ToString())
                    {
                        case "100":
                            _BatchType = enumDocumentBatchType.Purchases;
                            break;
                        case "200":
                            _BatchType = enumDocumentBatchType.Sales;
                            break;
                    }
                    int.TryParse(sqlDataReader["Accting"].ToString(), out _AcctingID);
                    // The nested members are replaced with new, empty objects, so every early
                    // error return still gives the caller non-null members. The firm lookup and
                    // the proposal builder later replace FirmLookUp and InvoiceProposal.
                    _OCRInvoiceResultWenService.FirmLookUp = new FirmLookUpResultWebService();
                    _OCRInvoiceResultWenService.FirmLookUp.LookUpItems = new List<FirmLookUpItemsWebService>();
                    _OCRInvoiceResultWenService.EngineOCRResult = new OcrEngineProcessingResults();
                    _OCRInvoiceResultWenService.oDocumentCountry = Global_Class.m_oDocumentCountry;
                    _OCRInvoiceResultWenService.InvoiceProposal = new InvoiceHeaderWebService();
                    _OCRInvoiceResultWenService.oTestResults = new TestResultSet();
                    _OCRInvoiceResultWenService.InvoiceProposal.InvoiceLines = new List<InvoiceLineWebService>();
                    _OCRInvoiceResultWenService.InvoiceProposal.lHeaderExtendedProperty = new List<ExtendedProperty>();

                    _OCRInvoiceResultWenService.BatchType = _BatchType;
                    _OCRInvoiceResultWenService.nSepGuid = _SepGuid;
                    _OCRInvoiceResultWenService.BatchId = iBatchID;
                    _OCRInvoiceResultWenService.AcctID = _AcctingID;
                    

                    // A NULL column gives "" through DBNull, so it is skipped, while a byte
                    // array's ToString() is never empty. GetBytes with a null buffer returns the
                    // column length. A 2048-byte column therefore gets an array of 2048, and the
                    // second GetBytes call copies the bytes into it.
                    if (sqlDataReader[sqlDataReader.GetOrdinal("file_bin")].ToString() != "")
                    {
                        _InvoiceImageArray = new byte[sqlDataReader.GetBytes(sqlDataReader.GetOrdinal("file_bin"), 0, null, 0, int.MaxValue)]; //get the length of data 
                        sqlDataReader.GetBytes(sqlDataReader.GetOrdinal("file_bin"), 0, _InvoiceImageArray, 0, _InvoiceImageArray.Length);
                    }

                    // The OCR result set is deserialized into the shared
                    // Global_Class.ResultDalmeren, which the proposal and firm lookup read later. If
                    // this column is empty, the DataSet from an earlier invoice stays in place.
                    if (sqlDataReader[sqlDataReader.GetOrdinal("OCRResultSet")].ToString() != "")
                    {
                        _InvoiceResultSetArray = new byte[sqlDataReader.GetBytes(sqlDataReader.GetOrdinal("OcrResultSet"), 0, null, 0, int.MaxValue)]; //get the length of data 
                        sqlDataReader.GetBytes(sqlDataReader.GetOrdinal("OcrResultSet"), 0, _InvoiceResultSetArray, 0, _InvoiceResultSetArray.Length);
                        MemoryStream myInvoice = new MemoryStream(_InvoiceResultSetArray);
                        myInvoice.Position = 0;
                        XmlSerializer ser = new XmlSerializer(typeof(DataSet));
                        Global_Class.ResultDalmeren = (DataSet)ser.Deserialize(myInvoice);
                    }

                    // ResultSet is only copied into _InvoiceResultSetArray, replacing the
                    // OCRResultSet bytes. Only OCRResultSet is ever deserialized.
                    if (sqlDataReader[sqlDataReader.GetOrdinal("ResultSet")].ToString() != "")
                    {
                        _InvoiceResultSetArray = new byte[sqlDataReader.GetBytes(sqlDataReader.GetOrdinal("ResultSet"), 0, null, 0, int.MaxValue)]; //get the length of data 
                        sqlDataReader.GetBytes(sqlDataReader.GetOrdinal("ResultSet"), 0, _InvoiceResultSetArray, 0, _InvoiceResultSetArray.Length);

                    }

                    sqlDataReader.Close();

                    // An image row without image bytes is an error even when its OCR data was
                    // loaded. This check runs after the reader is closed, and on this path the row
                    // is not marked failed.
                    if (_InvoiceImageArray == null || _InvoiceImageArray.Length == 0)
                    {
                        Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Invalid file_bin for Invoice with ID " + _InvoiceIDWebService.ToString());

                        _OCRInvoiceResultWenService.ErrorException = new UnexpectedProSCANException("Invalid ProscanOcrEngine Invalid file_bin for Invoice with ID " + _InvoiceIDWebService.ToString());

                        return _OCRInvoiceResultWenService;
                    }


                    try
                    {
                        // Both exception kinds from the parameter check lead to the same handling.
                        // The row gets Processed 0, failed_to_process 1, a null ResultSet and the
                        // message after it passes through Global_Class.ConHak.
                        Global_Class.CheckProScanParameters(_BatchType, _AcctingID);
                    }
                    catch (ExpectedProSCANException ex2)
                    {
                        Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Error in VATCodes configuration for InvoiceID " + _InvoiceIDWebService.ToString());
                        _OCRInvoiceResultWenService.ErrorException = ex2;
                        sSQL = string.Format("Update D_ProScan_InvoiceImage Set Processed = 0,ResultSet = null,failed_to_process = 1,ErrorMessage = '{0}' Where id = {1}", Global_Class.ConHak(ex2.Message), _InvoiceIDWebService.ToString());
                        new OleDbCommand(sSQL, myConnection).ExecuteNonQuery();

                        // On the failure paths an empty string is passed to AddSynchronize. The
                        // success path passes its UPDATE statement instead.
                        Global_Class.AddSynchronize('R', 'U', "D_ProScan_InvoiceImage", "", _InvoiceIDWebService);

                        return _OCRInvoiceResultWenService;
                    }
                    catch (UnexpectedProSCANException ex2)
                    {
                        Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Error in VATCodes configuration for InvoiceID " + _InvoiceIDWebService.ToString());
                        _OCRInvoiceResultWenService.ErrorException = ex2;
                        sSQL = string.Format("Update D_ProScan_InvoiceImage Set Processed = 0,ResultSet = null,failed_to_process = 1,ErrorMessage = '{0}' Where id = {1}", Global_Class.ConHak(ex2.Message), _InvoiceIDWebService.ToString());
                        new OleDbCommand(sSQL, myConnection).ExecuteNonQuery();

                        Global_Class.AddSynchronize('R', 'U', "D_ProScan_InvoiceImage", "", _InvoiceIDWebService);

                        return _OCRInvoiceResultWenService;
                    }
                    
                    try
                    {
                        // The firm lookup must run first because the proposal takes its account
                        // from FirmLookUp.FirmReference. Both steps read
                        // Global_Class.ResultDalmeren.
                        LookUpCompanyForWebService();
                        _OCRInvoiceResultWenService.InvoiceProposal = CreateInvoiceProposalOnOCRResultWebService(iBatchIDDalmeren);
                        
                    }
                    catch (UnexpectedProSCANException ex1)
                    {
                        // The inner exception is preferred so that the stored message names the
                        // underlying error rather than its wrapper. Only
                        // UnexpectedProSCANException is handled here, so an
                        // ExpectedProSCANException goes to the outer catch and is thrown.
                        Exception ex = ex1;
                        if (ex1.InnerException != null)
                        {
                            ex = ex1.InnerException;
                        }

                        Global_Class.trTrace.SendTraceMessage(enumTraceType.Warning, "Dalmeren Processing InvoiceID " + _InvoiceIDWebService + " failed", ex.Message);
                        _OCRInvoiceResultWenService.ErrorException = new Exception("Invalid ProscanOcrEngine Dalmeren Processing InvoiceID " + _InvoiceIDWebService + " failed : " + ex.Message, ex);
                        sSQL = string.Format("Update D_ProScan_InvoiceImage Set ResultSet = null,processed = 0,failed_to_process = 1,ErrorMessage = '{0}' Where id = {1}", Global_Class.ConHak("Dalmeren Processing InvoiceID " + _InvoiceIDWebService + " failed : " + ex.Message), _InvoiceIDWebService.ToString());
                        new OleDbCommand(sSQL, myConnection).ExecuteNonQuery();

                        Global_Class.AddSynchronize('R', 'U', "D_ProScan_InvoiceImage", "", _InvoiceIDWebService);
                        return _OCRInvoiceResultWenService;
                    }

                    try
                    {

                        // The path is WorkingDir followed by the request's FileName, and the
                        // result file adds "_ResultProsCANWebService.xml" to it.
                        _InvoiceFileName = Global_Class.WorkingDir + invoicesResultWebService.FileName;

                        // A name whose full path resolves outside the working directory, for
                        // example through "..\" segments, is rejected. The throw is handled by the
                        // catch below like any other save failure.
                        if (!IsUnderWorkingDir(_InvoiceFileName + "_ResultProsCANWebService.xml"))
                        {
                            throw new UnexpectedProSCANException("Invalid file name for Invoice with ID " + _InvoiceIDWebService.ToString());
                        }

                        // Any earlier result file is deleted first because FileMode.CreateNew
                        // throws when the file already exists.
                        if (File.Exists(_InvoiceFileName + "_ResultProsCANWebService.xml"))
                        {
                            File.Delete(_InvoiceFileName + "_ResultProsCANWebService.xml");
                        }

                        XmlSerializer ser = new XmlSerializer(typeof(InvoicesResultWebService));

                        FileStream fs = File.Open(_InvoiceFileName + "_ResultProsCANWebService.xml", FileMode.CreateNew, FileAccess.Write);
                        MemoryStream myInvoice = new MemoryStream();

                        // The same object is serialized twice. One copy goes to the result file
                        // and the other to memory, which becomes the ResultSet column.
                        ser.Serialize(fs, _OCRInvoiceResultWenService);
                        ser.Serialize(myInvoice, _OCRInvoiceResultWenService);

                        fs.Close();

                        byte[] ba = myInvoice.ToArray();

                        // The XML bytes are bound as the only "?" parameter, as LongVarBinary.
                        // Processed is set to 1, and the error flag and message are cleared.
                        sSQL = string.Format("Update D_ProScan_InvoiceImage Set ResultSet = ?,Processed = 1,ErrorMessage = '',failed_to_process = 0 Where ID = {0}", _InvoiceIDWebService);
                        OleDbCommand command = new OleDbCommand(sSQL, myConnection);
                        OleDbParameter paramFile = new OleDbParameter("@image", OleDbType.LongVarBinary, ba.Length);
                        paramFile.Value = ba;
                        command.Parameters.Add(paramFile);
                        command.ExecuteNonQuery();
                        command.Dispose();
                        ba = null;

                        Global_Class.AddSynchronize('R', 'U', "D_ProScan_InvoiceImage", sSQL, _InvoiceIDWebService);

                        Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, "ResultSet of InvoiceID " + _InvoiceIDWebService + " saved to DB");
                    }
                    catch (Exception ex)
                    {
                        // A save failure marks the row failed, but unlike the earlier failure
                        // paths it does not null ResultSet.
                        Global_Class.trTrace.SendTraceMessage(enumTraceType.Warning, "Dalmeren ProcesResult Save To DB for InvoiceID " + _InvoiceIDWebService + " failed", ex.Message);
                        _OCRInvoiceResultWenService.ErrorException = new UnexpectedProSCANException("Invalid ProscanOcrEngine Dalmeren ProcesResult Save To DB for InvoiceID " + _InvoiceIDWebService + " failed : " + ex.Message, ex);
                        sSQL = string.Format("Update D_ProScan_InvoiceImage Set processed = 0,failed_to_process = 1,ErrorMessage = '{0}' Where id = {1}", Global_Class.ConHak("Dalmeren ProcesResult Save To DB for InvoiceID " + _InvoiceIDWebService + " failed : " + ex.Message), _InvoiceIDWebService.ToString());
                        new OleDbCommand(sSQL, myConnection).ExecuteNonQuery();

                        Global_Class.AddSynchronize('R', 'U', "D_ProScan_InvoiceImage", sSQL, _InvoiceIDWebService);

                        return _OCRInvoiceResultWenService;
                    }

                    Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, "Processed Invoice with ID " + _InvoiceIDWebService + " to Invoice " + _OCRInvoiceResult.ImageLocation);
                    // The explicit Close comes before the final return, and the using block
                    // disposes the connection as well.
                    myConnection.Close();

                    return _OCRInvoiceResultWenService;
                }
            }
            catch (Exception ex)
            {

                throw new UnexpectedProSCANException(ex);

            }
        }
       
        /// <summary>
        /// The base is the full path of WorkingDir, or the current directory with a trailing
        /// separator when WorkingDir is empty. The check is a case-insensitive prefix test on the
        /// resolved path. For example, base "C:\Work\" accepts "C:\Work\inv_Result.xml" and rejects
        /// "C:\Other\x".
        /// </summary>
        private static bool IsUnderWorkingDir(string sPath)
        {
            string sBase;
            if (string.IsNullOrEmpty(Global_Class.WorkingDir))
            {
                sBase = Directory.GetCurrentDirectory();
                if (!sBase.EndsWith(Path.DirectorySeparatorChar.ToString()))
                {
                    sBase += Path.DirectorySeparatorChar;
                }
            }
            else
            {
                sBase = Path.GetFullPath(Global_Class.WorkingDir);
            }
            return Path.GetFullPath(sPath).StartsWith(sBase, StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// Builds one proposal from the header rows for the given batch in ResultDalmeren. Each
        /// matching header overwrites the same proposal fields but adds more lines to it.
        /// </summary>
        public InvoiceHeaderWebService CreateInvoiceProposalOnOCRResultWebService(int BatchIdDalmeren)
        {
            try
            {
                InvoiceHeaderWebService myInvoiceProposal = new InvoiceHeaderWebService();

                InvoiceLineWebService InvoiceLinesProposal = new InvoiceLineWebService();

                DateTime dt;
                double dDouble;


                bool bInvoiceDateFound = false;
                bool bDueDateFound = false;

                // This reads the shared DataSet loaded for this or an earlier invoice. If none has
                // ever been loaded, ds is null and the first table access throws, which is wrapped
                // below.
                DataSet ds = Global_Class.ResultDalmeren;

                try
                { 
                    int iId = -1;                   
                    
                    bool bPurchase = false;

                    DataTable BatchTable = ds.Tables["TBatch"];
                    DataTable BatchInvoiceHeaderTable = ds.Tables["TBatchInvoiceHeader"];


                    foreach (DataRow BatchInvoiceHeaderRow in BatchInvoiceHeaderTable.Rows)
                    {
                        // The header rows are assumed to be grouped by batch: the first row whose
                        // fk_batch_id differs from BatchIdDalmeren ends the loop, so matching rows
                        // after it are never read and a non-matching first row yields an empty
                        // proposal.
                        if (BatchIdDalmeren != System.Convert.ToInt32(BatchInvoiceHeaderRow["fk_batch_id"].ToString()))
                            break;

                            // iId is kept so that the line loop can pick the TBatchInvoiceLine
                            // rows of this header.
                            iId = System.Convert.ToInt32(BatchInvoiceHeaderRow["ID"].ToString());

                            // An empty purchase cell keeps the previous header's flag, which
                            // starts as false. Convert.ToBoolean accepts "True" and "False" in any
                            // letter case, and any other text throws a FormatException.
                            if (GetField(BatchInvoiceHeaderRow["purchase"]) != "")
                            {
                                bPurchase = System.Convert.ToBoolean(GetField(BatchInvoiceHeaderRow["purchase"]));
                            }
                        

                        if (bPurchase)
                        {
                            myInvoiceProposal.oInvoiceType = enumInvoiceType.Purchase;
                        }
                        else
                        {
                            myInvoiceProposal.oInvoiceType = enumInvoiceType.Sales;
                        }

                        // Only the exact value "C" makes the proposal a credit note. Every other
                        // value, including "", makes it an invoice.
                        if (GetField(BatchInvoiceHeaderRow["invoice_type"]) == "C")
                        {
                            myInvoiceProposal.oInvoiceSubType = enumInvoiceSubType.CreditNote;
                        }
                        else
                        {
                            myInvoiceProposal.oInvoiceSubType = enumInvoiceSubType.Invoice;
                        }

                        myInvoiceProposal.sJrnlID = LookUpJrnlID(myInvoiceProposal.oInvoiceType, myInvoiceProposal.oInvoiceSubType);                                            

                        // An empty currency stays "" and skips the lookup. A non-empty code is
                        // replaced by LookUpCrcyID's result, which may be the dossier's fallback
                        // currency or "".
                        myInvoiceProposal.sCrcyID = GetField(BatchInvoiceHeaderRow["Invoice_Currency"]);
                        if(myInvoiceProposal.sCrcyID != "")
                        {
                            myInvoiceProposal.sCrcyID = LookUpCrcyID(myInvoiceProposal.sCrcyID);
                        }                        
                        // The account is whatever reference LookUpCompanyForWebService stored when
                        // a firm was matched.
                        myInvoiceProposal.sAcctID = _OCRInvoiceResultWenService.FirmLookUp.FirmReference;
                        
                        // Only the first 12 characters of the invoice number are kept; for shorter
                        // numbers the Substring covers the whole string. For example,
                        // "ABCDEFGHIJKLMNO" becomes "ABCDEFGHIJKL".
                        if (GetField(BatchInvoiceHeaderRow["invoice_number"]) != "")
                        {
                            if (GetField(BatchInvoiceHeaderRow["invoice_number"]).Length < 12)
                            {
                                myInvoiceProposal.sPiece = GetField(BatchInvoiceHeaderRow["invoice_number"]).Substring(0, GetField(BatchInvoiceHeaderRow["invoice_number"]).Length);
                            }
                            else
                            {
                                myInvoiceProposal.sPiece = GetField(BatchInvoiceHeaderRow["invoice_number"]).Substring(0, 12);
                            }
                        }


                        myInvoiceProposal.sVCS = TryCorrectVcs(GetField(BatchInvoiceHeaderRow["invoice_payment_reference"]));

                        // Both dates default to today. DateTime.TryParse uses the current culture,
                        // and a parsed MinValue or MaxValue is discarded, leaving today. The found
                        // flags are set only for real dates, and they decide the date swap and the
                        // period lookup further on.
                        myInvoiceProposal.dtDateDoc = DateTime.Today;
                        if ((GetField(BatchInvoiceHeaderRow["invoice_date"]) != "") && DateTime.TryParse(GetField(BatchInvoiceHeaderRow["invoice_date"]), out dt))
                        {
                            if (dt == DateTime.MinValue || dt == DateTime.MaxValue)
                            {
                                dt = DateTime.Today;
                            }
                            else
                            {
                                myInvoiceProposal.dtDateDoc = dt;
                                bInvoiceDateFound = true;
                            }
                        }

                        myInvoiceProposal.dtDateDue = DateTime.Today;
                        if ((GetField(BatchInvoiceHeaderRow["invoice_duedate"]) != "") && DateTime.TryParse(GetField(BatchInvoiceHeaderRow["invoice_duedate"]), out dt))
                        {
                            if ( dt == DateTime.MinValue || dt == DateTime.MaxValue)
                            {
                                dt = DateTime.Today;
                            }
                            else
                            {
                                myInvoiceProposal.dtDateDue = dt;                                
                                
                                bDueDateFound = true;
                            }
                        }

                        if ((GetField(BatchInvoiceHeaderRow["invoice_vat_percentage"]) != "") && double.TryParse(GetField(BatchInvoiceHeaderRow["invoice_vat_percentage"]), out dDouble))
                        {
                            if (dDouble < 1)
                            {
                                dDouble = dDouble * 100;                                
                            }
                        }

                        // The VAT, total and net amounts are stored as absolute values. dAmntBase
                        // is filled only when the resolved currency is exactly "EUR".
                        if ((GetField(BatchInvoiceHeaderRow["invoice_vat"]) != "") && double.TryParse(GetField(BatchInvoiceHeaderRow["invoice_vat"]), out dDouble))
                        {
                            myInvoiceProposal.dVatAmntCrcy = Math.Abs(dDouble);
                        }

                        if ((GetField(BatchInvoiceHeaderRow["invoice_total_with_vat"]) != "") && double.TryParse(GetField(BatchInvoiceHeaderRow["invoice_total_with_vat"]), out dDouble))
                        {
                            myInvoiceProposal.dAmntCrcy = Math.Abs(dDouble);

                            if (myInvoiceProposal.sCrcyID != null && myInvoiceProposal.sCrcyID == "EUR")
                            {
                                myInvoiceProposal.dAmntBase = Math.Abs(dDouble);
                            }

                        }

                        if ((GetField(BatchInvoiceHeaderRow["invoice_total_without_vat"]) != "") && double.TryParse(GetField(BatchInvoiceHeaderRow["invoice_total_without_vat"]), out dDouble))
                        {
                            myInvoiceProposal.dAmntExcl = Math.Abs(dDouble);
                        }
                        


                        // The four discount properties start with null values. They are added to
                        // the header only when Global_Class.GetDiscountType returns rows for this
                        // account and type. Discount Delay stays null in every case here.
                        if (myInvoiceProposal.sAcctID != "")
                        {
                            bool bFindDiscount = false;

                            ExtendedProperty xDiscountType = new ExtendedProperty();
                            ExtendedProperty xDiscountPercent = new ExtendedProperty();
                            ExtendedProperty xDiscountDelay = new ExtendedProperty();
                            ExtendedProperty xDiscountTotal = new ExtendedProperty();

                            xDiscountType.sName = "Type Discount";
                            xDiscountType.sType = "int32";
                            xDiscountType.obValue = null;

                            xDiscountPercent.sName = "Percentage discount";
                            xDiscountPercent.sType = "double";
                                xDiscountPercent.obValue = null;

                            xDiscountDelay.sName = "Discount Delay";
                            xDiscountDelay.sType = "date";
                                xDiscountDelay.obValue = null;

                            xDiscountTotal.sName = "Total discount";
                            xDiscountTotal.sType = "double";
                                xDiscountTotal.obValue = null;

                            // The returned reader is only tested for rows and then closed.
                            OleDbDataReader myDiscount =  Global_Class.GetDiscountType(myInvoiceProposal.sAcctID, myInvoiceProposal.oInvoiceType);

                            if (myDiscount.HasRows)
                            {
                                bFindDiscount = true;
                            }
                            myDiscount.Close();

                            if (bFindDiscount)
                            {
                                // The value "0" is excluded only as text, so "0.00" passes and
                                // yields a discount of 0. A net amount of 0 skips the calculation
                                // and leaves all four values null.
                                if ((GetField(BatchInvoiceHeaderRow["invoice_total_discount"]) != "0" & GetField(BatchInvoiceHeaderRow["invoice_total_discount"]) != "") && double.TryParse(GetField(BatchInvoiceHeaderRow["invoice_total_discount"]), out dDouble) && (myInvoiceProposal.dAmntExcl != 0))
                                {
                                        xDiscountTotal.obValue = dDouble;

                                        // The percentage is the discount divided by the net amount
                                        // plus the discount, times 100. For example, 5 and 95.5
                                        // give 4.975..., which rounds away from zero to 5.0. A
                                        // discount of 10 on 90 gives 10.0.
                                        double dPercentage = (System.Convert.ToDouble(xDiscountTotal.obValue) / (myInvoiceProposal.dAmntExcl + System.Convert.ToDouble(xDiscountTotal.obValue))) * 100;

                                        xDiscountPercent.obValue = Math.Abs(Math.Round(dPercentage, 1, MidpointRounding.AwayFromZero));
                                    

                                    xDiscountType.obValue = 1;

                                }

                                myInvoiceProposal.lHeaderExtendedProperty.Add(xDiscountType);
                                myInvoiceProposal.lHeaderExtendedProperty.Add(xDiscountPercent);
                                myInvoiceProposal.lHeaderExtendedProperty.Add(xDiscountTotal);
                                myInvoiceProposal.lHeaderExtendedProperty.Add(xDiscountDelay);
                            }
                        }

                        if (bInvoiceDateFound)
                        {
                            // A document date later than the due date is swapped with it. The
                            // period is looked up only when a real invoice date was parsed.
                            if (bDueDateFound && myInvoiceProposal.dtDateDoc > myInvoiceProposal.dtDateDue)
                            {
                                var temp = myInvoiceProposal.dtDateDoc;
                                var tempDue = myInvoiceProposal.dtDateDue;
                                myInvoiceProposal.dtDateDoc = tempDue;
                                myInvoiceProposal.dtDateDue = temp;
                            }
                            myInvoiceProposal.iPeriodID = LookUpPeriod(myInvoiceProposal.dtDateDoc);
                        }
                        else
                        {
                            // Without a real invoice date, the due date is reset to today even if
                            // a valid due date was parsed. iPeriodID is then left as it was.
                            myInvoiceProposal.dtDateDue = DateTime.Today;                            
                        }

                        DataTable BatchInvoiceLineTable = ds.Tables["TBatchInvoiceLine"];

                        bool bCommentLineFound = false;
                        foreach (DataRow BatchInvoiceLineRow in BatchInvoiceLineTable.Rows)
                        {
                            // Lines whose fk_header_id differs from the current header ID are
                            // skipped.
                            if (iId != System.Convert.ToInt32(BatchInvoiceLineRow["fk_header_id"].ToString()))
                                continue;

                            // Set as soon as one line matches, so that the single fallback line
                            // below is added only for headers that have no lines.
                            bCommentLineFound = true;

                                // A new object is created for each line, so every entry in
                                // InvoiceLines is a separate instance.
                                InvoiceLinesProposal = new InvoiceLineWebService();

                            if (GetField(BatchInvoiceLineRow["invoice_item_description"]) != "")
                            {
                                // The description is cut to its first 50 characters, and shorter
                                // descriptions are kept whole.
                                if (GetField(BatchInvoiceLineRow["invoice_item_description"]).Length < 50)
                                {
                                    InvoiceLinesProposal.sCommentLine = GetField(BatchInvoiceLineRow["invoice_item_description"]).Substring(0, GetField(BatchInvoiceLineRow["invoice_item_description"]).Length);
                                }
                                else
                                {
                                    InvoiceLinesProposal.sCommentLine = GetField(BatchInvoiceLineRow["invoice_item_description"]).Substring(0, 50);
                                }
                            }


                            if (GetField(BatchInvoiceLineRow["vat_percentage"]) != "" && double.TryParse(GetField(BatchInvoiceLineRow["vat_percentage"]), out dDouble))
                            {
                                // Rates below 1 are treated as fractions, so 0.21 becomes 21 and
                                // 21 stays 21. Any value below 1 is scaled, so 0.5 becomes 50 and
                                // 0 stays 0.
                                if (dDouble < 1)
                                {
                                    dDouble = dDouble * 100;
                                }
                                InvoiceLinesProposal.dVATRate = dDouble;
                            }

                            if ((GetField(BatchInvoiceLineRow["invoice_line_total"]) != "") && double.TryParse(GetField(BatchInvoiceLineRow["invoice_line_total"]), out dDouble))
                            {
                                InvoiceLinesProposal.dAmount = dDouble;
                                // The amount of a credit note line is made positive before the
                                // side is chosen, so it always gets the positive-amount side. That
                                // is Debit for sales and Credit for purchases. An invoice line
                                // keeps its sign, so a negative line flips its side.
                                if (myInvoiceProposal.oInvoiceSubType == enumInvoiceSubType.CreditNote)
                                {
                                    InvoiceLinesProposal.dAmount = Math.Abs(InvoiceLinesProposal.dAmount);
                                }
                            }

                            

                            // The VAT code and general account are looked up for each line with
                            // the header's type, subtype and account. If the rate did not parse,
                            // whatever rate the new line object holds is used.
                            LookUpVATCodeAndAcctID(myInvoiceProposal.oInvoiceType, myInvoiceProposal.oInvoiceSubType, myInvoiceProposal.sAcctID, InvoiceLinesProposal.dVATRate, out InvoiceLinesProposal.sVATCode, out InvoiceLinesProposal.sAcctID);

                            //check if headertotal or taxbase is positive or negative        
                            InvoiceLinesProposal.oLineDC = LookUpFlagDC(myInvoiceProposal.oInvoiceType, myInvoiceProposal.oInvoiceSubType, InvoiceLinesProposal.dAmount);

                            // The sign has already decided oLineDC, so the stored amount is always
                            // absolute.
                            InvoiceLinesProposal.dAmount = Math.Abs(InvoiceLinesProposal.dAmount);
  

                            myInvoiceProposal.InvoiceLines.Add(InvoiceLinesProposal);
                        }

                        //if no invoice lines were found then the entire invoice must be put in as 1 product line
                        if (bCommentLineFound == false)
                        {
                            InvoiceLinesProposal = new InvoiceLineWebService();

                            // The fallback line takes the header total including VAT, which is
                            // already absolute, so it gets the positive-amount side. Its comment
                            // is copied from sCommentHeader, and its VAT rate is whatever the new
                            // object holds.
                            InvoiceLinesProposal.sCommentLine = myInvoiceProposal.sCommentHeader;
                            InvoiceLinesProposal.dAmount = myInvoiceProposal.dAmntCrcy;

                            LookUpVATCodeAndAcctID(myInvoiceProposal.oInvoiceType, myInvoiceProposal.oInvoiceSubType, myInvoiceProposal.sAcctID, InvoiceLinesProposal.dVATRate, out InvoiceLinesProposal.sVATCode, out InvoiceLinesProposal.sAcctID);

                            //check if headertotal or taxbase is positive or negative
                            InvoiceLinesProposal.oLineDC = LookUpFlagDC(myInvoiceProposal.oInvoiceType, myInvoiceProposal.oInvoiceSubType, InvoiceLinesProposal.dAmount);


                            myInvoiceProposal.InvoiceLines.Add(InvoiceLinesProposal);
                        }
                    }

                    // Each matching header overwrites the same header fields and appends its
                    // lines. The proposal therefore carries the header fields of the last header
                    // read and the lines of every header read.
                    return myInvoiceProposal;
                }
                catch (ExpectedProSCANException Ex)
                {
                    // Both ProSCAN exception kinds are traced and rethrown as they are. Any other
                    // exception is traced with its message and wrapped with the invoice ID.
                    Global_Class.trTrace.SendTraceMessage(enumTraceType.Warning, "Error During CreateInvoiceProposal for InvoiceID " + _InvoiceIDWebService);
                    throw;
                }
                catch(UnexpectedProSCANException Ex)
                {
                    Global_Class.trTrace.SendTraceMessage(enumTraceType.Warning, "Error During CreateInvoiceProposal for InvoiceID " + _InvoiceIDWebService);
                    throw;
                }
                catch (Exception ex)
                {
                    Global_Class.trTrace.SendTraceMessage(enumTraceType.Warning, "Error During CreateInvoiceProposal for InvoiceID " + _InvoiceIDWebService, ex.Message);
                    throw new UnexpectedProSCANException("Error During CreateInvoiceProposal for InvoiceID " + _InvoiceIDWebService + " : " + ex.Message, ex);
                }

            }
            catch (ExpectedProSCANException Ex)
            {

                throw;
            }
            catch(UnexpectedProSCANException Ex)
            {
                throw;
            }
            catch (Exception ex)
            {

                throw new UnexpectedProSCANException(ex);

            }
        }
        public string GetField(DataRow dr)
        {
            try
            {
                if (dr != null)
                {
                    return dr.ToString();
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

        private void LookUpCompanyForWebService()
        {            
            // The item list starts empty for each call, so the returned FirmLookUp lists only the
            // searches made for this invoice.
            _FirmLookUpResultWebService.LookUpItems = new List<FirmLookUpItemsWebService>();

            Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, "Started LookUpCompany For InvoiceID "  + _InvoiceIDWebService);

            try
            {
                DataSet ds = Global_Class.ResultDalmeren;

                DataTable FirmTable = ds.Tables["TFirm"];

                string sVendorVATNumber = string.Empty;                
                string sFirmSpecial = string.Empty;
                string sVendorAccNumber1 = string.Empty;
                string sVendorPhone = string.Empty;                
                string sInternet = string.Empty;

                // Each TFirm row is searched by its id, then its VAT number, bank account, phone
                // and internet address. A search starts only while FindFirm is false, so the first
                // successful search ends all later ones, including those for later rows.
                foreach (DataRow FirmRow in FirmTable.Rows)
                {
                    sVendorVATNumber = GetField(FirmRow["firm_vatnumber"]);
                    sFirmSpecial = GetField(FirmRow["id"]);
                    
                    if (sFirmSpecial != string.Empty && _FirmLookUpResultWebService.FindFirm == false)
                    {
                        GetCompanyForWebService(enumFirmLookUpType.Special, sFirmSpecial);
                    }
                    if (sVendorVATNumber != string.Empty && _FirmLookUpResultWebService.FindFirm == false)
                    {
                        GetCompanyForWebService(enumFirmLookUpType.VATNumber, sVendorVATNumber);
                    }


                    sVendorAccNumber1 = GetField(FirmRow["firm_accountnumber"]);
                    if (sVendorAccNumber1 != string.Empty && _FirmLookUpResultWebService.FindFirm == false)
                    {
                        GetCompanyForWebService(enumFirmLookUpType.AccountNumber, sVendorAccNumber1);
                    }
                    sVendorPhone = GetField(FirmRow["firm_phone"]);

                    if (sVendorPhone != string.Empty && _FirmLookUpResultWebService.FindFirm == false)
                    {
                        GetCompanyForWebService(enumFirmLookUpType.PhoneNumber, sVendorPhone);
                    }
                   
                    sInternet = GetField(FirmRow["firm_internet"]);
                    
                    if (sInternet != string.Empty && _FirmLookUpResultWebService.FindFirm == false)
                    {
                        GetCompanyForWebService(enumFirmLookUpType.InternetAddress, sInternet);
                    }                    
                }


                // The accumulator object itself becomes the result's FirmLookUp, replacing the
                // empty one created earlier.
                _OCRInvoiceResultWenService.FirmLookUp = _FirmLookUpResultWebService;


            }
            catch (Exception ex)
            {
                Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "LookUpCompany : " + ex.Message);
                throw new UnexpectedProSCANException(ex);
            }
        }
        /// <summary>
        /// Builds a query on the customer table for sales or the supplier table for purchases. It
        /// adds a WHERE clause for the chosen search kind, with values bound to positional "?"
        /// placeholders. Each search adds an item to LookUpItems, and a match also fills the firm
        /// fields through FillFirmLookUp.
        /// </summary>
        private void GetCompanyForWebService(enumFirmLookUpType type, string value)
        {
            string sSQl = "";
            FirmLookUpItemsWebService myLookUp = new FirmLookUpItemsWebService();
            try
            {


                OleDbDataAdapter myDataAdapter = new OleDbDataAdapter();
                DataTable dtGetCompany = new DataTable();

                string sQuery = "";

                switch (_BatchType)
                {
                    case enumDocumentBatchType.Sales:
                        sQuery = "SELECT * FROM D_AcctCustomer";
                        break;
                    case enumDocumentBatchType.Purchases:
                        sQuery = "SELECT * FROM D_AcctSupplier";
                        break;
                }

                switch (type)
                {
                    case enumFirmLookUpType.VATNumber:
                        if (value != "")
                        {
                            myLookUp = new FirmLookUpItemsWebService();
                            myLookUp.LookUpType = type;
                            myLookUp.LookUpValue = value;

                            VATNumberReturn myVATReturn = new VATNumberReturn();
                            // The uppercased value is split by VATNumberConverter into a number
                            // and a country ID, and the firm must match both. A match with the
                            // dossier's own VAT number and format also sets FoundDossierVATNumber.
                            // The item is added even when the converter returns empty parts.
                            VATNumberConverter convertVATNum = new VATNumberConverter(value.ToUpper());
                            myVATReturn = convertVATNum.GetVATNumber();

                            if (myVATReturn.VATNumber != "" && myVATReturn.CountryID != "")
                            {
                                if(myVATReturn.VATNumber.ToUpper() == Global_Class.m_sDossierVATNumber && myVATReturn.CountryID.ToUpper() == Global_Class.m_sDossierVATFormat)
                                {
                                    _OCRInvoiceResult.FoundDossierVATNumber = true;
                                }
                                
                                sQuery += " where ";
                                sQuery += " VATNum = ? and VATFormat = ?";
                                
                                myDataAdapter = new OleDbDataAdapter(sQuery, Global_Class.m_sConnectionStringDossier);
                                myDataAdapter.SelectCommand.Parameters.AddWithValue("@VATNum", myVATReturn.VATNumber);
                                myDataAdapter.SelectCommand.Parameters.AddWithValue("@VATFormat", myVATReturn.CountryID);
                                myDataAdapter.Fill(dtGetCompany);

                                myLookUp.FirmFound = FillFirmLookUp(dtGetCompany);
                            }

                            _FirmLookUpResultWebService.LookUpItems.Add(myLookUp);
                        }
                        break;
                    case enumFirmLookUpType.AccountNumber:
                        if (value != "")
                        {

                            List<string> lAccountNumberList = new List<string>();
                            // A value such as "A|B" gives two account numbers, each with its own
                            // query and item. The loop does not stop after a hit, so a later match
                            // overwrites the firm fields set by an earlier one.
                            if (value.IndexOf("|") != -1)
                            {
                                string[] split = value.Split('|');
                                for (int x = 0; x < split.Length; x++)
                                {
                                    lAccountNumberList.Add(split[x]);
                                }
                            }
                            else
                            {
                                lAccountNumberList.Add(value);
                            }

                            sQuery += " where ";


                            for (int i = 0; i < lAccountNumberList.Count; i++)
                            {
                                myLookUp = new FirmLookUpItemsWebService();
                                myLookUp.LookUpType = type;
                                myLookUp.LookUpValue = lAccountNumberList[i];

                                dtGetCompany = new DataTable();

                                sSQl = sQuery;
                                sSQl += " BankNum LIKE ?";
                                sSQl += " OR BankNum2 LIKE ?";
                                sSQl += " OR BankNum3 LIKE ?";
                                sSQl += " OR BankNum4 LIKE ?";
                                sSQl += " OR BankNum5 LIKE ?";

                                myDataAdapter = new OleDbDataAdapter(sSQl, Global_Class.m_sConnectionStringDossier);
                                // The same account number is bound five times, once for each
                                // BankNum column placeholder. OleDb matches them by order and
                                // ignores the parameter names.
                                for (int p = 0; p < 5; p++)
                                {
                                    myDataAdapter.SelectCommand.Parameters.AddWithValue("@BankNum" + p, lAccountNumberList[i]);
                                }
                                myDataAdapter.Fill(dtGetCompany);

                                myLookUp.FirmFound = FillFirmLookUp(dtGetCompany);

                                _FirmLookUpResultWebService.LookUpItems.Add(myLookUp);

                            }
                        }
                        break;
                    case enumFirmLookUpType.PhoneNumber:
                        if (value != "")
                        {
                            List<string> lPhoneList = new List<string>();

                            // Each piece, or the single value, is expanded into its national form
                            // and every international form from TelephoneConverter, which is given
                            // "BE" as its second argument. Each form gets its own query and item,
                            // and a later match overwrites earlier firm fields.
                            if (value.IndexOf("|") != -1)
                            {
                                string[] split = value.Split('|');
                                foreach (string s in split)
                                {
                                    TelephoneConverter convertPhone = new TelephoneConverter(s, "BE");
                                    convertPhone.ScanCountryCodesWithoutInternatiolPrefix(true);
                                    lPhoneList.Add(convertPhone.NationalNumber());
                                    string[] convertInternational = convertPhone.InternationalNumber();

                                    for (int i = 0; i < convertInternational.Length; i++)
                                    {
                                        lPhoneList.Add(convertInternational[i]);
                                    }
                                }
                            }
                            else if (value != "")
                            {
                                TelephoneConverter convertPhone = new TelephoneConverter(value, "BE");
                                convertPhone.ScanCountryCodesWithoutInternatiolPrefix(true);
                                string[] nPhonenumber = convertPhone.InternationalNumber();
                                for (int i = 0; i < nPhonenumber.Length; i++)
                                {
                                    lPhoneList.Add(nPhonenumber[i]);
                                }
                                lPhoneList.Add(convertPhone.NationalNumber());
                            }

                            sQuery += " where ";


                            for (int i = 0; i < lPhoneList.Count; i++)
                            {
                                myLookUp = new FirmLookUpItemsWebService();
                                myLookUp.LookUpType = type;
                                myLookUp.LookUpValue = lPhoneList[i];

                                dtGetCompany = new DataTable();

                                sSQl = sQuery;
                                // Spaces, slashes, dots and parentheses are removed from the
                                // stored numbers before comparing. The candidate is compared
                                // exactly as the converter produced it, against all eight phone
                                // columns.
                                sSQl += " REPLACE(REPLACE(REPLACE(REPLACE(REPLACE(PhoneBusiness, ' ', ''),'/',''),'.',''),'(',''),')','') = ?";
                                sSQl += " OR REPLACE(REPLACE(REPLACE(REPLACE(REPLACE(PhoneBusiness2, ' ', ''),'/',''),'.',''),'(',''),')','') = ?";
                                sSQl += " OR REPLACE(REPLACE(REPLACE(REPLACE(REPLACE(PhoneFax, ' ', ''),'/',''),'.',''),'(',''),')','') = ?";
                                sSQl += " OR REPLACE(REPLACE(REPLACE(REPLACE(REPLACE(PhoneAssistant, ' ', ''),'/',''),'.',''),'(',''),')','') = ?";
                                sSQl += " OR REPLACE(REPLACE(REPLACE(REPLACE(REPLACE(PhoneHome, ' ', ''),'/',''),'.',''),'(',''),')','') = ?";
                                sSQl += " OR REPLACE(REPLACE(REPLACE(REPLACE(REPLACE(PhoneHome2, ' ', ''),'/',''),'.',''),'(',''),')','') = ?";
                                sSQl += " OR REPLACE(REPLACE(REPLACE(REPLACE(REPLACE(PhoneMobile, ' ', ''),'/',''),'.',''),'(',''),')','') = ?";
                                sSQl += " OR REPLACE(REPLACE(REPLACE(REPLACE(REPLACE(PhonePager, ' ', ''),'/',''),'.',''),'(',''),')','') = ?";

                                myDataAdapter = new OleDbDataAdapter(sSQl, Global_Class.m_sConnectionStringDossier);
                                for (int p = 0; p < 8; p++)
                                {
                                    myDataAdapter.SelectCommand.Parameters.AddWithValue("@Phone" + p, lPhoneList[i]);
                                }
                                myDataAdapter.Fill(dtGetCompany);

                                myLookUp.FirmFound = FillFirmLookUp(dtGetCompany);
                                _FirmLookUpResultWebService.LookUpItems.Add(myLookUp);
                            }
                        }
                        break;
                    case enumFirmLookUpType.Special:
                        if (value != "")
                        {
                            myLookUp = new FirmLookUpItemsWebService();
                            myLookUp.LookUpType = type;
                            myLookUp.LookUpValue = value;


                            sQuery += " where ";
                            sQuery += "firm_special = ?";

                            myDataAdapter = new OleDbDataAdapter(sQuery, Global_Class.m_sConnectionStringDossier);
                            // The value is uppercased before it is compared with firm_special,
                            // while the stored column is compared as it is.
                            myDataAdapter.SelectCommand.Parameters.AddWithValue("@firm_special", value.ToUpper());
                            myDataAdapter.Fill(dtGetCompany);
                            myLookUp.FirmFound = FillFirmLookUp(dtGetCompany);

                            _FirmLookUpResultWebService.LookUpItems.Add(myLookUp);
                        }
                        break;
                    case enumFirmLookUpType.InternetAddress:
                        if (value != "")
                        {
                            myLookUp = new FirmLookUpItemsWebService();
                            myLookUp.LookUpType = type;
                            myLookUp.LookUpValue = value;

                            sQuery += " where ";
                            
                            // The address must equal one of the five URL columns exactly, so the
                            // same value is bound five times in order.
                            sQuery += "URL = ? or URL2 = ? or URL3 = ? or URL4 = ? or URL5 = ?";

                            myDataAdapter = new OleDbDataAdapter(sQuery, Global_Class.m_sConnectionStringDossier);
                            for (int p = 0; p < 5; p++)
                            {
                                myDataAdapter.SelectCommand.Parameters.AddWithValue("@URL" + p, value);
                            }
                            myDataAdapter.Fill(dtGetCompany);
                            myLookUp.FirmFound = FillFirmLookUp(dtGetCompany);
                            _FirmLookUpResultWebService.LookUpItems.Add(myLookUp);
                        }
                        break;
                }

            }
            catch (UnexpectedProSCANException Ex)
            {
                throw;
            }
            catch (Exception ex)
            {
                Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "GetCompany : " + ex.Message);
                throw new UnexpectedProSCANException(ex);
            }

        }
        private bool FillFirmLookUp(DataTable dtGetCompany)
        {
            try
            {
                // Only the first returned row is used. It supplies the reference (CustID for sales
                // or SuppID for purchases), the company name, the special field and the
                // process-lines flag, and it sets FindFirm. Convert.ToBoolean throws an
                // InvalidCastException on a NULL firm_processlines.
                if (dtGetCompany.Rows.Count >= 1)
                {
                         
                    switch (_BatchType)
                    {
                        case enumDocumentBatchType.Sales:
                            _FirmLookUpResultWebService.FirmReference = dtGetCompany.Rows[0]["CustID"].ToString();
                            break;
                        case enumDocumentBatchType.Purchases:
                            _FirmLookUpResultWebService.FirmReference = dtGetCompany.Rows[0]["SuppID"].ToString();
                            break;
                    }

                    _FirmLookUpResultWebService.FirmName = dtGetCompany.Rows[0]["Company"].ToString();
                    _FirmLookUpResultWebService.SpecialField = dtGetCompany.Rows[0]["firm_special"].ToString();
                    _FirmLookUpResultWebService.ProcessLines = System.Convert.ToBoolean(dtGetCompany.Rows[0]["firm_processlines"]);

                    _FirmLookUpResultWebService.FindFirm = true;

                    Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, "The company was found : " + _FirmLookUpResultWebService.FirmName);

                    return true;
                }

                return false;
            }

            catch (Exception Ex)
            {
                // The exception is rethrown unchanged, and the calling lookup method wraps it.
                throw;
            }
        }
        
        /// <summary>
        /// Fills the OCR dossier event arguments with the VAT rates for this batch type and
        /// accounting ID. For sales batches it also adds the template stored with an empty
        /// fk_firm_id, and the same values are copied onto _OCRInvoiceResult.
        /// </summary>
        private void SetDossierParametersForWebService(object sender, OcrLibDossierEventArgs e)
        {
            Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, "Started SetDossierParameters For InvoiceID " + _InvoiceIDWebService);

          
            try
            {
                 List<Double> lGst = new List<Double>();
                string firmtemplate = "";                
                lGst = Global_Class.GetVatRates(_BatchType, _AcctingID);
                ArrayList Gst = new ArrayList();
                // The typed rate list is copied element by element into an ArrayList for
                // e.VATPercentages, while _OCRInvoiceResult keeps the typed list.
                foreach (double ok in lGst)
                {
                    Gst.Add(ok);
                }

                e.VATPercentages = Gst;
                _OCRInvoiceResult.arVatRateList = lGst;

 
                if (_BatchType == enumDocumentBatchType.Sales)
                {

                    firmtemplate = "SELECT * FROM D_TocrTemplate WHERE  fk_firm_id = ''";

                    OleDbDataAdapter bOleDDataAdapter = new OleDbDataAdapter(firmtemplate, Global_Class.m_sConnectionStringDossier);
                    DataTable dtFirmTemplate = new DataTable();
                    bOleDDataAdapter.Fill(dtFirmTemplate);

                    // The template is taken only when exactly one firm-independent row exists.
                    // With zero or several rows, FirmTemplateDS is left unchanged.
                    if (dtFirmTemplate.Rows.Count == 1)
                    {
                        e.FirmTemplateDS = (String)dtFirmTemplate.Rows[0]["template_xml"];
                        _OCRInvoiceResult.FirmTemplate = e.FirmTemplateDS;
                        Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, "Sales template found");
                    }

                    bOleDDataAdapter.Dispose();
                }

                _OCRInvoiceResult.oTestResults.DossierDetails = e;
            }
            catch (UnexpectedProSCANException Ex)
            {
                throw;
            }
            catch (Exception ex)
            {
                Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "SetDossierParameters : " + ex.Message);
                throw new UnexpectedProSCANException(ex);
            }
        }        
    }
}
