using System;
using System.Collections;
using System.Windows.Forms;
using System.Data;
using System.Collections.Generic;

using PELMEVEL.Lib;
using PELMEVEL.Wrapper;
using PELMEVEL.Image;
using PELMEVEL.TemplateManagement;
using PELMEVEL.OcrResults;

using Vintasoft.Twain;
using C1.C1Zip;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.ServiceProcess;
using Talsatro.Software.ProSCAN.Exceptions;

using System.Security.Principal;
using System.Windows.Forms.Design;

namespace Talsatro.Software.ProSCAN
{
    #region Struct

    #region OnTestInvoiceProcessedEventArgs
    /// <summary>
    /// Provides the status information upon the completion of TestInvoices
    /// </summary>
    public class OnTestInvoiceProcessedEventArgs : System.EventArgs
    {
        /// <summary>Empty Constructor</summary>
        public OnTestInvoiceProcessedEventArgs() { }

        /// <summary>Constructor that initializes the Message</summary>
        /// <param name="sMessage">Message about the status of the OCR</param>
        public OnTestInvoiceProcessedEventArgs(string sMessage) { Message = sMessage; }

        /// <summary>Constructor that initializes all the the Properties</summary>
        /// <param name="sMessage">Message about the status of the OCR</param>
        /// <param name="iInvoicesProcessed">Number of Invoices with no Error processed</param>
        /// <param name="iWarning">Counter for total number of warnings in all tests</param>
        /// <param name="iError">Counter for total number of errors in all tests</param>
        /// <param name="iInformation">Counter for total number of informationals in all tests</param>
        /// <param name="iInvoiceError">Number of Invoices failed</param>
        public OnTestInvoiceProcessedEventArgs(string sMessage, int iInvoicesProcessed, int iWarning, int iError, int iInformation, int iInvoiceError)
        {
            // The message and all five counters are set together; InvoiceTestSet is not set by any
            // constructor here.
            Message = sMessage;
            InvoicesProcessed = iInvoicesProcessed;
            Warning = iWarning;
            Error = iError;
            Informational = iInformation;
            InvoiceError = iInvoiceError;
        }

        /// <summary>Structure that contains the result of the test of the Invoices</summary>
        public TestResultSetReturnOnInvoice InvoiceTestSet;

        /// <summary>Number of Invoices with no Error processed</summary>
        public int InvoicesProcessed;

        /// <summary>Number of Invoices failed</summary>
        public int InvoiceError;

        /// <summary>Counter for total number of warnings in all tests</summary>
        public int Warning;

        /// <summary>Counter for total number of errors in all tests</summary>
        public int Error;

        /// <summary>Counter for total number of informationals in all tests</summary>
        public int Informational;

        /// <summary>Message about the status of the OCR</summary>
        public string Message = "";
    }
    #endregion

    #region OnTestInvoiceProcessingEventArgs
    /// <summary>
    /// Provides the status information during the completion of TestInvoices
    /// </summary>
    public class OnTestInvoiceProcessingEventArgs : System.EventArgs
    {
        /// <summary>Empty Constructor</summary>
        public OnTestInvoiceProcessingEventArgs() { }

        /// <summary>Constructor that initializes the Message</summary>
        /// <param name="sMessage">Message about the status of the OCR</param>
        public OnTestInvoiceProcessingEventArgs(string sMessage) { Message = sMessage; }

        /// <summary>Constructor that initializes all the the Properties</summary>
        /// <param name="sMessage">Message about the status of the OCR</param>
        /// <param name="iInvoicesRemaining">Number of Invoices remaining</param>
        public OnTestInvoiceProcessingEventArgs(string sMessage, int iInvoicesRemaining)
        {
            Message = sMessage;
            InvoicesRemaining = iInvoicesRemaining;
        }

        /// <summary>Number of Invoices remaining</summary>
        public int InvoicesRemaining;

        /// <summary>Message about the status of the OCR</summary>
        public string Message = "";
    }

    #endregion

    #region OnOCROnTheFlyEventArgs

    /// <summary>
    /// Provides the status information during the OCROnTheFly
    /// </summary>
    public class OnOCROnTheFlyEventArgs : System.EventArgs
    {
        /// <summary>Empty Constructor</summary>
        public OnOCROnTheFlyEventArgs() { }

        /// <summary>Constructor that initializes the OCRValue, ValueType and OCRStringValue</summary>
        /// <param name="oOCRField">OCRField trigger</param>
        /// <param name="oOCRValue">OCR PreProcessed Value (No calculation required)</param>
        /// <param name="sValueType">Type of the OCRValue (All values will be sent as string, but its best to convert the value as required)</param>
        /// <param name="sOCRStringValue">String reprenantation of the OCR PreProcessed Value</param>
        public OnOCROnTheFlyEventArgs(enumOCRField oOCRField, object oOCRValue, string sValueType, string sOCRStringValue)
        {
            // The value and its string form are stored separately, so a handler can use the string
            // without knowing the runtime type named in ValueType.
            OCRField = oOCRField;
            OCRValue = oOCRValue;
            ValueType = sValueType;
            OCRStringValue = sOCRStringValue;
        }

        /// <summary>OCRField trigger</summary>
        public enumOCRField OCRField;

        /// <summary>OCR PreProcessed Value (No calculation required)</summary>
        public object OCRValue;

        /// <summary>String reprenantation of the OCR PreProcessed Value</summary>
        public string OCRStringValue = "";

        /// <summary>Type of the OCRValue (All values will be sent as string, but its best to convert the value as required)</summary>
        public string ValueType = "";
    }
    #endregion

    #region OnSetFormEventArgs

    /// <summary>
    /// Provides the status information to set the Firm information
    /// </summary>
    public class OnSetFirmEventArgs : System.EventArgs
    {
        /// <summary>Empty Constructor</summary>
        public OnSetFirmEventArgs () { }

        /// <summary>Constructor that initializes the Firm</summary>
        /// <param name="oFirm">FirmWebService</param>
        public OnSetFirmEventArgs(FirmWebService oFirm)
        {
            // Passing null replaces the default empty firm with null.
            Firm = oFirm;
        }

        /// <summary>Firm used and updated from UI</summary>
        public FirmWebService Firm = new FirmWebService();
    }

    #endregion

   
    #region ProSCANEngineResultWebService

    /// <summary>Structure containing all the results of the ProSCANEngine Batch Processing</summary>
    [Serializable()]
    public class ProSCANEngineResultWebService
    {
        /// <summary>Total number of Invoices processed</summary>
        public int TotalInvoicesProcessed = 0;

        /// <summary>Total number of Invoices Failed</summary>
        public int TotalInvoicesFailed = 0;

