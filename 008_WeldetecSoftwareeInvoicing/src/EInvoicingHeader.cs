/*
 * Holds the header data of one invoice or credit note as flat, settable properties whose names
 * mirror nested element paths joined by underscores, plus one method that collects tax subtotals.
 * Nearly every value, amounts and percentages included, is kept as a string, so nothing here
 * parses, rounds or checks a number or currency; callers store and read the text as it is. The
 * root namespace is derived from InvoiceTypeCode on each read, so that code must be set before the
 * namespace is used. Subtotals enter through AddLineTotalTaxSubTotal, which turns any failure into
 * the library's own exception types.
 */
using System;
using System.Collections.Generic;

using Weldetec.Software.eInvoicing.Exceptions;

namespace Weldetec.Software.eInvoicing
{
    /// <summary>
    /// Header of one invoice or credit note: document data, the two parties, payment, totals and
    /// the header tax subtotals. Text fields start as empty strings, dates at DateTime.MinValue,
    /// and the namespace fields hold the UBL 2 namespace URIs that the reader's XPath and the
    /// writer bind their prefixes to.
    /// </summary>
    public class EInvoicingHeader
    {
        #region Namespaces
        /// <summary>
        /// Default namespace of the root: the Invoice document for InvoiceTypeCode "380", the
        /// CreditNote document otherwise (the same choice the writer makes for the root name).
        /// </summary>
        public string Xmlns
        {
            // Computed on every read and has no setter, so it always follows the current
            // InvoiceTypeCode and cannot drift from it.
            get
            {
                // An exact ordinal string comparison: "380" gives the Invoice namespace, while
                // "381", " 380" or "380 " all give the CreditNote namespace. Any code other than
                // "380" counts as a credit note.
                return InvoiceTypeCode == "380" ? "urn:oasis:names:specification:ubl:schema:xsd:Invoice-2" : "urn:oasis:names:specification:ubl:schema:xsd:CreditNote-2";
            }
        }
        /// <summary>
        /// The prefixed namespaces below are plain settable strings that start at fixed defaults;
        /// unlike Xmlns, nothing here ties them to the document type.
        /// </summary>
        public string Xmlns_cac { get; set; } = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2";
        public string Xmlns_cbc { get; set; } = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2";
        public string Xmlns_ccts { get; set; } = "urn:oasis:names:specification:ubl:schema:xsd:CoreComponentParameters-2";
        public string Xmlns_cctsCN { get; set; } = "urn:un:unece:uncefact:documentation:2";
        public string Xmlns_qdt { get; set; } = "urn:oasis:names:specification:ubl:schema:xsd:QualifiedDatatypes-2";
        public string Xmlns_stat { get; set; } = "urn:oasis:names:specification:ubl:schema:xsd:DocumentStatusCode-1.0";
        public string Xmlns_udt { get; set; } = "urn:un:unece:uncefact:data:specification:UnqualifiedDataTypesSchemaModule:2";
        #endregion

        #region Properties
        /// <summary>
        /// DateTime cannot be null, so an unset date stays at DateTime.MinValue; IssueDate has no
        /// flag, so that value is the only sign that it was never set.
        /// </summary>
        public DateTime IssueDate { get; set; }
        /// <summary>True once TaxPointDate was read from a file.</summary>
        public bool InitTaxPointDate { get; set; }
        /// <summary>
        /// Read together with InitTaxPointDate, because a MinValue here cannot tell "absent" from a
        /// date that really is that early.
        /// </summary>
        public DateTime TaxPointDate { get; set; }
        /// <summary>True once PaymentMeans_PaymentDueDate was read from a file.</summary>
        public bool PaymentMeans_InitDueDate { get; set; }
        /// <summary>
        /// Like TaxPointDate, this is only meaningful when PaymentMeans_InitDueDate is true.
        /// </summary>
        public DateTime PaymentMeans_PaymentDueDate { get; set; }
        /// <summary>
        /// Has no Init flag of its own, so DateTime.MinValue is the only marker of an unset end
        /// date.
        /// </summary>
        public DateTime PaymentTerms_SettlementPeriod_EndDate { get; set; }
        /// <summary>
        /// Defaults to 0 and is set independently; nothing in this class ties it to any count of
        /// lines.
        /// </summary>
        public int LineCountNumeric { get; set; }
        /// <summary>The embedded document (PDF) written as Base64 under AdditionalDocumentReference.</summary>
        public byte[] AdditionalDocumentReferenceIDAttachment_byte { get; set; }
        /// <summary>One subtotal per tax category; filled by AddLineTotalTaxSubTotal and UpdateHeaderTaxSubTotal.</summary>
        public List<EInvoicingTaxSubTotal> ListHeaderTaxSubTotal { get; set; } = new List<EInvoicingTaxSubTotal>();

