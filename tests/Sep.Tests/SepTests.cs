using System;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using SEP;
using Xunit;
using ZenneBex;

namespace Sep.Tests
{
    /// <summary>The ZenneBex stand-in, on the loopback address the settings name, for all the tests.</summary>
    public sealed class Servers : IDisposable
    {
        readonly IDisposable m_zenneBex = Stubs.ZenneBexServer.Start("http://127.0.0.1:61828/");

        public void Dispose() => m_zenneBex.Dispose();
    }

    /// <summary>A dossier of the sample opened by the host, its pointer handed to the SEP classes.</summary>
    unsafe sealed class Dossier : IDisposable
    {
        public readonly string Folder;
        /// <summary>
        /// A native pointer returned by CDossier.Open. It is handed to every SEP class and must not
        /// be used after Dispose has closed it.
        /// </summary>
        public readonly CDossier* P;

        public Dossier(string folder)
        {
            Folder = folder;
            P = CDossier.Open(folder);
        }

        /// <summary>
        /// Reads a dossier setting by key, such as SepGuid or Name, through Module1.dam on the
        /// pointer.
        /// </summary>
        public string Common(string key) => Module1.dam(P)->GetAt(key);
        public string[] Lines(string table) => File.ReadAllLines(Path.Combine(Folder, table + ".csv"));
        public void Dispose() => CDossier.Close(P);
    }

    public unsafe class SepJobs : IClassFixture<Servers>, IDisposable
    {
        // each test: a copy of the sample, and the SEP stand-in on the loopback address the settings name, started
        // with the copy's accounts
        readonly string m_root = Sample();
        readonly IDisposable m_sep;

        public SepJobs() => m_sep = Stubs.SepServer.Start("http://127.0.0.1:8731/", Path.Combine(m_root, "accounts.txt"));

        public void Dispose() => m_sep.Dispose();

        // copy of the sample seller and buyer dossiers, with VAT numbers of their own
        static string Sample()
        {
            string dir = AppContext.BaseDirectory;
            // Walks up from the output folder, one parent at a time, until one contains
            // 011_SEP/sample.
            while (!Directory.Exists(Path.Combine(dir, "011_SEP", "sample")))
                dir = Path.GetDirectoryName(dir);
            string sample = Path.Combine(dir, "011_SEP", "sample");
            string root = Path.Combine(Path.GetTempPath(), "sep-" + Guid.NewGuid().ToString("N"));
            // Eight hex characters of a new GUID, different on every copy.
            string id = Guid.NewGuid().ToString("N").Substring(0, 8);
            foreach (string file in Directory.GetFiles(sample, "*", SearchOption.AllDirectories))
            {
                // The target keeps the file's path relative to the sample, re-rooted under the new
                // temporary folder.
                string target = root + file.Substring(sample.Length);
                Directory.CreateDirectory(Path.GetDirectoryName(target));
                // PDFs are copied byte for byte; every other file is rewritten as text. With id
                // 1a2b3c4d, BE0411 followed by digits becomes S1a2b3c4d followed by the same
                // digits, and the buyer and other prefixes become B and O.
                if (file.EndsWith(".pdf"))
                    File.Copy(file, target);
                else
                    File.WriteAllText(target, File.ReadAllText(file).Replace("BE0411", "S" + id).Replace("BE0422", "B" + id).Replace("BE0433", "O" + id));
            }
            return root;
        }

        // seller and buyer on their given accounts; the seller has sent its invoices
        (Dossier seller, Dossier buyer) SentInvoices()
        {
            // Both dossiers are opened before the send and stay open for the caller. The seller's
            // unsent sales go out through the Sales environment, and the send must succeed.
            var seller = new Dossier(Path.Combine(m_root, "seller"));
            var buyer = new Dossier(Path.Combine(m_root, "buyer"));
            Assert.True(new CSEPSendInvoice().Execute(seller.P, enumEnvironment.Sales));
            return (seller, buyer);
        }

