using System;
using System.Collections;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using PELMEVEL.Lib;
using PELMEVEL.OcrResults;
using PELMEVEL.Wrapper;

namespace Host
{
    static partial class Program
    {
        const string EngineKey = "NO-LICENCE";

        static void PrintPages(OcrEngineDocumentPageCollection pages)
        {
            for (int p = 0; p < pages.Count; p++)
            {
                Console.WriteLine($"page {p + 1} {pages[p].RecognizedRectangle.Width}x{pages[p].RecognizedRectangle.Height}, {pages[p].Lines.Count} lines");
                foreach (OcrEngineRecognizedLine line in pages[p].Lines)
                    Console.WriteLine($"  [{line.RecognizedRectangle.X},{line.RecognizedRectangle.Y}] {line.RecognizedText}");
            }
        }

        /// <summary>engocr IMAGE: the OCR engine on an image (TIFF/JPG/PNG/PDF). Its licence check refuses, so the
        /// recognition behind it runs next: page, line, word and character model printed.
        /// engocr --text FILE.pdf: the pages of the PDF's own text layer (OcrEngine.GetPdfText), no recognition.</summary>
        static int Verb_engocr(string[] args)
        {
            if (args[0] == "--text")
            {
                // GetPdfText traces why it read no text layer (a missing, empty or broken PDF) and returns none.
                System.Diagnostics.Trace.Listeners.Add(new System.Diagnostics.ConsoleTraceListener(true));
                var text = new OcrEngine(EngineKey).GetPdfText(args[1]);
                if (text == null) return 1;
                PrintPages(text);
                return 0;
            }
            var engine = new OcrEngine(EngineKey);
            try { engine.GetOcrResultPage(args[0]); }
            catch (OcrEngineNotInitializedException e) { Console.WriteLine("licence: " + e.Message); }
            catch (OcrEngineImageReadException e) { Console.WriteLine("format: " + e.Message); }
            var pages = engine.CreateFRDigitalDocument(Defines.OcrTextType.Block, Defines.DocumentLanguage.English, args[0]);
            if (pages == null) { Console.Error.WriteLine(engine.ErrorMessage); return 1; }
            PrintPages(pages);
            return 0;
        }

        /// <summary>engimage OP ARGS: image utilities of PELMEVEL.Image.ImageEngine.
        /// OP: pages FILE | size FILE | rotate FILE ANGLE | gray FILE | blank FILE | split FILE TEMPDIR |
        /// join OUT.tif FILE... | pdf2tif FILE.pdf | half FILE | archivepdf OUT.pdf IMAGE.tif TEMPDIR |
        /// signpdf OUT.pdf IMAGE.tif TEMPDIR CERT.pfx PASSWORD (the archive PDF signed with the certificate)</summary>
        static int Verb_engimage(string[] args)
        {
            var img = new PELMEVEL.Image.ImageEngine(EngineKey);
            switch (args[0])
            {
                case "pages": Console.WriteLine(img.GetNumberOfPages(args[1])); break;
                case "size": Console.WriteLine(img.GetImageSize(args[1])); break;
                case "rotate": img.ImageRotate(args[1], int.Parse(args[2])); break;
                case "gray": img.ConvertToGrayScale(args[1]); break;
                case "blank": Console.WriteLine(img.IsBlankPage(args[1]) ? "blank" : "not blank"); break;
                case "split":
                    foreach (var f in new PELMEVEL.Util.TiffManager(args[1]).SplitTiffImage(args[2])) Console.WriteLine(f);
                    break;
                case "join": new PELMEVEL.Util.TiffManager().JoinTiffImages(new ArrayList(args.Skip(2).ToArray()), args[1], System.Drawing.Imaging.EncoderValue.CompressionLZW); break;
                case "pdf2tif": img.SwitchPDFtoTIF(args[1], false, false); break;
                case "half": foreach (var f in img.SplitImageInTwo(args[1])) Console.WriteLine(f); break;
                case "archivepdf": img.CreateArchivePDF(args[3], args[2], ImageEngineBase.colorType.Bw, args[1]); break;
                case "signpdf": img.CreateArchivePDFSigned(args[4], args[5], args[3], args[2], ImageEngineBase.colorType.Bw, args[1]); break;
                default: Console.Error.WriteLine("unknown op " + args[0]); return 2;
            }
            return 0;
        }