        /// <summary>List of Batch that is being processed from the BatchiSource provided</summary>
        public List<BatchWebService> Batchs = new List<BatchWebService>();

        /// <summary>The exception that was generated from the wrong, it has to be used in according to the availability and restriction of the Dll/WebService (.NET 2.0/Java/C++/VB etc..)</summary>
        [System.Xml.Serialization.XmlIgnore]
        public System.Exception ErrorException
        {
            get { return m_ErrorException; }
            // Setting the exception also copies its message into ExceptionMessage, because the
            // exception itself is skipped by XML serialisation and only the message reaches
            // clients. Setting null leaves the previous message in place.
            set 
            {
                m_ErrorException = value;
                if(m_ErrorException!=null)
                    ExceptionMessage = m_ErrorException.Message;
            }
        }
        private System.Exception m_ErrorException;

        /// <summary>Exception Message</summary>
        public string ExceptionMessage = "";

        /// <summary>Boolean indicator to know if OCR and Verification successfully</summary>
        public bool VerificationAfterOcr = false;
    }
    #endregion

    #region BatchWebService

    /// <summary>Structure containing all the Batch Processed information and the list of Invoice Ocr'ed and Verified</summary>
    [Serializable()]
    public class BatchWebService
    {
        /// <summary>Number of Invoices processed</summary>
        public int InvoicesProcessed = 0;

        /// <summary>Number of Invoices that Failed</summary>
        public int InvoicesFailed = 0;

        /// <summary>List of Invoice that is being processed from the Batch provided from the IBatchEntry.InvoiceSource</summary>
        public List<InvoicesResultWebService> InvoicesResult = new List<InvoicesResultWebService>();

        /// <summary>The exception that was generated from the wrong, it has to be used in according to the availability and restriction of the Dll/WebService (.NET 2.0/Java/C++/VB etc..)</summary>
        [System.Xml.Serialization.XmlIgnore]
        public System.Exception ErrorException
        {
            get { return m_ErrorException; }
            // The message is copied for the same reason as on the engine result; assigning null
            // does not clear ExceptionMessage.
            set
            {
                m_ErrorException = value;
                if (m_ErrorException != null)
                    ExceptionMessage = m_ErrorException.Message;
            }
        }
        private System.Exception m_ErrorException = null;

        /// <summary>Exception Message</summary>
        public string ExceptionMessage = "";

        /// <summary>
        /// Batch ID (Unique Batch Key to the Batch)
        /// This field is mandatory for OCR Batch processing, but it is optional for OCR Single Invoice processing
        /// </summary>
        public int BatchId;

        /// <summary>
        /// Batch ID Dalmeren (Unique Batch Key to the Dalmeren Database OR Document Repository)
        /// This field is optional for OCR Batch processing, but it is mandatory for OCR Single Invoice processing
        /// </summary>
        public int BatchIdDalmeren;

        /// <summary>document Folder Name of the Batch retreived from the AcctID mode from the BatchID or BatchIDDalmeren</summary>
        public string DalmerenFolderName = "";

        /// <summary>Batch Location (Location of the Folder containing all the unverified Invoice)</summary>
        public string BatchLocation = "";

        /// <summary>Batch Number used to name the Source</summary>
        public string BatchNumber = "";

        /// <summary>Dalmeren Batch Date processed from the Dossier</summary>
        public DateTime BatchDate = new DateTime ();

        /// <summary>It indicates the Batch format in terms of the entry date inside the batch</summary>
        public int BatchBookDateType;

        /// <summary>Booking date of the Batch processed</summary>
        public DateTime BatchBookDate = new DateTime ();

        /// <summary>It shows that the batch has been opened from the specified source</summary>
        public bool BatchProcessed = false;

        /// <summary>It indicates that the batch belong to the Purchase Journal</summary>
        public bool BatchIsPurchase = false;

        /// <summary>Number of lines processed into the Batch specified id the batch has been processed from file rather than database</summary>
        public int HeaderCount;
    }
    #endregion

    #region InvoicesResultWebService

    /// <summary> Structure that shows the information about all the invoice ocr processed </summary>
    [Serializable()]
    public class InvoicesResultWebService
    {
        /// <summary>Empty constructor</summary>
        public InvoicesResultWebService() { }

        /// <summary>Temporary ImageID for the Invoice being processed</summary>
        public Guid ImageID = new Guid ();

        /// <summary>Unique Account ID of the Cabinet being processed</summary>
        public int AcctID = 0;

        /// <summary>Batch ID (Unique Batch Key to the Batch)</summary>
        public int BatchId;

        /// <summary>Batch ID Dalmeren (Unique Batch Key to the Dalmeren Database OR Document Repository)</summary>
        public int BatchIdDalmeren;

        /// <summary>Invoice ID (Unique Invoice Key to the Invoice)</summary>
        public int InvoiceId;

        /// <summary>Invoice ID Dalmeren (Unique Invoice Key to the Dalmeren Database OR Document Repository)</summary>
        public int InvoiceIdDalmeren;

        /// <summary>Location of the Image being processed (it is saved within the background thread)</summary>
        public string ImageLocation = "";

        /// <summary>It is defined as bGlobalTemplate = true, that is from the Invoice Format selection</summary>
        public bool bGlobalTemplate = false;

        /// <summary>Country of the Invoice processed</summary>
        public PELMEVEL.TemplateManagement.DocumentCountry oDocumentCountry;

        /// <summary>Structure that contains the result of the test of the Invoice processed</summary>
        public TestResultSet oTestResults;

        /// <summary>Lookup information of the Firm</summary>
        public FirmLookUpResultWebService FirmLookUp = new FirmLookUpResultWebService();

        /// <summary>It indicates that the Date have been swapped during the Date swapping test</summary>
        public bool DatesSwapped = false;

        /// <summary>It indicates if the ActID (Company for the Accountant Dossier) has been found during the lookup</summary>
        public bool FoundDossierVATNumber = false;

        /// <summary>Specifies the Sending Filename of the Invoice being processed (Linked to the Stop Account Rules Batch Process)</summary>
        public string FileName = "";

        /// <summary>Cleaned data object for OCR (Unprocessed information - Do Not Use this object for any property retrieval, use OCRResultXML)</summary>
        public OcrEngineProcessingResults EngineOCRResult = new OcrEngineProcessingResults();

        /// <summary>Dataset with the Cleaned data object for OCR (Do Not use this object for any property retrieval, use OCRResultXML)</summary>
        public DataSet ResultDalmeren = new DataSet();

