/*
 * Dispatches the einvoice subcommands over the efffXML reader/writer and the UtilsPeppol client.
 * The reading subcommands load the whole file into a MemoryStream and pass it to one efffXML built
 * with empty parameters. write builds the parameters from a text file through
 * ReadEInvoiceParameters, writes the XML, then reads it back through PrintEInvoice. The two peppol
 * subcommands keep a PeppolAccessPoint.AccessPoint open for a using block, point UtilsPeppol at
 * its Url with the same login and password, and create a licence before any upload. GetSendID and
 * GetSentState are read right after the uploadUBL or showAnUBL call.
 */
using System;
using System.Globalization;
using System.IO;
using System.Linq;
using Weldetec.Software.eInvoicing;
using Weldetec.Software.eInvoicing.External_Classes;

namespace Host
{
    static partial class Program
    {
        /// <summary>
        /// einvoice info FILE.xml | pdf FILE.xml OUT.pdf | read FILE.xml | write PARAMS.txt OUT.xml
        ///        | peppol FILE.xml [SCHEMEID=VALUE ...]  (the receivers the access point stand-in knows)
        ///        | peppol-account FILE.xml... [SCHEMEID=VALUE ...]  (uploads, then the account: licences, quota, token, search, clients)
        /// </summary>
        static int Verb_einvoice(string[] args)
        {
            // Built with empty parameters: enough for the reading subcommands, while write
            // replaces it with a parameterized instance.
            var efff = new efffXML(new EInvoicingParameters());
            switch (args[0])
            {
                case "info":
                    // The file is read fully into memory first, so IsEfff works on a MemoryStream
                    // rather than on an open file.
                    eInvoicingFileType t = efff.IsEfff(new MemoryStream(File.ReadAllBytes(args[1])));
                    Console.WriteLine("type {0}, supplier {1}, date {2:yyyy-MM-dd}, excl. VAT {3}, incl. VAT {4} {5}, PDF {6}", t.InvoiceType, t.SupplierCompany, t.IssueDate, t.TotalAmntVatExclusive, t.TotalAmntVatInclusive, t.CurrencyID, t.PdfIntegrated ? "present" : "absent");
                    return 0;
                case "pdf":
                    // SavePdfIntegrated's return value is printed as the byte count written to
                    // args[2].
                    Console.WriteLine("{0} bytes written to {1}", efff.SavePdfIntegrated(new MemoryStream(File.ReadAllBytes(args[1])), args[2]), args[2]);
                    return 0;
                case "read":
                    PrintEInvoice(efff.ReadXML(new MemoryStream(File.ReadAllBytes(args[1]))));
                    return 0;
                case "write":
                    var param = ReadEInvoiceParameters(args[1]);
                    efff = new efffXML(param);
                    efff.CreateXML();
                    efff.saveXml(args[2]);
                    Console.WriteLine("written {0}; read back:", args[2]);
                    // A fresh efffXML reads the output back, so the printout reflects the file as
                    // written, not the in-memory parameters.
                    PrintEInvoice(new efffXML(new EInvoicingParameters()).ReadXML(new MemoryStream(File.ReadAllBytes(args[2]))));
                    return 0;
                case "peppol":
                    EInvoicingHeader h = efff.ReadXML(new MemoryStream(File.ReadAllBytes(args[1]))).EInvoicingHeader;
                    // Arguments after the file are passed on as SCHEMEID=VALUE entries, and
                    // disposing the access point at the end of the block closes it.
                    using (var ap = new PeppolAccessPoint.AccessPoint("host", "host-password", args.Skip(2).ToArray()))
                    {
                        var peppol = new UtilsPeppol();
                        peppol.SetURL(ap.Url);
                        peppol.SetCompanyKey("Host");
                        peppol.SetLogin("host");
                        peppol.SetPWD("host-password");
                        // The licence is created from the supplier's e-mail address in the
                        // invoice, and the upload below uses that licence.
                        string licence = peppol.createLicence(h.AccountingSupplierParty_Contact_ElectronicMail);
                        // The receiver's scheme is derived from the customer's country code, then
                        // checked together with the customer endpoint.
                        string scheme = efff.GetSchemeID(h.AccountingCustomerParty_PostalAddress_Country_IdentificationCode);
                        Console.WriteLine("licence {0}; receiver {1} {2} present: {3}", licence, scheme, h.AccountingCustomerPartyEndPoint, peppol.checkPresence(scheme, h.AccountingCustomerPartyEndPoint));
                        Console.WriteLine("upload: {0}; id {1}", peppol.uploadUBL(licence, args[1]), peppol.GetSendID());
                        // showAnUBL loads the entry for the send id, which the following getters
                        // then report.
                        peppol.showAnUBL(peppol.GetSendID());
                        Console.WriteLine("show: created {0}, state {1} (0 sent, 1 not-sent, 2 other), sent {2}", peppol.GetCreatedDate(), peppol.GetSentState(), peppol.GetSentDate());
                    }
                    return 0;
                case "peppol-account":
                    // Arguments without '=' are invoice files, and those with '=' go to the access
                    // point. With no file at all, files[0] below throws.
                    string[] files = args.Skip(1).Where(a => !a.Contains("=")).ToArray();
                    using (var ap = new PeppolAccessPoint.AccessPoint("host", "host-password", args.Skip(1).Where(a => a.Contains("=")).ToArray()))
                    {
                        var peppol = new UtilsPeppol();
                        peppol.SetURL(ap.Url);
                        peppol.SetCompanyKey("Host");
                        peppol.SetLogin("host");
                        peppol.SetPWD("host-password");
                        // Only the first file's supplier e-mail is used, and the single licence
                        // created from it serves every upload.
                        string email = efff.ReadXML(new MemoryStream(File.ReadAllBytes(files[0]))).EInvoicingHeader.AccountingSupplierParty_Contact_ElectronicMail;
                        string licence = peppol.createLicence(email);
                        foreach (string f in files)
                            Console.WriteLine("upload {0}: {1}; id {2}, state {3} (0 sent, 1 not-sent, 2 other)", Path.GetFileName(f), peppol.uploadUBL(licence, f), peppol.GetSendID(), peppol.GetSentState());
                        // Keeps the text before the "\n\nMethod: " marker, with blank-line breaks
                        // turned into spaces. If the marker is absent, IndexOf gives -1 and
                        // Substring throws.
                        Func<string, string> answer = a => a.Substring(0, a.IndexOf("\n\nMethod: ")).Replace("\n\n", " ");  // the request dump left out
                        Console.WriteLine("licences: " + answer(peppol.getLicences()));
                        Console.WriteLine("licence {0}: {1}", licence, peppol.getALicence(licence));
                        // Setting the invoice quantity to "0" precedes a second upload of the
                        // first file, so its result shows the effect of the updated licence.
                        Console.WriteLine("update (invoice quantity 0): " + answer(peppol.updateALicence(licence, "active", email, "0")));
                        Console.WriteLine("upload {0} again: {1}", Path.GetFileName(files[0]), peppol.uploadUBL(licence, files[0]));
                        string token = peppol.requestLicenceToken(licence);
                        // The token from requestLicenceToken is exchanged for credentials; only
                        // whether a password came back is printed, never the password itself.
                        peppol.getCredentials(token);
                        Console.WriteLine("token {0}: credentials of user {1} ({2})", token, peppol.GetUserLogin(), string.IsNullOrEmpty(peppol.GetUserPWD()) ? "no password" : "password received");
                        Console.WriteLine("sent invoices, newest first: " + answer(peppol.searchUBL(licence, "sent", "created_date", "DESC", "", "")));
                        Console.WriteLine("clients: " + answer(peppol.getInvoices(licence)));
                    }
                    return 0;
            }
            // Reached only for an unknown subcommand, since every case returns; exit code 2
            // matches the usage error in Main.
            Console.Error.WriteLine("einvoice info|pdf|read|write|peppol|peppol-account ...");
            return 2;
        }