        /// <summary>engbarcode create TEXT OUT.png | engbarcode read IMAGE. Reading goes through the barcode engine,
        /// whose licence check refuses: its answer is printed.</summary>
        static int Verb_engbarcode(string[] args)
        {
            var engine = new PELMEVEL.Barcode.BarcodeVALMENOEngine(EngineKey);
            if (args[0] == "create")
            {
                using (var bmp = engine.CreateImageBarcode(args[1])) bmp.Save(args[2], System.Drawing.Imaging.ImageFormat.Png);
                Console.WriteLine("written " + args[2]);
                return 0;
            }
            Console.WriteLine("engine: '" + engine.ReadBarcode(args[1], false) + "'" + (OcrWrapperGlobals.g_bActivated ? "" : " (licence refused)"));
            return 0;
        }

        /// <summary>engviewer IMAGE [NAME=X,Y,W,H ...] [--zoom=N] [--close-after=SECONDS]: the ScrollPictureBox page
        /// viewer with the image, zoomed, and the given field rectangles drawn over it.</summary>
        static int Verb_engviewer(string[] args)
        {
            var box = new PELMEVEL.Lib.Controls.ScrollPictureBox(EngineKey, true) { Dock = DockStyle.Fill };
            var form = new Form { Text = "PELMEVEL page viewer - " + Path.GetFileName(args[0]), Width = 1000, Height = 800 };
            form.Controls.Add(box);
            box.ImageFile = args[0];
            box.Image = Image.FromFile(args[0]);
            foreach (var a in args.Skip(1).Where(a => a.Contains("=") && !a.StartsWith("--")))
            {
                var n = a.Split('=')[1].Split(',').Select(int.Parse).ToArray();
                var rect = new PELMEVEL.Lib.Drawing.DrawingRectangle
                {
                    ObjectId = a.Split('=')[0], Area = new Rectangle(n[0], n[1], n[2], n[3]),
                    OutlineColor = Color.Red, FillColor = Color.Yellow, OutlineThickness = 3,
                    DrawType = PELMEVEL.Lib.Drawing.RectangleDrawType.Outline
                };
                box.PipeLine.AddDrawRectangle(rect);
            }
            var zoom = args.FirstOrDefault(a => a.StartsWith("--zoom="));
            form.Shown += (s, e) => { if (zoom != null) box.ZoomIn(int.Parse(zoom.Substring(7))); box.Invalidate(); };
            var close = args.FirstOrDefault(a => a.StartsWith("--close-after="));
            if (close != null)
            {
                var t = new Timer { Interval = int.Parse(close.Substring(14)) * 1000 };
                t.Tick += (s, e) => form.Close();
                t.Start();
            }
            Application.Run(form);
            return 0;
        }

        /// <summary>engtemplate load FILE.xml [OUT.xml]: loads a zonal template, prints its regions, saves it back.
        /// engtemplate process FILE.xml IMAGE: template processing; the engine's licence check refuses, then the text
        /// of each field region is read from the recognised page as the engine does.</summary>
        static int Verb_engtemplate(string[] args)
        {
            var doc = new PELMEVEL.TemplateManagement.OcrTemplateDocument();
            if (args[0] == "process")
            {
                var engine = new OcrEngine(EngineKey);
                try { engine.ProcessDocumentTemplate(args[1], args[2]); }
                catch (OcrEngineNotInitializedException e) { Console.WriteLine("licence: " + e.Message); }
                doc.LoadFile(args[1]);
                var pages = engine.CreateFRDigitalDocument(Defines.OcrTextType.Normal, Defines.DocumentLanguage.English, args[2]);
                foreach (PELMEVEL.TemplateManagement.OcrTemplateFieldRegion f in doc.FieldRegions)
                {
                    var loc = f.RegionLocation;
                    Console.WriteLine(f.RegionField.Name + ": " + engine.LocateTextInPage(pages[Math.Max(loc.PageNumber, 1) - 1], new Rectangle(loc.X, loc.Y, loc.Width, loc.Height)));
                }
                return 0;
            }
            doc.LoadFile(args[1]);
            Console.WriteLine($"fields {doc.FieldRegions.Count}, tables {doc.TableRegions.Count}, images {doc.ImageRegions.Count}");
            foreach (PELMEVEL.TemplateManagement.OcrTemplateFieldRegion f in doc.FieldRegions)
                Console.WriteLine($"  {f.RegionField.Name} {f.RegionLocation.X},{f.RegionLocation.Y},{f.RegionLocation.Width},{f.RegionLocation.Height}");
            if (args.Length > 2) { doc.SaveToFile(args[2]); Console.WriteLine("saved " + args[2]); }
            return 0;
        }