        /// <summary>The exception that was generated from the wrong, it has to be used in according to the availability and restriction of the Dll/WebService (.NET 2.0/Java/C++/VB etc..)</summary>
        [System.Xml.Serialization.XmlIgnore]
        public System.Exception ErrorException
        {
            get { return m_ErrorException; }
            // The message is copied so it survives XML serialisation, which ignores the exception.
            // Assigning null keeps the old message.
            set
            {
                m_ErrorException = value;
                if (m_ErrorException != null)
                    ExceptionMessage = m_ErrorException.Message;
            }
        }
        private System.Exception m_ErrorException = null;

        /// <summary>Exception Mesage</summary>
        public string ExceptionMessage = "";

        /// <summary>Document Type of the processed document</summary>
        public enumDocumentBatchType BatchType;

        /// <summary>List of ExtractedInvoicerVat tax code rate</summary>
        public List<double> arVatRateList = new List<double>();

        /// <summary>Firmwise - Dalmeren Firm Id used for sepagroup</summary>
        public int FirmIDDalmeren = 0;

        /// <summary>Firmwise - Dalmeren Guid used for sepagroup</summary>
        public string nSepGuid = "";

        /// <summary>Invoice Proposal on the Invoice data</summary>
        public InvoiceHeaderWebService InvoiceProposal = new InvoiceHeaderWebService();
    }
    #endregion

    #region FirmLookUpResultWebService

    /// <summary>Structure that contains all the information and items used within the lookup of the Firm</summary>
    [Serializable()]
    public class FirmLookUpResultWebService
    {
        /// <summary>Empty constructor</summary>
        public FirmLookUpResultWebService() { }

        /// <summary>It specifies which OCR Item are present and is required for processing the Firm lookup</summary>
        public bool ProcessLines = false;

        /// <summary>It specifies if the Firm is found durinhg the lookup process</summary>
        public bool FindFirm = false;

        /// <summary>Collection of Items that are required to be processed for the Firm lookup</summary>
        public List<FirmLookUpItemsWebService> LookUpItems = new List<FirmLookUpItemsWebService>();

        /// <summary>Firm Reference determined only when the BIC is found inside Firm Lookup</summary>
        public string FirmReference = ""; // Only when i have a BIC

        /// <summary>Name of the Firm determined during the Firm lookup using LookUpItems objects</summary>
        public string FirmName = "";

        /// <summary>Reference used if we identify a customer also and is the one that charges the invoice</summary>
        public string PaiementReference = "";

        /// <summary>Special field used during the lookup determined when Name AND (VAT OR Phone OR Address) are found and its specified inside XLS file</summary>
        public string SpecialField = "";
    }
    #endregion

    #region FirmLookUpItemsWebService

    /// <summary>Structure that contains information about the single lookup parameter/s to determine the accuracy of the Firm with respect to the Invoice being processed</summary>
    [Serializable()]
    public class FirmLookUpItemsWebService
    {
        /// <summary>empty constructor</summary>
        public FirmLookUpItemsWebService() { }

        /// <summary>Constructor used to initialize the LookUpValue and LookUpType</summary>
        /// <param name="enumLookUpType">Type of the structure (Determines which type is the LookUpValue)</param>
        /// <param name="sLookUpValue">LookUpType string value determined froim OCR</param>
        public FirmLookUpItemsWebService(enumFirmLookUpType enumLookUpType, string sLookUpValue)
        {
            this.LookUpType = enumLookUpType;
            this.LookUpValue = sLookUpValue;
            // New lookup items always start as not found, so the lookup has to mark a match
            // explicitly.
            this.FirmFound = false;
        }

        /// <summary>OCR value string</summary>
        public string LookUpValue = "";

        /// <summary>Type of the structure (Determines which type is the LookUpValue)</summary>
        public enumFirmLookUpType LookUpType;

        /// <summary>Boolean value determining if the current lookup item has been found when acroos the Firm LookUp process</summary>
        public bool FirmFound = false;
    }

    #endregion

    #region InvoiceHeaderWebService

    /// <summary>Structure that contains information about the Invoice that was processed</summary>
    [Serializable()]
    public class InvoiceHeaderWebService
    {
        /// <summary>Empty constructor</summary>
        public InvoiceHeaderWebService ()
        {
        }

        /// <summary>Invoice Type (Debit/Credit are the one applied to Credit and Debit Field, Starts with only reflect those two as Invoice Types)</summary>
        public enumInvoiceType oInvoiceType = enumInvoiceType.Invoice;// Invoice,Credit Or Debit

        /// <summary>Invoice Sub Type (Allow to specify if it is a  Withdrawal or a Deposit on the Transaction, NOT APPLICABLE to PURCHASE or SALES Journals, Starts with unknown as the type and determined during the process)</summary>
        public enumInvoiceSubType oInvoiceSubType = enumInvoiceSubType.Unknown;// Allow to specify if it is a Withdrawal or Deposit, NOT APPLICABLE to PURCHASE/SALES journals

        /// <summary>Invoice header Document Date - DATE_DOC</summary>
        public System.DateTime dtDateDoc; //DateDoc

        /// <summary>Invoice header Document Date - DATE_DUE</summary>
        public System.DateTime dtDateDue; //DateDue

        /// <summary>Invoice header Vat Amount and Default is always equals to 0 - VAT_AMNT_CRCY</summary>
        public double dVatAmntCrcy = 0.0; //VatAmntCrcyDefault 0 instead of -1

        /// <summary>Invoice header Document Date Total amount - AMNT_CRCY</summary>
        public double dAmntCrcy; //AmntCrcy

        /// <summary>Invoice header Document Date total value of the invoice in local/home/base currency - AMNT_BASE</summary>
        public double dAmntBase; //AmntBase

        /// <summary>Invoice header Document Date total amount excluding the VAT taxes form the Vat Rates extracted - AMNT_EXCL</summary>
        public double dAmntExcl; //AmntExcl

        /// <summary>Accounting Journal Code used - JRNL_ID</summary>
        public string sJrnlID = ""; //JrnlIDDalmeren

        /// <summary>Accoutning Id code u9sed - ACCT_ID</summary>
        public string sAcctID = "";//AcctID from Firm.AcctId look up is on TblSupDebPurch

        /// <summary>Header Comments - COMMENT</summary>
        public string sCommentHeader = "";//CommentHeader

        /// <summary>Header Invoice No, Piece or Facture No - PIECE</summary>
        public string sPiece = "";//Piece

        /// <summary>Currency Code used -  CRCY_ID</summary>
        public string sCrcyID = "";//CrcyID

        /// <summary>Accounting journal Id number determined were the period shows the relation between y>earension and quarter/bimester/trimester/ etc based on the way you wish to the determine the fix pay/cash flow paiment time slice - PERIOD_ID</summary>
        public int iPeriodID = -1;//PeriodID = -1