        static void PrintEInvoice(EInvoicingParameters p)
        {
            EInvoicingHeader h = p.EInvoicingHeader;
            Console.WriteLine("{0} {1} ({2}), e-FFF type {3}, issued {4:yyyy-MM-dd}, {5} -> {6}", h.InvoiceTypeCode, h.JrnlDocumentID, h.ProfileID, p.TypeEFFF, h.IssueDate, h.AccountingSupplierParty_PartyName_Name, h.AccountingCustomerParty_PartyName_Name);
            // A missing attachment (null byte array) prints as 0 bytes.
            Console.WriteLine("totals: lines {0}, excl. {1}, VAT {2}, incl. {3}, payable {4} {5}; attachment {6} bytes", h.LegalMonetaryTotal_LineExtensionAmount, h.LegalMonetaryTotal_TaxExclusiveAmount, h.TaxTotal_TaxAmount, h.LegalMonetaryTotal_TaxInclusiveAmount, h.LegalMonetaryTotal_PayableAmount, h.DocumentCurrencyCode, h.AdditionalDocumentReferenceIDAttachment_byte?.Length ?? 0);
            foreach (EInvoicingTaxSubTotal s in h.ListHeaderTaxSubTotal)
                Console.WriteLine("  VAT {0} {1}%: taxable {2}, tax {3}", s.TaxTotal_TaxSubTotal_TaxCategory_ID, s.TaxTotal_TaxSubTotal_Percent, s.TaxTotal_TaxSubTotal_TaxableAmount, s.TaxTotal_TaxSubTotal_TaxAmount);
            foreach (EInvoicingLine l in p.Lines)
                Console.WriteLine("  line {0}: {1} x {2} @ {3} = {4}, VAT {5} {6}%", l.ID, l.InvoicedQuantity, l.Item_Name, l.Price_PriceAmount, l.LineExtensionAmount, l.ClassifiedTaxCategory_ID, l.ClassifiedTaxCategory_Percent);
        }

