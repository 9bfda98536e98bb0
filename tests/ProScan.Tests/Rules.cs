using System;
using System.Data;
using System.IO;
using Talsatro.Software.ProSCAN;
using Talsatro.Software.ProSCAN.Exceptions;
using Xunit;
using static ProScan.Tests.Jobs;

namespace ProScan.Tests
{
    /// <summary>The rules the invoice proposals rest on (firm lookup, VAT codes, journal, period) and the parameter checks.</summary>
    [Collection("ProSCAN")]
    public class Rules
    {
        /// <summary>A broker batch file of one purchase invoice of 100 + 21% VAT from the firm given (TFirm id and VAT number).</summary>
        static void WriteBatch(string dir, int id, string firmId, string firmVat, string type, string date)
        {
            // The schema is written with the data, so every column reaches the reader with its
            // declared type, including the byte[] image column.
            var ds = new DataSet("NewDataSet");
            // The helper adds a table in which every column is a string and returns it, so rows
            // can be added to it in one expression.
            Func<string, string[], DataTable> T = (n, cols) => { var t = ds.Tables.Add(n); foreach (var c in cols) t.Columns.Add(c, typeof(string)); return t; };
            // The headercount of "1" matches the single header row written below.
            T("TBatch", new[] { "ID", "batchnumber", "batchdate", "bookdate", "bookdateType", "processed", "ispurchase", "headercount", "dossier" })
                .Rows.Add(id, "B-" + id, date, date, "0", "True", "True", "1", "SAMPLEJV");
            var h = T("TBatchInvoiceHeader", new[] { "ID", "fk_batch_id", "fk_dossier_id", "fk_firm_id", "dossier", "purchase", "invoice_type", "Invoice_Currency", "invoice_number",
                "invoice_payment_reference", "invoice_date", "invoice_duedate", "invoice_vat_percentage", "invoice_vat", "invoice_total_with_vat", "invoice_total_without_vat",
                "invoice_total_discount", "invoice_ocr_results", "batch_processed", "batch_bookdateType" });
            // The scanned image column is added outside the helper because the helper only makes
            // string columns.
            h.Columns.Add("ImageFile", typeof(byte[]));
            // Ids are derived from the batch id: batch 3 gives header 30, and the line below
            // points to header 30 through fk_header_id. The totals are consistent: 100.00 net plus
            // 21.00 VAT at 0.21 gives 121.00.
            h.Rows.Add(id * 10, id, "1", firmId, "SAMPLEJV", "True", type, "EUR", "N" + id, "", date, "", "0.21", "21.00", "121.00", "100.00", "0", "", "True", "0",
                File.ReadAllBytes(Path.Combine(Sample, "scanner", "page1.tif")));
            // A credit note ("C") gets a line of -100.00, which the credit-note test expects to
            // see printed as "Credit 100".
            T("TBatchInvoiceLine", new[] { "ID", "fk_header_id", "invoice_item_description", "vat_percentage", "invoice_line_total" }).Rows.Add("1", id * 10, "Goods", "21", type == "C" ? "-100.00" : "100.00");
            // Only the firm id and VAT number vary between calls, and these are the two keys the
            // firm lookup test plays against each other.
            T("TFirm", new[] { "id", "firm_name", "firm_vatnumber", "firm_address", "firm_zipcode", "firm_city", "firm_phone", "firm_email", "firm_internet", "firm_accountnumber" })
                .Rows.Add(firmId, "A firm", firmVat, "", "", "", "", "", "", "");
            T("TDossier", new[] { "ID", "DossierCode", "FirmName", "vatnumber", "fk_firm_id" }).Rows.Add("1", "SAMPLEJV", "Sample Dossier NV", "BE0123456749", "1");
            T("TDossierFirm", new[] { "ID", "firm_vatnumber" }).Rows.Add("1", "BE0123456749");
            // The "0000" format pads the id, so batch 7 is written as batch-0007.xml.
            ds.WriteXml(Path.Combine(dir, "batch-" + id.ToString("0000") + ".xml"), XmlWriteMode.WriteSchema);
        }

