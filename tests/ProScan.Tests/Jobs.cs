using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Serialization;
using Mono.Data.Sqlite;
using Talsatro.Software.ProSCAN;
using Talsatro.Software.ProSCAN.Exceptions;
using Xunit;

// Pictures go through libgdiplus in this process, which is not made for several threads: one test at a time.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace ProScan.Tests
{
    /// <summary>The jobs of part 004 through the Host verb `proscan`, on dossiers made from the sample.</summary>
    [Collection("ProSCAN")]
    public class Jobs
    {
        internal static readonly string Bin = AppDomain.CurrentDomain.BaseDirectory;
        internal static readonly string Sample = Path.Combine(Bin, "proscan-sample");

        /// <summary>Runs `mono Host.exe proscan ARGS` (the program's folder is this one, with the engine files) and
        /// returns its exit code and what it printed.</summary>
        internal static (int Code, string Output) Verb(params string[] args)
        {
            var psi = new System.Diagnostics.ProcessStartInfo("mono", "\"" + Path.Combine(Bin, "Host.exe") + "\" proscan " + string.Join(" ", args.Select(a => "\"" + a + "\"")))
            { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true };
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            using (var p = System.Diagnostics.Process.Start(psi))
            {
                var err = p.StandardError.ReadToEndAsync();
                string output = p.StandardOutput.ReadToEnd();
                if (!p.WaitForExit(240000)) { p.Kill(); throw new TimeoutException("proscan " + string.Join(" ", args)); }
                return (p.ExitCode, output + err.Result);
            }
        }

        /// <summary>A new sample dossier (Jet form DIR/001soc.mdb, SQL Server form DIR/PW0001SOC.db), data added after the sample's.</summary>
        internal static string NewDossier(bool sql, string moreData = null)
        {
            string dir = Path.Combine(Path.GetTempPath(), "proscan-" + Guid.NewGuid().ToString("N"));
            string dossier = Path.Combine(dir, sql ? "PW0001SOC.db" : "001soc.mdb");
            Verb("dossier", dossier, "--data=" + Path.Combine(Sample, "dossier-data.sql"));
            if (moreData != null) Exec(dossier, moreData);
            return dossier;
        }

        internal static void Exec(string file, string sql)
        {
            using (var c = new SqliteConnection("Data Source=" + file)) { c.Open(); using (var k = c.CreateCommand()) { k.CommandText = sql; k.ExecuteNonQuery(); } }
        }

        internal static object Scalar(string file, string sql)
        {
            using (var c = new SqliteConnection("Data Source=" + file)) { c.Open(); using (var k = c.CreateCommand()) { k.CommandText = sql; return k.ExecuteScalar(); } }
        }

        /// <summary>The broker stand-in on a free port of this machine, serving the batch files of dir.</summary>
        internal static CalvivanBroker.Broker StartBroker(string dir)
        {
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            var b = new CalvivanBroker.Broker(dir, port, "SAMPLEJV", "secret");
            b.Start();
            return b;
        }

        internal static (int Code, string Output) Fetch(string dossier, CalvivanBroker.Broker broker, string job = "fetch", params string[] more)
        {
            return Verb(new[] { job, dossier, "--broker=" + broker.Url, "--user=SAMPLEJV", "--password=secret" }.Concat(more).ToArray());
        }

        [Fact]
        public void StartOnDossierChecksVersionAndYear()
        {
            string dossier = NewDossier(false);
            Assert.Contains("engine started on dossier 1, year 1: initialized True", Verb("start", dossier).Output);
            Assert.Contains("error: ExpectedParamException: Invalid AccountingYear 2", Verb("start", dossier, "--year=2").Output);
            Exec(dossier, "UPDATE D_Version SET Build = 3000");
            Assert.Contains("error: ExpectedParamException: This component can only be used for Jallavio version", Verb("start", dossier).Output);
        }

        [Fact]
        public void FetchMakesProposalsAndStoresThem()
        {
            string dossier = NewDossier(true);
            using (var broker = StartBroker(Path.Combine(Sample, "broker")))
            {
                string output = Fetch(dossier, broker).Output;
                Assert.Contains("invoices processed 1, failed 0", output);
                Assert.Contains("batch 1 invoice 1: firm PAPERCO, journal AAN, period 3, piece INV-2024-004, date 2024-03-12, total 121", output);
                Assert.Contains("line Copy paper A4 80g: Debit 100 VAT 21% code A21 account 604000", output);
                // The batch is in the dossier with its image and proposal, and the broker has it as exported.
                Assert.Equal(1L, Scalar(dossier, "SELECT COUNT(*) FROM D_ProScan_Batch"));
                Assert.Equal(1L, Scalar(dossier, "SELECT COUNT(*) FROM D_ProScan_InvoiceImage WHERE Processed = 1 AND length(file_bin) > 0 AND length(ResultSet) > 0"));
                Assert.Contains("invoices processed 0, failed 0", Fetch(dossier, broker).Output);
            }
        }

        [Fact]
        public void EachInvoiceOfOneBatchFileBecomesItsOwnProposal()
        {
            // One batch file of two invoices: 9201 from the known firm with three lines, 9202 a credit note from a firm
            // the dossier doesn't know, with two lines.
            var ds = new DataSet();
            ds.ReadXml(Path.Combine(Sample, "broker", "batch-0501.xml"), XmlReadMode.ReadSchema);
            var headers = ds.Tables["TBatchInvoiceHeader"];
            headers.Rows[0]["ID"] = "9201";
            var credit = headers.Rows.Add(headers.Rows[0].ItemArray);
            credit["ID"] = "9202"; credit["fk_firm_id"] = "8"; credit["invoice_type"] = "C"; credit["invoice_number"] = "CN-2024-0007";
            credit["invoice_total_with_vat"] = "60.50"; credit["invoice_total_without_vat"] = "50.00"; credit["invoice_vat"] = "10.50";
            var lines = ds.Tables["TBatchInvoiceLine"];
            lines.Clear();
            lines.Rows.Add("1", "9201", "Copy paper A4", "21", "50.00");
            lines.Rows.Add("2", "9201", "Envelopes", "21", "30.00");
            lines.Rows.Add("3", "9201", "Staples", "21", "20.00");
            lines.Rows.Add("4", "9202", "Returned paper", "21", "30.00");
            lines.Rows.Add("5", "9202", "Returned toner", "21", "20.00");
            ds.Tables["TFirm"].Rows.Add("8", "Unknown Trading BV", "NL123456789B01", "Kade 5", "1000", "Amsterdam", "", "", "", "");
            ds.Tables["TBatch"].Rows[0]["headercount"] = "2";
            string dir = Path.Combine(Path.GetTempPath(), "proscan-batches-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            ds.WriteXml(Path.Combine(dir, "batch-0601.xml"), XmlWriteMode.WriteSchema);
            string dossier = NewDossier(true);
            using (var broker = StartBroker(dir))
            {
                string output = Fetch(dossier, broker).Output;
                Assert.Contains("invoices processed 2, failed 0", output);
                Assert.Contains("invoice 1: firm PAPERCO, journal AAN, period 3, piece INV-2024-004, date 2024-03-12, total 121\n"
                    + "  line Copy paper A4: Debit 50 VAT 21% code A21 account 604000\n  line Envelopes: Debit 30 VAT 21% code A21 account 604000\n"
                    + "  line Staples: Debit 20 VAT 21% code A21 account 604000\nbatch", output);
                Assert.Contains("invoice 2: firm , journal AANCN, period 3, piece CN-2024-0007, date 2024-03-12, total 60.5\n"
                    + "  line Returned paper: Credit 30 VAT 21% code  account 604000\n  line Returned toner: Credit 20 VAT 21% code  account 604000\n", output);
                Assert.Equal(2L, Scalar(dossier, "SELECT COUNT(*) FROM D_ProScan_InvoiceImage WHERE Processed = 1"));
            }
        }

        [Fact]
        public void ReprocessMakesTheProposalAgainFromTheStoredInvoice()
        {
            string dossier = NewDossier(true);
            using (var broker = StartBroker(Path.Combine(Sample, "broker"))) Fetch(dossier, broker);
            Exec(dossier, "UPDATE A_01_ProScanVatCodes SET VATCode = 'A21X' WHERE VATCode = 'A21'");
            string output = Verb("reprocess", dossier, "--invoices=1").Output;
            Assert.Contains("batch 1 invoice 1: firm PAPERCO, journal AAN, period 3", output);
            Assert.Contains("VAT 21% code A21X account 604000", output);
        }

        [Fact]
        public void VerificationWindowShowsTheStoredInvoiceAndOffersItsFirm()
        {
            string dossier = NewDossier(true);
            using (var broker = StartBroker(Path.Combine(Sample, "broker"))) Fetch(dossier, broker);
            // The window opens on the stored image; ADD INFO offers the firm of the stored OCR result, the host gets it.
            string output = Verb("verify", dossier, "--invoice=1", "--auto").Output;
            Assert.Contains("verification window: invoice 1, Page 1 of 1", output);
            Assert.Contains("firm set: Paper Company SA, VAT 0412345678, 2000 Antwerpen", output);
            // The broker's OCR result holds no words: the text under the marked rectangle stops at the OCR engine's licence.
            Assert.Contains("OCR on the fly: InvoiceNumber = '' (System.String)", output);
            Assert.Contains("the OCR engine reading the image stops: Could not activate OCR Engine", output);
        }

        [Fact]
        public void MarkedRectangleHandsTheHostItsTextAsTheFieldChosen()
        {
            // The rectangle round the invoice number, taken as the invoice number.
            string output = Verb("verify", DossierWithWords(), "--invoice=1", "--auto", "--rect=135,200,130,25", "--field=Invoice number").Output;
            Assert.Contains("OCR on the fly: InvoiceNumber = 'INV-2024-0042' (System.String)", output);
        }

        [Fact]
        public void ClickOnBlankPageAfterAMarkHandsTheHostNoEarlierText()
        {
            // The invoice number marked and taken, then a click on blank page and a right click there: no field for it.
            string output = Verb("verify", DossierWithWords(), "--invoice=1", "--auto", "--rect=135,200,130,25;20,20,0,0", "--field=Invoice number").Output;
            Assert.Single(output.Split('\n'), l => l.StartsWith("OCR on the fly: InvoiceNumber"));
            Assert.Contains("no 'Invoice number' in the menu", output);
        }

        /// <summary>A dossier with the sample invoice fetched, its OCR result holding the invoice's words.</summary>
        static string DossierWithWords()
        {
            string dossier = NewDossier(true);
            using (var broker = StartBroker(Path.Combine(Sample, "broker"))) Fetch(dossier, broker);
            // The invoice's words as the OCR engine reads them behind its licence check (this test's own call), in its OCR result.
            var pages = new PELMEVEL.Lib.OcrEngine("").CreateFRDigitalDocument(PELMEVEL.Wrapper.Defines.OcrTextType.Normal,
                PELMEVEL.Wrapper.Defines.DocumentLanguage.English, Path.Combine(Sample, "scanner", "page1.tif"));
            var serializer = new XmlSerializer(typeof(InvoicesResultWebService));
            var stored = Scalar(dossier, "SELECT ResultSet FROM D_ProScan_InvoiceImage WHERE ID = 1");
            var result = (InvoicesResultWebService)serializer.Deserialize(new MemoryStream(stored as byte[] ?? System.Text.Encoding.UTF8.GetBytes((string)stored)));
            result.EngineOCRResult.DocumentPages = pages;
            var xml = new MemoryStream();
            serializer.Serialize(xml, result);
            using (var c = new SqliteConnection("Data Source=" + dossier))
            {
                c.Open();
                using (var k = c.CreateCommand())
                {
                    k.CommandText = "UPDATE D_ProScan_InvoiceImage SET ResultSet = @r WHERE ID = 1";
                    k.Parameters.AddWithValue("@r", xml.ToArray());
                    k.ExecuteNonQuery();
                }
            }
            return dossier;
        }

        [Fact]
        public void ScanSplitsThePagesAndStoresTheBatchUpToTheEngineLicence()
        {
            string dossier = NewDossier(false);
            // The wizard is pressed through; pages are split at the blank page and the batch row is written. Making
            // each invoice's PDF needs the imaging engine, whose licence check refuses: the job stops there.
            Assert.Contains("UnexpectedProSCANException: Error ProSCAN : Error converting Tiff To Pdf", Verb("scan", dossier, "--source=" + Path.Combine(Sample, "scanner"), "--auto").Output);
            Assert.Equal("100|1|1", Scalar(dossier, "SELECT Type || '|' || BatchType || '|' || Accting FROM D_ProScan_Batch"));
            string work = Directory.GetDirectories(Path.Combine(Path.GetDirectoryName(dossier), "ProSCAN", "Processing")).Single(d => Directory.GetFiles(d).Length > 0);
            // Three pages, the second blank: two invoices of one page each.
            var invoices = Directory.GetFiles(work).Where(f => !System.Text.RegularExpressions.Regex.IsMatch(f, @"\.\d{4}\.TIF$")).ToList();
            Assert.Equal(2, invoices.Count);
            foreach (string invoice in invoices)
                using (var img = System.Drawing.Image.FromFile(invoice))
                    Assert.Equal(1, img.GetFrameCount(System.Drawing.Imaging.FrameDimension.Page));
        }

        [Fact]
        public void ScanStoresAFourPageInvoiceAsOneFourPageTiff()
        {
            string dossier = NewDossier(false);
            // An invoice of four pages (its last merged into a file of three), the blank separator page, an invoice of one page.
            string source = Path.Combine(Path.GetDirectoryName(dossier), "scanner");
            Directory.CreateDirectory(source);
            string[] pages = { "page1.tif", "page3.tif", "page1.tif", "page3.tif", "page2.tif", "page3.tif" };
            for (int i = 0; i < pages.Length; i++) File.Copy(Path.Combine(Sample, "scanner", pages[i]), Path.Combine(source, "p" + i + ".tif"));
            Assert.Contains("UnexpectedProSCANException: Error ProSCAN : Error converting Tiff To Pdf", Verb("scan", dossier, "--source=" + source, "--auto").Output);
            string work = Directory.GetDirectories(Path.Combine(Path.GetDirectoryName(dossier), "ProSCAN", "Processing")).Single(d => Directory.GetFiles(d).Length > 0);
            var frames = Directory.GetFiles(work).Where(f => !System.Text.RegularExpressions.Regex.IsMatch(f, @"\.\d{4}\.TIF$"))
                .Select(f => { using (var img = System.Drawing.Image.FromFile(f)) return img.GetFrameCount(System.Drawing.Imaging.FrameDimension.Page); });
            Assert.Equal(new[] { 1, 4 }, frames.OrderBy(n => n));
        }

        [Fact]
        public void ExportToPdfIsRefusedByTheEngineLicence()
        {
            string dossier = NewDossier(false);
            string tiff = Path.Combine(Path.GetDirectoryName(dossier), "invoice.tif");
            File.Copy(Path.Combine(Sample, "scanner", "page1.tif"), tiff);
            Assert.Contains("UnexpectedProSCANException: Error ProSCAN : Error converting Tiff To Pdf", Verb("export", dossier, "--tiff=" + tiff).Output);
            Assert.False(File.Exists(Path.ChangeExtension(tiff, ".pdf")));
        }

        [Fact]
        public void MissingParameterShowsTheErrorDialog()
        {
            // What the host does with the engine's parameter error: the add-on's error dialog with the message.
            var p = new ProSCANEngineParameters { DBConnectType = enumDatabaseConnectionType.Access, JallavioDirectory = "/tmp/", JallavioDossierID = 1 };
            var error = Assert.Throws<ExpectedParamException>(() => p.ValidateParameters());
            string shown = null;
            var timer = new Timer { Interval = 300 };
            timer.Tick += (s, e) =>
            {
                var f = Application.OpenForms.OfType<Talsatro.Software.ProSCAN.UI.Error>().FirstOrDefault(x => x.Visible);
                if (f == null) return;
                timer.Stop();
                shown = f.ErrorBox.Text;
                f.btn3.PerformClick();
            };
            timer.Start();
            if (Environment.GetEnvironmentVariable("TMP") == null) Environment.SetEnvironmentVariable("TMP", Path.GetTempPath());
            Talsatro.Software.ProSCAN.Internal_Classes.clsException.ShowException(error);
            Assert.Equal("Error ProSCAN -- Param :AccountingYear is missing", shown);
        }
    }
}