        /// <summary>BIC used in the Belgium Countries - VCS</summary>
        public string sVCS = "";

        /// <summary>Extended Properties Values of the Header - it has to be referenced also in line to specify if the items has different from the header or assigned properly within the line</summary>
        public List<ExtendedProperty> lHeaderExtendedProperty = new List<ExtendedProperty>();

        /// <summary>List of InvoiceLines retrieved from the Invoice processed, this is shared in both OCR line AND Non-OCR line processing</summary>
        public List<InvoiceLineWebService> InvoiceLines = new List<InvoiceLineWebService>();
    }
    #endregion

    #region InvoiceLineWebService

    /// <summary>Structure containing the values for the Single Invoice line retreived during the process, its like using the InvoiceLine class inside the Dll/WebService</summary>
    [Serializable()]
    public class InvoiceLineWebService
    {
        /// <summary>Amount of the line being processed, if the linear OCR processing is used then it is not applied - AMOUNT_CRCY </summary>
        public double dAmount = 0.0; //AmntCrcy, OCR reference on LinearOcr is different but use the same variable

        /// <summary>Rate applable for each line being processed, it can differ from the VAT Rate of the header - VAT_rate</summary>
        public double dVATRate = 0.0; //VATRate

        /// <summary>Debit/Credit Appplication to each line . It has to be Debit/Credit and if using the Linear Ocr is different and defines if a line should be created with the Amount/Credit OR Amount/Debit like paiements on the sales invoices - DC</summary>
        public enumInvoiceLineDC oLineDC = enumInvoiceLineDC.Debit;//Debit OR Credit OR 0 (for Undefined) - only used in Linear OCr Process

        /// <summary>Account ID Used by th eline - ACCT_ID</summary>
        public string sAcctID = "";

        /// <summary>VAT Code used for the invoice line - VAT_CODE</summary>
        public string sVATCode = "";

        /// <summary>Line Comment - COMMENT</summary>
        public string sCommentLine = "";

        /// <summary>Extended Properties Values of the Header - it has to be referenced also in line to specify if the items has different from the header or assigned properly within the line</summary>
        public List<ExtendedProperty> lLineExtendedProperty = new List<ExtendedProperty>();
    }
    #endregion

    #region ExtendedPropertyWebService

    /// <summary>Structure that contains all the Information about the extended property</summary>
    [Serializable()]
    public class ExtendedPropertyWebService
    {
        /// <summary>Name of the ExtendedProperty in TblDocCabPropery or TblDocLinePropery lookup item, linked to the - PROPERTY_ID</summary>
        public string sName = "";

        /// <summary>Type of the ExtendedProperty in TblDocCabPropery or TblDocLinePropery lookup item (String, Boolean, DateTime, etc..) - PROPERTY_TYPE</summary>
        public string sType = "";

        /// <summary>Object value for the Extended Property, based on the type - VALUE_BOOL, VALUE_DOUBLE, VALUE_DATE,</summary>
        public object obValue = "";
    }

    #endregion

    #region TestResultSetWebService

    /// <summary>Structure containing all the information for the OCR result for each invoice, its like using the TestResultSet class inside the Dll/WebService</summary>
    [Serializable()]
    public class TestResultSetWebService
    {
        /// <summary>
        /// Gets the OCR Search Format resultset used for Lookup
        /// </summary>
        public DataSet dsSpecialSearchFormat = new DataSet();

        /// <summary>Process type of the TestImageResult used a diminator for the OCR processing, 0 is for normal processing and 1 for Split Repeat</summary>
        public enumDocumentBatchType BatchType;

        /// <summary>
        /// Gets the DossierDetails (Information about the AccountingCabinet)
        /// </summary>
        public PELMEVEL.InvoiceLib.OcrLibDossierEventArgs DossierDetails = null;

        /// <summary>
        /// Gets the FirmDetails (Information about the Invoice FirmLookUp ) 
        /// </summary>
        public PELMEVEL.InvoiceLib.OcrLibFirmEventArgs FirmDetails = null;

        /// <summary>
        /// Gets the LookUpItems determined from the Firm LookUp
        /// </summary>
        public List<FirmLookUpItems> LookUpItems = new List<FirmLookUpItems>();

        /// <summary>
        /// Gets the TestResultSetIndex for the Invoice Header
        /// </summary>
        public List<TestResultSetIndex> HeaderItems = new List<TestResultSetIndex>();

        /// <summary>
        /// Gets the TestResultSetLineItem for the Invoice Line Items
        /// </summary>
        public List<TestResultSetLineItem> LineItems = new List<TestResultSetLineItem>();
    }
    #endregion

    #region TestResultSetLineItemWebService

    /// <summary>Structure containing LineItem given in a Collection based on IDictionary - Similar to TestResultSetLineItem</summary>
    [Serializable()]
    public class TestResultSetLineItemWebService
    {
        /// <summary>Empty Constructor</summary>
        public TestResultSetLineItemWebService() { }

        /// <summary>
        /// Constructor that initializes the LineItems
        /// </summary>
        /// <param name="oLineItems">Collection of TestResultSetIndex objects - Linked to TestResultSetLineItem, remove Dictionary</param>
        public TestResultSetLineItemWebService(List<TestResultSetIndex> oLineItems)
        {
            // The list passed in is stored as is, replacing the default empty list; passing null
            // leaves LineItems null.
            this.LineItems = oLineItems;
        }

        /// <summary>
        /// Gets the TestResultSetIndex for the Explicitly Invoice Lines
        /// </summary>
        public List<TestResultSetIndex> LineItems = new List<TestResultSetIndex>();
    }

    #endregion

    #region TestResultSetIndexWebService

    /// <summary>Structure containing TestResultSetIndex / IndexItem object for OCR HeaderValue - Similar to TestResultSetIndex</summary>
    [Serializable()]
    public class TestResultSetIndexWebService
    {
        /// <summary>Empty Constructor</summary>
        public TestResultSetIndexWebService() { }

        /// <summary>Constructor that initializes the IndexName, Type and Value for the generic OCR process</summary>
        /// <param name="IndexName">Index Field from OCR</param>
        /// <param name="Type">Type of the value returned by OCR</param>
        /// <param name="Value">Value returned by the OCR process</param>
        public TestResultSetIndexWebService(string IndexName, string Type, object Value)
        {
            this.sIndexName = IndexName;
            this.sType = Type;
            this.oValue = Value;
        }