        [Fact]
        public void CreateAccount_is_refused_for_any_licence_and_update_keeps_the_given_account()
        {
            using (var d = new Dossier(Path.Combine(m_root, "seller")))
            {
                // The account GUID is kept so the test can show that neither the refused create
                // nor the update changes it.
                string guid = d.Common("SepGuid");
                // With no licence at all, the create fails with the error code "Licence".
                var noLicence = new CSEPCreateAccount(d.P, null);
                Assert.False(noLicence.ExecuteCreate(true));
                Assert.Equal("Licence", noLicence.m_SEPError.GetCode());

                // The server refuses licence S9, so the create fails with a message containing
                // "licence refused". The native licence is freed once it has been used.
                CLicenceTmpSep* lic = CLicenceTmpSep.Create("S9", "LIC-S9", "pw-S9");
                var create = new CSEPCreateAccount(d.P, lic);
                Assert.False(create.ExecuteCreate(true));
                Assert.Contains("licence refused", create.m_SEPError.GetMessage());
                Assert.Equal(guid, d.Common("SepGuid"));
                CLicenceTmpSep.Free(lic);

                // With licence S1 and the seller's password, an update succeeds and leaves SepGuid
                // as it was.
                lic = CLicenceTmpSep.Create("S1", "LIC-S1", "pw-seller");
                Assert.True(new CSEPCreateAccount(d.P, lic).ExecuteUpdate(false));
                Assert.Equal(guid, d.Common("SepGuid"));
                CLicenceTmpSep.Free(lic);
            }
        }

        [Fact]
        public void AuthorizeUser_lets_a_serial_use_the_account()
        {
            using (var d = new Dossier(Path.Combine(m_root, "buyer")))
            {
                // Serial B2 is set on the buyer before it has been authorized, so the same action
                // object first fails with "not allowed".
                Module1.dam(d.P)->SetAt("SepSerial", "B2");
                var action = new CSEPAction();
                Assert.False(action.Execute(d.P));
                Assert.Contains("not allowed", action.m_SEPError.GetMessage());

                // Once B2 is authorized, the same CSEPAction succeeds on the same dossier.
                Assert.True(new CSEPAuthorizedAccount(d.P, null).ExecuteAuthorization("B2"));
                Assert.True(action.Execute(d.P));
            }
        }

        [Fact]
        public void Customers_are_sent_and_those_on_SEP_come_back()
        {
            var (seller, buyer) = SentInvoices();
            var customers = new CSEPCustomers(seller.P);
            Assert.True(customers.Execute(seller.P));
            // Two customers are sent, but only one of them, the buyer that has a SEP account,
            // comes back in the response.
            Assert.Equal(2, customers.GetNbrCustomers());
            Assert.Equal(1, customers.GetNbrCustomersReturn());
            // The returned customer carries the buyer dossier's own SEP account GUID.
            Assert.Equal(buyer.Common("SepGuid"), customers.GetBuyersResponse().Buyers.Single().SepGuid);
        }

        [Fact]
        public void CustomersAck_writes_the_SEP_customers_to_the_dossier_and_acknowledges_them()
        {
            var (seller, buyer) = SentInvoices();
            Assert.True(new CSEPCustomers(seller.P).Execute(seller.P));
            // The acknowledgement runs after a customers call on the same seller and writes the
            // returned customers into customers.csv.
            Assert.True(new CSEPCustomersAck().Execute(seller.P));

            string[] lines = seller.Lines("customers");
            // Customer C001 gets the buyer's GUID as its last field, while C002, which is not on
            // SEP, ends with an empty field.
            Assert.EndsWith(";" + buyer.Common("SepGuid"), lines.Single(l => l.StartsWith("C001;")));
            Assert.EndsWith(";", lines.Single(l => l.StartsWith("C002;")));

            // After the acknowledgement, a new customers call returns no customers.
            var again = new CSEPCustomers(seller.P);
            Assert.True(again.Execute(seller.P));
            Assert.Equal(0, again.GetNbrCustomersReturn());
        }

