// Data types of the JallavioSepInterfaces service (the wsdl pattern of the proxy beside them).
namespace SEP {

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class DummyClass {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class JallavioContextBase {
        /// <summary>
        /// XmlSerializer writes the public fields of these types in declaration order. It does so
        /// for the call and for the dump that SepCall.Run makes of each request when SepSerialize
        /// is 1. Renaming or reordering a field changes the XML element names or their order.
        /// </summary>
        public string Guid;
        public string Serial;
        /// <summary>
        /// A null string field is left out of the XML. An empty string is written as an empty
        /// element, so the two are not the same.
        /// </summary>
        public string Password;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class JallavioContext : JallavioContextBase {
        /// <summary>
        /// Base-class fields are written before derived ones, so a context goes out as Guid,
        /// Serial, Password, then Environment. SepCall.Context creates it and passes it to
        /// CSEPJallavioContext.Initialize before any request uses it.
        /// </summary>
        public enumEnvironment Environment;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class JallavioLicenseBase {
        public string Serial;
        public string Licence;
        public string Password;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class JallavioLicense : JallavioLicenseBase {
        /// <summary>
        /// Enum fields are written by member name. A value that is not a member of the enum makes
        /// serialization throw, and in SepCall.Run that lands in the catch and is reported through
        /// CSEPError.
        /// </summary>
        public enumEnvironment Environment;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class Party {
        /// <summary>
        /// SepCall.Party fills these five fields from the row keys of the same names. A key missing
        /// from the row leaves the field null, and the field is then omitted from the XML.
        /// </summary>
        public string Code;
        public string Name;
        public string VatNumber;
        public string Email;
        public string SepGuid;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class Invoice {
        public string Guid;
        public string Number;
        /// <summary>
        /// DateTime is a value type, so it is always written. An unset date goes out as
        /// DateTime.MinValue rather than being left out.
        /// </summary>
        public System.DateTime Date;
        public string SellerVat;
        public string SellerName;
        public string BuyerVat;
        public string BuyerName;
        /// <summary>
        /// Decimal keeps amounts exact. Being a value type, it is always written and is 0 when
        /// unset.
        /// </summary>
        public decimal Amount;
        public enumInvoiceSubType SubType;
        /// <summary>
        /// A byte array is written as base64 text, so it grows by about a third: 3000 bytes become
        /// 4000 characters.
        /// </summary>
        public byte[] Pdf;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class JallavioInvoiceAp {
        public string Guid;
        public string Number;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class RequestBase {
        /// <summary>
        /// Every request derived from RequestBase carries this context. CSEPSuppliers.Execute gets
        /// it from SepCall.Context before it fills the Suppliers array.
        /// </summary>
        public JallavioContext Context;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class ResponseBase {
        /// <summary>
        /// SepCall.Run reads only Success. When it is false, Run passes Severity.ToString() and
        /// Message to CSEPError.SetError, so the call fails even if the other response fields are
        /// filled.
        /// </summary>
        public bool Success;
        public ResultSeverity Severity;
        public string Message;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class AccountRequest {
        /// <summary>
        /// AccountRequest does not derive from RequestBase, so it carries a JallavioLicense instead
        /// of a JallavioContext. SepCall.Run can still send it, because only TResponse is
        /// constrained.
        /// </summary>
        public JallavioLicense License;
        public string Guid;
        public string Name;
        public string VatNumber;
        public string Email;
        /// <summary>
        /// A bool field is always written and defaults to false, so a flag that is never set goes
        /// out as false.
        /// </summary>
        public bool WithAuthorized;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class AccountResponse : ResponseBase {
        public string Guid;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class AuthorizeUserRequest : RequestBase {
        /// <summary>
        /// This Serial is separate from the Serial inside the inherited Context. Both are written,
        /// the Context fields first.
        /// </summary>
        public string Serial;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class AuthorizeUserResponse : ResponseBase {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class GetActionRequest : RequestBase {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class GetActionResponse : ResponseBase {
        /// <summary>
        /// These counters are value types. If one is absent from a response it stays 0, which
        /// cannot be told apart from a real zero.
        /// </summary>
        public int NbrCredit;
        public int NbrNewInvoice;
        public int NbrCommercial;
        public int NbrAccounting;
        public int NbrProscan;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class BuyersMasterDataRequest : RequestBase {
        /// <summary>
        /// An array is written as a wrapper element named after the field, with one Party element
        /// per entry. A null array is omitted, and an empty array gives an empty wrapper.
        /// </summary>
        public Party[] Buyers;
        public bool Acknowledge;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class BuyersMasterDataResponse : ResponseBase {
        public Party[] Buyers;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class SuppliersMasterDataRequest : RequestBase {
        /// <summary>
        /// CSEPSuppliers.Execute fills this array with one Party per row of the "suppliers" table,
        /// in the order the table yields them.
        /// </summary>
        public Party[] Suppliers;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class SuppliersMasterDataResponse : ResponseBase {
        /// <summary>
        /// CSEPSuppliers.Execute does not read this value. It takes its own count from the length
        /// of the request's Suppliers array.
        /// </summary>
        public int NbrSuppliers;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class SendInvoicesRequest : RequestBase {
        /// <summary>
        /// Each Invoice embeds its Pdf as base64, so the request size grows with the number of
        /// invoices times the size of their PDFs.
        /// </summary>
        public Invoice[] Invoices;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class SendInvoicesResponse : ResponseBase {
        public string[] Guids;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class GetInvoicesRequest : RequestBase {
        public JournalType Journal;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class GetInvoicesResponse : ResponseBase {
        public Invoice[] Invoices;
        /// <summary>
        /// If this element is absent from a response, the field keeps its default of false.
        /// </summary>
        public bool LastInvoice;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class GetInvoicesAcknowledgeRequest : RequestBase {
        public string[] Guids;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class GetInvoicesAcknowledgeResponse : ResponseBase {
        public int NbrAcknowledged;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class GetInvoiceFormatRequest : RequestBase {
        public string Guid;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class GetInvoiceFormatResponse : ResponseBase {
        /// <summary>
        /// Like Invoice.Pdf, this travels as base64 text and grows by about a third.
        /// </summary>
        public byte[] Pdf;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class SetDocumentStatusRequest : RequestBase {
        public JallavioInvoiceCommercial[] Documents;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class SetDocumentStatusResponse : ResponseBase {
        public int NbrDocuments;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class GetDocumentStatusRequest : RequestBase {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class GetDocumentStatusResponse : ResponseBase {
        public JallavioInvoiceCommercial[] Documents;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class SetExtRefRequest : RequestBase {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class SetExtRefResponse : ResponseBase {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class SendDocumentsRequest : RequestBase {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class SendDocumentsResponse : ResponseBase {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class GetDocumentsRequest : RequestBase {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class GetDocumentsResponse : ResponseBase {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class GetDocumentsAcknowledgeRequest : RequestBase {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.tordara-group.com/")]
    public partial class GetDocumentsAcknowledgeResponse : ResponseBase {
    }

}
