using System;
using System.Data;
using System.Xml.XPath;
using System.Xml.Serialization;
using System.Collections.Generic;
using PELMEVEL.InvoiceLib;
using System.IO;

namespace Talsatro.Software.ProSCAN
{
    /// <summary>
    /// Details of each used firm on the invoice
    /// </summary>
    [Serializable]
    public class FirmLookUpItems
    {
        /// <summary>
        /// What kind of info are we looking for
        /// </summary>
        public enumFirmLookUpType LookUpType;
        /// <summary>
        /// was a firm found ok
        /// </summary>
        public bool FirmFound;
        /// <summary>
        /// what is the value we use to search for the firm 
        /// </summary>
        public String LookUpValue = "";

        /// <summary>
        /// default constructor used for serialization
        /// </summary>
        public FirmLookUpItems() { }
        
        /// <summary>
        /// Construct item for firm lookup
        /// </summary>
        /// <param name="enumLookUpType">enumerator on why we want the information</param>
        /// <param name="sLookUpValue">why the value we want to lookup the firm based on</param>
        public FirmLookUpItems(enumFirmLookUpType enumLookUpType, String sLookUpValue)
        {
            // FirmFound starts false for every new lookup; the caller sets it once a firm is
            // matched on LookUpValue.
            LookUpType = enumLookUpType;
            LookUpValue = sLookUpValue;
            // Reset here even though a bool field already defaults to false, so the constructor
            // alone states the starting state.
            FirmFound = false;
        }
    }

    /// <summary>
    /// Details of the invoice for sending to engine
    /// </summary>
    [Serializable]
    public class InvoiceHeader
    {
        /// <summary>
        /// Invoice Type enum value
        /// </summary>
        public enumInvoiceType oInvoiceType;
        /// <summary>
        /// Invoice Sub Type enum value
        /// </summary>
        public enumInvoiceSubType oInvoiceSubType;

        /// <summary>
        /// Invoice Date Document
        /// </summary>
        public DateTime dtDateDoc;
        /// <summary>
        /// Invoice Date Due
        /// </summary>
        public DateTime dtDateDue;

        /// <summary>
        /// Amount  VAT in Cuurency
        /// </summary>
        public Double dVatAmntCrcy;
        /// <summary>
        /// Amount Total in Currency
        /// </summary>
        public Double dAmntCrcy;
        /// <summary>
        /// Amount Base
        /// </summary>
        public Double dAmntBase;
        /// <summary>
        /// Amount Excl
        /// </summary>
        public Double dAmntExcl;

        /// <summary>
        /// Journal ID
        /// </summary>
        public String sJrnlID = ""; //Short = 8
        /// <summary>
        /// Account ID
        /// </summary>
        public String sAcctID = ""; //Long = 35
        /// <summary>
        /// Comment on the Header
        /// </summary>
        public String sCommentHeader = "";//VarChar(80)
        /// <summary>
        /// Piece no for the invoice
        /// </summary>
        public String sPiece = ""; //VarChar(32)
        /// <summary>
        /// Currency ID
        /// </summary>
        public String sCrcyID = ""; // VAR CHAR

        /// <summary>
        /// Period ID
        /// </summary>
        public int iPeriodID = -1; //Short

        /// <summary>
        /// VariableSymbol
        /// </summary>
        public string sVCS = ""; //max 10 characters

        /// <summary>
        /// Extended properties of the invoice
        /// </summary>
        public List<ExtendedProperty> lHeaderExtendedProperty = new List<ExtendedProperty>();

        /// <summary>
        /// list of invoice lines 
        /// </summary>
        public List<InvoiceLine> InvoiceLines = new List<InvoiceLine>();
    }

    /// <summary>
    /// Extra detail for the invoice lines
    /// </summary>
    [Serializable]
    public class InvoiceLine
    {
        /// <summary>
        /// Amount
        /// </summary>
        public Double dAmount;
        /// <summary>
        /// VAT Rate
        /// </summary>
        public Double dVATRate;
        /// <summary>
        /// Line DC enum value
        /// </summary>
        public enumInvoiceLineDC oLineDC;
        /// <summary>
        /// Account ID
        /// </summary>
        public String sAcctID = ""; //Long = 35
        /// <summary>
        /// VAT Code
        /// </summary>
        public String sVATCode = ""; //VARIABLE CHAR
        /// <summary>
        /// Comment for line
        /// </summary>
        public String sCommentLine = "";//VarChar(25)