        /// <summary>engsplit SEPARATOR OUTDIR TEMPDIR FILE...: batch scan splitting into one TIFF per document
        /// (options --invoice and --text: Engine.Batch.cs);
        /// SEPARATOR: BlankPage, BarcodeOnPage, BarcodeOnSinglePage, OneDocFile, DalmerenBarcode, ...
        /// (barcode separators go through the barcode engine, whose licence check refuses).</summary>
        static int Verb_engsplit(string[] args)
        {
            if (args[0] == "--invoice" || args[0] == "--text") return EngSplitOption(args);
            System.Diagnostics.Trace.Listeners.Add(new System.Diagnostics.ConsoleTraceListener(true));
            var sep = (PELMEVEL.DocumentLib.DocumentScanning.SeperatorType)Enum.Parse(typeof(PELMEVEL.DocumentLib.DocumentScanning.SeperatorType), args[0]);
            Directory.CreateDirectory(args[1]);
            Directory.CreateDirectory(args[2]);
            var files = new System.Collections.Specialized.StringCollection();
            files.AddRange(args.Skip(3).ToArray());
            var docs = new PELMEVEL.DocumentLib.DocumentScanning(EngineKey).ProcessImages(files, args[2], args[1], sep);
            var img = new PELMEVEL.Image.ImageEngine(EngineKey);
            foreach (DocFileInfo d in docs) Console.WriteLine(d.FileName + ": " + img.GetNumberOfPages(d.FileName) + " page(s)");
            return 0;
        }

        /// <summary>engflexi EXPORT.xml SUPPLIER (the XML half): a forms-capture export read into result tables
        /// for the supplier's layout (the export file is consumed, so a copy is read).</summary>
        static int Verb_engflexi(string[] args)
        {
            var copy = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".xml");
            File.Copy(args[0], copy);
            var results = new OcrEngineProcessingResults();
            new OcrFlexiCapture(EngineKey).UpdateResultTableInfo(copy, Path.GetTempPath(), args[1], ref results);
            foreach (OcrEngineResultField f in results.Fields) Console.WriteLine(f.Name + " = " + f.Value);
            foreach (OcrEngineResultTable t in results.Tables)
                foreach (OcrEngineResultTableRow r in t.Rows)
                    Console.WriteLine("row " + r.Number + ": " + string.Join("; ", r.Fields.Cast<OcrEngineResultField>().Select(f => f.Name + "=" + f.Value)));
            return 0;
        }

