using System;
using System.IO;
using System.Linq;
using Mono.Data.Sqlite;
using Talsatro.Software.ProSCAN;

namespace Host
{
    static partial class Program
    {
        /// <summary>
        /// proscan JOB DOSSIER [--year=N] [--trace=FILE] [options]: part 004 on a dossier: DIR/NNNsoc.mdb for Jet (with DIR/common.mdb),
        /// DIR/PWnnnnSOC.db for SQL Server (with DIR/PWCOMMON.db; the DSN PROSCAN names this machine). Jobs:
        ///   dossier   create the dossier's files from 004's schema (sql/*.sql) and fill them from --data=FILE.sql
        ///   start     start the engine on the dossier (file and version checks, accounting years)
        ///   fetch     fetch the OCR results from the web broker (--broker=URL --user=U --password=P) and make the
        ///             invoice proposals
        ///   scan      scan a batch (--source=FOLDER, the pages the scanner stand-in feeds; --separator=BlankPage or
        ///             BarCode with --barcode=TEXT; --batch=Purchases or Sales) through the scanning wizard; --auto
        ///             presses its Next button as a user would
        ///   reprocess make the invoice proposals again for stored invoice images (--invoices=ID,ID...)
        ///   verify    book the stored invoice image --invoice=ID into the year's waiting list (what the accounting
        ///             program does with a proposal) and open the verification window on it; --auto takes the
        ///             invoice's firm through ADD INFO as a user would, marks the rectangles --rect=X,Y,W,H[;...] (page
        ///             pixels; one of no size: a click, then a right click there) and chooses --field=TEXT from its menu
        ///             (what the host receives is printed), and closes the window
        ///   export    export a TIFF file (--tiff=FILE) to PDF
        ///   error     start the engine without an accounting year: the error dialog on the missing parameter
        /// </summary>
        static int Verb_proscan(string[] args)
        {
            string job = args[0], dossier = Path.GetFullPath(args[1]);
            Func<string, string, string> opt = (name, def) => args.Where(a => a.StartsWith("--" + name + "=")).Select(a => a.Substring(name.Length + 3)).DefaultIfEmpty(def).First();
            if (job == "dossier")
            {
                CreateProScanDossier(dossier, int.Parse(opt("year", "1")), opt("data", null));
                Console.WriteLine("dossier created: " + dossier);
                return 0;
            }
            var p = ProScanParameters(dossier, int.Parse(opt("year", job == "error" ? "0" : "1")));
            p.ProSCANDebugMode = opt("trace", null) != null;
            p.TraceLogFile = opt("trace", "");
            p.UrlWebService = opt("broker", "");
            p.JVNameWebService = opt("user", "");
            p.LicKeyWebService = opt("password", "");
            ProSCANEngine engine;
            try { engine = new ProSCANEngine(p); }
            catch (Talsatro.Software.ProSCAN.Exceptions.ExpectedProSCANException e)
            {
                // The error job shows it as the host does, in the add-on's error dialog.
                Console.WriteLine("error: " + e.GetType().Name + ": " + e.Message);
                if (job == "error") Talsatro.Software.ProSCAN.Internal_Classes.clsException.ShowException(e);
                return 1;
            }
            using (engine)
            {
                Console.WriteLine("engine started on dossier {0}, year {1}: initialized {2}", p.JallavioDossierID, p.AccountingYear, engine.IsInitialized());
                if (job == "scan")
                {
                    // The wizard opens on the preset last saved; the scanner stand-in feeds the pages of --source.
                    Environment.SetEnvironmentVariable("VINTASOFT_TWAIN_SOURCE_DIR", Path.GetFullPath(opt("source", ".")));
                    new ScanProfile
                    {
                        oSource = enumScanProfileSource.Scanner, sScannerName = Vintasoft.Twain.VSTwain.SourceName, iResolution = 240,
                        oBatchType = (enumDocumentBatchType)Enum.Parse(typeof(enumDocumentBatchType), opt("batch", "Purchases")),
                        oDocumentType = enumScanProfileDocumentType.MultiInvoiceMultiPageWithSeparator,
                        oSeparatorType = (enumScanProfileSeparatorType)Enum.Parse(typeof(enumScanProfileSeparatorType), opt("separator", "BlankPage")),
                        sSpecialBarcode = opt("barcode", ""),
                    }.SavePresetToRegistry();
                    // The wizard opens on the blank-page separator whatever the preset holds: as a user does, choose the one asked for.
                    if (args.Contains("--auto")) PressWhenShown("ScanProfileUI", "cmdNext", f =>
                    {
                        ((System.Windows.Forms.ComboBox)f.Controls.Find("cboSeparator", true)[0]).SelectedValue = (int)Enum.Parse(typeof(enumScanProfileSeparatorType), opt("separator", "BlankPage"));
                        f.Controls.Find("txtBarCode", true)[0].Text = opt("barcode", "");
                    });
                    var result = engine.StartScanning();
                    Console.WriteLine("pages scanned {0}, files {1}, invoices detected {2}, batch {3}", result.ScanningResults.PagesScanned,
                        result.ScanningResults.FilesScanned, result.ScanningResults.InvoicesDetected, result.ScanningResults.BatchID);
                }
                if (job == "export")
                {
                    string pdf = new ProSCANUtil().ExportTiffToPdf(Path.GetFullPath(opt("tiff", "")));
                    Console.WriteLine("exported: {0} ({1} bytes)", pdf, new FileInfo(pdf).Length);
                }
                if (job == "verify")
                {
                    int id = int.Parse(opt("invoice", "1"));
                    RunSql(dossier, "INSERT INTO A_" + p.AccountingYear.ToString("00") + "_WaitingHistoric (RecordID, DocType, PDFFile, OCR_Result)"
                        + " SELECT ID, 300, file_bin, ResultSet FROM D_ProScan_InvoiceImage WHERE ID = " + id);
                    var window = engine.OpenVerificationWindow(enumDocumentBatchType.Purchases);
                    window.OnOCROnTheFly += (s, e) => Console.WriteLine("OCR on the fly: {0} = '{1}' ({2})", e.OCRField, e.OCRValue, e.ValueType);
                    window.OnSetFirmEvent += (s, e) => Console.WriteLine("firm set: {0}, VAT {1}, {2} {3}", e.Firm.FirmName, e.Firm.FirmVat, e.Firm.FirmZipCode, e.Firm.FirmCity);
                    window.Shown += (s, e) =>
                    {
                        window.ShowInvoiceForRecordID(id);
                        var bar = (System.Windows.Forms.ToolStrip)window.Controls["tsMenu"];
                        Console.WriteLine("verification window: invoice {0}, {1}", id, bar.Items["lblPageCount"].Text);
                        if (!args.Contains("--auto")) return;
                        // As a user would: ADD INFO, take the firm the dialog offers, close the window.
                        PressWhenShown("AddInfo", null);
                        bar.Items["cmdImportFirm"].PerformClick();
                        MarkAndChoose(window, opt("rect", "135,200,130,25"), opt("field", "Invoice number"));
                        window.Close();
                    };
                    System.Windows.Forms.Application.Run(window);
                }
                if (job == "reprocess")
                    engine.ListBatchInvoiceId.AddRange(opt("invoices", "").Split(',').Select(int.Parse));
                if (job == "fetch" || job == "reprocess")
                {
                    var result = engine.StartWebServiceNewOcr();
                    Console.WriteLine("invoices processed {0}, failed {1}", result.TotalInvoicesProcessed, result.TotalInvoicesFailed);
                    foreach (var batch in result.Batchs)
                        foreach (var inv in batch.InvoicesResult)
                        {
                            var h = inv.InvoiceProposal;
                            Console.WriteLine("batch {0} invoice {1}: firm {2}, journal {3}, period {4}, piece {5}, date {6:yyyy-MM-dd}, total {7}",
                                batch.BatchId, inv.InvoiceId, h.sAcctID, h.sJrnlID, h.iPeriodID, h.sPiece, h.dtDateDoc, h.dAmntCrcy);
                            foreach (var l in h.InvoiceLines)
                                Console.WriteLine("  line {0}: {1} {2} VAT {3}% code {4} account {5}", l.sCommentLine, l.oLineDC, l.dAmount, l.dVATRate, l.sVATCode, l.sAcctID);
                        }
                }
            }
            return 0;
        }