        [Fact]
        public void Suppliers_are_sent()
        {
            var (seller, _) = SentInvoices();
            var suppliers = new CSEPSuppliers();
            Assert.True(suppliers.Execute(seller.P));
            // The sent sales produce exactly one supplier.
            Assert.Equal(1, suppliers.GetNbrSuppliers());
        }

        [Fact]
        public void SendInvoice_sends_the_unsent_sales_with_their_PDF_and_keeps_refused_ones()
        {
            string root = m_root;
            using (var seller = new Dossier(Path.Combine(root, "seller")))
            {
                // The added sale 2026-004 points to a file that is not a PDF, so the server should
                // refuse it while the three sample sales go through.
                File.WriteAllText(Path.Combine(root, "seller", "pdf", "bad.pdf"), "not a PDF");
                File.AppendAllText(Path.Combine(root, "seller", "sales.csv"), "2026-004;2026-12-05;X1;Other;10.00;Invoice;pdf/bad.pdf\n");

                var send = new CSEPSendInvoice();
                Assert.True(send.Execute(seller.P, enumEnvironment.Sales));
                // Four sales are waiting and three are sent; the refused one stays unsent.
                Assert.Equal(4, send.GetNbrToSend());
                Assert.Equal(3, send.GetNbrSend());
                // The refused sale is the last line and ends with an empty field. Subtracting the
                // header from the lines that do not end with ";" leaves the three sent sales.
                Assert.EndsWith(";", seller.Lines("sales").Last());
                Assert.Equal(3, seller.Lines("sales").Count(l => l.Length > 0 && !l.EndsWith(";")) - 1);

                // A second run finds only the refused sale waiting and sends nothing.
                Assert.True(send.Execute(seller.P, enumEnvironment.Sales));
                Assert.Equal(1, send.GetNbrToSend());
                Assert.Equal(0, send.GetNbrSend());
            }
        }

        [Fact]
        public void ReceiveInvoice_writes_the_invoices_sent_to_the_buyer_once()
        {
            var (seller, buyer) = SentInvoices();
            var receive = new CSEPReceiveInvoice();
            Assert.True(receive.Execute(buyer.P));
            Assert.Equal(2, receive.GetNbrInvoices());
            // Field 1 of each purchase row is the invoice number and field 4 is the seller's name;
            // the header row is skipped.
            Assert.Equal(new[] { "2026-001", "2026-002" }, buyer.Lines("purchases").Skip(1).Select(l => l.Split(';')[1]));
            Assert.All(buyer.Lines("purchases").Skip(1), l => Assert.Equal(seller.Common("Name"), l.Split(';')[4]));

            // Invoices already received are not written again, so a second run gets none.
            Assert.True(receive.Execute(buyer.P));
            Assert.Equal(0, receive.GetNbrInvoices());
        }

        [Fact]
        public void ReceiveInvoice_pages_until_the_last_invoice()
        {
            string root = m_root;
            string sales = Path.Combine(root, "seller", "sales.csv");
            string line = File.ReadAllLines(sales)[1];
            // Range(10, 11) yields 10 through 20, so eleven copies of the first sale are added,
            // numbered 2026-010 to 2026-020, each keeping the rest of the original line.
            File.AppendAllLines(sales, Enumerable.Range(10, 11).Select(n => "2026-0" + n + line.Substring("2026-001".Length)));
            using (var seller = new Dossier(Path.Combine(root, "seller")))
            using (var buyer = new Dossier(Path.Combine(root, "buyer")))
            {
                Assert.True(new CSEPSendInvoice().Execute(seller.P, enumEnvironment.Sales));

                var receive = new CSEPReceiveInvoice();
                Assert.True(receive.Execute(buyer.P));
                // The two sample invoices for this buyer plus the eleven copies make 13, all
                // received in one Execute, and the last response is flagged as LastInvoice.
                Assert.Equal(13, receive.GetNbrInvoices());
                Assert.True(receive.GetReceiveInvoiceResponse().LastInvoice);
                // 14 lines: the header plus the 13 received invoices.
                Assert.Equal(14, buyer.Lines("purchases").Length);
            }
        }