        /// <summary>enginvoice IMAGE [DOSSIER] [VATRATES] [VATNUMBER=FIRMID,NAME ...] [--delivery] [--template=TEMPLATE.xml]:
        /// invoice field extraction on the recognised pages (ProcessText): firm, number, date, totals, VAT and table lines as
        /// result fields and tables. The host's part: the dossier's VAT rates (VATRATES, comma-separated, default 21,9,0)
        /// answer the engine's dossier event, the VATNUMBER=FIRMID,NAME pairs its firm event. --delivery reads a delivery
        /// note (ProcessDeliveryNoteImage); --template gives the supplier's firm template (ProcessInvoiceImageTemplate,
        /// with --delivery ProcessDeliveryNoteImageTemplate).</summary>
        static int Verb_enginvoice(string[] args)
        {
            System.Diagnostics.Trace.Listeners.Add(new System.Diagnostics.ConsoleTraceListener(true));
            var engine = new OcrEngine(EngineKey);
            var pos = args.Where(a => !a.StartsWith("--") && !a.Contains("=")).ToArray();
            var rates = (pos.Length > 2 ? pos[2] : "21,9,0").Split(',').Select(r => (object)double.Parse(r, System.Globalization.CultureInfo.InvariantCulture)).ToArray();
            engine.InvoiceFirm.OcrLibDossier += (s, e) => e.VATPercentages = new ArrayList(rates);
            var firms = args.Where(a => a.Contains("=") && !a.StartsWith("--")).Select(a => a.Split('=')).ToDictionary(a => a[0], a => a[1].Split(','), StringComparer.OrdinalIgnoreCase);
            engine.InvoiceFirm.OcrLibFirm += (s, e) =>
            {
                string[] f;
                if (e.VATNumber != "" && firms.TryGetValue(e.VATNumber, out f)) { e.FirmID = f[0]; e.FirmName = f[1]; e.FirmCount = 1; }
            };
            var pages = engine.CreateFRDigitalDocument(Defines.OcrTextType.Normal, Defines.DocumentLanguage.English, pos[0]);
            if (pages == null) { Console.Error.WriteLine(engine.ErrorMessage); return 1; }
            string dossier = pos.Length > 1 ? pos[1] : "1", template = args.FirstOrDefault(a => a.StartsWith("--template="));
            bool delivery = args.Contains("--delivery");
            var firm = template == null ? null : new PELMEVEL.InvoiceLib.OcrFirmInfo { TemplateXmlStream = File.ReadAllText(template.Substring(11)), m_bHasTemplate = true };
            var results = firm != null ? (delivery ? engine.ProcessDeliveryNoteImageTemplate(pages, firm, pos[0], dossier, true, false) : engine.ProcessInvoiceImageTemplate(pages, firm, pos[0], dossier, true, false))
                : delivery ? engine.ProcessDeliveryNoteImage(pages, pos[0], dossier, true, false, false) : engine.ProcessText(pages, dossier, true, false);
            foreach (OcrEngineResultField f in results.Fields) Console.WriteLine(f.Name + " = " + f.Value);
            foreach (OcrEngineResultTable t in results.Tables)
                foreach (OcrEngineResultTableRow r in t.Rows)
                    Console.WriteLine(t.Name + " row " + r.Number + ": " + string.Join("; ", r.Fields.Cast<OcrEngineResultField>().Select(f => f.Name + "=" + f.Value)));
            return 0;
        }

        /// <summary>engpageinfo IMAGE [OWNERVAT] [VATNUMBER=FIRMID,NAME ...]: supplier and invoice information of one
        /// recognised page (DocComparePages.ProcessDocPages.FindInvoiceInfo). The host's part: the dossier owner's VAT
        /// number answers the dossier event; the firm event is answered from the VATNUMBER=FIRMID,NAME pairs.</summary>
        static int Verb_engpageinfo(string[] args)
        {
            var engine = new OcrEngine(EngineKey);
            var pages = engine.CreateFRDigitalDocument(Defines.OcrTextType.Normal, Defines.DocumentLanguage.Dutch, args[0]);
            var firms = args.Skip(2).Select(a => a.Split('=')).ToDictionary(a => a[0], a => a[1].Split(','), StringComparer.OrdinalIgnoreCase);
            var info = new PELMEVEL.DocComparePages.ProcessDocPages();
            info.OcrLibDossier += (s, e) => e.VATNumber = args.Length > 1 ? args[1] : "";
            info.OcrLibFirm += (s, e) =>
            {
                string[] f;
                if (e.VATNumber != "" && firms.TryGetValue(e.VATNumber, out f)) { e.FirmID = f[0]; e.FirmName = f[1]; e.FirmCount = 1; }
            };
            var results = new OcrEngineProcessingResults();
            var firm = info.FindInvoiceInfo(Defines.DocumentLanguage.Dutch, pages[0], "1", ref results);
            Console.WriteLine("firm: " + firm.ID + " " + firm.Name);
            foreach (OcrEngineResultField f in results.Fields) Console.WriteLine(f.Name + " = " + f.Value);
            return 0;
        }

        /// <summary>engsharepoint upload URL SITE LIBRARY FILE [ID=N FIELD=VALUE ...] | engsharepoint download URL SITE LIBRARY
        /// NAME DIR: SharePointEngine against a SharePoint server (stubs/SharePointServer on 127.0.0.1:8741 here;
        /// uploads take the site under URL, e.g. http://127.0.0.1:8741/sites, downloads the server root). The metadata
        /// pairs update the uploaded item (the first must be ID).</summary>
        static int Verb_engsharepoint(string[] args)
        {
            System.Diagnostics.Trace.Listeners.Add(new System.Diagnostics.ConsoleTraceListener(true));
            var sp = new PELMEVEL.Engine.SharePoint.SharePointEngine();
            if (args[0] == "upload")
            {
                var meta = new PELMEVEL.Engine.SharePoint.MetaDataCollection();
                foreach (var a in args.Skip(5))
                    meta.Add(new PELMEVEL.Engine.SharePoint.MetaData { FieldName = a.Split('=')[0], FieldValue = a.Substring(a.IndexOf('=') + 1) });
                Console.WriteLine("upload status: " + sp.UploadFile(args[1], args[2], args[3], "user", "password", args[4], meta.Count > 0 ? meta : null));
                return 0;
            }
            Directory.CreateDirectory(args[5]);
            Console.WriteLine("download: " + sp.DownloadFile(args[1], args[2], args[3], "", "user", "password", args[5], args[4]));
            return 0;
        }