        /// <summary>
        /// Extended propeties on the line 
        /// </summary>
        public List<ExtendedProperty> lLineExtendedProperty = new List<ExtendedProperty>(); 
    }

    /// <summary>
    /// Unique data for these invoices
    /// </summary>
    [Serializable]
    public class ExtendedProperty
    {
        /// <summary>
        /// What is the name of the property
        /// </summary>
        public String sName = "";

        /// <summary>
        /// To check against the type of object
        /// </summary>
        public String sType = "";

        /// <summary>
        /// Value of the property
        /// </summary>
        public Object obValue = "";
    }

    /// <summary>
    /// What is the test result
    /// </summary>
    [Serializable]
    public class TestResultSet
    {
        /// <summary>
        /// type of object we are batching through
        /// </summary>
        public enumDocumentBatchType BatchType;
        /// <summary>
        /// server to returh the dossier details
        /// </summary>
        public OcrLibDossierEventArgs DossierDetails;
        /// <summary>
        /// server to return the firm details
        /// </summary>
        public OcrLibFirmEventArgs FirmDetails;
        /// <summary>
        /// dataset for the special search format we used
        /// </summary>
        public DataSet dsSpecialSearchFormat = new DataSet();
        /// <summary>
        /// list of firms for lookups on the import
        /// </summary>
        public List<FirmLookUpItems> LookUpItems = new List<FirmLookUpItems>();
        /// <summary>
        /// header items from the invoice
        /// </summary>
        public List<TestResultSetIndex> HeaderItems = new List<TestResultSetIndex>();
        /// <summary>
        /// line items from the invoice
        /// </summary>
        public List<TestResultSetLineItem> LineItems = new List<TestResultSetLineItem>();
    }

    /// <summary>
    /// What did the line consist of
    /// </summary>
    [Serializable]
    public class TestResultSetLineItem
    {
        /// <summary>
        /// line details
        /// </summary>
        public List<TestResultSetIndex> LineItems = new List<TestResultSetIndex>();

        /// <summary>
        /// default constructor to work with xml
        /// </summary>
        public TestResultSetLineItem()
        {

        }
        /// <summary>
        /// Construct item with the given line items
        /// </summary>
        /// <param name="oLineItems">line items from the engine</param>
        public TestResultSetLineItem(List<TestResultSetIndex> oLineItems)
        {
            // The list passed in is kept as given, not copied, so later changes by the caller show
            // up in this item and a null argument leaves LineItems null.
            LineItems = oLineItems;
        }
    }

    /// <summary>
    /// Each line item setup
    /// </summary>
    [Serializable]
    public class TestResultSetIndex
    {
        /// <summary>
        /// Value of the item we are looking for
        /// </summary>
        public object oValue;
        /// <summary>
        /// what is the name of the item
        /// </summary>
        public String sIndexName = "";
        /// <summary>
        /// What is the type of the item
        /// </summary>
        public string sType = "";
        /// <summary>
        /// what is the line at
        /// </summary>
        public int iLine;

        /// <summary>
        /// Default constructor
        /// </summary>
        public TestResultSetIndex() { }
        
        /// <summary>
        /// construct the item
        /// </summary>
        /// <param name="IndexName">Name of the index item</param>
        /// <param name="Type">Type of the index item</param>
        /// <param name="Value">value of the index item</param>
        public TestResultSetIndex(string IndexName, string Type, Object Value)
        {
            // This overload leaves iLine at zero, so a header item cannot be told apart from an
            // item placed on line zero by this value alone.
            sIndexName = IndexName;
            sType = Type;
            // The value is held as object and sType carries its type name, so serializers and
            // readers must agree on the type through sType rather than the runtime type.
            oValue =  Value;
        }
        /// <summary>
        /// Construct the item with the line being on
        /// </summary>
        /// <param name="IndexName">Name of the index item</param>
        /// <param name="Type">Type of the index item</param>
        /// <param name="Value">value of the index item</param>
        /// <param name="Line">which line is the item located on</param>
        public TestResultSetIndex(string IndexName, string Type, Object Value, int Line)
        {
            // Use this overload for items that belong to an invoice line; iLine records which line
            // the value was read from.
            sIndexName = IndexName;
            sType = Type;
            oValue = Value;
            iLine = Line;
        }
    }

