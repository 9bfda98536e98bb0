/*
 * Reads and writes UBL invoice and credit-note XML, with EInvoicingParameters as the shared data
 * model. ReadXML rewinds the stream and walks it once with a forward-only XmlTextReader.
 * ReadHeaderInvoice passes each recognised block to a dedicated reader. That reader consumes input
 * up to the block's own end tag and copies texts into the header, into tax subtotals or into new
 * EInvoicingLine objects. PdfIntegrated, SavePdfIntegrated and IsEfff instead load the whole
 * stream into an XmlDocument and pick single values by XPath. CreateXML works in the other
 * direction: it writes the parameters in a fixed element order through the inherited writer XmlW,
 * using AddLines and AddTaxSubTotal for the repeated parts. Every method lets the two eInvoicing
 * exception types through unchanged and wraps any other exception.
 */
namespace Weldetec.Software.eInvoicing.External_Classes
{
    using System;
    using System.Xml;
    using System.IO;
    using Weldetec.Software.eInvoicing.Internal_Classes;
    using Weldetec.Software.eInvoicing.Exceptions;

    /// <summary>
    /// Derives from eInvoicingXML, which supplies the writer XmlW used by CreateXML, AddLines,
    /// AddTaxSubTotal and the Write helpers. The XML readers never touch XmlW. The
    /// XmlDocument-based readers never touch _eInvoiceParam either, so they can be called on any
    /// instance without disturbing the parameters it holds.
    /// </summary>
    public class efffXML : eInvoicingXML
    {
        /// <summary>
        /// The single parameter object shared by reading and writing. ReadHeaderInvoice gives it a
        /// new EInvoicingHeader, and the nested readers fill fields of that header. ReadInvoiceLine
        /// appends to its Lines collection. CreateXML and its helpers read everything back out of
        /// it. Nothing in this class reassigns the field after construction.
        /// </summary>
        private EInvoicingParameters _eInvoiceParam;