        /// <summary>
        /// Supplier and customer blocks hold the same set of fields with the same defaults, so a
        /// change to one party's fields usually needs the same change to the other.
        /// </summary>
        public string AccountingSupplierPartyEndPoint { get; set; } = String.Empty;
        /// <summary>Country code of the endpoint; the writer maps it to the schemeID through GetSchemeID.</summary>
        public string AccountingSupplierPartyEndPoint_schemeID { get; set; } = String.Empty;
        public string AccountingSupplierParty_Contact_ElectronicMail { get; set; } = String.Empty;
        public string AccountingSupplierParty_Contact_Name { get; set; } = String.Empty;
        public string AccountingSupplierParty_Contact_Telefax { get; set; } = String.Empty;
        public string AccountingSupplierParty_Contact_Telephone { get; set; } = String.Empty;
        public string AccountingSupplierParty_PartyIdentification_ID { get; set; } = String.Empty;
        public string AccountingSupplierParty_PartyName_Name { get; set; } = String.Empty;
        public string AccountingSupplierParty_PartyTaxScheme_CompanyID { get; set; } = String.Empty;
        public string AccountingSupplierParty_PartyTaxScheme_CompanyID_SchemeID { get; set; } = String.Empty;
        public string AccountingSupplierParty_PartyTaxScheme_TaxScheme_ID { get; set; } = String.Empty;
        public string AccountingSupplierParty_PostalAddress_CityName { get; set; } = String.Empty;
        public string AccountingSupplierParty_PostalAddress_CountryIdentificationCode_listID { get; set; } = String.Empty;
        public string AccountingSupplierParty_PostalAddress_CountrySubentity { get; set; } = String.Empty;
        public string AccountingSupplierParty_PostalAddress_CountrySubentityCode { get; set; } = String.Empty;
        public string AccountingSupplierParty_PostalAddress_Country_IdentificationCode { get; set; } = String.Empty;
        public string AccountingSupplierParty_PostalAddress_Country_Name { get; set; } = String.Empty;
        public string AccountingSupplierParty_PostalAddress_PostalZone { get; set; } = String.Empty;
        public string AccountingSupplierParty_PostalAddress_StreetName { get; set; } = String.Empty;

        /// <summary>
        /// Customer block; it mirrors the supplier block above field for field.
        /// </summary>
        public string AccountingCustomerPartyEndPoint { get; set; } = String.Empty;
        /// <summary>Country code of the endpoint; the writer maps it to the schemeID through GetSchemeID.</summary>
        public string AccountingCustomerPartyEndPoint_schemeID { get; set; } = String.Empty;
        public string AccountingCustomerParty_Contact_ElectronicMail { get; set; } = String.Empty;
        public string AccountingCustomerParty_Contact_Name { get; set; } = String.Empty;
        public string AccountingCustomerParty_Contact_Telefax { get; set; } = String.Empty;
        public string AccountingCustomerParty_Contact_Telephone { get; set; } = String.Empty;
        public string AccountingCustomerParty_PartyIdentification_ID { get; set; } = String.Empty;
        public string AccountingCustomerParty_PartyName_Name { get; set; } = String.Empty;
        public string AccountingCustomerParty_PartyTaxScheme_CompanyID { get; set; } = String.Empty;
        public string AccountingCustomerParty_PartyTaxScheme_CompanyID_SchemeID { get; set; } = String.Empty;
        public string AccountingCustomerParty_PartyTaxScheme_TaxScheme_ID { get; set; } = String.Empty;
        public string AccountingCustomerParty_PostalAddress_CityName { get; set; } = String.Empty;
        public string AccountingCustomerParty_PostalAddress_CountryIdentificationCode_listID { get; set; } = String.Empty;
        public string AccountingCustomerParty_PostalAddress_CountrySubentity { get; set; } = String.Empty;
        public string AccountingCustomerParty_PostalAddress_CountrySubentityCode { get; set; } = String.Empty;
        public string AccountingCustomerParty_PostalAddress_Country_IdentificationCode { get; set; } = String.Empty;
        public string AccountingCustomerParty_PostalAddress_Country_Name { get; set; } = String.Empty;
        public string AccountingCustomerParty_PostalAddress_PostalZone { get; set; } = String.Empty;
        public string AccountingCustomerParty_PostalAddress_StreetName { get; set; } = String.Empty;