        [Fact]
        public void GetInvoiceFormat_gives_the_PDF_of_a_received_invoice()
        {
            var (seller, buyer) = SentInvoices();
            Assert.True(new CSEPReceiveInvoice().Execute(buyer.P));
            // Field 0 of the first purchase row is the invoice GUID that GetInvoiceFormat expects.
            string guid = buyer.Lines("purchases")[1].Split(';')[0];

            CByteArray* pdf = CByteArray.Create();
            // The GUID is passed as an ANSI string in unmanaged memory, which is freed after each
            // call.
            IntPtr szGuid = Marshal.StringToHGlobalAnsi(guid);
            var format = new CSEPReceiveInvoice();
            Assert.True(format.GetInvoiceFormat(buyer.P, (sbyte*)szGuid, pdf));
            // The returned bytes are exactly the seller's PDF for invoice 2026-001.
            Assert.Equal(File.ReadAllBytes(Path.Combine(seller.Folder, "pdf", "2026-001.pdf")), pdf->GetData());
            Marshal.FreeHGlobal(szGuid);

            // An unknown GUID returns false with a "No invoice" message. The byte array is freed
            // only after both calls have used it.
            szGuid = Marshal.StringToHGlobalAnsi("unknown");
            Assert.False(format.GetInvoiceFormat(buyer.P, (sbyte*)szGuid, pdf));
            Assert.Contains("No invoice", format.m_SEPError.GetMessage());
            Marshal.FreeHGlobal(szGuid);
            CByteArray.Free(pdf);
        }

        [Fact]
        public void DocumentStatus_passes_the_buyers_status_to_the_seller_once()
        {
            var (seller, buyer) = SentInvoices();
            Assert.True(new CSEPReceiveInvoice().Execute(buyer.P));
            string purchases = Path.Combine(buyer.Folder, "purchases.csv");
            string[] lines = File.ReadAllLines(purchases);
            // The status text is appended to the first purchase row, directly after its last
            // separator.
            lines[1] += "Accepted";
            File.WriteAllLines(purchases, lines);

            var status = new CSEPDocumentStatus();
            // The buyer sends one status, and then the seller receives it and writes it at the end
            // of its matching sales line.
            Assert.True(status.Execute(buyer.P));
            Assert.Equal(1, status.GetNbrSendStatus());
            Assert.True(status.Execute(seller.P));
            Assert.Equal(1, status.GetNbrResponseStatus());
            Assert.EndsWith(";Accepted", seller.Lines("sales")[1]);

            // Statuses already passed on are not sent or received a second time.
            Assert.True(status.Execute(buyer.P));
            Assert.Equal(0, status.GetNbrSendStatus());
            Assert.True(status.Execute(seller.P));
            Assert.Equal(0, status.GetNbrResponseStatus());
        }

        [Fact]
        public void Action_counts_what_waits_on_the_account()
        {
            var (seller, buyer) = SentInvoices();
            var action = new CSEPAction();
            // The timeout value is passed to SetTimeout as it stands; its unit is not shown here.
            action.SetTimeout(30);
            Assert.True(action.Execute(buyer.P));
            // Before the buyer receives anything, the account reports both sent invoices as new
            // and no credits.
            Assert.Equal(2, action.GetNbrNewInvoice());
            Assert.Equal(0, action.GetNbrCredit());

            Assert.True(new CSEPReceiveInvoice().Execute(buyer.P));
            Assert.True(action.Execute(buyer.P));
            Assert.Equal(0, action.GetNbrNewInvoice());
            // After the receive, the two invoices are no longer counted as new but as waiting for
            // accounting.
            Assert.Equal(2, action.GetNbrAccounting());
        }