    /// <summary>
    /// what is the return structure from the engine
    /// </summary>
    [Serializable]
    public class TestResultSetReturn
    {
        /// <summary>
        /// Structure for invoice errors
        /// </summary>
        public List<String> InvoiceError = new List<string>();
        /// <summary>
        /// Return structure for each invoices testset
        /// </summary>
        public List<TestResultSetReturnOnInvoice> TestSetReturn = new List<TestResultSetReturnOnInvoice>();
    }

    /// <summary>
    /// Return structure for each invoice
    /// </summary>
    [Serializable]
    public class TestResultSetReturnOnInvoice
    {
        /// <summary>
        /// Count of information messages returned
        /// </summary>
        public int InformationalCount = 0;
        /// <summary>
        /// Count of warning messages returned
        /// </summary>
        public int WarningCount = 0;
        /// <summary>
        /// Count of Error messages returned
        /// </summary>
        public int ErrorCount = 0;
        /// <summary>
        /// this is the image location for the invoice just tested
        /// </summary>
        public String ImageLocation = "";
        /// <summary>
        /// Test result detail
        /// </summary>
        public List<TestResultSetReturnItem> TestSetReturn = new List<TestResultSetReturnItem>();
    }

    /// <summary>
    /// each invoice has a lost of these
    /// </summary>
    [Serializable]
    public class TestResultSetReturnItem
    {
        /// <summary>
        /// this is the item that was tested
        /// </summary>
        public int Item;

        /// <summary>
        /// Default is not known
        /// </summary>
        public enumTraceType ItemSeverity = enumTraceType.Unknown;

        /// <summary>
        /// What type of result is this
        /// </summary>
        public enumTestResultType ItemType;

        /// <summary>
        /// What is the original item on the form
        /// </summary>
        public TestResultSetIndex OriginalIndex;

        /// <summary>
        /// What did the test say item was
        /// </summary>
        public TestResultSetIndex TestIndex;

        /// <summary>
        /// What is the original line on the form
        /// </summary>
        public TestResultSetLineItem OriginalLine;

        /// <summary>
        /// What does the test say the line is
        /// </summary>
        public TestResultSetLineItem TestLine;
    }

    /// <summary>
    /// this is the return format for the file sync for autoupdate
    /// </summary>
    [Serializable]
    public class ListFileSystem
    {
        /// <summary>
        /// List of files from the system
        /// </summary>
        public List<FileSystem> ListFile = new List<FileSystem>();

    }

    /// <summary>
    /// This is used for each system component for auto update
    /// </summary>
    [Serializable]
    public class FileSystem
    {
        /// <summary>
        /// File Name
        /// </summary>
        public string sFileName = "";
        /// <summary>
        /// File Location
        /// </summary>
        public string sFileLocation = "";
        /// <summary>
        /// Major Version
        /// </summary>
        public int iMajor = 0;
        /// <summary>
        /// Minor Version
        /// </summary>
        public int iMinor = 0;
        /// <summary>
        /// Build version
        /// </summary>
        public int iBuild = 0;
        /// <summary>
        /// Private version
        /// </summary>
        public int iPrivate = 0;

        /// <summary>
        /// Construct with full version number
        /// </summary>
        public FileSystem(string FileName, string FileLocation, int Major, int Minor, int Build, int Private)
        {
            // All four version parts are taken as given with no range check; a negative part is
            // stored unchanged.
            sFileName = FileName;
            sFileLocation = FileLocation;
            iMajor = Major;
            iMinor = Minor;
            iBuild = Build;
            iPrivate = Private;
        }

        /// <summary>
        /// No version number
        /// </summary>
        public FileSystem(string FileName, string FileLocation)
        {
            sFileName = FileName;
            sFileLocation = FileLocation;            
        }        
    }

    /// <summary>
    /// This class has no members and no Serializable attribute, unlike the other types in this
    /// file.
    /// </summary>
    public class ProSCANOCRTemplate
    {
        /// <summary>
        /// An explicit public parameterless constructor, the same shape the serializable types keep
        /// for XML serialization.
        /// </summary>
        public ProSCANOCRTemplate() { }
    }
}