        /// <summary>engbank IMAGE BANKTYPE: a scanned bank statement to XML (OcrEngine.ProcessBankForms); BANKTYPE is
        /// the scan document type (1 ABN AMRO, 2 ING, 3 Rabo, ... 10 KBC), whose statement layouts are read from
        /// Users/&lt;bank&gt;/*.xml beside the program.</summary>
        static int Verb_engbank(string[] args)
        {
            System.Diagnostics.Trace.Listeners.Add(new System.Diagnostics.ConsoleTraceListener(true));
            var engine = new OcrEngine(EngineKey);
            var pages = engine.CreateFRDigitalDocument(Defines.OcrTextType.Normal, Defines.DocumentLanguage.Dutch, args[0]);
            Console.WriteLine(engine.ProcessBankForms(pages, args[0], int.Parse(args[1]), false));
            return 0;
        }

        /// <summary>engmatch ORDER.tif INVOICE.tif OUTDIR: order matching. Both pages go through OcrEngine.ProcessMatching
        /// (the order first, then the invoice, which asks for the comparison); the lines of each are read under their
        /// column headings, and OUTDIR gets each page's results XML and "ordermatching _INVOICE.xml" with the
        /// differences and the lines both hold.</summary>
        static int Verb_engmatch(string[] args)
        {
            var engine = new OcrEngine(EngineKey);
            Directory.CreateDirectory(args[2]);
            Hashtable invoices = new Hashtable(), orders = new Hashtable(), infos = new Hashtable { { "iNumber", "" }, { "oNumber", "" }, { "tAmount", "" } };
            for (int i = 0; i < 2; i++)
            {
                var doc = new PELMEVEL.DocumentLib.Document { DocumentName = Path.GetFileNameWithoutExtension(args[i]) };
                var pages = engine.CreateFRDigitalDocument(Defines.OcrTextType.Normal, Defines.DocumentLanguage.Dutch, args[i]);
                if (pages == null) { Console.Error.WriteLine(engine.ErrorMessage); return 1; }
                bool compare = i == 1;
                engine.ProcessMatching(pages, args[i], doc, args[2], "", "XML", false, 0, false, ref invoices, ref orders, ref compare, ref infos, false);
            }
            Console.WriteLine($"orders {orders.Count}, invoices {invoices.Count}");
            foreach (DictionaryEntry d in orders.Cast<DictionaryEntry>().Concat(invoices.Cast<DictionaryEntry>()))
                foreach (DictionaryEntry line in (Hashtable)d.Value)
                    Console.WriteLine($"{d.Key} line {line.Key}: " + string.Join("; ", ((System.Collections.Generic.List<string>)line.Value).Select(c => c.Replace("~:~:~", "="))));
            foreach (var f in Directory.GetFiles(args[2], "ordermatching*")) Console.WriteLine(File.ReadAllText(f));
            return 0;
        }

        /// <summary>engwages IMAGE [INDUSTRY]: an ADP payroll report to wage records (Wages.ConvertADPPages). The report
        /// layout is read from a keyword file whose name, like the column names, is one of the hidden strings, so the
        /// conversion stops there (no records, error code -1).</summary>
        static int Verb_engwages(string[] args)
        {
            var engine = new OcrEngine(EngineKey);
            var pages = engine.CreateFRDigitalDocument(Defines.OcrTextType.Normal, Defines.DocumentLanguage.Dutch, args[0]);
            var wages = new PELMEVEL.Wages.Wages();
            string period = "", client = "";
            int error = 0;
            var records = wages.ConvertADPPages("1", args.Length > 1 ? int.Parse(args[1]) : 0, pages, ref period, ref client, args[0], ref error);
            Console.WriteLine(records == null ? $"no wage records (error code {error}): the wages keyword file could not be read" : $"{records.Count} wage records, period {period}, client {client}");
            return 0;
        }