        [Fact]
        public void A_SOAP_fault_or_a_dossier_without_account_ends_in_SEPError()
        {
            using (var d = new Dossier(Path.Combine(m_root, "buyer")))
            {
                // An empty SepGuid makes the action fail with the error code "Account".
                Module1.dam(d.P)->SetAt("SepGuid", "");
                var action = new CSEPAction();
                Assert.False(action.Execute(d.P));
                Assert.Equal("Account", action.m_SEPError.GetCode());

                Module1.dam(d.P)->SetAt("SepGuid", "no-such-account");
                Assert.False(action.Execute(d.P));
                Assert.Equal("Server", action.m_SEPError.GetCode());
                Assert.Contains("Unknown SEP account", action.m_SEPError.GetMessage());
            }
        }

        [Fact]
        public void JallavioLight_sends_and_gets_the_dossier_in_chunks()
        {
            string dir = Path.Combine(m_root, "zb");
            Directory.CreateDirectory(dir);
            // Two full chunks plus 5 bytes, so the transfer needs three chunks and ends with a
            // partial one. Seed 1 makes the bytes the same on every run.
            var big = new byte[2 * CJallavioLight.ChunkSize + 5];
            new Random(1).NextBytes(big);
            File.WriteAllBytes(Path.Combine(dir, "data.bin"), big);
            File.WriteAllText(Path.Combine(dir, "dossier.xml"), "<dossier/>");

            var light = new CJallavioLight(Guid.NewGuid().ToString());
            // A new GUID has no dossier on the server, so there is no status yet.
            Assert.Null(light.GetStatus());
            Assert.True(light.SendDossier(Directory.GetFiles(dir)));
            // The download writes both files into the "got" folder, and the large file must come
            // back identical.
            Assert.True(light.GetDossier(Path.Combine(dir, "got"), out string[] files));
            Assert.Equal(2, files.Length);
            Assert.Equal(big, File.ReadAllBytes(Path.Combine(dir, "got", "data.bin")));

            // A second upload of one file raises the version to 2 and leaves the status reporting
            // a single file.
            Assert.True(light.SendDossier(new[] { Path.Combine(dir, "dossier.xml") }));
            DossierItem item = light.GetStatus();
            Assert.Equal(2, item.Version);
            Assert.Equal(1, item.NbrFiles);
        }

        [Fact]
        public void JallavioLight_ProSCAN_activation_is_refused()
        {
            var light = new CJallavioLight(Guid.NewGuid().ToString());
            // Any activation code is refused, and the refusal is reported in m_SEPError.
            Assert.False(light.ActivateProscan("ANY-CODE"));
            Assert.Contains("refused", light.m_SEPError.GetMessage());
        }

        [Fact]
        public void JallavioLight_sends_gets_and_deletes_a_scanned_image()
        {
            string dir = m_root;
            string scan = Path.Combine(dir, "seller", "pdf", "2026-003.pdf");
            var light = new CJallavioLight(Guid.NewGuid().ToString());
            // The upload returns the GUID under which the image is stored.
            string guid = light.SendScannedImage(scan);
            Assert.NotNull(guid);
            // The image is saved in the scans folder and its path is returned, and the bytes must
            // match the original PDF.
            string got = light.GetScannedImage(guid, Path.Combine(dir, "scans"));
            Assert.Equal(File.ReadAllBytes(scan), File.ReadAllBytes(got));
            Assert.Equal(1, light.GetStatus().NbrScannedImages);

            // After deletion, fetching the image gives null and a second delete returns false.
            Assert.True(light.DeleteScannedImage(guid));
            Assert.Null(light.GetScannedImage(guid, Path.Combine(dir, "scans")));
            Assert.False(light.DeleteScannedImage(guid));
        }
    }
}