        /// <summary>
        /// Constructor that initializes the IndexName, Type and Value for the linear OCR process and Line processing
        /// </summary>
        /// <param name="IndexName">Index Field from OCR Line Item names</param>
        /// <param name="Type">Type of the value returned by OCR</param>
        /// <param name="Value">Value returned by the OCR process</param>
        /// <param name="Line">Line Item number of the value returned to identify from which line inside the invoice the value was returned</param>
        public TestResultSetIndexWebService(string IndexName, string Type, object Value, int Line)
        {
            this.sIndexName = IndexName;
            this.sType = Type;
            this.oValue = Value;
            // iLine is set only by this overload; values built with the three-argument constructor
            // keep line 0.
            this.iLine = Line;
        }

        /// <summary>Name of the Index Field retreived either using the OCR or manual input</summary>
        public string sIndexName = "";

        /// <summary>Type of the object  retreived either using the OCR or manual input (String, Date, Bookean, Double, Integer, etc..)</summary>
        public string sType = "";

        /// <summary>Value of the Index Field retreived either using the OCR or manual input</summary>
        public object oValue;

        /// <summary>Line Item number of the value returned to identify from which line inside the invoice the value was returned</summary>
        public int iLine;
    }
    #endregion

    #region TestResultSetReturnWebService

    /// <summary>Structure containing all the information for the Verification result for each invoice, its like using the TestResultSetReturn class inside the Dll/WebService</summary>
    [Serializable()]
    public class TestResultSetReturnWebService
    {
        /// <summary>Invoice Test result Details</summary>
        public List<TestResultSetReturnOnInvoice> TestSetReturn = new List<TestResultSetReturnOnInvoice>();

        /// <summary>Invoice Test error Details</summary>
        public List<string> InvoiceError = new List<string>();
    }
    #endregion

    #region TestResultSetReturnOnInvoiceWebService

    /// <summary>Single Structure containing the Test result for a single Invoice For the Verification result, its like using the TestResultSetReturnOnInvoice class inside the Dll/WebService</summary>
    [Serializable()]
    public class TestResultSetReturnOnInvoiceWebService
    {
        /// <summary>Image Location of the Invoice processed</summary>
        public string ImageLocation = "";

        /// <summary>Information counts</summary>
        public int InformationalCount = 0;

        /// <summary>Warning counts</summary>
        public int WarningCount = 0;

        /// <summary>Error counts</summary>
        public int ErrorCount = 0;

        /// <summary>Test result Details</summary>
        public List<TestResultSetReturnItemWebService> TestSetReturn = new List<TestResultSetReturnItemWebService>();
    }
    #endregion

    #region TestResultSetReturnItemWebService

    /// <summary>Single Structure containing the Test result for a single Invoice For the Verification result, its like using the TestResultSetReturnItem class inside the Dll/WebService</summary>
    [Serializable()]
    public class TestResultSetReturnItemWebService
    {
        /// <summary>Item in the Invoice processed</summary>
        public int Item;

        /// <summary>Type of response (Header or Lne Item) for the Invoice verified</summary>
        public enumTestResultType ItemType;

        /// <summary>Severity of the response (Information, Warning, Error) for the invoice verified</summary>
        public enumTraceType ItemSeverity = enumTraceType.Unknown;

        /// <summary>Original Index value for the Header Item tested - null for line items response</summary>
        public TestResultSetIndex OriginalIndex = null;

        /// <summary>Test Index value for the Header Item tested - null for line items response</summary>
        public TestResultSetIndex TestIndex = null;

        /// <summary>Original Line Items value for the Line Item tested - null for header response</summary>
        public TestResultSetLineItem OriginalLine = null;

        /// <summary>Test Line Item value for the Line Item tested - null for header response</summary>
        public TestResultSetLineItem TestLine = null;
    }
    #endregion

    #region ListFileSystemWebService

    /// <summary>Structure containing all the Image determined when performing a Scan Source.GetImageList</summary>
    [Serializable()]
    public class ListFileSystemWebService
    {
        /// <summary>List of Files found while scanning the files based on the Configuration set for the FileScanner</summary>
        public List<FileSystem> ListFile = new List<FileSystem>();
    }
    #endregion

    #region FileSystemWebService

    /// <summary>Structure containing all the Image File/s inside each Folder/SubFolder determined when performing a Scan Source.GetImageList</summary>
    [Serializable()]
    public class FileSystemWebService
    {
        /// <summary>Constructor accepting versioning information from the List of Files</summary>
        /// <param name="FileName">File Name of the File identified from the scanning</param>
        /// <param name="FileLocation">File Location (Like a UNC to the FileName), has to be with extension</param>
        /// <param name="Major">Major version from file</param>
        /// <param name="Minor">Minor version from file</param>
        /// <param name="Build">Build version from file</param>
        /// <param name="Private">Private version from file</param>
        public FileSystemWebService(string FileName, string FileLocation, int Major, int Minor, int Build, int Private)
        {
            this.sFileName = FileName;
            this.sFileLocation = FileLocation;
            this.iMajor = Major;
            this.iMinor = Minor;
            this.iBuild = Build;
            this.iPrivate = Private;
        }

        /// <summary>Constructor accepting only Filename and Folder Location</summary>
        /// <param name="FileName">File Name of the File identified from the scanning</param>
        /// <param name="FileLocation">File Location (Like a UNC to the FileName), has to be an Absolute Path</param>
        public FileSystemWebService(string FileName, string FileLocation)
        {
            // Version fields stay 0 when this constructor is used.
            this.sFileName = FileName;
            this.sFileLocation = FileLocation;
        }
        /// <summary>Major version from file</summary>
        public int iMajor;

        /// <summary>Minor version from file</summary>
        public int iMinor;

        /// <summary>Build version from file</summary>
        public int iBuild;

        /// <summary>Private version from file</summary>
        public int iPrivate;

        /// <summary>File Name of the File identified from the scanning</summary>
        public string sFileName = "";

        /// <summary>File Location (Like a UNC to the FileName) where the files was found - it has to be an AbsolutePath</summary>
        public string sFileLocation = "";
    }
    #endregion

    #region FirmWebService

    /// <summary>Structure containing all the required information to be updated inside the Firm Lookup Database</summary>
    [Serializable()]
    public class FirmWebService
    {
        /// <summary>Update was executed or empty Firm, used only in Webservice model</summary>
        public bool Update = false;

        /// <summary>Name of the Firm</summary>
        public string FirmName = "";

        /// <summary>VAT number of the Firm, primary key field to the firm list</summary>
        public string FirmVat = "";

        /// <summary>Address of the Firm</summary>
        public string FirmAdress = "";

        /// <summary>Special Field entered for the Firm, if specified</summary>
        public string FirmSpecial = "";

        /// <summary>Zip code of the Firm</summary>
        public string FirmZipCode = "";