        /// <summary>
        /// Marks the rectangle X,Y,W,H of the page shown (page pixels) on the verification window's picture as a user drags the
        /// mouse (one of no size: a click, then a right click there; ';' between rectangles marks each in turn), and chooses the
        /// menu item named field for it. With no recognised words in the invoice's OCR result, the text under the rectangle
        /// could only come from the OCR engine reading the image, which its licence refuses: shown.
        /// </summary>
        static void MarkAndChoose(Talsatro.Software.ProSCAN.UI.ProSCANVerification window, string rect, string field)
        {
            if (rect.Contains(";")) { foreach (string one in rect.Split(';')) MarkAndChoose(window, one, field); return; }
            var box = (PELMEVEL.Lib.Controls.ScrollPictureBox)window.Controls.Find("m_ctlPagePictureBox", true)[0];
            int[] r = rect.Split(',').Select(int.Parse).ToArray();
            Func<int, int, System.Drawing.Point> at = (x, y) => new System.Drawing.Point(x * box.CurrentZoomValue / 100 + box.ImageOffset.X + box.AutoScrollPosition.X,
                y * box.CurrentZoomValue / 100 + box.ImageOffset.Y + box.AutoScrollPosition.Y);
            System.Drawing.Point a = at(r[0], r[1]), b = at(r[0] + r[2], r[1] + r[3]);
            var left = System.Windows.Forms.MouseButtons.Left;
            var steps = new[] { Tuple.Create("OnMouseDown", a, left), Tuple.Create("OnMouseMove", b, left), Tuple.Create("OnMouseUp", b, left),
                Tuple.Create("OnMouseDown", b, System.Windows.Forms.MouseButtons.Right) };
            foreach (var step in steps.Take(r[2] == 0 && r[3] == 0 ? 4 : 3))
                typeof(System.Windows.Forms.Control).GetMethod(step.Item1, System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                    .Invoke(box, new object[] { new System.Windows.Forms.MouseEventArgs(step.Item3, 1, step.Item2.X, step.Item2.Y, 0) });
            var items = box.ContextMenu.MenuItems.Cast<System.Windows.Forms.MenuItem>().ToList();
            Console.WriteLine("rectangle marked: {0}, menu: {1}", rect, string.Join(" | ", items.Select(m => m.Text + (m.MenuItems.Count > 0 ? " (" + m.MenuItems.Count + " items)" : ""))));
            var item = items.FirstOrDefault(m => m.Text == field);
            if (item == null) { Console.WriteLine("no '{0}' in the menu", field); return; }
            item.PerformClick();
            var pages = box.DocumentPages;
            if (pages != null && pages.Count > 0 && pages[0].Lines.Count > 0) return;
            // The OCR engine reading the rectangle from the page shown, with the add-on's key.
            string page = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".tif");
            box.Image.Save(page, System.Drawing.Imaging.ImageFormat.Tiff);
            try
            {
                new PELMEVEL.Lib.OcrEngine(PELMEVEL.Engine.OcrLibGlobals.g_sLicenseKey, PELMEVEL.Wrapper.Defines.OcrEngineType.FormRecognition)
                    .ProcessRectangle(page, 0, new System.Drawing.Rectangle(r[0], r[1], r[2], r[3]));
            }
            catch (Exception e)
            {
                Console.WriteLine("text under the rectangle: the invoice's OCR result holds no recognised words; the OCR engine reading the image stops: " + e.Message);
            }
            File.Delete(page);
        }

