// The part's enumerations. Values that reach the database or a combo's ValueMember keep the numbers
// the code writes (JrnlType 1 = sales, 2 = purchases; JrnlSubType 1 = invoice; SeparatorID 1 = blank
// page, 2 = barcode); zoom values are percentages.
namespace Talsatro.Software.ProSCAN
{
    /// <summary>
    /// Implicit numbering gives Unknown 0, Sales 1 and Purchases 2, so inserting a member shifts
    /// every later value.
    /// </summary>
    public enum enumDocumentBatchType { Unknown, Sales, Purchases }

    public enum enumDatabaseConnectionType { Unknown, Access, SQL }

    public enum enumFirmLookUpType { AccountNumber, InternetAddress, PhoneNumber, Special, VATNumber }

    public enum enumInvoiceLineDC { Unknown, Debit, Credit }

    /// <summary>
    /// Explicit values keep the numbers fixed even if the members are reordered.
    /// </summary>
    public enum enumInvoiceSubType { Unknown = 0, Invoice = 1, CreditNote = 2 }

    /// <summary>
    /// Sales and Purchase share the numbers 1 and 2 with enumDocumentBatchType, but converting
    /// between the two types still needs a cast.
    /// </summary>
    public enum enumInvoiceType { Invoice = 0, Sales = 1, Purchase = 2 }

    public enum enumLanguage { English, French, Dutch }

    /// <summary>
    /// Values are positional from Unknown 0, so adding a field anywhere but the end renumbers every
    /// field after it.
    /// </summary>
    public enum enumOCRField
    {
        Unknown, InvoiceNumber, InvoiceDate, InvoiceDueDate, InvoiceTotal, InvoiceSubTotal, InvoiceVATTotal,
        InvoiceComment, InvoiceVCS, CompanyName, CompanyVATNumber, CompanyWebVATNumber, CompanyAccountNumber,
        CompanyIBAN, CompanyBIC, CompanyAddress, CompanyZipCode, CompanyCity, CompanyPhoneNumber, CompanyFaxNumber,
        CompanyEmail, CompanyInternetAdress, CompanySpecialField
    }

    public enum enumProductType { Unknown, Jallavio, Light, JallavioLightPurchases, JallavioLightSales, JallavioFidNoProSCANPurchases, JallavioFidNoProSCANSales }

    public enum enumProgressProscan { Copying, Cleaning, Merging, Saving, NewOcr, Invoiceprocess, CreateInvoice }

    public enum enumProgressProscanWebService { Dalmeren, CreateBatch, SavingDb, Recreate, Invoiceprocess, CreateInvoice }

    public enum enumScanProfileSource { Unknown, FileSystem, Scanner }

    public enum enumScanProfileDocumentType { Unknown, MultiInvoiceSinglePage, SingleInvoiceMultiPage, MultiInvoiceMultiPageWithSeparator, SingleInvoiceMultiPageFlatBed }

    public enum enumScanProfileSeparatorType { Unknown = 0, BlankPage = 1, BarCode = 2, Automatic = 3, TalsatroStamp = 4 }

    /// <summary>
    /// SetTORLATIXTokenType leaves the ini protection line untouched when given Unknown.
    /// </summary>
    public enum enumTORLATIXTokenType { Unknown, File, Hardlock, Server }

    /// <summary>
    /// With a single member, every value of this type is 0.
    /// </summary>
    public enum enumTestResultType { Unknown }

    /// <summary>
    /// The fit modes use 1000 and 1001, outside the listed percentages, so the value alone tells a
    /// fit mode from a fixed zoom.
    /// </summary>
    public enum enumZoomType { Zoom25 = 25, Zoom50 = 50, Zoom75 = 75, Zoom100 = 100, Zoom150 = 150, Zoom200 = 200, ZoomFitToPage = 1000, ZoomFitToWidth = 1001 }
}

namespace Talsatro.Software.ProSCAN.Exceptions
{
    /// <summary>The exception classes by name; clsException matches on GetType().Name.</summary>
    public enum ExceptionEnum
    {
        Unknow,
        UnexpectedProSCANException,
        ExpectedScanException,
        ExpectedScanProfileException,
        ExpectedDalmerenException,
        ExpectedAbbyException,
        ExpectedThreadException,
        ExpectedParamException,
        ExpectedLicenceException,
        ExpectedProscanOcrEngineException,
        ExpectedProscanVerifException
    }
}