        /// <summary>City of the Firm</summary>
        public string FirmCity = "";

        /// <summary>Phone number of the Firm, the Firms.FirmPhone shows the primary contact, have a look at the PhoneList where also secondary phone numbers</summary>
        public string FirmPhone = "";

        /// <summary>Primary banck account number of the Firm, the Firms.FirmAccountNumber show the primart account to be used during the payment(s) process, have a look at the AccountNumber list also for additional accounts</summary>
        public string FirmAccountNumber = "";

        /// <summary>Url Address for the Firm</summary>
        public string FirmInternet = "";

        /// <summary>Email Address for the Firm</summary>
        public string FirmEmail = "";

        /// <summary>List of alternative phone numbers for the Firm</summary>
        public List<string> PhoneList = new List<string>();

        /// <summary>List of addtional account numbers for the Firm</summary>
        public List<string> AccountNumber = new List<string>();
    }
    #endregion

    #region ProSCANABBYYLicence

    /// <summary>Structure containing all the required information to be retreived from Environment and TORLATIX dongle/server hardlock to determine the licences and TokenType</summary>
    public class ProSCANABBYYLicence
    {
        /// <summary>TokenType used for the TORLATIX licences</summary>
        public enumTORLATIXTokenType TokenType = enumTORLATIXTokenType.Unknown;

        /// <summary>Server name for the Token</summary>
        public string Server = "";

        /// <summary>Server port for the Token</summary>
        public int ServerPort = 3825;

        /// <summary>Details for each of the token handled</summary>
        public List<ProSCANABBYYLicenceDetail> LicenceDetails = new List<ProSCANABBYYLicenceDetail>();
    }
    #endregion

    #region ProSCANABBYYLicenceDetail

    /// <summary>Structure containing all the required information to be retreived from the single LicenceDetail of the Abby hardlock/licence token</summary>
    public class ProSCANABBYYLicenceDetail
    {
        /// <summary>Page Limitation for the token, mandatory for trial mode</summary>
        public long PageLimitation = 0;

        /// <summary>Pages reamining for the token, mandatory for trial mode</summary>
        public long PagesRemaining = 0;

        /// <summary>Expiration date of the Token, mandatory for trial mode also</summary>
        public string ExpirationDate = "?????";

        /// <summary>Number of workstations that are usign the Server token hardlock</summary>
        public int WorkstationCount = 1;

        /// <summary>Number of CPU attached to the server based token</summary>
        public int CPUCount = -1;

        /// <summary>Type of the token Licence (Server or Trial or Local)</summary>
        public string LicenceType = "?????";

        /// <summary>Serial Number of the token hardlock/licence used</summary>
        public string SerialNumber = "";
    }
    #endregion

    #region ProSCANLicence

    /// <summary>Class containing all the logic for the ProSCANLogic</summary>
    public class ProSCANLicence
    {
        /// <summary>Gets the Licence Token Details for the TORLATIX</summary>
        /// <returns>LicenseField of the first token returned by the engine</returns>
        public LicenseField getLicenseField()
        {
            try
            {
                // A fresh engine is loaded just to read the token list and is unloaded right away.
                // If GetTokenLicInfo throws, the unload is skipped.
                PELMEVEL.Lib.OcrEngine oEngine = new OcrEngine(Global_Class.m_sDalmerenLicenceKey);
                oEngine.LoadEngine();

                LicenseFieldCollection lValue = oEngine.GetTokenLicInfo();
                oEngine.UnloadEngine();

                // Only the first token is returned, even when the engine reports several. An empty
                // list becomes an expected licence error instead of an index failure.
                if (lValue.Count >= 1)
                {
                    LicenseField oField = lValue[0];
                    return oField;
                }
                else
                {
                    throw new ExpectedLicenceException("Unable to retrieve TORLATIX Licence");
                }
            }
            catch (ExpectedProSCANException)
            {
                throw;
            }
            catch (Exception oEx)
            {
                // Concatenating the exception puts its full ToString text, including the stack
                // trace, into the message.
                throw new UnexpectedProSCANException("Unable to retrieve TORLATIX Licence : " + oEx);
            }
        }

        /// <summary>Gets the Token Licence Details for the TORLATIX</summary>
        /// <returns>ProSCANABBYYLicence Structure object filled with the Token Licence details</returns>
        public ProSCANABBYYLicence GetTORLATIXLicence()
        {
            try
            {
                PELMEVEL.Lib.OcrEngine oEngine = new OcrEngine(Global_Class.m_sDalmerenLicenceKey);
                ProSCANABBYYLicence oTORLATIX = new ProSCANABBYYLicence();
                // Token settings are read before the engine loads, so the result reflects the
                // configured values even though the token query may still fail later.
                oTORLATIX.TokenType = Global_Class.GetTORLATIXTokenType();
                oTORLATIX.Server = Global_Class.GetTORLATIXTokenServerName();
                oTORLATIX.ServerPort = Global_Class.GetTORLATIXTokenServerPort();

                // The engine is unloaded right after the query. If GetTokenLicInfo throws,
                // UnloadEngine is skipped and the error is wrapped below.
                oEngine.LoadEngine();
                LicenseFieldCollection lValue = oEngine.GetTokenLicInfo();
                oEngine.UnloadEngine();
                ProSCANABBYYLicenceDetail oLicence = new ProSCANABBYYLicenceDetail();
                // iIndex is reassigned before each use, so its starting value does not matter.
                int iIndex = 0;
                // The engine can return several entries with the same serial number. Entries are
                // merged so that each serial appears once in LicenceDetails and every repeat adds
                // one workstation.
                foreach (LicenseField oItem in lValue)
                {
                    // The predicate reads this field, so it must be set before Exists and
                    // FindIndex are called. This makes the method unsafe to run concurrently on
                    // one instance.
                    sSerialLookUp = oItem.SerialNumber;
                    if (oTORLATIX.LicenceDetails.Exists(this.IsSerialNumber))
                    {
                        iIndex = oTORLATIX.LicenceDetails.FindIndex(this.IsSerialNumber);
                        oTORLATIX.LicenceDetails[iIndex].WorkstationCount++;
                        // A serial that appears more than once is treated as a shared server
                        // token. A serial seen only once keeps the default type placeholder.
                        oTORLATIX.LicenceDetails[iIndex].LicenceType = "Server Licence";
                    }
                    else
                    {
                        oLicence = new ProSCANABBYYLicenceDetail();
                        // CPUCount is set to 0 here, replacing the class default of -1, and
                        // nothing in this method counts CPUs afterwards.
                        oLicence.CPUCount = 0;
                        oLicence.WorkstationCount = 1;
                        // The date parts are joined with a literal double slash. For example, day
                        // 5, month 3, year 2025 gives "5//3//2025", with no zero padding.
                        oLicence.ExpirationDate = oItem.ExpirationDay + "//" + oItem.ExpirationMonth + "//" + oItem.ExpirationYear;
                        oLicence.PageLimitation = oItem.UnitsPerPeriod;
                        oLicence.PagesRemaining = oItem.RemainingUnits;
                        oLicence.SerialNumber = oItem.SerialNumber;
                        oTORLATIX.LicenceDetails.Add(oLicence);
                    }
                }

                // When the engine reports no tokens, the result still carries the token type,
                // server and port, with an empty LicenceDetails list.
                return oTORLATIX;
            }
            catch (ExpectedProSCANException)
            {
                throw;
            }
            catch (UnexpectedProSCANException)
            {
                throw;
            }
            catch (Exception oECBmanEx)
            {
                Global_Class.trTrace.SendTraceMessage(enumTraceType.Warning, "Unable to retrieve TORLATIX Licence : " + oECBmanEx.Message);
                throw new UnexpectedProSCANException("Unable to retrieve TORLATIX Licence : " + oECBmanEx);
            }
        }