        /// <summary>Presses a button of a form (by name, or its accept button) once the form is shown (what a user does).</summary>
        static void PressWhenShown(string form, string button, Action<System.Windows.Forms.Form> before = null)
        {
            var timer = new System.Windows.Forms.Timer { Interval = 500 };
            timer.Tick += (s, e) =>
            {
                var f = System.Windows.Forms.Application.OpenForms.Cast<System.Windows.Forms.Form>().FirstOrDefault(x => (x.Name == form || x.GetType().Name == form) && x.Visible);
                var b = button == null ? f?.AcceptButton as System.Windows.Forms.Button : f?.Controls.Find(button, true).OfType<System.Windows.Forms.Button>().FirstOrDefault();
                if (b == null) return;
                timer.Stop();
                before?.Invoke(f);
                b.PerformClick();
            };
            timer.Start();
        }

        /// <summary>The parameters the accounting host hands to ProSCANEngine for a Jet dossier file.</summary>
        static ProSCANEngineParameters ProScanParameters(string dossier, int year)
        {
            string dir = Path.GetDirectoryName(dossier) + "/";
            bool sql = Path.GetFileName(dossier).StartsWith("PW", StringComparison.OrdinalIgnoreCase);
            if (sql)
            {
                // The host's SQL Server set-up: an ODBC DSN naming this machine, whose databases are the files in DIR.
                using (var dsn = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(@"SOFTWARE\ODBC\ODBC.ini\PROSCAN"))
                    dsn.SetValue("server", "127.0.0.1");
                Environment.SetEnvironmentVariable("OLEDB_SQLSERVER_DIR", dir);
            }
            // The TMP folder Windows always names (the error report is written there).
            if (Environment.GetEnvironmentVariable("TMP") == null) Environment.SetEnvironmentVariable("TMP", Path.GetTempPath());
            return new ProSCANEngineParameters
            {
                DBConnectType = sql ? enumDatabaseConnectionType.SQL : enumDatabaseConnectionType.Access,
                JallavioDSN = sql ? "PROSCAN" : "",
                JallavioDirectory = dir,
                JallavioDossierID = int.Parse(sql ? Path.GetFileName(dossier).Substring(2, 4) : Path.GetFileName(dossier).Substring(0, 3)),
                AccountingYear = year,
                ProSCANTemporaryDirectory = dir + "ProSCAN/",
                JallavioRegistryLocation = @"Software\Talsatro\JALLAVIO\Scanning\ScanTemplate",
                CurrentJallavioUser = Environment.UserName,
                ProductType = enumProductType.Jallavio,
                ShowUI = true,
                CanSelectOCR = true,
                CanSelectVerification = true,
            };
        }