        /// <summary>
        /// Only stores the parameters; no argument is checked. A null argument is accepted here and
        /// fails later. Both ReadXML and CreateXML dereference the field, so the resulting
        /// NullReferenceException reaches their caller wrapped as UnexpectedException.
        /// </summary>
        public efffXML(EInvoicingParameters eInvoiceParam)
        {
            // The three catch clauses below follow the pattern every method in this class repeats.
            // ExpectedeInvoicingException and UnexpectedeInvoicingException are rethrown with
            // throw;, which keeps the original stack trace and type. Any other exception becomes
            // the inner exception of a new UnexpectedException.
            try
            {
                _eInvoiceParam = eInvoiceParam;
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                // Rethrowing this type as it is, instead of wrapping it, stops an error that
                // nested readers have already classified from being wrapped a second time on its
                // way up the call chain.
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Fills the parameter object from the complete document in the stream and returns it. The
        /// stream may sit at any position, because it is rewound first. The header is replaced on
        /// every call, but Lines is only appended to and nothing here clears it. Reading two
        /// documents into the same parameters therefore leaves the lines of both.
        /// </summary>
        public EInvoicingParameters ReadXML(MemoryStream bufferedStream)
        {
            try
            {
                // Go to Begin Stream
                bufferedStream.Position = 0;

                // Read XML
                XmlTextReader xmlReader = new XmlTextReader(bufferedStream);
                // With no resolver, the reader does not fetch external DTDs or entities referenced
                // by the document. It works only from the bytes already in the stream.
                xmlReader.XmlResolver = null;
                // Collect data from HEADER
                ReadHeaderInvoice(xmlReader);

                xmlReader.Close();
                // The returned reference is the field handed to the constructor. It now holds a
                // freshly built header and any lines that ReadInvoiceLine appended.
                return _eInvoiceParam;
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Decodes the embedded document through PdfIntegrated, writes it to pathFile and returns
        /// the number of bytes written. FileMode.Create creates the file or truncates an existing
        /// one of that name. If the binary-object element exists but is empty, PdfIntegrated
        /// returns null. The file has already been opened and truncated when evaluating Length on
        /// that null throws, so a zero-byte file stays behind and the caller receives
        /// UnexpectedException.
        /// </summary>
        public Int32 SavePdfIntegrated(MemoryStream bufferedStream, String pathFile)
        {
            Byte[] pdfIntegrated = null;
            try
            {
                // A missing element raises ExpectedeInvoicingException here, before the FileStream
                // is opened. In that case no file is created or truncated at pathFile.
                pdfIntegrated = PdfIntegrated(bufferedStream);
                
                // Save the file
                using (FileStream fs = new FileStream(pathFile, FileMode.Create, FileAccess.Write))
                {
                    // The whole decoded array is written in a single call starting at offset 0.
                    // The file's size therefore equals the value this method returns.
                    fs.Write(pdfIntegrated, 0, pdfIntegrated.Length);
                    fs.Close();
                }

                // The count is the decoded length: three bytes for every four base64 characters,
                // minus padding. For example, a 1,000,000-character payload without padding
                // returns 750,000.
                return pdfIntegrated.Length;
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Loads the entire document into memory and returns the decoded bytes of the first
        /// EmbeddedDocumentBinaryObject, in document order, found under any
        /// AdditionalDocumentReference/Attachment. Neither DocumentType nor mimeCode is checked, so
        /// the first attachment wins. A missing element raises ExpectedeInvoicingException. An
        /// element with empty text returns null. Text that is not valid base64 makes
        /// Convert.FromBase64String throw FormatException, which is wrapped as UnexpectedException.
        /// </summary>
        public Byte[] PdfIntegrated(MemoryStream bufferedStream)
        {
            // A fresh header is built here only to borrow its cac and cbc namespace URIs for the
            // XPath prefixes. No other member of it is used in this method.
            EInvoicingHeader eInvoiceHeader = new EInvoicingHeader();
            XmlNode xNode = null;
            Byte[] pdfIntegrated = null;
            try
            {
                // Go to Begin Stream
                bufferedStream.Position = 0;

                // Read XML
                XmlDocument xml = new XmlDocument();
                // Stops XmlDocument from resolving external DTDs or entities while it loads the
                // document.
                xml.XmlResolver = null;
                // Load reads from the current position, which is why the stream is rewound just
                // above. An empty stream or malformed XML throws XmlException, which becomes
                // UnexpectedException.
                xml.Load(bufferedStream);

                // XPath matches on namespace URIs, not on the prefixes written in the file. A
                // document that uses other prefixes for the same URIs still matches. A document
                // whose URIs differ from the header's Xmlns_cac and Xmlns_cbc values finds nothing
                // and ends in the not-found exception.
                XmlNamespaceManager ns = new XmlNamespaceManager(xml.NameTable);
                ns.AddNamespace("cac", eInvoiceHeader.Xmlns_cac);
                ns.AddNamespace("cbc", eInvoiceHeader.Xmlns_cbc);

                XmlNode rootNode = xml.DocumentElement;
                // The // axes let each step sit at any depth below the previous one, not just as a
                // direct child. SelectSingleNode returns the first match in document order and
                // ignores any later attachments.
                xNode = rootNode.SelectSingleNode("//cac:AdditionalDocumentReference//cac:Attachment//cbc:EmbeddedDocumentBinaryObject", ns);
                if (xNode != null)
                {
                    // Only the exact empty string counts as "no attachment". Any other text,
                    // including whitespace or line breaks, is passed to FromBase64String.
                    if (xNode.InnerText != String.Empty)
                        pdfIntegrated = Convert.FromBase64String(xNode.InnerText);
                }
                else
                    throw new ExpectedeInvoicingException("Node AdditionalDocumentReference not found");

                // A null result means the element was found but had empty text. The
                // missing-element case never gets here because it throws.
                return pdfIntegrated;
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Classifies a document and pulls out a short summary without touching the parameter
        /// object. The root name must contain Invoice or CreditNote, or ExpectedeInvoicingException
        /// is thrown. Each of the following is then read only if present: whether a non-empty
        /// embedded document exists, the supplier's name, the issue date, and the tax-exclusive and
        /// tax-inclusive totals with a currency. Elements that are absent leave the matching
        /// eInvoicingFileType members as the new instance set them.
        /// </summary>
        public eInvoicingFileType IsEfff(MemoryStream bufferedStream)
        {
            eInvoicingFileType fileType = new eInvoicingFileType();
            // Built only for its namespace URIs, which bind the cac and cbc prefixes used in the
            // XPath queries below.
            EInvoicingHeader eInvoiceHeader = new EInvoicingHeader();
            XmlNode xNode = null;
            try
            {
                // Go to Begin Stream
                bufferedStream.Position = 0;

                // Read XML
                XmlDocument xml = new XmlDocument();
                // External resolution is disabled here as well, so loading needs nothing beyond
                // the stream's own bytes.
                xml.XmlResolver = null;
                xml.Load(bufferedStream);

                XmlNamespaceManager ns = new XmlNamespaceManager(xml.NameTable);
                ns.AddNamespace("cac", eInvoiceHeader.Xmlns_cac);
                ns.AddNamespace("cbc", eInvoiceHeader.Xmlns_cbc);

                XmlNode rootNode = xml.DocumentElement;
                // rootNode.Name includes any prefix, and Contains is an ordinal, case-sensitive
                // substring test. A root named ubl:Invoice or ns:CreditNote passes; a lower-case
                // invoice root fails. InvoiceType is set to 1 for both root kinds, so it does not
                // tell an invoice from a credit note.
                if (rootNode.Name.Contains("Invoice") || (rootNode.Name.Contains("CreditNote")))
                    fileType.InvoiceType = 1;
                else
                    throw new ExpectedeInvoicingException("Node Invoice/CreditNote not found");
                // Only the presence of non-empty text is checked here; the content is not decoded.
                // Malformed base64 therefore still sets PdfIntegrated to true. When the element is
                // missing or empty, PdfIntegrated is not assigned at all.
                xNode = rootNode.SelectSingleNode("//cac:AdditionalDocumentReference//cac:Attachment//cbc:EmbeddedDocumentBinaryObject", ns);
                if (xNode != null)
                {
                    if (xNode.InnerText != String.Empty)
                        fileType.PdfIntegrated = true;
                }
                // Ophaling Company Naam
                xNode = rootNode.SelectSingleNode("//cac:AccountingSupplierParty//cac:Party//cac:PartyName//cbc:Name", ns);
                // The query found the first cbc:Name below AccountingSupplierParty/Party/PartyName
                // in document order. InnerText concatenates all text inside it.
                if (xNode != null)
                    fileType.SupplierCompany = xNode.InnerText;

                // Ophalen Factuurdatum
                xNode = rootNode.SelectSingleNode("//cbc:IssueDate", ns);
                // //cbc:IssueDate matches the first IssueDate anywhere in the document, not
                // necessarily a direct child of the root. Text that is not a valid XML date makes
                // XmlConvert.ToDateTime throw FormatException, which is wrapped and aborts the
                // whole check.
                if (xNode != null)
                    fileType.IssueDate = XmlConvert.ToDateTime(xNode.InnerText);

                // Bedrag zonder BTW
                xNode = rootNode.SelectSingleNode("//cac:LegalMonetaryTotal//cbc:TaxExclusiveAmount", ns);
                // Totals are kept as raw text with no numeric parsing. Whatever number format the
                // document uses reaches eInvoicingFileType unchanged.
                if (xNode != null)
                {
                    fileType.TotalAmntVatExclusive = xNode.InnerText;
                    // Attribute currencyID aflezen
                    if (xNode.Attributes.Count > 0)
                    {
                        // GetNamedItem looks up the attribute by its qualified name. An amount
                        // without currencyID leaves CurrencyID untouched.
                        XmlAttribute xmlAttrib = (XmlAttribute)xNode.Attributes.GetNamedItem("currencyID");
                        if (xmlAttrib != null)
                            fileType.CurrencyID = xmlAttrib.Value;
                    }
                }
                // Bedrag met BTW
                xNode = rootNode.SelectSingleNode("//cac:LegalMonetaryTotal//cbc:TaxInclusiveAmount", ns);
                if (xNode != null)
                {
                    fileType.TotalAmntVatInclusive = xNode.InnerText;
                    // Attribute currencyID aflezen
                    if (xNode.Attributes.Count > 0)
                    {
                        // This runs after the tax-exclusive lookup. When both totals carry
                        // currencyID, the value taken here overwrites the earlier one, so
                        // CurrencyID follows TaxInclusiveAmount whenever that element has the
                        // attribute.
                        XmlAttribute xmlAttrib = (XmlAttribute)xNode.Attributes.GetNamedItem("currencyID");
                        if (xmlAttrib != null)
                            fileType.CurrencyID = xmlAttrib.Value;
                    }
                }

                return fileType;
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Drives the whole pull parse. sElement holds the lower-cased local name of the most
        /// recent start or end tag seen by this loop, so a Text node is read according to the
        /// element it follows. Recognised blocks go to their own readers, which consume everything
        /// up to their closing tag. Text inside any other block is handled here, so a Note,
        /// Description or date nested in an unrecognised block is stored as if it belonged to the
        /// header. Only ID is guarded, by the depth test below.
        /// </summary>
        private void ReadHeaderInvoice(XmlTextReader reader)
        {
            String sElement = String.Empty;
            eInvoicingFileType fileType = new eInvoicingFileType();
            try
            {
                // The new header replaces any existing one before reading begins. Values from an
                // earlier read, or values the caller set, are lost. Fields the document does not
                // contain keep whatever a new EInvoicingHeader starts with.
                _eInvoiceParam.EInvoicingHeader = new EInvoicingHeader();
                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            // ToLower makes every later name test case-insensitive. The Substring
                            // keeps only what follows the first colon, so cbc:IssueDate becomes
                            // issuedate. A name without a prefix passes through unchanged.
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            // Each dispatched reader starts positioned on this start tag and
                            // returns after consuming its own end tag. The break that follows
                            // resumes this loop just past the whole block, so none of the block's
                            // text reaches the Text case below.
                            if (sElement.Equals("orderreference"))
                            {
                                ReadHeaderOrderReference(reader);
                                break;
                            }
                            if (sElement.Equals("billingreference"))
                            {
                                ReadHeaderBillingReference(reader);
                                break;
                            }
                            if (sElement.Equals("additionaldocumentreference"))
                            {
                                ReadHeaderAdditionalDocumentReference(reader);
                                break;
                            }
                            if (sElement.Equals("accountingsupplierparty"))
                            {
                                ReadHeaderAccountingSupplierParty(reader);
                                break;
                            }
                            if (sElement.Equals("accountingcustomerparty"))
                            {
                                ReadHeaderAccountingCustomerParty(reader);
                                break;
                            }
                            if (sElement.Equals("paymentmeans"))
                            {
                                ReadHeaderPaymentMeans(reader);
                                break;
                            }
                            if (sElement.Equals("paymentterms"))
                            {
                                ReadHeaderPaymentTerms(reader);
                                break;
                            }
                            if (sElement.Equals("prepaidpayment"))
                            {
                                ReadHeaderPrepaidPayment(reader);
                                break;
                            }
                            if (sElement.Equals("taxtotal"))
                            {
                                // Null selects the header as the target. ReadInvoiceLine calls the
                                // same method with its line instead, and ReadTaxTotal and
                                // ReadTaxSubTotal route every value they read by that argument.
                                ReadTaxTotal(reader, null);
                                break;
                            }
                            if (sElement.Equals("legalmonetarytotal"))
                            {
                                ReadHeaderLegalMonetaryTotal(reader);
                                break;
                            }
                            // Each line gets a new EInvoicingLine. ReadInvoiceLine appends it to
                            // Lines only when it reaches the closing tag, so lines are stored in
                            // document order.
                            if (sElement.Equals("invoiceline"))
                            {
                                EInvoicingLine eInvoiceLine = new EInvoicingLine();
                                ReadInvoiceLine(reader, eInvoiceLine);
                                break;
                            }
                            // Credit-note lines go through the same ReadInvoiceLine. It also
                            // recognises the creditnoteline end tag and stores CreditedQuantity in
                            // the InvoicedQuantity field.
                            if (sElement.Equals("creditnoteline"))
                            {
                                EInvoicingLine eInvoiceLine = new EInvoicingLine();
                                ReadInvoiceLine(reader, eInvoiceLine);
                                break;
                            }

                            break;
                        // With XmlTextReader's default whitespace handling, indentation between
                        // tags arrives as Whitespace nodes, not Text, so it does not overwrite
                        // fields. Text wrapped in a CDATA section arrives as a CDATA node and is
                        // not read by any of these cases.
                        case XmlNodeType.Text:
                            if (sElement.Equals("ublversionid"))
                            {
                                // Only the last text seen is kept for each header field. A
                                // repeated element overwrites the previous value without any
                                // warning.
                                _eInvoiceParam.EInvoicingHeader.UblVersion = reader.Value;
                                break;
                            }
                            if (sElement.Equals("customizationid"))
                            {
                                _eInvoiceParam.EInvoicingHeader.CustomizationID = reader.Value;
                                break;
                            }
                            if (sElement.Equals("profileid"))
                            {
                                _eInvoiceParam.EInvoicingHeader.ProfileID = reader.Value;
                                // StartsWith is applied to the raw text and is case-sensitive
                                // here. A ProfileID with leading whitespace or a lower-case fff
                                // prefix therefore gives TypeEFFF 1, the same as any other
                                // profile.
                                if (_eInvoiceParam.EInvoicingHeader.ProfileID.StartsWith("FFF"))
                                {
                                    _eInvoiceParam.TypeEFFF = 0;
                                }
                                else
                                {
                                    _eInvoiceParam.TypeEFFF = 1;
                                }

                                break;
                            }
                            if (sElement.Equals("id") && reader.Depth == 2)
                            {
                                // Only the document's own top-level ID is taken: its text sits
                                // at depth 2, under the root. IDs inside blocks, with or without
                                // a reader of their own, are deeper.
                                _eInvoiceParam.EInvoicingHeader.JrnlDocumentID = reader.Value;
                                break;
                            }
                            if (sElement.Equals("issuedate"))
                            {
                                // XmlConvert.ToDateTime throws FormatException on text that is not
                                // a valid XML date. That aborts the whole read, and the caller
                                // gets it as UnexpectedException.
                                _eInvoiceParam.EInvoicingHeader.IssueDate = XmlConvert.ToDateTime(reader.Value);
                                break;
                            }
                            if (sElement.Equals("invoicetypecode"))
                            {
                                _eInvoiceParam.EInvoicingHeader.InvoiceTypeCode = reader.Value;
                                break;
                            }
                            // A Note nested in a block that has no reader of its own also lands
                            // here. With several notes, the last one in document order wins.
                            if (sElement.Equals("note"))
                            {
                                _eInvoiceParam.EInvoicingHeader.Note = reader.Value;
                                break;
                            }
                            if (sElement.Equals("taxpointdate"))
                            {
                                // InitTaxPointDate records that the document supplied a tax point
                                // date. CreateXML does not consult this flag; it writes
                                // TaxPointDate in every case.
                                _eInvoiceParam.EInvoicingHeader.InitTaxPointDate = true;
                                _eInvoiceParam.EInvoicingHeader.TaxPointDate = XmlConvert.ToDateTime(reader.Value);
                                break;
                            }
                            if (sElement.Equals("documentcurrencycode"))
                            {
                                _eInvoiceParam.EInvoicingHeader.DocumentCurrencyCode = reader.Value;
                                break;
                            }
                            if (sElement.Equals("linecountnumeric"))
                            {
                                // XmlConvert.ToInt32 accepts only an optionally signed integer. A
                                // value such as 3.0 or an empty text throws, and the whole read
                                // fails with UnexpectedException.
                                _eInvoiceParam.EInvoicingHeader.LineCountNumeric = XmlConvert.ToInt32(reader.Value);
                                break;
                            }
                            if (sElement.Equals("description"))
                            {
                                _eInvoiceParam.EInvoicingHeader.Description = reader.Value;
                                break;
                            }
                            break;
                        // Processing instructions, comments and the XML declaration carry no data
                        // for the parameters and are simply passed over. The same holds for the
                        // remaining node kinds listed below.
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        // End tags update sElement as well. Stray text after a closing tag is
                        // therefore matched against that closing name, not against the enclosing
                        // element.
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            // Only an end tag named invoice returns early. For a CreditNote root
                            // the loop runs on until Read reports end of input, which leaves the
                            // parameters in the same state.
                            if (sElement.Equals("invoice"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Called with the reader on the OrderReference start tag. Stores the text of its ID child
        /// as OrderReference and returns once its own end tag has been read. An ID at any depth
        /// inside the block matches, and a later one overwrites an earlier one.
        /// </summary>
        private void ReadHeaderOrderReference(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                // A self-closing element such as <cac:OrderReference/> produces no EndElement
                // node. Without this return, the loop would read on into the following siblings
                // until some other orderreference end tag, or the end of the document, and swallow
                // data meant for the caller.
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("id"))
                            {
                                _eInvoiceParam.EInvoicingHeader.OrderReference = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            // The local name is what gets compared. The method therefore stops at
                            // the first end tag named orderreference, which is its own as long as
                            // no element with that name is nested inside.
                            if (sElement.Equals("orderreference"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Reads a BillingReference block only through its InvoiceDocumentReference child. The Text
        /// case here stores nothing, so any other text directly inside the block is skipped.
        /// </summary>
        private void ReadHeaderBillingReference(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                // As in every nested reader, a self-closing block returns at once so the loop
                // cannot run past it into the caller's siblings.
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            // The nested reader consumes the InvoiceDocumentReference block up to
                            // its own end tag, so its ID never reaches the text handling of this
                            // method or of ReadHeaderInvoice.
                            if (sElement.Equals("invoicedocumentreference"))
                            {
                                ReadHeaderInvoiceDocumentReference(reader);
                                break;
                            }
                            break;
                        case XmlNodeType.Text:
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("billingreference"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Stores the text of the ID child as BillingReference. CreateXML writes this value back
        /// under BillingReference/InvoiceDocumentReference, but only for credit notes when
        /// Government_Bool is "1".
        /// </summary>
        private void ReadHeaderInvoiceDocumentReference(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            break;
                        case XmlNodeType.Text:
                            // Any ID at any depth within InvoiceDocumentReference matches. With
                            // several of them, the last one wins.
                            if (sElement.Equals("id"))
                            {
                                _eInvoiceParam.EInvoicingHeader.BillingReference = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("invoicedocumentreference"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Collects the ID and DocumentType of one AdditionalDocumentReference into locals. They
        /// are committed to the header only after the end tag, and only when DocumentType is
        /// exactly CommercialInvoice or exactly Creditnote (ordinal, case-sensitive). The
        /// Attachment, by contrast, is stored by its own reader as soon as it is met, whatever the
        /// DocumentType turns out to be.
        /// </summary>
        private void ReadHeaderAdditionalDocumentReference(XmlTextReader reader)
        {
            String sElement = String.Empty;
            String id = String.Empty;
            String documentType = String.Empty;
            // endReached takes the place of the early return used by the other readers. That way
            // the commit code after the loop still runs once the block's end tag has been read.
            bool endReached = false;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                // Checking endReached before calling Read means no node after the end tag is
                // consumed. The caller's loop continues with the next node in sequence.
                while (!endReached && reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("attachment"))
                            {
                                // The attachment reader consumes everything up to the Attachment
                                // end tag. Texts inside the attachment can never be taken as this
                                // block's ID or DocumentType.
                                ReadHeaderAdditionalDocumentReferenceAttachment(reader);
                                break;
                            }
                            break;
                        case XmlNodeType.Text:
                            // This is the reference's own ID. It is held only in the local id
                            // until the DocumentType test below decides whether it is kept.
                            if (sElement.Equals("id"))
                            {
                                id = reader.Value;
                                break;
                            }
                            if (sElement.Equals("documenttype"))
                            {
                                documentType = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("additionaldocumentreference"))
                                endReached = true;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
                // Example: a document has two references, the first typed CommercialInvoice with
                // ID A, the second typed Creditnote with ID B. AdditionalDocumentReferenceID ends
                // as B. AdditionaldDocumentDocumentType keeps CommercialInvoice, and
                // AdditionaldDocumentDocumentType2 becomes Creditnote. A reference of any other
                // type, or with no DocumentType, changes none of these fields.
                if (documentType == "CommercialInvoice")
                {
                    _eInvoiceParam.EInvoicingHeader.AdditionalDocumentReferenceID = id;
                    _eInvoiceParam.EInvoicingHeader.AdditionaldDocumentDocumentType = documentType;
                }
                // This is a separate if, not an else, but the two strings differ, so at most one
                // branch runs per reference. Both branches write the same ID field, so the last
                // committed reference determines it.
                if (documentType == "Creditnote")
                {
                    _eInvoiceParam.EInvoicingHeader.AdditionalDocumentReferenceID = id;
                    _eInvoiceParam.EInvoicingHeader.AdditionaldDocumentDocumentType2 = documentType;
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Decodes the base64 text of EmbeddedDocumentBinaryObject directly into
        /// AdditionalDocumentReferenceIDAttachment_byte, replacing any array stored earlier. Other
        /// children of Attachment are skipped. An empty binary-object element produces no Text
        /// node, so the previous array stays.
        /// </summary>
        private void ReadHeaderAdditionalDocumentReferenceAttachment(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("embeddeddocumentbinaryobject"))
                            {
                                // The buffer is sized by character count. That is always large
                                // enough, because base64 turns four characters into at most three
                                // bytes. For example, 8 characters allocate 8 bytes and decode to
                                // at most 6.
                                int i = reader.Value.Length;
                                _eInvoiceParam.EInvoicingHeader.AdditionalDocumentReferenceIDAttachment_byte = new Byte[i];
                                // ReadContentAsBase64 moves the reader past the text it consumes.
                                // The bytes are copied into the buffer from index 0, and the array
                                // is then cut to the number of bytes decoded.
                                Byte[] attachment = _eInvoiceParam.EInvoicingHeader.AdditionalDocumentReferenceIDAttachment_byte;
                                Array.Resize(ref attachment, reader.ReadContentAsBase64(attachment, 0, attachment.Length));
                                _eInvoiceParam.EInvoicingHeader.AdditionalDocumentReferenceIDAttachment_byte = attachment;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("attachment"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Skips everything in AccountingSupplierParty except its Party child, which
        /// ReadHeaderAccountingSupplierPartyParty reads. All supplier fields therefore come from
        /// inside Party.
        /// </summary>
        private void ReadHeaderAccountingSupplierParty(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            // Handing Party to its own reader means the names, IDs and addresses
                            // inside it are stored only under the AccountingSupplierParty_ fields,
                            // never under the header-level fields used by ReadHeaderInvoice.
                            if (sElement.Equals("party"))
                            {
                                ReadHeaderAccountingSupplierPartyParty(reader);
                                break;
                            }
                            break;
                        case XmlNodeType.Text:
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("accountingsupplierparty"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Sends each known Party child to its own reader and ignores text directly inside Party.
        /// Document order decides the final value of
        /// AccountingSupplierParty_PartyIdentification_ID, because both the identification reader
        /// and the endpoint reader write it. Whichever of PartyIdentification and EndpointID comes
        /// later wins.
        /// </summary>
        private void ReadHeaderAccountingSupplierPartyParty(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("partyidentification"))
                            {
                                ReadHeaderAccountingSupplierPartyPartyPartyIdentification(reader);
                                break;
                            }
                            if (sElement.Equals("partyname"))
                            {
                                ReadHeaderAccountingSupplierPartyPartyPartyName(reader);
                                break;
                            }
                            if (sElement.Equals("postaladdress"))
                            {
                                ReadHeaderAccountingSupplierPartyPartyPostalAddress(reader);
                                break;
                            }
                            if (sElement.Equals("partytaxscheme"))
                            {
                                ReadHeaderAccountingSupplierPartyPartyTaxScheme(reader);
                                break;
                            }
                            if (sElement.Equals("contact"))
                            {
                                ReadHeaderAccountingSupplierPartyPartyContact(reader);
                                break;
                            }
                            // EndpointID is a leaf element. Its reader is entered on the start
                            // tag, before its text node has been read.
                            if (sElement.Equals("endpointid"))
                            {
                                ReadHeaderAccountingSupplierPartyPartyEndPointID(reader);
                                break;
                            }
                            break;
                        case XmlNodeType.Text:
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("party"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Stores the ID text as AccountingSupplierParty_PartyIdentification_ID. This may replace a
        /// value that an earlier EndpointID in the same Party put there, and a later EndpointID
        /// replaces it in turn.
        /// </summary>
        private void ReadHeaderAccountingSupplierPartyPartyPartyIdentification(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("id"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PartyIdentification_ID = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("partyidentification"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Stores the Name text found inside PartyName. Name elements in other Party children are
        /// consumed by their own readers or fall on Party's empty Text case, so they cannot
        /// overwrite it.
        /// </summary>
        private void ReadHeaderAccountingSupplierPartyPartyPartyName(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("name"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PartyName_Name = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("partyname"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Copies street, city, postal zone and country-subdivision texts. Country goes to its own
        /// reader, which keeps the country's Name apart. Children with other names, such as
        /// AdditionalStreetName, do not equal any tested name after lower-casing and are ignored.
        /// </summary>
        private void ReadHeaderAccountingSupplierPartyPartyPostalAddress(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            // The Country block is consumed whole by its reader. Its
                            // IdentificationCode and Name texts never reach the street and city
                            // tests below.
                            if (sElement.Equals("country"))
                            {
                                ReadHeaderAccountingSupplierPartyPartyPostalAddressCountry(reader);
                                break;
                            }
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("streetname"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PostalAddress_StreetName = reader.Value;
                                break;
                            }
                            if (sElement.Equals("cityname"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PostalAddress_CityName = reader.Value;
                                break;
                            }
                            if (sElement.Equals("postalzone"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PostalAddress_PostalZone = reader.Value;
                                break;
                            }
                            if (sElement.Equals("countrysubentity"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PostalAddress_CountrySubentity = reader.Value;
                                break;
                            }
                            if (sElement.Equals("countrysubentitycode"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PostalAddress_CountrySubentityCode = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("postaladdress"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Stores the supplier country's IdentificationCode and Name. CreateXML writes
        /// IdentificationCode back with a listID attribute taken from a separate header field,
        /// which this reader does not fill.
        /// </summary>
        private void ReadHeaderAccountingSupplierPartyPartyPostalAddressCountry(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("identificationcode"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PostalAddress_Country_IdentificationCode = reader.Value;
                                break;
                            }
                            if (sElement.Equals("name"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PostalAddress_Country_Name = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("country"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Stores CompanyID. TaxScheme goes to its own reader, so the scheme's ID is kept apart
        /// from the company number.
        /// </summary>
        private void ReadHeaderAccountingSupplierPartyPartyTaxScheme(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("taxscheme"))
                            {
                                ReadHeaderAccountingSupplierPartyPartyTaxSchemeTaxScheme(reader);
                                break;
                            }
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("companyid"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PartyTaxScheme_CompanyID = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("partytaxscheme"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Stores the TaxScheme ID. CreateXML writes it back under PartyTaxScheme/TaxScheme, but
        /// only when the party's scheme code is neither NP nor NA.
        /// </summary>
        private void ReadHeaderAccountingSupplierPartyPartyTaxSchemeTaxScheme(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("id"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PartyTaxScheme_TaxScheme_ID = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("taxscheme"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Copies the contact's Name, Telephone, Telefax and ElectronicMail. CreateXML writes none
        /// of these four back out.
        /// </summary>
        private void ReadHeaderAccountingSupplierPartyPartyContact(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("name"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_Contact_Name = reader.Value;
                                break;
                            }
                            if (sElement.Equals("telephone"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_Contact_Telephone = reader.Value;
                                break;
                            }
                            if (sElement.Equals("telefax"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_Contact_Telefax = reader.Value;
                                break;
                            }
                            if (sElement.Equals("electronicmail"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_Contact_ElectronicMail = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("contact"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Unlike the other readers, this one takes the element name from the start tag it is
        /// called on, before reading anything. EndpointID has no child elements, so no Element
        /// event inside the loop would ever set sElement. The text is stored as the endpoint and
        /// also as the party identification ID.
        /// </summary>
        private void ReadHeaderAccountingSupplierPartyPartyEndPointID(XmlTextReader reader)
        {
            String sElement = String.Empty;
            sElement = reader.Name.ToLower();
            if (sElement.Contains(":"))
                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
            try
            {
                // A self-closing EndpointID produces no Text node and returns here. Both the
                // endpoint and the identification fields keep their previous values.
                if (reader.IsEmptyElement)
                    return;
                while (reader.Read())
                {
                    // Only Text and EndElement matter for a leaf element. Every other node kind
                    // falls through to the default case.
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Text:
                            if (sElement.Equals("endpointid"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingSupplierPartyEndPoint = reader.Value;
                                // The schemeID attribute of EndpointID is not read. When writing,
                                // CreateXML maps its schemeID from
                                // AccountingSupplierPartyEndPoint_schemeID through GetSchemeID.
                                _eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PartyIdentification_ID = reader.Value;
                            }
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("endpointid"))
                                return;
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }
        /// <summary>
        /// Mirrors the supplier-side reader for AccountingCustomerParty. Only the Party child is
        /// read, by ReadHeaderAccountingCustomerPartyParty, and all values go to the
        /// AccountingCustomerParty_ members of the header.
        /// </summary>
        private void ReadHeaderAccountingCustomerParty(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("party"))
                            {
                                ReadHeaderAccountingCustomerPartyParty(reader);
                                break;
                            }
                            break;
                        case XmlNodeType.Text:
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("accountingcustomerparty"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Same dispatch as on the supplier side. AccountingCustomerParty_PartyIdentification_ID is
        /// written by both the identification reader and the endpoint reader, so whichever of those
        /// elements comes later in Party decides its value.
        /// </summary>
        private void ReadHeaderAccountingCustomerPartyParty(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("partyidentification"))
                            {
                                ReadHeaderAccountingCustomerPartyPartyPartyIdentification(reader);
                                break;
                            }
                            if (sElement.Equals("partyname"))
                            {
                                ReadHeaderAccountingCustomerPartyPartyPartyName(reader);
                                break;
                            }
                            if (sElement.Equals("postaladdress"))
                            {
                                ReadHeaderAccountingCustomerPartyPartyPostalAddress(reader);
                                break;
                            }
                            if (sElement.Equals("partytaxscheme"))
                            {
                                ReadHeaderAccountingCustomerPartyPartyTaxScheme(reader);
                                break;
                            }
                            if (sElement.Equals("contact"))
                            {
                                ReadHeaderAccountingCustomerPartyPartyContact(reader);
                                break;
                            }
                            if (sElement.Equals("endpointid"))
                            {
                                ReadHeaderAccountingCustomerPartyPartyEndPointID(reader);
                                break;
                            }
                            break;
                        case XmlNodeType.Text:
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("party"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Stores the customer's identification ID text. As with the supplier, this field may be
        /// replaced by an EndpointID that appears later in the same Party.
        /// </summary>
        private void ReadHeaderAccountingCustomerPartyPartyPartyIdentification(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("id"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PartyIdentification_ID = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("partyidentification"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Stores the customer's PartyName/Name text. Names inside other customer blocks go to
        /// their own readers.
        /// </summary>
        private void ReadHeaderAccountingCustomerPartyPartyPartyName(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("name"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PartyName_Name = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("partyname"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Copies the customer's street, city, postal zone and subdivision texts, and passes
        /// Country on to its own reader. Any other address children are ignored.
        /// </summary>
        private void ReadHeaderAccountingCustomerPartyPartyPostalAddress(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("country"))
                            {
                                ReadHeaderAccountingCustomerPartyPartyPostalAddressCountry(reader);
                                break;
                            }
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("streetname"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PostalAddress_StreetName = reader.Value;
                                break;
                            }
                            if (sElement.Equals("cityname"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PostalAddress_CityName = reader.Value;
                                break;
                            }
                            if (sElement.Equals("postalzone"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PostalAddress_PostalZone = reader.Value;
                                break;
                            }
                            if (sElement.Equals("countrysubentity"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PostalAddress_CountrySubentity = reader.Value;
                                break;
                            }
                            if (sElement.Equals("countrysubentitycode"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PostalAddress_CountrySubentityCode = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("postaladdress"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Stores the customer country's IdentificationCode and Name. CreateXML writes only the
        /// IdentificationCode back.
        /// </summary>
        private void ReadHeaderAccountingCustomerPartyPartyPostalAddressCountry(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("identificationcode"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PostalAddress_Country_IdentificationCode = reader.Value;
                                break;
                            }
                            if (sElement.Equals("name"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PostalAddress_Country_Name = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("country"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Stores the customer's CompanyID. TaxScheme is passed to its own reader, which keeps the
        /// scheme's ID separate.
        /// </summary>
        private void ReadHeaderAccountingCustomerPartyPartyTaxScheme(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("taxscheme"))
                            {
                                ReadHeaderAccountingCustomerPartyPartyTaxSchemeTaxScheme(reader);
                                break;
                            }
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("companyid"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PartyTaxScheme_CompanyID = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("partytaxscheme"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Stores the customer's TaxScheme ID. CreateXML writes it back inside PartyTaxScheme
        /// unless the customer's scheme code is NP or NA.
        /// </summary>
        private void ReadHeaderAccountingCustomerPartyPartyTaxSchemeTaxScheme(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("id"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PartyTaxScheme_TaxScheme_ID = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("taxscheme"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Copies the customer contact's name, phone, fax and e-mail texts. The writer does not use
        /// these four fields.
        /// </summary>
        private void ReadHeaderAccountingCustomerPartyPartyContact(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("name"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_Contact_Name = reader.Value;
                                break;
                            }
                            if (sElement.Equals("telephone"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_Contact_Telephone = reader.Value;
                                break;
                            }
                            if (sElement.Equals("telefax"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_Contact_Telefax = reader.Value;
                                break;
                            }
                            if (sElement.Equals("electronicmail"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_Contact_ElectronicMail = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("contact"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Same approach as the supplier endpoint reader: the name comes from the start tag the
        /// reader is called on. The text fills both AccountingCustomerPartyEndPoint and the
        /// customer identification ID.
        /// </summary>
        private void ReadHeaderAccountingCustomerPartyPartyEndPointID(XmlTextReader reader)
        {
            String sElement = String.Empty;
            sElement = reader.Name.ToLower();
            if (sElement.Contains(":"))
                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
            try
            {
                if (reader.IsEmptyElement)
                    return;
                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Text:
                            if (sElement.Equals("endpointid"))
                            {
                                _eInvoiceParam.EInvoicingHeader.AccountingCustomerPartyEndPoint = reader.Value;
                                // This overwrites an identification ID stored earlier from
                                // PartyIdentification. A PartyIdentification coming later in Party
                                // overwrites this value in turn.
                                _eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PartyIdentification_ID = reader.Value;
                            }
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("endpointid"))
                                return;
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Reads one PaymentMeans block: the means code with its list attributes, the due date, the
        /// instruction ID and, through its own reader, the payee account. Several PaymentMeans
        /// blocks are read one after another into the same header fields, so the last block's value
        /// wins for each field it contains.
        /// </summary>
        private void ReadHeaderPaymentMeans(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            // The account block is consumed whole. Its IDs cannot be mistaken for
                            // text of the PaymentMeans block itself.
                            if (sElement.Equals("payeefinancialaccount"))
                            {
                                ReadHeaderPaymentMeansPayeeFinancialAccount(reader);
                                break;
                            }
                            // Attributes can only be read while the reader sits on the start tag,
                            // so they are taken here on the Element event; the code's text follows
                            // as a Text node. GetAttribute returns null for an absent attribute,
                            // so any of the three list fields can end up null.
                            if (reader.HasAttributes)
                            {
                                if (sElement.Equals("paymentmeanscode"))
                                {
                                    _eInvoiceParam.EInvoicingHeader.PaymentMeans_PaymentMeansCode_ListURI = reader.GetAttribute("listURI");
                                    _eInvoiceParam.EInvoicingHeader.PaymentMeans_PaymentMeansCode_ListName = reader.GetAttribute("listName");
                                    _eInvoiceParam.EInvoicingHeader.PaymentMeans_PaymentMeansCode_ListID = reader.GetAttribute("listID");
                                    break;
                                }
                            }
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("paymentmeanscode"))
                            {
                                _eInvoiceParam.EInvoicingHeader.PaymentMeans_PaymentMeansCode = reader.Value;
                                break;
                            }
                            if (sElement.Equals("paymentduedate"))
                            {
                                // PaymentMeans_InitDueDate marks that a due date came from the
                                // document. CreateXML writes PaymentDueDate whether or not this
                                // flag is set.
                                _eInvoiceParam.EInvoicingHeader.PaymentMeans_InitDueDate = true;
                                _eInvoiceParam.EInvoicingHeader.PaymentMeans_PaymentDueDate = XmlConvert.ToDateTime(reader.Value);
                                break;
                            }
                            if (sElement.Equals("instructionid"))
                            {
                                _eInvoiceParam.EInvoicingHeader.PaymentMeans_InstructionID = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("paymentmeans"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Reads the account ID text and its schemeName attribute. FinancialInstitutionBranch is
        /// handed to its own reader, which keeps the institution's ID from overwriting the account
        /// ID.
        /// </summary>
        private void ReadHeaderPaymentMeansPayeeFinancialAccount(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("financialinstitutionbranch"))
                            {
                                ReadHeaderPaymentMeansPayeeFinancialAccountFinancialInstitutionBranch(reader);
                                break;
                            }
                            // The branch check comes first. An ID element without attributes skips
                            // this block and leaves the scheme name unchanged, while its text is
                            // still stored by the Text case.
                            if (reader.HasAttributes)
                            {
                                if (sElement.Equals("id"))
                                {
                                    _eInvoiceParam.EInvoicingHeader.PaymentMeans_PayeeFinancialAccount_ID_SchemeName = reader.GetAttribute("schemeName");
                                    break;
                                }
                            }
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("id"))
                            {
                                _eInvoiceParam.EInvoicingHeader.PaymentMeans_PayeeFinancialAccount_ID = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("payeefinancialaccount"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Only passes FinancialInstitution on to its reader. Text directly inside the branch,
        /// including any ID the branch itself carries, is not stored.
        /// </summary>
        private void ReadHeaderPaymentMeansPayeeFinancialAccountFinancialInstitutionBranch(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("financialinstitution"))
                            {
                                ReadHeaderPaymentMeansPayeeFinancialAccountFinancialInstitutionBranchFinancialInstitution(reader);
                                break;
                            }
                            break;
                        case XmlNodeType.Text:
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("financialinstitutionbranch"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Stores the institution ID and its schemeName. CreateXML writes
        /// PaymentMeans_PayeeFinancialAccount_FinancialInstitution_ID back under
        /// FinancialInstitutionBranch/FinancialInstitution.
        /// </summary>
        private void ReadHeaderPaymentMeansPayeeFinancialAccountFinancialInstitutionBranchFinancialInstitution(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (reader.HasAttributes)
                            {
                                if (sElement.Equals("id"))
                                {
                                    _eInvoiceParam.EInvoicingHeader.PaymentMeans_PayeeFinancialAccount_FinancialInstitution_ID_SchemeName = reader.GetAttribute("schemeName");
                                    break;
                                }
                            }
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("id"))
                            {
                                _eInvoiceParam.EInvoicingHeader.PaymentMeans_PayeeFinancialAccount_FinancialInstitution_ID = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("financialinstitution"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }
        /// <summary>
        /// Reads the note, the settlement discount percent, the amount with its currency, and the
        /// settlement period's end date. CreateXML writes a PaymentTerms block only when
        /// PaymentTerms_SettlementDiscountPercent is not the empty string. Terms read without a
        /// discount percent are therefore not written out again.
        /// </summary>
        private void ReadHeaderPaymentTerms(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            {
                                // These extra braces only group statements. A break inside them
                                // leaves the switch, so an amount start tag with attributes never
                                // reaches the settlementperiod test, which it could not match
                                // anyway.
                                if (reader.HasAttributes)
                                {
                                    if (sElement.Equals("amount"))
                                    {
                                        _eInvoiceParam.EInvoicingHeader.PaymentTerms_Amount_Currency = reader.GetAttribute("currencyID");
                                        break;
                                    }
                                }
                            }
                            // SettlementPeriod is consumed by its own reader. Its dates cannot be
                            // taken as the terms' note or amount.
                            if (sElement.Equals("settlementperiod"))
                            {
                                ReadHeaderPaymentTermsSettlementPeriod(reader);
                                break;
                            }
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("note"))
                            {
                                _eInvoiceParam.EInvoicingHeader.PaymentTerms_Note = reader.Value;
                                break;
                            }
                            if (sElement.Equals("settlementdiscountpercent"))
                            {
                                _eInvoiceParam.EInvoicingHeader.PaymentTerms_SettlementDiscountPercent = reader.Value;
                                break;
                            }
                            if (sElement.Equals("amount"))
                            {
                                _eInvoiceParam.EInvoicingHeader.PaymentTerms_Amount = reader.Value;
                                break;
                            }

                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("paymentterms"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Parses EndDate with XmlConvert.ToDateTime. Invalid date text aborts the whole read.
        /// Other period children, such as a start date, are ignored.
        /// </summary>
        private void ReadHeaderPaymentTermsSettlementPeriod(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("enddate"))
                            {
                                _eInvoiceParam.EInvoicingHeader.PaymentTerms_SettlementPeriod_EndDate = XmlConvert.ToDateTime(reader.Value);
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("settlementperiod"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Reads PaidAmount and its currency. With several PrepaidPayment blocks, the values of the
        /// last one remain.
        /// </summary>
        private void ReadHeaderPrepaidPayment(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (reader.HasAttributes)
                            {
                                if (sElement.Equals("paidamount"))
                                {
                                    _eInvoiceParam.EInvoicingHeader.PrepaidPayment_PaidAmount_Currency = reader.GetAttribute("currencyID");
                                    break;
                                }
                            }
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("paidamount"))
                            {
                                _eInvoiceParam.EInvoicingHeader.PrepaidPayment_PaidAmount = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("prepaidpayment"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Reads one TaxTotal, for the header when eInvoiceLine is null and for that line
        /// otherwise. The total TaxAmount comes from the direct TaxAmount child. Each TaxSubtotal
        /// goes to ReadTaxSubTotal with a new subtotal object, and that reader consumes the
        /// subtotal's own TaxAmount, so it cannot overwrite the total.
        /// </summary>
        private void ReadTaxTotal(XmlTextReader reader, EInvoicingLine eInvoiceLine)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            // Because names are lower-cased, both the TaxSubtotal spelling that
                            // AddTaxSubTotal writes and a TaxSubTotal spelling match here.
                            if (sElement.Equals("taxsubtotal"))
                            {
                                EInvoicingTaxSubTotal eTaxSubTotal = new EInvoicingTaxSubTotal();
                                // The line reference is passed on so that ReadTaxSubTotal attaches
                                // the finished subtotal to the same owner this total belongs to.
                                ReadTaxSubTotal(reader, eTaxSubTotal, eInvoiceLine);
                                break;
                            }
                            if (reader.HasAttributes)
                            {
                                if (sElement.Equals("taxamount"))
                                {
                                    // The currency goes to the header or to the line by the same
                                    // null test used for the amount text below. A header total and
                                    // a line total are never mixed.
                                    if (eInvoiceLine == null)
                                        _eInvoiceParam.EInvoicingHeader.TaxTotal_TaxAmount_Currency = reader.GetAttribute("currencyID");
                                    else
                                        eInvoiceLine.TaxTotal_TaxAmount_Currency = reader.GetAttribute("currencyID");
                                    break;
                                }
                            }
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("taxamount"))
                            {
                                if (eInvoiceLine == null)
                                    _eInvoiceParam.EInvoicingHeader.TaxTotal_TaxAmount = reader.Value;
                                else
                                    eInvoiceLine.TaxTotal_TaxAmount = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("taxtotal"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Fills one subtotal and attaches it to its owner only at the TaxSubtotal end tag. With
        /// eInvoiceLine null it goes to the header through AddLineTotalTaxSubTotal, otherwise to
        /// the line through AddLineTaxSubTotal. A self-closing subtotal returns at once and is not
        /// attached. If input ends before the end tag, the subtotal is dropped.
        /// </summary>
        private void ReadTaxSubTotal(XmlTextReader reader, EInvoicingTaxSubTotal eTaxSubTotal, EInvoicingLine eInvoiceLine)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("taxcategory"))
                            {
                                // TaxCategory is consumed by its own reader. The category's ID,
                                // Name and scheme ID cannot be mistaken for amounts of this
                                // subtotal.
                                ReadTaxSubTotalTaxCategory(reader, eTaxSubTotal);
                                break;
                            }
                            if (reader.HasAttributes)
                            {
                                if (sElement.Equals("taxableamount"))
                                {
                                    // The TaxableAmount currency is taken only while reading a
                                    // header subtotal. The TaxAmount currency below is taken for
                                    // both owners.
                                    if (eInvoiceLine == null)
                                        eTaxSubTotal.TaxTotal_TaxSubTotal_TaxableAmount_Currency = reader.GetAttribute("currencyID");
                                    break;
                                }
                                if (sElement.Equals("taxamount"))
                                {
                                    eTaxSubTotal.TaxTotal_TaxSubTotal_TaxAmount_Currency = reader.GetAttribute("currencyID");
                                    break;
                                }
                            }
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("taxableamount"))
                            {
                                eTaxSubTotal.TaxTotal_TaxSubTotal_TaxableAmount_dbl = XmlConvert.ToDouble(reader.Value);
                                break;
                            }
                            if (sElement.Equals("taxamount"))
                            {
                                eTaxSubTotal.TaxTotal_TaxSubTotal_TaxAmount_dbl = XmlConvert.ToDouble(reader.Value);
                                break;
                            }
                            if (sElement.Equals("percent"))
                            {	
                                // Percent can also be set inside TaxCategory by
                                // ReadTaxSubTotalTaxCategory. Whichever of the two comes later in
                                // the document is kept.
                                eTaxSubTotal.TaxTotal_TaxSubTotal_Percent = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("taxsubtotal"))
                            {
                                // The owner is chosen by the same null test as in ReadTaxTotal,
                                // since the line passed here is the one ReadTaxTotal received.
                                if (eInvoiceLine == null)
                                    _eInvoiceParam.EInvoicingHeader.AddLineTotalTaxSubTotal(eTaxSubTotal);
                                else
                                    eInvoiceLine.AddLineTaxSubTotal(eTaxSubTotal);
                                return;
                            }
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Fills the given subtotal with the category ID and its schemeName and schemeID
        /// attributes, plus Name, TaxExemptionReason and Percent. TaxScheme goes to its own reader.
        /// For example, a category ID S followed by a scheme ID VAT leaves TaxCategory_ID as S and
        /// TaxCategory_TaxScheme_ID as VAT.
        /// </summary>
        private void ReadTaxSubTotalTaxCategory(XmlTextReader reader, EInvoicingTaxSubTotal eTaxSubTotal)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("taxscheme"))
                            {
                                ReadTaxSubTotalTaxCategoryTaxScheme(reader, eTaxSubTotal);
                                break;
                            }
                            if (reader.HasAttributes)
                            {
                                if (sElement.Equals("id"))
                                {
                                    eTaxSubTotal.TaxTotal_TaxSubTotal_TaxCategory_ID_SchemeName = reader.GetAttribute("schemeName");
                                    // Both attributes are read from the same start tag. Either one
                                    // is null when the document omits it. AddTaxSubTotal later
                                    // writes the schemeID value back as the category ID's
                                    // attribute.
                                    eTaxSubTotal.TaxTotal_TaxSubTotal_TaxCategory_ID_SchemeID = reader.GetAttribute("schemeID");
                                    break;
                                }
                            }
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("id"))
                            {
                                eTaxSubTotal.TaxTotal_TaxSubTotal_TaxCategory_ID = reader.Value;
                                break;
                            }
                            if (sElement.Equals("name"))
                            {
                                eTaxSubTotal.TaxTotal_TaxSubTotal_TaxCategory_Name = reader.Value;
                                break;
                            }
                            if (sElement.Equals("taxexemptionreason"))
                            {
                                eTaxSubTotal.TaxTotal_TaxSubTotal_TaxCategory_TaxExemptionReason = reader.Value;
                                break;
                            }
                            if (sElement.Equals("percent"))
                            {
                                eTaxSubTotal.TaxTotal_TaxSubTotal_Percent = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("taxcategory"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Stores the TaxScheme ID of a subtotal's category in that same subtotal object. Nothing
        /// else inside TaxScheme is kept.
        /// </summary>
        private void ReadTaxSubTotalTaxCategoryTaxScheme(XmlTextReader reader, EInvoicingTaxSubTotal eTaxSubTotal)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("id"))
                            {
                                eTaxSubTotal.TaxTotal_TaxSubTotal_TaxCategory_TaxScheme_ID = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("taxscheme"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Reads the five monetary totals as raw text, together with each one's currencyID
        /// attribute. The text is not parsed, so any number format is kept as written. Other
        /// children, such as allowance or charge totals, match none of the names and are ignored.
        /// </summary>
        private void ReadHeaderLegalMonetaryTotal(XmlTextReader reader)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            {
                                // As in the other readers, attributes are taken from the start
                                // tag. An amount without attributes skips this block, and its
                                // currency field keeps its previous value.
                                if (reader.HasAttributes)
                                {
                                    if (sElement.Equals("lineextensionamount"))
                                    {
                                        _eInvoiceParam.EInvoicingHeader.LegalMonetaryTotal_LineExtensionAmount_Currency = reader.GetAttribute("currencyID");
                                        break;
                                    }
                                    if (sElement.Equals("taxexclusiveamount"))
                                    {
                                        _eInvoiceParam.EInvoicingHeader.LegalMonetaryTotal_TaxExclusiveAmount_Currency = reader.GetAttribute("currencyID");
                                        break;
                                    }
                                    if (sElement.Equals("taxinclusiveamount"))
                                    {
                                        _eInvoiceParam.EInvoicingHeader.LegalMonetaryTotal_TaxInclusiveAmount_Currency = reader.GetAttribute("currencyID");
                                        break;
                                    }
                                    if (sElement.Equals("prepaidamount"))
                                    {
                                        _eInvoiceParam.EInvoicingHeader.LegalMonetaryTotal_PrepaidAmount_Currency = reader.GetAttribute("currencyID");
                                        break;
                                    }
                                    if (sElement.Equals("payableamount"))
                                    {
                                        _eInvoiceParam.EInvoicingHeader.LegalMonetaryTotal_PayableAmount_Currency = reader.GetAttribute("currencyID");
                                        break;
                                    }
                                }
                            }
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("lineextensionamount"))
                            {
                                _eInvoiceParam.EInvoicingHeader.LegalMonetaryTotal_LineExtensionAmount = reader.Value;
                                break;
                            }
                            if (sElement.Equals("taxexclusiveamount"))
                            {
                                _eInvoiceParam.EInvoicingHeader.LegalMonetaryTotal_TaxExclusiveAmount = reader.Value;
                                break;
                            }
                            if (sElement.Equals("taxinclusiveamount"))
                            {
                                _eInvoiceParam.EInvoicingHeader.LegalMonetaryTotal_TaxInclusiveAmount = reader.Value;
                                break;
                            }
                            if (sElement.Equals("prepaidamount"))
                            {
                                _eInvoiceParam.EInvoicingHeader.LegalMonetaryTotal_PrepaidAmount = reader.Value;
                                break;
                            }
                            if (sElement.Equals("payableamount"))
                            {
                                _eInvoiceParam.EInvoicingHeader.LegalMonetaryTotal_PayableAmount = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("legalmonetarytotal"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Reads one InvoiceLine or CreditNoteLine into line and adds it to _eInvoiceParam.Lines
        /// when the line's end tag arrives. The line's TaxTotal, Item and Price go to their own
        /// readers, which consume the IDs, names and amounts inside them. An ID, Note or quantity
        /// nested in any other block of the line still reaches this method's text handling.
        /// </summary>
        private void ReadInvoiceLine(XmlTextReader reader, EInvoicingLine line)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("taxtotal"))
                            {
                                // Passing the line sends TaxAmount and every subtotal of this
                                // TaxTotal to the line instead of the header.
                                ReadTaxTotal(reader, line);
                                break;
                            }
                            if (sElement.Equals("item"))
                            {
                                ReadLineItem(reader, line);
                                break;
                            }
                            if (sElement.Equals("price"))
                            {
                                ReadLinePrice(reader, line);
                                break;
                            }
                            if (reader.HasAttributes)
                            { 

                                if (sElement.Equals("lineextensionamount"))
                                {
                                    line.LineExtensionAmount_Currency = reader.GetAttribute("currencyID");
                                    break;
                                }
                            }
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("id"))
                            {
                                // Line IDs must be integers. XmlConvert.ToInt32 throws on text
                                // such as A1, and the whole read fails with UnexpectedException.
                                line.ID = XmlConvert.ToInt32(reader.Value);
                                break;
                            }
                            if (sElement.Equals("note"))
                            {
                                line.Note = reader.Value;
                                break;
                            }
                            if (sElement.Equals("invoicedquantity"))
                            {
                                line.InvoicedQuantity = reader.Value;
                                break;
                            }
                            // CreditedQuantity shares the InvoicedQuantity field. AddLines writes
                            // it back under the element name chosen by InvoiceTypeCode, not by the
                            // name it was read from.
                            if (sElement.Equals("creditedquantity"))
                            {
                                line.InvoicedQuantity = reader.Value;
                                break;
                            }
                            if (sElement.Equals("lineextensionamount"))
                            {
                                line.LineExtensionAmount = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            // Either end-tag name closes a line, whatever start tag opened it. A
                            // self-closing line element already returned at the empty check and
                            // was not added.
                            if (sElement.Equals("invoiceline") || (sElement.Equals("creditnoteline")))
                            {
                                _eInvoiceParam.Lines.Add(line);
                                return;
                            }
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Reads the item's Name, Description and AdditionalInformation. The seller identification
        /// and the classified tax category go to their own readers, which keep their ID and Name
        /// texts from overwriting Item_Name.
        /// </summary>
        private void ReadLineItem(XmlTextReader reader, EInvoicingLine line)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("sellersitemidentification"))
                            {
                                ReadLineItemSellersItemIdentification(reader, line);
                                break;
                            }
                            if (sElement.Equals("classifiedtaxcategory"))
                            {
                                ReadLineItemClassifiedTaxCategory(reader, line);
                                break;
                            }
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("description"))
                            {
                                line.Item_Description = reader.Value;
                                break;
                            }
                            if (sElement.Equals("name"))
                            {
                                line.Item_Name = reader.Value;
                                break;
                            }
                            if (sElement.Equals("additionalinformation"))
                            {
                                line.Item_AdditionalInformation = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("item"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Stores the seller's item ID for the line. AddLines does not write this field.
        /// </summary>
        private void ReadLineItemSellersItemIdentification(XmlTextReader reader, EInvoicingLine line)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("id"))
                            {
                                line.Item_SellersItemIdentification_ID = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("sellersitemidentification"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Stores the TaxScheme ID of the item's classified tax category.
        /// ReadLineItemClassifiedTaxCategory calls this reader so that the scheme's ID stays
        /// separate from the category's own ID.
        /// </summary>
        private void ReadLineItemClassifiedTaxCategoryTaxScheme(XmlTextReader reader, EInvoicingLine line)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("id"))
                            {
                                line.ClassifiedTaxCategory_TaxScheme_ID = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("taxscheme"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Reads the item's category ID, Name and Percent into the line. AddLines writes them back
        /// under Item/ClassifiedTaxCategory, with a schemeID attribute taken from
        /// ClassifiedTaxCategory_ID_SchemeID, a field this reader does not fill.
        /// </summary>
        private void ReadLineItemClassifiedTaxCategory(XmlTextReader reader, EInvoicingLine line)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("taxscheme"))
                            {
                                ReadLineItemClassifiedTaxCategoryTaxScheme(reader, line);
                                break;
                            }
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("id"))
                            {
                                line.ClassifiedTaxCategory_ID = reader.Value;
                                break;
                            }
                            if (sElement.Equals("name"))
                            {
                                line.ClassifiedTaxCategory_Name = reader.Value;
                                break;
                            }
                            if (sElement.Equals("percent"))
                            {
                                line.ClassifiedTaxCategory_Percent = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("classifiedtaxcategory"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }
        /// <summary>
        /// Reads PriceAmount with its currency and the BaseQuantity text. The BaseQuantity text
        /// goes into Price_PriceAmount_BaseQuantity; its attributes are not read.
        /// </summary>
        private void ReadLinePrice(XmlTextReader reader, EInvoicingLine line)
        {
            String sElement = String.Empty;
            try
            {
                if (reader.IsEmptyElement)
                    return;

                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (reader.HasAttributes)
                            {
                                if (sElement.Equals("priceamount"))
                                {
                                    line.Price_PriceAmount_Currency = reader.GetAttribute("currencyID");
                                    break;
                                }
                            }
                            break;
                        case XmlNodeType.Text:
                            if (sElement.Equals("priceamount"))
                            {
                                line.Price_PriceAmount = reader.Value;
                                break;
                            }
                            if (sElement.Equals("basequantity"))
                            {
                                line.Price_PriceAmount_BaseQuantity = reader.Value;
                                break;
                            }
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            break;
                        case XmlNodeType.XmlDeclaration:
                            break;
                        case XmlNodeType.Comment:
                            break;
                        case XmlNodeType.EndElement:
                            sElement = reader.Name.ToLower();
                            if (sElement.Contains(":"))
                                sElement = sElement.Substring(sElement.IndexOf(":", 0) + 1);
                            if (sElement.Equals("price"))
                                return;
                            break;
                        case XmlNodeType.Attribute:
                            break;
                        case XmlNodeType.EndEntity:
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Maps a two-letter country code to a scheme identifier of the form CC:SCHEME by exact,
        /// case-sensitive match. Codes not in the table, lower-case codes and null all fall to the
        /// default BE:CBE. For example, NL gives NL:VAT, FR gives FR:SIRENE and nl gives BE:CBE.
        /// CreateXML uses it for EndpointID and PartyLegalEntity/CompanyID.
        /// </summary>
        public String GetSchemeID(String strCountryID)
        {
            try
            {
                switch (strCountryID)
                {
                    case "AD":
                        return "AD:VAT";
                    case "AL":
                        return "AL:VAT";
                    case "AT":
                        return "AT:VAT";
                    case "BA":
                        return "BA:VAT";
                    case "BE":
                        return "BE:CBE";
                    case "BG":
                        return "BG:VAT";
                    case "CH":
                        return "CH:VAT";
                    case "CY":
                        return "CY:VAT";
                    case "CZ":
                        return "CZ:VAT";
                    case "DE":
                        return "DE:VAT";
                    case "DK":
                        return "DK:SE";
                    case "EE":
                        return "EE:VAT";
                    case "ES":
                        return "ES:VAT";
                    case "FI":
                        return "FI:OVT";
                    case "FR":
                        return "FR:SIRENE";
                    case "GB":
                        return "GB:VAT";
                    case "GR":
                        return "GR:VAT";
                    case "HR":
                        return "HR:VAT";
                    case "HU":
                        return "HU:VAT";
                    case "IE":
                        return "IE:VAT";
                    case "IS":
                        return "IS:KT";
                    case "IT":
                        return "IT:CF";
                    case "LT":
                        return "LT:VAT";
                    case "LV":
                        return "LV:VAT";
                    case "MC":
                        return "MC:VAT";
                    case "ME":
                        return "ME:VAT";
                    case "MK":
                        return "MK:VAT";
                    case "MT":
                        return "MT:VAT";
                    case "NL":
                        return "NL:VAT";
                    case "NO":
                        return "NO:VAT";
                    case "PL":
                        return "PL:VAT";
                    case "PT":
                        return "PT:VAT";
                    case "RO":
                        return "RO:VAT";
                    case "RS":
                        return "RS:VAT";
                    case "SE":
                        return "SE:ORGNR";
                    case "SI":
                        return "SI:VAT";
                    case "SK":
                        return "SK:VAT";
                    case "SM":
                        return "SM:VAT";
                    case "VA":
                        return "VA:VAT";
                    case "LU":
                        return "LU:VAT";
                    default:
                        // A switch on a null string matches no case and lands here, so a missing
                        // code also produces BE:CBE.
                        return "BE:CBE";
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                // Unlike the XML readers, which wrap unplanned errors as UnexpectedException, this
                // method wraps them as UnexpectedeInvoicingException.
                throw new UnexpectedeInvoicingException(ex);
            }
        }

        /// <summary>
        /// Same table as GetSchemeID except for Belgium: BE maps to BE:VAT, and unknown, lower-case
        /// or null codes also default to BE:VAT. CreateXML uses it only for
        /// PartyTaxScheme/CompanyID. For a party with code BE, the tax scheme therefore gets
        /// BE:VAT, while EndpointID and PartyLegalEntity get BE:CBE.
        /// </summary>
        public String GetSchemeIDBE(String strCountryID)
        {
            try
            {
                switch (strCountryID)
                {
                    case "AD":
                        return "AD:VAT";
                    case "AL":
                        return "AL:VAT";
                    case "AT":
                        return "AT:VAT";
                    case "BA":
                        return "BA:VAT";
                    case "BE":
                        return "BE:VAT";
                    case "BG":
                        return "BG:VAT";
                    case "CH":
                        return "CH:VAT";
                    case "CY":
                        return "CY:VAT";
                    case "CZ":
                        return "CZ:VAT";
                    case "DE":
                        return "DE:VAT";
                    case "DK":
                        return "DK:SE";
                    case "EE":
                        return "EE:VAT";
                    case "ES":
                        return "ES:VAT";
                    case "FI":
                        return "FI:OVT";
                    case "FR":
                        return "FR:SIRENE";
                    case "GB":
                        return "GB:VAT";
                    case "GR":
                        return "GR:VAT";
                    case "HR":
                        return "HR:VAT";
                    case "HU":
                        return "HU:VAT";
                    case "IE":
                        return "IE:VAT";
                    case "IS":
                        return "IS:KT";
                    case "IT":
                        return "IT:CF";
                    case "LT":
                        return "LT:VAT";
                    case "LV":
                        return "LV:VAT";
                    case "MC":
                        return "MC:VAT";
                    case "ME":
                        return "ME:VAT";
                    case "MK":
                        return "MK:VAT";
                    case "MT":
                        return "MT:VAT";
                    case "NL":
                        return "NL:VAT";
                    case "NO":
                        return "NO:VAT";
                    case "PL":
                        return "PL:VAT";
                    case "PT":
                        return "PT:VAT";
                    case "RO":
                        return "RO:VAT";
                    case "RS":
                        return "RS:VAT";
                    case "SE":
                        return "SE:ORGNR";
                    case "SI":
                        return "SI:VAT";
                    case "SK":
                        return "SK:VAT";
                    case "SM":
                        return "SM:VAT";
                    case "VA":
                        return "VA:VAT";
                    case "LU":
                        return "LU:VAT";
                    default:
                        return "BE:VAT";
                }
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedeInvoicingException(ex);
            }
        }

        /// <summary>
        /// Writes the whole parameter object as one Invoice or CreditNote element through XmlW, in
        /// a fixed order: header values, document references, supplier and customer parties,
        /// payment means and terms, tax total, monetary totals, then one line element per entry in
        /// Lines. InvoiceTypeCode 380 selects the invoice form. Any other value, null included,
        /// produces the credit-note form, with a different root, ccts namespace, element order and
        /// line names. Nothing here writes an XML declaration or flushes XmlW.
        /// </summary>
        public void CreateXML()
        {
            try
            {

                // Runs before anything is written. The header subtotals written under TaxTotal
                // come from ListHeaderTaxSubTotal; a header read from a file already holds them.
                if (_eInvoiceParam.EInvoicingHeader.ListHeaderTaxSubTotal.Count == 0)
                    _eInvoiceParam.UpdateHeaderTaxSubTotal();  

                // Write the start element and the root element.
                if (_eInvoiceParam.EInvoicingHeader.InvoiceTypeCode == "380")
                {
                    // WriteInvoiceXmlns opens the root in the default namespace Xmlns and leaves
                    // it open. The prefix declarations that follow become attributes of that open
                    // root, so they have to be written before any child element.
                    WriteInvoiceXmlns(_eInvoiceParam.EInvoicingHeader.Xmlns);
                    // The ccts URI depends on the document kind: Xmlns_ccts for invoices,
                    // Xmlns_cctsCN for credit notes. The remaining declarations are the same for
                    // both.
                    XmlW.WriteAttributeString("xmlns", "ccts", null, _eInvoiceParam.EInvoicingHeader.Xmlns_ccts);
                }
                else
                {
                    WriteCreditNoteXmlns(_eInvoiceParam.EInvoicingHeader.Xmlns);
                    XmlW.WriteAttributeString("xmlns", "ccts", null, _eInvoiceParam.EInvoicingHeader.Xmlns_cctsCN);
                }
                // Writing an attribute with prefix xmlns declares each prefix on the root. The cbc
                // and cac elements written later are bound to these prefixes through the same
                // URIs.
                XmlW.WriteAttributeString("xmlns", "qdt", null, _eInvoiceParam.EInvoicingHeader.Xmlns_qdt);
                XmlW.WriteAttributeString("xmlns", "stat", null, _eInvoiceParam.EInvoicingHeader.Xmlns_stat);
                XmlW.WriteAttributeString("xmlns", "cbc", null, _eInvoiceParam.EInvoicingHeader.Xmlns_cbc);
                XmlW.WriteAttributeString("xmlns", "cac", null, _eInvoiceParam.EInvoicingHeader.Xmlns_cac);
                XmlW.WriteAttributeString("xmlns", "udt", null, _eInvoiceParam.EInvoicingHeader.Xmlns_udt);

                // The cbc namespace comes from the header on every element. A document read by
                // ReadXML keeps whatever URI a new EInvoicingHeader supplies, not the one in the
                // source file.
                XmlW.WriteStartElement("cbc", "UBLVersionID", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.UblVersion);
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cbc", "CustomizationID", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.CustomizationID);
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cbc", "ProfileID", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.ProfileID);
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cbc", "ID", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.JrnlDocumentID);
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cbc", "IssueDate", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                // Dates are written with the custom format yyyy-MM-dd, with no time or zone part.
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.IssueDate.ToString("yyyy-MM-dd"));
                XmlW.WriteEndElement();
              // Only invoices get InvoiceTypeCode, with its listID, and have Note written before
              // TaxPointDate. Credit notes leave out the type code and write Note after
              // TaxPointDate, in the block below.
              if (_eInvoiceParam.EInvoicingHeader.InvoiceTypeCode == "380")
              {
                  XmlW.WriteStartElement("cbc", "InvoiceTypeCode", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                  XmlW.WriteAttributeString("listID", _eInvoiceParam.EInvoicingHeader.InvoiceTypeCode_listID);
                  XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.InvoiceTypeCode);
                  XmlW.WriteEndElement();
                  XmlW.WriteStartElement("cbc", "Note", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                  XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.Note);
                  XmlW.WriteEndElement();
              }
                // TaxPointDate is written for both kinds whatever InitTaxPointDate says. A header
                // whose date was never set still gets this element, holding the property's current
                // value.
                XmlW.WriteStartElement("cbc", "TaxPointDate", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.TaxPointDate.ToString("yyyy-MM-dd"));
                XmlW.WriteEndElement();
              if (_eInvoiceParam.EInvoicingHeader.InvoiceTypeCode != "380")
              {
                  XmlW.WriteStartElement("cbc", "Note", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                  XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.Note);
                  XmlW.WriteEndElement();
              }
                XmlW.WriteStartElement("cbc", "DocumentCurrencyCode", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                // listID comes from DocumentCurrencyCode_listID, which ReadHeaderInvoice does not
                // set.
                XmlW.WriteAttributeString("listID", _eInvoiceParam.EInvoicingHeader.DocumentCurrencyCode_listID);
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.DocumentCurrencyCode);
                XmlW.WriteEndElement();
                
              // OrderReference, and for credit notes BillingReference, are written only when
              // Government_Bool is exactly the string "1". Any other value, null included, leaves
              // out both.
              if (_eInvoiceParam.EInvoicingHeader.Government_Bool == "1")
              {
                // Within that block, OrderReference depends only on Xmlns_cac being non-empty. The
                // reference text itself is not checked, so an empty OrderReference produces an
                // empty ID element.
                if (_eInvoiceParam.EInvoicingHeader.Xmlns_cac != "")
                {
                    XmlW.WriteStartElement("cac", "OrderReference", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                    XmlW.WriteStartElement("cbc", "ID", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                    XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.OrderReference);
                    XmlW.WriteEndElement();
                    XmlW.WriteEndElement();
                }
                if (_eInvoiceParam.EInvoicingHeader.InvoiceTypeCode != "380")
                {
                    XmlW.WriteStartElement("cac", "BillingReference", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                    XmlW.WriteStartElement("cac", "InvoiceDocumentReference", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                    XmlW.WriteStartElement("cbc", "ID", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                    XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.BillingReference);
                    XmlW.WriteEndElement();
                    XmlW.WriteEndElement();
                    XmlW.WriteEndElement();
                }
            }
                // ADDITIONAL Document Reference
                XmlW.WriteStartElement("cac", "AdditionalDocumentReference", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                // The first reference is filled from the …One fields and has no attachment. The
                // second, below, carries the ID and type that
                // ReadHeaderAdditionalDocumentReference fills, plus the PDF.
                XmlW.WriteStartElement("cbc", "ID", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.AdditionalDocumentReferenceIDOne);
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cbc", "DocumentType", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.AdditionaldDocumentDocumentTypeOne);
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cac", "AdditionalDocumentReference", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                XmlW.WriteStartElement("cbc", "ID", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.AdditionalDocumentReferenceID);
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cbc", "DocumentType", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                // The second reference takes its DocumentType from AdditionaldDocumentDocumentType
                // for invoices and from AdditionaldDocumentDocumentType2 for credit notes. These
                // are the two fields the reader fills for CommercialInvoice and Creditnote
                // respectively.
                if (_eInvoiceParam.EInvoicingHeader.InvoiceTypeCode == "380")
                    XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.AdditionaldDocumentDocumentType);
                else
                    XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.AdditionaldDocumentDocumentType2);
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cac", "Attachment", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                XmlW.WriteStartElement("cbc", "EmbeddedDocumentBinaryObject", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteAttributeString("mimeCode", "application/pdf");
                // WriteBase64 encodes the whole attachment array. A null array throws
                // ArgumentNullException, which is wrapped as UnexpectedException and leaves the
                // output cut off partway through the document.
                XmlW.WriteBase64(_eInvoiceParam.EInvoicingHeader.AdditionalDocumentReferenceIDAttachment_byte, 0, _eInvoiceParam.EInvoicingHeader.AdditionalDocumentReferenceIDAttachment_byte.Length);

                // These three end calls close EmbeddedDocumentBinaryObject, Attachment and the
                // second reference, in that order.
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();


                // ACCOUNTINGSUPPLIERPARTY
                XmlW.WriteStartElement("cac", "AccountingSupplierParty", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                XmlW.WriteStartElement("cac", "Party", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                XmlW.WriteStartElement("cbc", "EndpointID", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                // schemeID is AccountingSupplierPartyEndPoint_schemeID mapped through GetSchemeID.
                // For example, DE gives DE:VAT and an unlisted code gives BE:CBE.
                XmlW.WriteAttributeString("schemeID", GetSchemeID(_eInvoiceParam.EInvoicingHeader.AccountingSupplierPartyEndPoint_schemeID));
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.AccountingSupplierPartyEndPoint);
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cac", "PartyName", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                XmlW.WriteStartElement("cbc", "Name", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PartyName_Name);
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();


                // The address writes only StreetName, CityName, PostalZone and Country. The
                // subdivision fields that the reader fills are not written.
                XmlW.WriteStartElement("cac", "PostalAddress", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                XmlW.WriteStartElement("cbc", "StreetName", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PostalAddress_StreetName);
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cbc", "CityName", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PostalAddress_CityName);
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cbc", "PostalZone", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PostalAddress_PostalZone);
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cac", "Country", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                XmlW.WriteStartElement("cbc", "IdentificationCode", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                // listID comes from a separate header field, so the country code and its list
                // attribute are set independently.
                XmlW.WriteAttributeString("listID", _eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PostalAddress_CountryIdentificationCode_listID);
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PostalAddress_Country_IdentificationCode);
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();
                // PartyTaxScheme is left out when the scheme code is NP or NA. Any other value,
                // null included, writes the block with GetSchemeIDBE, so BE becomes BE:VAT here.
                if (_eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PartyTaxScheme_CompanyID_SchemeID != "NP")
                {
                    if (_eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PartyTaxScheme_CompanyID_SchemeID != "NA")
                    {
                        XmlW.WriteStartElement("cac", "PartyTaxScheme", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                        XmlW.WriteStartElement("cbc", "CompanyID", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                        XmlW.WriteAttributeString("schemeID", GetSchemeIDBE(_eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PartyTaxScheme_CompanyID_SchemeID));
                        XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PartyTaxScheme_CompanyID);
                        XmlW.WriteEndElement();
                        XmlW.WriteStartElement("cac", "TaxScheme", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                        XmlW.WriteStartElement("cbc", "ID", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                        XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PartyTaxScheme_TaxScheme_ID);
                        XmlW.WriteEndElement();
                        XmlW.WriteEndElement();
                        XmlW.WriteEndElement();
                    }
                }
                XmlW.WriteStartElement("cac", "PartyLegalEntity", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                XmlW.WriteStartElement("cbc", "CompanyID", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                // The legal entity uses GetSchemeID, so the same BE becomes BE:CBE here. NP and NA
                // are not in the table, so they also become BE:CBE.
                XmlW.WriteAttributeString("schemeID", GetSchemeID(_eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PartyTaxScheme_CompanyID_SchemeID));
                // Substring(2) drops the first two characters of CompanyID, so BE0123456789 is
                // written as 0123456789. A two-character value writes an empty element. A
                // one-character value makes Substring throw, which aborts the document as
                // UnexpectedException. An empty CompanyID writes the element with its schemeID and
                // no text.
                if (_eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PartyTaxScheme_CompanyID.ToString() != "")
                { 
                    XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.AccountingSupplierParty_PartyTaxScheme_CompanyID.ToString().Substring(2));
                }
                // Four end calls close CompanyID, PartyLegalEntity, Party and
                // AccountingSupplierParty, in that order.
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();

                //ACCOUNTINGCUSTOMERPARTY
                XmlW.WriteStartElement("cac", "AccountingCustomerParty", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                // The customer party repeats the supplier structure using the
                // AccountingCustomerParty_ fields. The same NP/NA exclusion, the same two scheme
                // mappings and the same Substring(2) rule apply.
                XmlW.WriteStartElement("cac", "Party", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                XmlW.WriteStartElement("cbc", "EndpointID", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteAttributeString("schemeID", GetSchemeID(_eInvoiceParam.EInvoicingHeader.AccountingCustomerPartyEndPoint_schemeID));
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.AccountingCustomerPartyEndPoint);
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cac", "PartyName", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                XmlW.WriteStartElement("cbc", "Name", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PartyName_Name);
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();


                XmlW.WriteStartElement("cac", "PostalAddress", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                XmlW.WriteStartElement("cbc", "StreetName", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PostalAddress_StreetName);
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cbc", "CityName", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PostalAddress_CityName);
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cbc", "PostalZone", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PostalAddress_PostalZone);
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cac", "Country", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                XmlW.WriteStartElement("cbc", "IdentificationCode", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteAttributeString("listID", _eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PostalAddress_CountryIdentificationCode_listID);
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PostalAddress_Country_IdentificationCode);
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();
               
                // As for the supplier, the two codes NP and NA suppress the customer's
                // PartyTaxScheme. The legal-entity block below is written in every case.
                if (_eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PartyTaxScheme_CompanyID_SchemeID != "NP")
                {
                    if (_eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PartyTaxScheme_CompanyID_SchemeID != "NA")
                    {
                        XmlW.WriteStartElement("cac", "PartyTaxScheme", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                        XmlW.WriteStartElement("cbc", "CompanyID", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                        XmlW.WriteAttributeString("schemeID", GetSchemeIDBE(_eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PartyTaxScheme_CompanyID_SchemeID));
                        XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PartyTaxScheme_CompanyID);
                        XmlW.WriteEndElement();
                        XmlW.WriteStartElement("cac", "TaxScheme", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                        XmlW.WriteStartElement("cbc", "ID", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                        XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PartyTaxScheme_TaxScheme_ID);
                        XmlW.WriteEndElement();
                        XmlW.WriteEndElement();
                        XmlW.WriteEndElement();
                    }
                }
                XmlW.WriteStartElement("cac", "PartyLegalEntity", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                XmlW.WriteStartElement("cbc", "CompanyID", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                // GetSchemeID again, so the customer's legal entity and its tax scheme can carry
                // different schemeIDs for the same country code, as with BE.
                XmlW.WriteAttributeString("schemeID", GetSchemeID(_eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PartyTaxScheme_CompanyID_SchemeID));
                if (_eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PartyTaxScheme_CompanyID.ToString() != "")
                {
                    XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.AccountingCustomerParty_PartyTaxScheme_CompanyID.ToString().Substring(2));
                }
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();

                // PAYMENTMEANS
                XmlW.WriteStartElement("cac", "PaymentMeans", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                // The means code keeps only its listID attribute. The listURI and listName values
                // read by ReadHeaderPaymentMeans are not written.
                XmlW.WriteStartElement("cbc", "PaymentMeansCode", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteAttributeString("listID", _eInvoiceParam.EInvoicingHeader.PaymentMeans_PaymentMeansCode_ListID);
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.PaymentMeans_PaymentMeansCode);
                XmlW.WriteEndElement();
                // PaymentDueDate is written whatever the value of PaymentMeans_InitDueDate.
                XmlW.WriteStartElement("cbc", "PaymentDueDate", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.PaymentMeans_PaymentDueDate.ToString("yyyy-MM-dd"));
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cac", "PayeeFinancialAccount", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                XmlW.WriteStartElement("cbc", "ID", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                // The account's schemeID is written straight from the header field, without a
                // lookup through either scheme table.
                XmlW.WriteAttributeString("schemeID",_eInvoiceParam.EInvoicingHeader.PaymentMeans_PayeeFinancialAccount_SchemeID);
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.PaymentMeans_PayeeFinancialAccount_ID);
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cac", "FinancialInstitutionBranch", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                XmlW.WriteStartElement("cac", "FinancialInstitution", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                XmlW.WriteStartElement("cbc", "ID", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                // The institution's schemeID is also written as stored, with no mapping.
                XmlW.WriteAttributeString("schemeID", _eInvoiceParam.EInvoicingHeader.PaymentMeans_PayeeFinancialAccount_FinancialInstitution_SchemeID);
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.PaymentMeans_PayeeFinancialAccount_FinancialInstitution_ID);
                // Five end calls close the institution ID, FinancialInstitution,
                // FinancialInstitutionBranch, PayeeFinancialAccount and PaymentMeans, in that
                // order.
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();




                // PAYMENTTERMS
              if (_eInvoiceParam.EInvoicingHeader.PaymentTerms_SettlementDiscountPercent != string.Empty)
              {
                  // The whole PaymentTerms block depends on the discount percent alone. A null
                  // percent is not equal to string.Empty, so it also writes the block. An empty
                  // string leaves it out, together with the note, amount and end date.
                  XmlW.WriteStartElement("cac", "PaymentTerms", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                  XmlW.WriteStartElement("cbc", "Note", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                  XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.PaymentTerms_Note);
                  XmlW.WriteEndElement();
                  XmlW.WriteStartElement("cbc", "SettlementDiscountPercent", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                  XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.PaymentTerms_SettlementDiscountPercent);
                  XmlW.WriteEndElement();
                  XmlW.WriteStartElement("cbc", "Amount", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                  // The amount's currency and value are written as stored; the text is not checked
                  // or formatted.
                  XmlW.WriteAttributeString("currencyID", _eInvoiceParam.EInvoicingHeader.PaymentTerms_Amount_Currency);
                  XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.PaymentTerms_Amount);
                  XmlW.WriteEndElement();
                  XmlW.WriteStartElement("cac", "SettlementPeriod", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                  XmlW.WriteStartElement("cbc", "EndDate", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                  XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.PaymentTerms_SettlementPeriod_EndDate.ToString("yyyy-MM-dd"));
                  XmlW.WriteEndElement();
                  XmlW.WriteEndElement();
                  XmlW.WriteEndElement();

              }

                // PREPAIDPAYMENT
              if (_eInvoiceParam.EInvoicingHeader.PrepaidPayment_PaidAmount != string.Empty)
              {
                  // PrepaidPayment follows the same rule on PrepaidPayment_PaidAmount: left out
                  // only for exactly string.Empty.
                  XmlW.WriteStartElement("cac", "PrepaidPayment", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                  XmlW.WriteStartElement("cbc", "PaidAmount", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                  XmlW.WriteAttributeString("currencyID", _eInvoiceParam.EInvoicingHeader.PrepaidPayment_PaidAmount_Currency);
                  XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.PrepaidPayment_PaidAmount);
                  XmlW.WriteEndElement();
                  XmlW.WriteEndElement();
              }

              // TAXTOTAL
                XmlW.WriteStartElement("cac", "TaxTotal", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                // The header TaxAmount is written as text with its currency, before the subtotals
                // that follow in the same TaxTotal.
                XmlW.WriteStartElement("cbc", "TaxAmount", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteAttributeString("currencyID", _eInvoiceParam.EInvoicingHeader.TaxTotal_TaxAmount_Currency);
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.TaxTotal_TaxAmount);
                XmlW.WriteEndElement();

                 // One or More
                foreach (EInvoicingTaxSubTotal etst in _eInvoiceParam.EInvoicingHeader.ListHeaderTaxSubTotal)
                AddTaxSubTotal(etst);
                

                // Closes TaxTotal after every header subtotal. The list was filled by
                // ReadTaxSubTotal or by UpdateHeaderTaxSubTotal; if it is still empty, TaxTotal
                // holds only TaxAmount.
                XmlW.WriteEndElement();
                // LEGALMONETARYTOTAL
                XmlW.WriteStartElement("cac", "LegalMonetaryTotal", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                XmlW.WriteStartElement("cbc", "LineExtensionAmount", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteAttributeString("currencyID", _eInvoiceParam.EInvoicingHeader.LegalMonetaryTotal_LineExtensionAmount_Currency);
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.LegalMonetaryTotal_LineExtensionAmount);
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cbc", "TaxExclusiveAmount", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteAttributeString("currencyID", _eInvoiceParam.EInvoicingHeader.LegalMonetaryTotal_TaxExclusiveAmount_Currency);
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.LegalMonetaryTotal_TaxExclusiveAmount);
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cbc", "TaxInclusiveAmount", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteAttributeString("currencyID", _eInvoiceParam.EInvoicingHeader.LegalMonetaryTotal_TaxInclusiveAmount_Currency);
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.LegalMonetaryTotal_TaxInclusiveAmount);
                XmlW.WriteEndElement();

                // PrepaidAmount is the only optional total, left out only for exactly
                // string.Empty. The other four totals are written in every case.
                if (_eInvoiceParam.EInvoicingHeader.LegalMonetaryTotal_PrepaidAmount != string.Empty)
                {
                    XmlW.WriteStartElement("cbc", "PrepaidAmount", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                    XmlW.WriteAttributeString("currencyID", _eInvoiceParam.EInvoicingHeader.LegalMonetaryTotal_PrepaidAmount_Currency);
                    XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.LegalMonetaryTotal_PrepaidAmount);
                    XmlW.WriteEndElement();
                }
                XmlW.WriteStartElement("cbc", "PayableAmount", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteAttributeString("currencyID", _eInvoiceParam.EInvoicingHeader.LegalMonetaryTotal_PayableAmount_Currency);
                XmlW.WriteString(_eInvoiceParam.EInvoicingHeader.LegalMonetaryTotal_PayableAmount);
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();

                // Lines 1..n
                foreach (EInvoicingLine eInvoiceLine in _eInvoiceParam.Lines)
                {
                    // The line element name follows the same 380 test as the root, so lines always
                    // match the root kind.
                    if (_eInvoiceParam.EInvoicingHeader.InvoiceTypeCode == "380")
                    {
                        XmlW.WriteStartElement("cac", "InvoiceLine", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                    }
                    else
                    {
                        XmlW.WriteStartElement("cac", "CreditNoteLine", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                    }
                    // AddLines writes only the children. The element opened just above is closed
                    // as soon as it returns.
                    AddLines(eInvoiceLine);
                    XmlW.WriteEndElement();
                }

                // Closes the root opened by WriteInvoiceXmlns or WriteCreditNoteXmlns.
                XmlW.WriteEndElement();
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Writes the children of one line in a fixed order: ID, quantity, LineExtensionAmount, a
        /// TaxTotal with the line's subtotals, Item with its classified tax category, then Price.
        /// The caller opens and closes the line element itself. Item description, additional
        /// information, note and the seller's item ID are held on the line but not written.
        /// </summary>
        private void AddLines(EInvoicingLine eInvoiceLine)
        {
            try
            {
                XmlW.WriteStartElement("cbc", "ID", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                // The integer ID is written through ToString. A line with ID 7 writes 7.
                XmlW.WriteString(eInvoiceLine.ID.ToString());
                XmlW.WriteEndElement();

                // The quantity element is named by the document kind, whichever of the two names
                // it was read from.
                if (_eInvoiceParam.EInvoicingHeader.InvoiceTypeCode == "380")
                {
                    XmlW.WriteStartElement("cbc", "InvoicedQuantity", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                }
                else
                {
                    XmlW.WriteStartElement("cbc", "CreditedQuantity", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                }

                // Both unit attributes come from line fields that ReadInvoiceLine does not fill.
                // They carry whatever values the line object already holds.
                XmlW.WriteAttributeString("unitCodeListID", eInvoiceLine.InvoicedQuantity_unitCodeListID);
                XmlW.WriteAttributeString("unitCode", eInvoiceLine.InvoicedQuantity_unitCode);
                XmlW.WriteString(eInvoiceLine.InvoicedQuantity);
                XmlW.WriteEndElement(); // Qty
                
                XmlW.WriteStartElement("cbc", "LineExtensionAmount", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteAttributeString("currencyID", eInvoiceLine.LineExtensionAmount_Currency);
                XmlW.WriteString(eInvoiceLine.LineExtensionAmount);
                XmlW.WriteEndElement();

                // LINE TAXTOTAL
                XmlW.WriteStartElement("cac", "TaxTotal", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                XmlW.WriteStartElement("cbc", "TaxAmount", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteAttributeString("currencyID", eInvoiceLine.TaxTotal_TaxAmount_Currency);
                XmlW.WriteString(eInvoiceLine.TaxTotal_TaxAmount);
                XmlW.WriteEndElement();
                // One or More
                foreach (EInvoicingTaxSubTotal etst in eInvoiceLine.Lines)
                    AddTaxSubTotal(etst);
                // Closes the line TaxTotal. Its subtotals come from the line's Lines collection,
                // one TaxSubtotal each, through the same AddTaxSubTotal used for the header.
                XmlW.WriteEndElement();
                

                // ITEM
                XmlW.WriteStartElement("cac", "Item", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                XmlW.WriteStartElement("cbc", "Name", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(eInvoiceLine.Item_Name);
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cac", "ClassifiedTaxCategory", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                XmlW.WriteStartElement("cbc", "ID", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                // schemeID comes from ClassifiedTaxCategory_ID_SchemeID. The category ID, Name and
                // Percent below come from fields that ReadLineItemClassifiedTaxCategory fills.
                XmlW.WriteAttributeString("schemeID", eInvoiceLine.ClassifiedTaxCategory_ID_SchemeID);
                XmlW.WriteString(eInvoiceLine.ClassifiedTaxCategory_ID);
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cbc", "Name", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(eInvoiceLine.ClassifiedTaxCategory_Name);
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cbc", "Percent", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(eInvoiceLine.ClassifiedTaxCategory_Percent);
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cac", "TaxScheme", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                XmlW.WriteStartElement("cbc", "ID", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(eInvoiceLine.ClassifiedTaxCategory_TaxScheme_ID);
                // Four end calls close the scheme ID, TaxScheme, ClassifiedTaxCategory and Item,
                // in that order.
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();

                // Price writes PriceAmount with its currency and a BaseQuantity without
                // attributes.
                XmlW.WriteStartElement("cac", "Price", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac
                XmlW.WriteStartElement("cbc", "PriceAmount", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteAttributeString("currencyID", eInvoiceLine.Price_PriceAmount_Currency);
                XmlW.WriteString(eInvoiceLine.Price_PriceAmount);
                XmlW.WriteEndElement();
                XmlW.WriteStartElement("cbc", "BaseQuantity", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(eInvoiceLine.Price_PriceAmount_BaseQuantity);
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();

            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Writes one TaxSubtotal for either the header or a line. Every element uses the header's
        /// cac and cbc namespaces. Amounts are written from the string properties
        /// TaxTotal_TaxSubTotal_TaxableAmount and TaxTotal_TaxSubTotal_TaxAmount.
        /// </summary>
        private void AddTaxSubTotal(EInvoicingTaxSubTotal eInvoiceTaxSubTotal)
        {
            try
            {
                XmlW.WriteStartElement("cac", "TaxSubtotal", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac

                XmlW.WriteStartElement("cbc", "TaxableAmount", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteAttributeString("currencyID", eInvoiceTaxSubTotal.TaxTotal_TaxSubTotal_TaxableAmount_Currency);
                XmlW.WriteString(eInvoiceTaxSubTotal.TaxTotal_TaxSubTotal_TaxableAmount);
                XmlW.WriteEndElement();
                
                XmlW.WriteStartElement("cbc", "TaxAmount", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteAttributeString("currencyID", eInvoiceTaxSubTotal.TaxTotal_TaxSubTotal_TaxAmount_Currency);
                XmlW.WriteString(eInvoiceTaxSubTotal.TaxTotal_TaxSubTotal_TaxAmount);
                XmlW.WriteEndElement();

                XmlW.WriteStartElement("cac", "TaxCategory", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac

                XmlW.WriteStartElement("cbc", "ID", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc

                // The category ID's schemeID comes from TaxCategory_ID_SchemeID, which
                // ReadTaxSubTotalTaxCategory fills from the document's schemeID attribute.
                XmlW.WriteAttributeString("schemeID", eInvoiceTaxSubTotal.TaxTotal_TaxSubTotal_TaxCategory_ID_SchemeID);
                XmlW.WriteString(eInvoiceTaxSubTotal.TaxTotal_TaxSubTotal_TaxCategory_ID);
                XmlW.WriteEndElement();

                XmlW.WriteStartElement("cbc", "Name", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(eInvoiceTaxSubTotal.TaxTotal_TaxSubTotal_TaxCategory_Name);
                XmlW.WriteEndElement();

                XmlW.WriteStartElement("cbc", "Percent", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(eInvoiceTaxSubTotal.TaxTotal_TaxSubTotal_Percent);
                XmlW.WriteEndElement();
              // TaxExemptionReason is optional and left out only when the reason is exactly the
              // empty string. A null reason is not equal to "" and produces an empty element.
              if (eInvoiceTaxSubTotal.TaxTotal_TaxSubTotal_TaxCategory_TaxExemptionReason != "")
              {
                  XmlW.WriteStartElement("cbc", "TaxExemptionReason", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                  XmlW.WriteString(eInvoiceTaxSubTotal.TaxTotal_TaxSubTotal_TaxCategory_TaxExemptionReason);
                  XmlW.WriteEndElement();
              }
                XmlW.WriteStartElement("cac", "TaxScheme", _eInvoiceParam.EInvoicingHeader.Xmlns_cac); // cac

                XmlW.WriteStartElement("cbc", "ID", _eInvoiceParam.EInvoicingHeader.Xmlns_cbc); // cbc
                XmlW.WriteString(eInvoiceTaxSubTotal.TaxTotal_TaxSubTotal_TaxCategory_TaxScheme_ID);
                XmlW.WriteEndElement();

                // Three end calls close TaxScheme, TaxCategory and then TaxSubtotal.
                XmlW.WriteEndElement();
                XmlW.WriteEndElement();

                XmlW.WriteEndElement();
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        

        /// <summary>
        /// Writes an ordinary element named xml carrying version and encoding attributes, closed at
        /// once because nothing is written inside it. The result is element markup, not an XML
        /// declaration.
        /// </summary>
        private void WriteVersionEncoding(String version, String encoding)
        {
            try
            {
                XmlW.WriteStartElement("xml");
                XmlW.WriteAttributeString("version", version);
                XmlW.WriteAttributeString("encoding", encoding);
                XmlW.WriteEndElement();
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Opens the invoice root in the default namespace given by xmlns and leaves it open.
        /// CreateXML writes the namespace attributes and all content into it and closes it as its
        /// last step.
        /// </summary>
        private void WriteInvoiceXmlns(String xmlns)
        {
            try
            {
                XmlW.WriteStartElement("Invoice", xmlns);
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Opens the credit-note root the same way. Which of the two opens the root depends only on
        /// whether InvoiceTypeCode equals "380".
        /// </summary>
        private void WriteCreditNoteXmlns(String xmlns)
        {
            try
            {
                XmlW.WriteStartElement("CreditNote", xmlns);
            }
            catch (ExpectedeInvoicingException)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }
    }
}