        /// <summary>
        /// A parameters file: "Name=value" lines set the EInvoicingHeader property of that name, after a
        /// "[line]" line those of a new EInvoicingLine, after "[tax]" those of a new EInvoicingTaxSubTotal
        /// of the current line. A byte[] property takes a file name (relative to the parameters file).
        /// </summary>
        static EInvoicingParameters ReadEInvoiceParameters(string path)
        {
            // The header has to exist before parsing starts, because lines before any "[line]" set
            // properties on it.
            var p = new EInvoicingParameters();
            p.AddHeader(new EInvoicingHeader());
            object target = p.EInvoicingHeader;
            EInvoicingLine line = null;
            foreach (string raw in File.ReadAllLines(path))
            {
                string s = raw.Trim();
                if (s == "" || s.StartsWith("#")) continue;
                // Each "[line]" starts a new line object, and the following Name=value lines go to
                // it.
                if (s == "[line]") { p.AddLine(line = new EInvoicingLine()); target = line; continue; }
                // A tax block attaches to the most recent line; a "[tax]" before any "[line]"
                // finds line null and throws.
                if (s == "[tax]") { var tax = new EInvoicingTaxSubTotal(); line.AddLineTaxSubTotal(tax); target = tax; continue; }
                // Splits at the first '=', so a value may itself contain '='. A line without '='
                // makes IndexOf return -1, and Substring throws.
                string name = s.Substring(0, s.IndexOf('=')), value = s.Substring(s.IndexOf('=') + 1);
                // Property names must match exactly; an unknown name stops parsing with an
                // ArgumentException.
                var prop = target.GetType().GetProperty(name) ?? throw new ArgumentException("unknown parameter " + name);
                // Other values go through Convert.ChangeType with the invariant culture, so a
                // numeric "10.5" always uses '.' as the decimal separator whatever the machine's
                // culture.
                prop.SetValue(target, prop.PropertyType == typeof(byte[]) ? File.ReadAllBytes(Path.Combine(Path.GetDirectoryName(Path.GetFullPath(path)), value))
                    : Convert.ChangeType(value, prop.PropertyType, CultureInfo.InvariantCulture));
            }
            return p;
        }
    }
}