        /// <summary>engdocument IMAGE TYPE=SELECT[;SELECT...][!NOTSELECT[;NOTSELECT...]] ... TYPE.FIELD=KEYWORD ...: document
        /// typing and field search. The host's part: the candidate document types with their select/not-select keywords
        /// answer the DocumentUtil event; the fields of each type and their keywords answer the keyword event. The engine's
        /// licence check refuses the image run (ProcessDocumentPages); on the recognised pages the type is then found as
        /// that run does it, and its fields are searched (ProcessDocument): the text block under each field's keyword.</summary>
        static int Verb_engdocument(string[] args)
        {
            var engine = new OcrEngine(EngineKey);
            var defs = args.Skip(1).Select(a => a.Split(new[] { '=' }, 2)).ToList();
            var types = defs.Where(d => !d[0].Contains(".")).Select(d => new PELMEVEL.TrainerLib.DocumentType
            { DocumentTypeId = d[0], SelectKeywords = d[1].Split('!')[0], NotSelectKeywords = d[1].Contains("!") ? d[1].Split('!')[1] : "", TemplateXmlFile = "" }).ToList();
            engine.DocumentUtil.OcrLibDocument += (s, e) =>
            {
                if (e.ReadAll) types.ForEach(t => e.DocumentTypes.Add(t));
                else e.DocumentType = types.First(t => t.DocumentTypeId.Equals(e.DocumentType.DocumentTypeId));
            };
            var fields = new PELMEVEL.Engine.DocEngine.DB.TKeyword().Tables[0];
            var keywords = new PELMEVEL.Engine.DocEngine.DB.TSearchKeyword().Tables[0];
            foreach (var d in defs.Where(d => d[0].Contains(".")).Select(d => new { Type = d[0].Split('.')[0], Field = d[0].Split('.')[1], Keyword = d[1] }))
            {
                var f = fields.NewRow();
                f["Id"] = f["SeqNumber"] = fields.Rows.Count + 1; f["DocType"] = d.Type.ToLower(); f["FieldName"] = d.Field; f["IsHaveMultiValue"] = false;
                fields.Rows.Add(f);
                var k = keywords.NewRow();
                k["DocType"] = d.Type; k["Language"] = "All"; k["FieldName"] = d.Field; k["Format"] = d.Keyword; k["Type"] = 4; k["Length"] = d.Keyword.Length; k["Words"] = 1; k["IsNumeric"] = false;
                keywords.Rows.Add(k);
            }
            engine.OcrLibSearchKeyword += (s, e) => { e.KeywordDS = fields; e.SearchKeywordDS = keywords; };
            try { engine.ProcessDocumentPages("", args[0]); }
            catch (OcrEngineNotInitializedException e) { Console.WriteLine("licence: " + e.Message); }
            var pages = engine.CreateFRDigitalDocument(Defines.OcrTextType.Normal, Defines.DocumentLanguage.English, args[0]);
            object typeId = "";
            string template = "";
            var typing = new OcrEngineProcessingResults();
            if (!engine.DocumentUtil.FindDocumentTemplate(new PELMEVEL.Engine.OcrLibGlobals(false), pages, ref typeId, ref template, ref typing))
            {
                Console.WriteLine("document type: none");
                return 1;
            }
            Console.WriteLine("document type: " + typeId);
            var results = engine.ProcessDocument(pages, typeId.ToString(), args[0], false, false, false, new ArrayList(), "", false);
            foreach (OcrEngineResultField f in results.Fields) Console.WriteLine(f.Name + " = " + f.Value);
            return 0;
        }

        /// <summary>engscan FOLDER: the scan engine lists the scanners and scans into FOLDER. TWAIN can't be had
        /// here: the stand-in scanner takes the pages from the folder named by PELMEVEL_SCAN_SOURCE_DIR.</summary>
        static int Verb_engscan(string[] args)
        {
            var scan = new PELMEVEL.Scan.ScanEngine(EngineKey, Defines.OcrEngineType.None);
            foreach (var s in scan.GetScanners()) Console.WriteLine("scanner: " + s);
            try { foreach (var f in scan.StartScanning(args[0], 300, false, ScanEngineBase.ScanPictureMode.BlackAndWhite)) Console.WriteLine(f); }
            catch (InvalidOperationException e) { Console.WriteLine("scan: " + e.Message); }
            return 0;
        }
    }
}