        /// <summary>Creates common.mdb and NNNsoc.mdb (SQLite) from 004's schema, the year tables for the year given.</summary>
        static void CreateProScanDossier(string dossier, int year, string dataFile)
        {
            string sql = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "proscan-sql");
            string dir = Path.GetDirectoryName(dossier);
            string common = Path.Combine(dir, Path.GetFileName(dossier).StartsWith("PW", StringComparison.OrdinalIgnoreCase) ? "PWCOMMON.db" : "common.mdb");
            Directory.CreateDirectory(dir);
            foreach (var f in new[] { common, dossier }) File.Delete(f);
            RunSql(common, File.ReadAllText(Path.Combine(sql, "common.sql")));
            RunSql(dossier, File.ReadAllText(Path.Combine(sql, "dossier.sql")).Replace("A_NN_", "A_" + year.ToString("00") + "_"));
            if (dataFile != null)
                RunSql(dossier, File.ReadAllText(dataFile).Replace("A_NN_", "A_" + year.ToString("00") + "_"));
        }

        static void RunSql(string file, string sql)
        {
            using (var c = new SqliteConnection("Data Source=" + file))
            {
                c.Open();
                using (var cmd = c.CreateCommand()) { cmd.CommandText = sql; cmd.ExecuteNonQuery(); }
            }
        }
    }
}