        /// <summary>Sets the protection type in the FREngine.ini to use hardlock, file or server token</summary>
        /// <param name="TokenType">Token type to set</param>
        public void SetTORLATIXTokenType(enumTORLATIXTokenType TokenType)
        {
            try
            {
                // The ini path is fixed relative to the executable's folder, so these setters only
                // work when the engine is deployed under StartupPath\FREngine.
                string sFilePath = System.Windows.Forms.Application.StartupPath + "\\FREngine\\FREngine.ini";
                if (!System.IO.File.Exists(sFilePath))
                {
                    throw new ExpectedDalmerenException("Couldn't find " + sFilePath);
                }

                System.IO.StreamReader oStreamReader = System.IO.File.OpenText(sFilePath);
                string sValue = "";
                string sLine = "";

                while ((sLine = oStreamReader.ReadLine()) != null)
                {
                    // Matching is a case-insensitive substring test on the whole line, so a
                    // commented line or a longer key that contains this text is replaced too.
                    if (sLine.ToUpper().Contains("PROTECTIONTYPE="))
                    {
                        switch (TokenType)
                        {
                            // Unknown leaves the matched line unchanged, so the file is rewritten
                            // with its original protection type.
                            case enumTORLATIXTokenType.Unknown:
                                break;
                            case enumTORLATIXTokenType.Hardlock:
                                sLine = "ProtectionType=Hardlock";
                                break;
                            case enumTORLATIXTokenType.File:
                                sLine = "ProtectionType=File";
                                break;
                            case enumTORLATIXTokenType.Server:
                                sLine = "ProtectionType=Server";
                                break;
                        }
                    }

                    // The first line is stored without a separator so the rebuilt file does not
                    // start with a blank line. A line that is itself empty at the start is
                    // absorbed, because sValue stays empty.
                    if (sValue == "")
                    {
                        sValue = sLine;
                    }
                    else
                    {
                        sValue = sValue + System.Environment.NewLine + sLine;
                    }
                }

                // The reader is closed before the delete, because the open handle would otherwise
                // block deleting and recreating the file.
                oStreamReader.Close();
                // The file is deleted and recreated, not overwritten in place, so the new content
                // replaces it completely. A failure between these steps leaves no ini file.
                System.IO.File.Delete(sFilePath);
                System.IO.StreamWriter oStreamWritter = System.IO.File.CreateText(sFilePath);
                oStreamWritter.Write(sValue);
                oStreamWritter.Close();
            }
            catch (ExpectedProSCANException)
            {
                throw;
            }
            catch (Exception oECBmanEx)
            {
                throw new UnexpectedProSCANException("Unable to retrieve TORLATIX Token type :" + oECBmanEx);
            }
        }

        /// <summary>Sets the server name in the FREngine.ini used for the server token</summary>
        /// <param name="ServerName">Name of the licence server</param>
        public void SetTORLATIXServerName(string ServerName)
        {
            try
            {
                string sFilePath = System.Windows.Forms.Application.StartupPath + "\\FREngine\\FREngine.ini";
                if (!System.IO.File.Exists(sFilePath))
                {
                    throw new ExpectedDalmerenException("Couldn't find " + sFilePath);
                }

                System.IO.StreamReader oStreamReader = System.IO.File.OpenText(sFilePath);
                string sValue = "";
                string sLine = "";

                while ((sLine = oStreamReader.ReadLine()) != null)
                {
                    // Every line whose uppercase form contains the key is replaced, including
                    // commented ones. If no such line exists the server name is not added.
                    if (sLine.ToUpper().Contains("SERVERNAME="))
                    {
                        sLine = "ServerName=" + ServerName;
                    }

                    if (sValue == "")
                    {
                        sValue = sLine;
                    }
                    else
                    {
                        sValue = sValue + System.Environment.NewLine + sLine;
                    }
                }

                oStreamReader.Close();
                System.IO.File.Delete(sFilePath);
                System.IO.StreamWriter oStreamWritter = System.IO.File.CreateText(sFilePath);
                oStreamWritter.Write(sValue);
                oStreamWritter.Close();
            }
            catch (ExpectedProSCANException)
            {
                throw;
            }
            catch (Exception oECBmanEx)
            {
                throw new UnexpectedProSCANException("Unable to retrieve ServerName :" + oECBmanEx);
            }
        }