        /// <summary>
        /// The folder name is a new GUID on each call, so batch files from other tests are never
        /// served. The broker is disposed as soon as the single fetch returns.
        /// </summary>
        static string FetchBatches(Action<string> write, string moreData = null)
        {
            string dir = Path.Combine(Path.GetTempPath(), "proscan-batches-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            write(dir);
            // The extra SQL runs after the sample data has been loaded, so its UPDATEs find the
            // sample's supplier rows.
            string dossier = NewDossier(true, moreData);
            using (var broker = StartBroker(dir)) return Fetch(dossier, broker).Output;
        }

        [Fact]
        public void FirmIsLookedUpByItsSpecialReferenceBeforeItsVatNumber()
        {
            // Batch N is expected to print as invoice N. The extra SQL gives PAPERCO the special
            // reference 41 and adds an Austrian and a British supplier, each storing its VAT
            // digits in VATNum and its country in VATFormat.
            string output = FetchBatches(dir =>
            {
                WriteBatch(dir, 1, "41", "BE0477123456", "I", "2024-03-12");   // reference of PAPERCO, VAT number of OFFICEPRO
                WriteBatch(dir, 2, "99", "BE0477123456", "I", "2024-03-12");   // unknown reference: the VAT number decides
                WriteBatch(dir, 3, "99", "ATU12345678", "I", "2024-03-12");    // Austrian: a U before the digits
                WriteBatch(dir, 4, "99", "GB123456789", "I", "2024-03-12");    // British: nine digits
            }, "UPDATE D_AcctSupplier SET firm_special = '41' WHERE SuppID = 'PAPERCO'; INSERT INTO D_AcctSupplier (SuppID, Company, InputID, VATCode, VATNum, VATFormat)"
                + " VALUES ('ALPENCO', 'Alpen Co', '604000', 'A21', '12345678', 'AT'), ('BRITCO', 'Brit Co', '604000', 'A21', '123456789', 'GB')");
            // Invoice 1 carries OFFICEPRO's VAT number but PAPERCO's reference, so PAPERCO here
            // shows that the reference wins.
            Assert.Contains("invoice 1: firm PAPERCO,", output);
            Assert.Contains("invoice 2: firm OFFICEPRO,", output);
            Assert.Contains("invoice 3: firm ALPENCO,", output);
            Assert.Contains("invoice 4: firm BRITCO,", output);
        }

        [Fact]
        public void VatCodeComesFromTheFirmsRowThenItsAccountsThenTheGeneralRow()
        {
            // TONERCO is added with its own input account 613000 and VAT code A21T, so that its
            // invoice takes both values from its supplier row.
            string output = FetchBatches(dir =>
            {
                WriteBatch(dir, 1, "99", "BE0477123456", "I", "2024-03-12");  // OFFICEPRO: its own ProSCAN VAT code row
                WriteBatch(dir, 2, "99", "BE0412345678", "I", "2024-03-12");  // PAPERCO: no row, no account: the general row
                WriteBatch(dir, 3, "99", "BE0499999999", "I", "2024-03-12");  // TONERCO: its account and VAT code
            }, "INSERT INTO D_AcctSupplier (SuppID, Company, InputID, VATCode, VATNum, VATFormat) VALUES ('TONERCO', 'Toner Co', '613000', 'A21T', '0499999999', 'BE')");
            // Each search starts at the heading of its own invoice, so a code printed for an
            // earlier invoice cannot satisfy a later assertion.
            Assert.Contains("code A21F account 612000", output.Substring(output.IndexOf("invoice 1:")));
            Assert.Contains("code A21 account 604000", output.Substring(output.IndexOf("invoice 2:")));
            Assert.Contains("code A21T account 613000", output.Substring(output.IndexOf("invoice 3:")));
        }

        [Fact]
        public void CreditNoteAndDateInAClosedPeriodChooseJournalAndNextOpenPeriod()
        {
            // Both batches come from PAPERCO; only the invoice type and the date differ.
            string output = FetchBatches(dir =>
            {
                WriteBatch(dir, 1, "99", "BE0412345678", "C", "2024-01-20");  // January closed, February VAT-closed: March
                WriteBatch(dir, 2, "99", "BE0412345678", "I", "2024-05-20");
            });
            Assert.Contains("invoice 1: firm PAPERCO, journal AANCN, period 3,", output);
            // The credit note's line of -100.00 is printed on the credit side as a positive
            // amount.
            Assert.Contains("line Goods: Credit 100", output);
            // A date in May falls in an open period, so the proposal keeps period 5 and the
            // purchase journal AAN.
            Assert.Contains("invoice 2: firm PAPERCO, journal AAN, period 5,", output);
        }

        [Fact]
        public void ParametersAreCheckedBeforeTheEngineStarts()
        {
            // A factory rather than a single shared object, so a change made in one case does not
            // carry over into the next.
            Func<ProSCANEngineParameters> valid = () => new ProSCANEngineParameters
            { DBConnectType = enumDatabaseConnectionType.Access, JallavioDirectory = "/tmp/", JallavioDossierID = 1, AccountingYear = 1 };
            // The unchanged object must pass validation; otherwise each case below could fail for
            // a reason other than its own.
            valid().ValidateParameters();
            // Each case breaks exactly one rule. The DSN case also switches to SQL, and the
            // debug-mode and proxy cases turn on a flag without supplying the value it requires.
            foreach (var (change, message) in new (Action<ProSCANEngineParameters>, string)[]
            {
                (p => p.DBConnectType = enumDatabaseConnectionType.Unknown, "DBConnectType must be Access or SQL"),
                (p => p.JallavioDirectory = "", "JallavioDirectory is missing"),
                (p => { p.DBConnectType = enumDatabaseConnectionType.SQL; p.JallavioDSN = ""; }, "JallavioDSN is missing"),
                (p => p.JallavioDossierID = 0, "JallavioDossierID is missing"),
                (p => p.AccountingYear = 0, "AccountingYear is missing"),
                (p => p.ProSCANDebugMode = true, "TraceLogFile is missing"),
                (p => p.UseProxy = true, "ProxyUrl is missing"),
            })
            {
                var p = valid();
                change(p);
                // The message is compared in full, not just the exception type.
                Assert.Equal(message, Assert.Throws<ExpectedParamException>(() => p.ValidateParameters()).Message);
            }
        }

        [Fact]
        public void ScanProfileNeedsSourceTypesFilesAndSeparator()
        {
            // The valid profile reads files from the file system as a purchase batch with a
            // blank-page separator and holds one file.
            Func<ScanProfile> valid = () => new ScanProfile
            {
                oSource = enumScanProfileSource.FileSystem, oBatchType = enumDocumentBatchType.Purchases,
                oDocumentType = enumScanProfileDocumentType.MultiInvoiceMultiPageWithSeparator, oSeparatorType = enumScanProfileSeparatorType.BlankPage,
                sFileList = { "a.tif" },
            };
            valid().ValidateParameters();
            // Each case resets one of the five required choices, or empties the file list, and
            // expects the matching message in an ExpectedScanProfileException.
            foreach (var (change, message) in new (Action<ScanProfile>, string)[]
            {
                (s => s.oSource = enumScanProfileSource.Unknown, "No source selected"),
                (s => s.oBatchType = enumDocumentBatchType.Unknown, "No batch type selected"),
                (s => s.oDocumentType = enumScanProfileDocumentType.Unknown, "No document type selected"),
                (s => s.sFileList.Clear(), "No files selected"),
                (s => s.oSeparatorType = enumScanProfileSeparatorType.Unknown, "No separator selected"),
            })
            {
                var s = valid();
                change(s);
                Assert.Equal(message, Assert.Throws<ExpectedScanProfileException>(() => s.ValidateParameters()).Message);
            }
        }
    }
}
