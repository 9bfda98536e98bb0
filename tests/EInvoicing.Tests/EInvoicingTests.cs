/*
 * Exercises efffXML, the UBL reader and writer, against sample files in a samples folder next to
 * the test binaries. It also exercises UtilsPeppol, the access-point client, against a local
 * PeppolAccessPoint.AccessPoint started per test and disposed after it. Writer tests build
 * parameters in memory with Document, save them to a temp file through Write, and load the result
 * with XDocument or read it back with Read, so the reader and writer are checked against each
 * other. Client tests log in with fixed credentials and then check what the access point recorded:
 * uploaded files, licences and request lines.
 */
using System;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using Weldetec.Software.eInvoicing;
using Weldetec.Software.eInvoicing.Exceptions;
using Weldetec.Software.eInvoicing.External_Classes;
using Xunit;

public class EInvoicingTests
{
    static readonly string Samples = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "samples");
    /// <summary>
    /// The UBL basic and aggregate component namespaces are used to walk the written XML by cbc and
    /// cac element names.
    /// </summary>
    static readonly XNamespace Cbc = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2";
    static readonly XNamespace Cac = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2";

    // the host's client of the access point, logged in as the stand-in's user
    static UtilsPeppol Peppol(string url, string password = "secret")
    {
        var peppol = new UtilsPeppol();
        peppol.SetURL(url);
        // The login and the default password match the credentials each access point below is
        // created with; passing another password gives a client that is refused.
        peppol.SetLogin("host");
        peppol.SetPWD(password);
        return peppol;
    }

    /// <summary>
    /// Each call reads the whole file into a new stream at position 0, so a sample can be consumed
    /// more than once in a test.
    /// </summary>
    static MemoryStream Sample(string name) { return new MemoryStream(File.ReadAllBytes(Path.Combine(Samples, name))); }

    /// <summary>
    /// A new efffXML over empty parameters is used for each read, and ReadXML returns the filled
    /// parameters.
    /// </summary>
    static EInvoicingParameters Read(MemoryStream ms) { return new efffXML(new EInvoicingParameters()).ReadXML(ms); }

    /// <summary>Writes the parameters as the write verb does and returns the file's path.</summary>
    static string Write(EInvoicingParameters p)
    {
        // GetTempFileName creates an empty file that saveXml writes over; CreateXML must run first
        // to build the document that saveXml stores.
        string path = Path.GetTempFileName();
        var efff = new efffXML(p);
        efff.CreateXML();
        efff.saveXml(path);
        return path;
    }

    static EInvoicingLine Line(int id, string amount, double taxable, double tax, string category, string percent)
    {
        // Each line has quantity 1 and one tax subtotal that repeats the line's category and
        // percent.
        var line = new EInvoicingLine { ID = id, InvoicedQuantity = "1", Item_Name = "item " + id, LineExtensionAmount = amount, ClassifiedTaxCategory_ID = category, ClassifiedTaxCategory_Percent = percent };
        line.AddLineTaxSubTotal(new EInvoicingTaxSubTotal { TaxTotal_TaxSubTotal_TaxableAmount_dbl = taxable, TaxTotal_TaxSubTotal_TaxAmount_dbl = tax, TaxTotal_TaxSubTotal_TaxCategory_ID = category, TaxTotal_TaxSubTotal_Percent = percent });
        return line;
    }

    /// <summary>
    /// Builds an invoice or credit note with both parties, a PDF attachment from the samples and
    /// totals that match three lines. The government flag is passed as a string, "0" by default.
    /// </summary>
    static EInvoicingParameters Document(string typeCode, string government = "0")
    {
        var p = new EInvoicingParameters();
        p.AddHeader(new EInvoicingHeader
        {
            InvoiceTypeCode = typeCode, JrnlDocumentID = "D-1", IssueDate = new DateTime(2026, 12, 1), ProfileID = "FFF.BE", DocumentCurrencyCode = "EUR",
            Government_Bool = government, OrderReference = "PO-9", BillingReference = "INV-8",
            AdditionalDocumentReferenceID = "D-1.pdf", AdditionaldDocumentDocumentType = "CommercialInvoice", AdditionaldDocumentDocumentType2 = "Creditnote",
            AdditionalDocumentReferenceIDAttachment_byte = File.ReadAllBytes(Path.Combine(Samples, "attachment.pdf")),
            AccountingSupplierParty_PartyName_Name = "Supplier", AccountingSupplierPartyEndPoint = "0123456749", AccountingSupplierPartyEndPoint_schemeID = "BE",
            AccountingSupplierParty_PartyTaxScheme_CompanyID = "BE0123456749", AccountingSupplierParty_PartyTaxScheme_CompanyID_SchemeID = "BE",
            AccountingCustomerParty_PartyName_Name = "Customer", AccountingCustomerPartyEndPoint = "NL123456789B01", AccountingCustomerPartyEndPoint_schemeID = "NL",
            AccountingCustomerParty_PartyTaxScheme_CompanyID = "NL123456789B01", AccountingCustomerParty_PartyTaxScheme_CompanyID_SchemeID = "NL",
            LegalMonetaryTotal_TaxExclusiveAmount = "180.00", LegalMonetaryTotal_TaxInclusiveAmount = "213.30", LegalMonetaryTotal_TaxInclusiveAmount_Currency = "EUR",
        });
        // The lines give 100 + 50 + 30 = 180.00 before tax, and 180 + 21 + 10.5 + 1.8 = 213.30
        // with tax, which are the header totals. The two S lines sum to 150 taxable and 31.5 tax.
        p.AddLine(Line(1, "100.00", 100, 21, "S", "21"));
        p.AddLine(Line(2, "50.00", 50, 10.5, "S", "21"));
        p.AddLine(Line(3, "30.00", 30, 1.8, "AA", "6"));
        return p;
    }

    [Fact]
    public void RecognisesAnInvoiceAndSummarisesIt()
    {
        // IsEfff returns a summary of the file: type, supplier, date, totals, currency and whether
        // a PDF is embedded.
        eInvoicingFileType t = new efffXML(new EInvoicingParameters()).IsEfff(Sample("invoice.xml"));
        Assert.Equal(1, t.InvoiceType);
        Assert.Equal("Atelier Dupont SPRL", t.SupplierCompany);
        Assert.Equal(new DateTime(2026, 11, 30), t.IssueDate);
        Assert.Equal("250.00", t.TotalAmntVatExclusive);
        Assert.Equal("298.00", t.TotalAmntVatInclusive);
        Assert.Equal("EUR", t.CurrencyID);
        Assert.True(t.PdfIntegrated);
        // The credit note sample carries no embedded PDF.
        Assert.False(new efffXML(new EInvoicingParameters()).IsEfff(Sample("creditnote.xml")).PdfIntegrated);
    }

    [Fact]
    public void AFileThatIsNeitherInvoiceNorCreditNoteIsRefused()
    {
        Assert.Throws<ExpectedeInvoicingException>(() => new efffXML(new EInvoicingParameters()).IsEfff(Sample("order.xml")));
        // PdfIntegrated throws the same exception for the credit note sample, whose summary
        // reports no embedded PDF.
        Assert.Throws<ExpectedeInvoicingException>(() => new efffXML(new EInvoicingParameters()).PdfIntegrated(Sample("creditnote.xml")));
    }

    [Fact]
    public void ExtractsTheEmbeddedPdf()
    {
        string path = Path.GetTempFileName();
        // The returned count equals the length of the sample attachment, which the extracted file
        // must match byte for byte.
        Assert.Equal(591, new efffXML(new EInvoicingParameters()).SavePdfIntegrated(Sample("invoice.xml"), path));
        Assert.Equal(File.ReadAllBytes(Path.Combine(Samples, "attachment.pdf")), File.ReadAllBytes(path));
    }

    [Fact]
    public void ReadsAnInvoice()
    {
        EInvoicingParameters p = Read(Sample("invoice.xml"));
        EInvoicingHeader h = p.EInvoicingHeader;
        // TypeEFFF reads 0 for an invoice and 1 for a credit note.
        Assert.Equal(0, p.TypeEFFF);
        Assert.Equal("2026-0042", h.JrnlDocumentID);
        Assert.Equal("380", h.InvoiceTypeCode);
        Assert.Equal("Bakkerij Peeters NV", h.AccountingCustomerParty_PartyName_Name);
        Assert.Equal("0987654321", h.AccountingCustomerPartyEndPoint);
        Assert.Equal(new DateTime(2026, 12, 30), h.PaymentMeans_PaymentDueDate);
        Assert.Equal("48.00", h.TaxTotal_TaxAmount);
        Assert.Equal(new[] { "S 220.00 46.20", "AA 30.00 1.80" }, h.ListHeaderTaxSubTotal.Select(s => s.TaxTotal_TaxSubTotal_TaxCategory_ID + " " + s.TaxTotal_TaxSubTotal_TaxableAmount + " " + s.TaxTotal_TaxSubTotal_TaxAmount));
        Assert.Equal(new[] { "1 2 Consulting hour S", "2 5 Paper ream S", "3 3 Book AA" }, p.Lines.Select(l => l.ID + " " + l.InvoicedQuantity + " " + l.Item_Name + " " + l.ClassifiedTaxCategory_ID));
        Assert.Equal(File.ReadAllBytes(Path.Combine(Samples, "attachment.pdf")), h.AdditionalDocumentReferenceIDAttachment_byte);
    }

    [Fact]
    public void AReferenceBlockWithoutItsOwnReaderKeepsTheInvoiceNumber()
    {
        // A ContractDocumentReference with its own cbc:ID is inserted before the additional
        // reference, and the invoice number must not be replaced by that inner ID.
        string xml = File.ReadAllText(Path.Combine(Samples, "invoice.xml")).Replace("<cac:AdditionalDocumentReference>",
            "<cac:ContractDocumentReference><cbc:ID>C-7</cbc:ID></cac:ContractDocumentReference><cac:AdditionalDocumentReference>");
        Assert.Equal("2026-0042", Read(new MemoryStream(System.Text.Encoding.UTF8.GetBytes(xml))).EInvoicingHeader.JrnlDocumentID);
    }

    [Fact]
    public void ReadsACreditNote()
    {
        EInvoicingParameters p = Read(Sample("creditnote.xml"));
        Assert.Equal(1, p.TypeEFFF);
        Assert.Equal("2026-0042", p.EInvoicingHeader.BillingReference);
        Assert.Equal(new[] { "S", "AA", "Z" }, p.EInvoicingHeader.ListHeaderTaxSubTotal.Select(s => s.TaxTotal_TaxSubTotal_TaxCategory_ID));
        Assert.Equal(new[] { "5 20.00 4.20", "4 40.00 2.40", "1 15.00 0.00" }, p.Lines.Select(l => l.InvoicedQuantity + " " + l.LineExtensionAmount + " " + l.TaxTotal_TaxAmount));
    }

    [Fact]
    public void AnInvoiceReadAndWrittenBackKeepsItsPdfAndVatSubtotals()
    {
        // Read, write, then read again: the PDF and the per-category VAT subtotals must survive
        // the round trip unchanged.
        EInvoicingParameters back = Read(new MemoryStream(File.ReadAllBytes(Write(Read(Sample("invoice.xml"))))));
        Assert.Equal(File.ReadAllBytes(Path.Combine(Samples, "attachment.pdf")), back.EInvoicingHeader.AdditionalDocumentReferenceIDAttachment_byte);
        Assert.Equal(new[] { "S 220.00 46.20", "AA 30.00 1.80" }, back.EInvoicingHeader.ListHeaderTaxSubTotal.Select(s => s.TaxTotal_TaxSubTotal_TaxCategory_ID + " " + s.TaxTotal_TaxSubTotal_TaxableAmount + " " + s.TaxTotal_TaxSubTotal_TaxAmount));
    }

    [Fact]
    public void WritesAnInvoiceAndACreditNoteAndReadsThemBack()
    {
        string invoice = Write(Document("380"));
        string credit = Write(Document("381"));
        byte[] bytes = File.ReadAllBytes(invoice);
        // The written file starts with the UTF-8 byte order mark followed directly by '<', so
        // nothing precedes the root markup.
        Assert.Equal(new byte[] { 0xEF, 0xBB, 0xBF, (byte)'<' }, bytes.Take(4));
        EInvoicingParameters p = Read(new MemoryStream(bytes));
        Assert.Equal("D-1", p.EInvoicingHeader.JrnlDocumentID);
        Assert.Equal("213.30", p.EInvoicingHeader.LegalMonetaryTotal_TaxInclusiveAmount);
        Assert.Equal(3, p.Lines.Count);
        Assert.Equal(591, p.EInvoicingHeader.AdditionalDocumentReferenceIDAttachment_byte.Length);
        EInvoicingParameters c = Read(new MemoryStream(File.ReadAllBytes(credit)));
        Assert.Equal(new[] { "100.00", "50.00", "30.00" }, c.Lines.Select(l => l.LineExtensionAmount));
        Assert.Equal("Creditnote", c.EInvoicingHeader.AdditionaldDocumentDocumentType2);
        // The written credit note embeds the attachment, unlike the credit note sample.
        Assert.True(new efffXML(new EInvoicingParameters()).IsEfff(new MemoryStream(File.ReadAllBytes(credit))).PdfIntegrated);
    }

    [Fact]
    public void HeaderTaxSubtotalsAreSummedByCategory()
    {
        XElement taxTotal = XDocument.Load(Write(Document("380"))).Root.Element(Cac + "TaxTotal");
        // Header subtotals are summed per category: S gives 100 + 50 = 150.00 taxable and 21 +
        // 10.5 = 31.50 tax, and AA stays 30.00 and 1.80.
        Assert.Equal(new[] { "S 150.00 31.50", "AA 30.00 1.80" }, taxTotal.Elements(Cac + "TaxSubtotal").Select(s =>
            s.Element(Cac + "TaxCategory").Element(Cbc + "ID").Value + " " + s.Element(Cbc + "TaxableAmount").Value + " " + s.Element(Cbc + "TaxAmount").Value));
    }

    [Fact]
    public void SchemeIdFollowsTheCountry()
    {
        var efff = new efffXML(new EInvoicingParameters());
        // GetSchemeID maps a country to its endpoint scheme, with US falling back to BE:CBE.
        // GetSchemeIDBE gives the VAT scheme, with US falling back to BE:VAT.
        Assert.Equal(new[] { "BE:CBE", "NL:VAT", "FR:SIRENE", "BE:CBE" }, new[] { "BE", "NL", "FR", "US" }.Select(efff.GetSchemeID));
        Assert.Equal(new[] { "BE:VAT", "NL:VAT", "BE:VAT" }, new[] { "BE", "NL", "US" }.Select(efff.GetSchemeIDBE));
        XElement root = XDocument.Load(Write(Document("380"))).Root;
        XElement supplier = root.Element(Cac + "AccountingSupplierParty").Element(Cac + "Party");
        XElement customer = root.Element(Cac + "AccountingCustomerParty").Element(Cac + "Party");
        Assert.Equal("BE:CBE", (string)supplier.Element(Cbc + "EndpointID").Attribute("schemeID"));
        Assert.Equal("BE:VAT", (string)supplier.Element(Cac + "PartyTaxScheme").Element(Cbc + "CompanyID").Attribute("schemeID"));
        // The legal entity's CompanyID is the endpoint number, not the tax scheme's BE-prefixed
        // CompanyID.
        Assert.Equal("0123456749", supplier.Element(Cac + "PartyLegalEntity").Element(Cbc + "CompanyID").Value);
        Assert.Equal("NL:VAT", (string)customer.Element(Cbc + "EndpointID").Attribute("schemeID"));
    }

    [Fact]
    public void OrderAndBillingReferencesOnlyForGovernment()
    {
        // Root children whose local name ends in Reference, except AdditionalDocumentReference,
        // are listed with their one descendant cbc:ID; Single fails if an element holds none or
        // several.
        Func<string, string, string[]> refs = (type, government) => XDocument.Load(Write(Document(type, government))).Root.Elements()
            .Where(e => e.Name.LocalName.EndsWith("Reference") && e.Name.LocalName != "AdditionalDocumentReference").Select(e => e.Name.LocalName + " " + e.Descendants(Cbc + "ID").Single().Value).ToArray();
        // A non-government credit note has no such references. A government credit note has both,
        // and a government invoice has only the order reference.
        Assert.Empty(refs("381", "0"));
        Assert.Equal(new[] { "OrderReference PO-9", "BillingReference INV-8" }, refs("381", "1"));
        Assert.Equal(new[] { "OrderReference PO-9" }, refs("380", "1"));
    }

    [Fact]
    public void TypeCode380WritesAnInvoiceAnyOtherACreditNote()
    {
        XElement invoice = XDocument.Load(Write(Document("380"))).Root;
        XElement credit = XDocument.Load(Write(Document("381"))).Root;
        Assert.Equal("{urn:oasis:names:specification:ubl:schema:xsd:Invoice-2}Invoice", invoice.Name.ToString());
        Assert.Equal("380", invoice.Element(Cbc + "InvoiceTypeCode").Value);
        Assert.Equal(3, invoice.Elements(Cac + "InvoiceLine").Count(l => l.Element(Cbc + "InvoicedQuantity") != null));
        Assert.Equal("{urn:oasis:names:specification:ubl:schema:xsd:CreditNote-2}CreditNote", credit.Name.ToString());
        // A credit note has no InvoiceTypeCode element, and its lines use CreditedQuantity where
        // invoice lines use InvoicedQuantity.
        Assert.Null(credit.Element(Cbc + "InvoiceTypeCode"));
        Assert.Equal(3, credit.Elements(Cac + "CreditNoteLine").Count(l => l.Element(Cbc + "CreditedQuantity") != null));
    }

    [Fact]
    public void PeppolChecksPresenceUploadsAndShowsTheState()
    {
        // The access point is created with the client's user and password and one registered
        // participant, which the presence checks look up.
        using (var ap = new PeppolAccessPoint.AccessPoint("host", "secret", "BE:CBE=0987654321"))
        {
            var peppol = Peppol(ap.Url);
            // The company key shows up as a [Host] suffix on every request the access point
            // records, as the last assertion checks.
            peppol.SetCompanyKey("Host");
            string licence = peppol.createLicence("factures@dupont.example");
            Assert.True(peppol.checkPresence("BE:CBE", "0987654321"));
            Assert.False(peppol.checkPresence("BE:CBE", "0111111111"));
            Assert.Equal("TRUE", peppol.uploadUBL(licence, Path.Combine(Samples, "invoice.xml")));
            // The uploaded bytes are stored unchanged under the send id the client returns.
            Assert.Equal(File.ReadAllBytes(Path.Combine(Samples, "invoice.xml")), ap.UblFiles[peppol.GetSendID()]);
            // _State is set to 2 before showAnUBL, and the sent state reads 0 afterwards. The test
            // without this assignment reads 1 for its uploaded credit note.
            peppol._State = 2;
            peppol.showAnUBL(peppol.GetSendID());
            Assert.Equal(0, peppol.GetSentState());
            // The licence's invoice_quantity reads 99 after one accepted upload.
            Assert.Equal(99, (int)ap.Licences[licence]["invoice_quantity"]);
            Assert.All(ap.Requests, r => Assert.EndsWith("[Host]", r.Key));
        }
    }

    [Fact]
    public void PeppolUploadRefusedAndWrongCredentials()
    {
        using (var ap = new PeppolAccessPoint.AccessPoint("host", "secret"))
        {
            var peppol = Peppol(ap.Url);
            string licence = peppol.createLicence("factures@dupont.example");
            // A refused upload returns the access point's message, and the send id reads "0".
            Assert.Contains("Not a UBL", peppol.uploadUBL(licence, Path.Combine(Samples, "order.xml")));
            Assert.Equal("0", peppol.GetSendID());
            Assert.Equal("TRUE", peppol.uploadUBL(licence, Path.Combine(Samples, "creditnote.xml")));
            peppol.showAnUBL(peppol.GetSendID());
            Assert.Equal(1, peppol.GetSentState());
            var stranger = Peppol(ap.Url, "wrong");
            // With the wrong password createLicence returns null instead of a licence id.
            Assert.Null(stranger.createLicence("x@example"));
        }
    }

    [Fact]
    public void PeppolUploadRefusedOnceUpdateALicenceLowersTheQuota()
    {
        using (var ap = new PeppolAccessPoint.AccessPoint("host", "secret"))
        {
            var peppol = Peppol(ap.Url);
            string licence = peppol.createLicence("factures@dupont.example");
            Assert.Equal("TRUE", peppol.uploadUBL(licence, Path.Combine(Samples, "invoice.xml")));
            // Empty email and state leave those fields as they were, and only invoice_quantity
            // becomes 0, as the final licence check shows.
            peppol.updateALicence(licence, "", "", "0");
            // With no invoices left the next upload is refused and the send id is reset to "0".
            Assert.Contains("no invoices left", peppol.uploadUBL(licence, Path.Combine(Samples, "invoice.xml")));
            Assert.Equal("0", peppol.GetSendID());
            Assert.Equal("factures@dupont.example|active|0", string.Join("|", new[] { "email", "state", "invoice_quantity" }.Select(f => ap.Licences[licence][f])));
        }
    }

    [Fact]
    public void PeppolSearchUBLSendsOnlyTheGivenFiltersAndDescendingOrderWithAMinus()
    {
        using (var ap = new PeppolAccessPoint.AccessPoint("host", "secret"))
        {
            var peppol = Peppol(ap.Url);
            // Empty filters are left out of the query. DESC becomes a minus before the ordering
            // field, while ASC sends the field name alone. The recorded request lines end with "
            // []".
            peppol.searchUBL("L1", "sent", "created_date", "DESC", "10", "20");
            peppol.searchUBL("", "not-sent", "sent_date", "ASC", "", "");
            Assert.Equal(new[] { "GET /v2/peppol/ubl/?licence_id=L1&sent_state=sent&ordering=-created_date&limit=10&offset=20 []",
                "GET /v2/peppol/ubl/?sent_state=not-sent&ordering=sent_date []" }, ap.Requests.Select(r => r.Key));
        }
    }
}