        /// <summary>Sets the port number in the FREngine.ini used for the server token</summary>
        /// <param name="PortNumber">TCP/IP port of the licence server</param>
        public void SetTORLATIXPortNumber(long PortNumber)
        {
            try
            {
                string sFilePath = System.Windows.Forms.Application.StartupPath + "\\FREngine\\FREngine.ini";
                if (!System.IO.File.Exists(sFilePath))
                {
                    throw new ExpectedDalmerenException("Couldn't find " + sFilePath);
                }

                System.IO.StreamReader oStreamReader = System.IO.File.OpenText(sFilePath);
                string sValue = "";
                string sLine = "";
                bool bKeyFound = false;

                while ((sLine = oStreamReader.ReadLine()) != null)
                {
                    // The match is a case-insensitive substring test, so any line containing the
                    // key, including a commented-out one, is replaced and counted as found.
                    if (sLine.ToUpper().Contains("TCPIPPORT="))
                    {
                        // Every matching line is rewritten, so duplicate keys all receive the same
                        // port.
                        sLine = "TCPIPPort=" + PortNumber.ToString();
                        bKeyFound = true;
                    }

                    if (sValue == "")
                    {
                        sValue = sLine;
                    }
                    else
                    {
                        sValue = sValue + System.Environment.NewLine + sLine;
                    }
                }
                oStreamReader.Close();

                // When no TCPIPPort line exists, the file is read a second time and the port line
                // is inserted directly after each ServerName line. If the file has no ServerName
                // line either, the rewritten file contains no port setting and no error is raised.
                if (!bKeyFound)
                {
                    // The first pass output is discarded here so the second pass rebuilds the
                    // whole content rather than appending to it.
                    sValue = "";
                    oStreamReader = System.IO.File.OpenText(sFilePath);
                    while ((sLine = oStreamReader.ReadLine()) != null)
                    {
                        if (sLine.ToUpper().Contains("SERVERNAME="))
                        {
                            sLine = sLine + System.Environment.NewLine + "TCPIPPort=" + PortNumber.ToString();
                        }

                        if (sValue == "")
                        {
                            sValue = sLine;
                        }
                        else
                        {
                            sValue = sValue + System.Environment.NewLine + sLine;
                        }
                    }
                    oStreamReader.Close();
                }

                // Delete-then-create is not atomic: if writing fails after the delete, the ini
                // file is gone until the next successful call. Lines are rejoined with
                // Environment.NewLine and no trailing newline is written.
                System.IO.File.Delete(sFilePath);
                System.IO.StreamWriter oStreamWritter = System.IO.File.CreateText(sFilePath);
                oStreamWritter.Write(sValue);
                oStreamWritter.Close();
            }
            catch (ExpectedProSCANException)
            {
                throw;
            }
            catch (Exception oECBmanEx)
            {
                throw new UnexpectedProSCANException("Unable to retrieve PortNumber :" + oECBmanEx);
            }
        }

        /// <summary>Method to filter the list of Abby licence based on the serial number (Abby returns for each cpu and for each workstation)</summary>
        /// <param name="s">ProSCANABBYYLicenceDetail Structure object</param>
        /// <returns>Boolean if found</returns>
        private bool IsSerialNumber(ProSCANABBYYLicenceDetail s)
        {
            // Serial numbers are compared by exact, case-sensitive string equality.
            if (s.SerialNumber == this.sSerialLookUp) return true;
            else return false;
        }

        /// <summary>
        /// Search key for IsSerialNumber. List.Exists and List.FindIndex take a Predicate with a
        /// single argument, so the value is passed through this field.
        /// </summary>
        private string sSerialLookUp = "";
    }
    #endregion

    #region ProSCANUtil

    /// <summary>Class containing some useful methods required by the proscan client implementation which are not provided by the engine in a direct way</summary>
    public class ProSCANUtil
    {
        private ProSCANEngine m_oEngine = null;

        /// <summary>Initializes the ProSCAN Utility based on the initialized engine</summary>
        /// <param name="oEngine">Engine initialized</param>
        public ProSCANUtil(ProSCANEngine oEngine)
        {
            // This rejects an engine that is not initialised; a null engine fails with
            // NullReferenceException instead. The parameterless constructor leaves m_oEngine null,
            // and the conversion methods shown never read it.
            if (oEngine.IsInitialized() == false)
                throw new ExpectedParamException("ProSCANEngine not initialized");
            this.m_oEngine = oEngine;
        }

        /// <summary>Empty constructor</summary>
        public ProSCANUtil()
        {
        }

        /// <summary>
        /// Converts a TIF file to the given PDF file
        /// </summary>
        /// <param name="sTiffFile">TIF source file</param>
        /// <param name="sPDFFile">PDFFilename</param>
        public void ExportTiffToPdf(string sTiffFile, string sPDFFile)
        {
            try
            {
                // The archive step writes its PDF beside the TIFF with the extension swapped, so
                // that fixed path has to be computed before conversion and moved to the requested
                // name afterwards. For example, "C:\Scan\inv01.tif" yields "C:\Scan\inv01.pdf". A
                // path with no dot makes LastIndexOf return -1 and Substring throws, which
                // surfaces as UnexpectedProSCANException.
                string sPdfFilename = sTiffFile.Substring(0, sTiffFile.LastIndexOf(".")) + ".pdf";

                // Any existing target is removed first because File.Move throws when the
                // destination already exists.
                if (System.IO.File.Exists(sPDFFile)) System.IO.File.Delete(sPDFFile);

                // A leftover PDF from an earlier run is removed so the file moved below can only
                // be the one produced by this conversion.
                if (System.IO.File.Exists(sPdfFilename)) System.IO.File.Delete(sPdfFilename);

                // The image engine is built from the global licence key rather than from
                // m_oEngine, so conversion also works on an instance made with the empty
                // constructor.
                PELMEVEL.Image.ImageEngine oEngine = new PELMEVEL.Image.ImageEngine(Global_Class.m_sDalmerenLicenceKey);

                oEngine.PrepareDocumentForArchive(sTiffFile, "PDF", ImageEngineBase.colorType.enmBlackWhite);

                // When the caller passes the same path that the engine writes to (as the
                // single-argument overload does), source and destination are equal and the move
                // leaves the file in place.
                System.IO.File.Move(sPdfFilename, sPDFFile);
            }
            catch (ExpectedProSCANException)
            {
                throw;
            }
            catch (UnexpectedProSCANException)
            {
                throw;
            }
            catch (Exception oEx)
            {
                // Only foreign exceptions are traced here; ProSCAN exceptions from inside the
                // conversion are rethrown by the earlier catches without tracing.
                Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Error converting Tiff To Pdf", oEx.Message);

                throw new UnexpectedProSCANException("Error converting Tiff To Pdf", oEx);
            }
        }

        /// <summary>Method to convert ta Tiff file to a Pdf file</summary>
        /// <param name="sTiffFile">TIF source file, it returns the PDF name</param>
        /// <returns>filename of the pdf file</returns>
        public string ExportTiffToPdf(string sTiffFile)
        {
            try
            {
                // The derived name equals the intermediate file the two-argument overload
                // produces, so the conversion ends with the PDF beside the TIFF. For example,
                // "D:\in\a.b.tif" gives "D:\in\a.b.pdf", since only the text after the last dot is
                // replaced.
                string sPdfFilename = sTiffFile.Substring(0, sTiffFile.LastIndexOf(".")) + ".pdf";

                ExportTiffToPdf(sTiffFile, sPdfFilename);

                return sPdfFilename;
            }
            catch (ExpectedProSCANException) { throw; }
            catch (UnexpectedProSCANException) { throw; }
            catch (Exception oEx)
            {
                throw new UnexpectedProSCANException(oEx);
            }
        }
    }
    #endregion

    #endregion
}