        /// <summary>
        /// The remaining text fields start as String.Empty rather than null, so callers can test
        /// them with a length or equality check without a null guard; only the attachment byte
        /// array starts as null.
        /// </summary>
        public string AdditionalDocumentReferenceID { get; set; } = String.Empty;
        public string AdditionalDocumentReferenceIDOne { get; set; } = String.Empty;
        public string AdditionaldDocumentDocumentType { get; set; } = String.Empty;
        public string AdditionaldDocumentDocumentType2 { get; set; } = String.Empty;
        public string AdditionaldDocumentDocumentTypeOne { get; set; } = String.Empty;
        public string BillingReference { get; set; } = String.Empty;
        public string CustomizationID { get; set; } = String.Empty;
        public string Description { get; set; } = String.Empty;
        public string DocumentCurrencyCode { get; set; } = String.Empty;
        public string DocumentCurrencyCode_listID { get; set; } = String.Empty;
        public string Government_Bool { get; set; } = String.Empty;
        public string InvoiceTypeCode { get; set; } = String.Empty;
        public string InvoiceTypeCode_listID { get; set; } = String.Empty;
        public string JrnlDocumentID { get; set; } = String.Empty;
        /// <summary>
        /// Each amount is paired with its own currency string; the pairs are independent, so one
        /// document can hold different currency codes per total unless the caller keeps them equal.
        /// </summary>
        public string LegalMonetaryTotal_LineExtensionAmount { get; set; } = String.Empty;
        public string LegalMonetaryTotal_LineExtensionAmount_Currency { get; set; } = String.Empty;
        public string LegalMonetaryTotal_PayableAmount { get; set; } = String.Empty;
        public string LegalMonetaryTotal_PayableAmount_Currency { get; set; } = String.Empty;
        public string LegalMonetaryTotal_PrepaidAmount { get; set; } = String.Empty;
        public string LegalMonetaryTotal_PrepaidAmount_Currency { get; set; } = String.Empty;
        public string LegalMonetaryTotal_TaxExclusiveAmount { get; set; } = String.Empty;
        public string LegalMonetaryTotal_TaxExclusiveAmount_Currency { get; set; } = String.Empty;
        public string LegalMonetaryTotal_TaxInclusiveAmount { get; set; } = String.Empty;
        public string LegalMonetaryTotal_TaxInclusiveAmount_Currency { get; set; } = String.Empty;
        /// <summary>
        /// Note and Description are free text stored as is; nothing here trims them or limits their
        /// length.
        /// </summary>
        public string Note { get; set; } = String.Empty;
        public string OrderReference { get; set; } = String.Empty;
        public string PaymentMeans_InstructionID { get; set; } = String.Empty;
        public string PaymentMeans_PayeeFinancialAccount_FinancialInstitution_ID { get; set; } = String.Empty;
        public string PaymentMeans_PayeeFinancialAccount_FinancialInstitution_ID_SchemeName { get; set; } = String.Empty;
        public string PaymentMeans_PayeeFinancialAccount_FinancialInstitution_SchemeID { get; set; } = String.Empty;
        public string PaymentMeans_PayeeFinancialAccount_ID { get; set; } = String.Empty;
        public string PaymentMeans_PayeeFinancialAccount_ID_SchemeName { get; set; } = String.Empty;
        public string PaymentMeans_PayeeFinancialAccount_SchemeID { get; set; } = String.Empty;
        /// <summary>
        /// The code, list ID, list name and list URI are four separate strings; setting the code
        /// does not fill in the other three.
        /// </summary>
        public string PaymentMeans_PaymentMeansCode { get; set; } = String.Empty;
        public string PaymentMeans_PaymentMeansCode_ListID { get; set; } = String.Empty;
        public string PaymentMeans_PaymentMeansCode_ListName { get; set; } = String.Empty;
        public string PaymentMeans_PaymentMeansCode_ListURI { get; set; } = String.Empty;
        public string PaymentTerms_Amount { get; set; } = String.Empty;
        public string PaymentTerms_Amount_Currency { get; set; } = String.Empty;
        public string PaymentTerms_Note { get; set; } = String.Empty;
        /// <summary>
        /// Held as text, for example "2.00", with no check that it is a valid percentage.
        /// </summary>
        public string PaymentTerms_SettlementDiscountPercent { get; set; } = String.Empty;
        public string PrepaidPayment_PaidAmount { get; set; } = String.Empty;
        public string PrepaidPayment_PaidAmount_Currency { get; set; } = String.Empty;
        public string ProfileID { get; set; } = String.Empty;
        /// <summary>
        /// Only the total tax amount is held here; it is not computed from ListHeaderTaxSubTotal,
        /// so the caller must keep the two consistent.
        /// </summary>
        public string TaxTotal_TaxAmount { get; set; } = String.Empty;
        public string TaxTotal_TaxAmount_Currency { get; set; } = String.Empty;
        public string UblVersion { get; set; } = String.Empty;
        #endregion

        #region Methods
        /// <summary>
        /// Appends the given subtotal at the end of the list in call order, with no lookup against
        /// entries already present; a null argument is added as a null entry.
        /// </summary>
        public void AddLineTotalTaxSubTotal(EInvoicingTaxSubTotal eTaxSubTotal)
        {
            // The try block makes every failure reach the caller as one of the two eInvoicing
            // exception types.
            try
            {
                // ListHeaderTaxSubTotal has a public setter, so it can be replaced with null; Add
                // then throws NullReferenceException, which the final catch wraps.
                ListHeaderTaxSubTotal.Add(eTaxSubTotal);
            }
            catch (ExpectedeInvoicingException) { throw; }
            catch (UnexpectedeInvoicingException) { throw; }
            catch (Exception ex)
            {
                // Any other exception, for example that NullReferenceException, is wrapped with
                // the original as its cause. The two earlier catch clauses rethrow the library's
                // own exceptions unchanged so that they are not wrapped a second time.
                throw new UnexpectedeInvoicingException(ex);
            }
        }
        #endregion
    }
}
