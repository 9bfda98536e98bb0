using System;
using System.Collections;
using System.IO;
using System.Linq;
using PELMEVEL.Lib;
using PELMEVEL.OcrResults;
using PELMEVEL.Wrapper;

namespace Host
{
    static partial class Program
    {
        /// <summary>engbatch [--delivery] [--bank=SCANDOCTYPE] [--pdf] FILE[@FIRMID@TEMPLATE] ... (in batches): the
        /// engine processes the files on worker threads, one per processor at a time (StartProcessInvoices; with --bank
        /// StartProcessDocs, bank statements of that scan document type, as engbank: 2 = ING). The host's part: the DocumentInfo event is
        /// answered with the recognised pages of each file (--pdf: the PDFs' own text layers), and each document's result
        /// is printed as it comes back. The dossier's VAT rates are 21, 9 and 0.</summary>
        static int Verb_engbatch(string[] args)
        {
            var engine = new OcrEngine(EngineKey);
            var files = args.Where(a => !a.StartsWith("--")).ToArray();
            var bank = args.FirstOrDefault(a => a.StartsWith("--bank="));
            bool pdf = args.Contains("--pdf");
            var dossier = new DossierInfo { CompanyName = "1", VATPercentages = new ArrayList { 21.0, 9.0, 0.0 }, DocType = bank == null ? 0 : 1,
                ScanDocType = bank != null ? int.Parse(bank.Substring(7)) : (int)(args.Contains("--delivery") ? PELMEVEL.InvoiceLib.DocumentType.DeliveryNote : PELMEVEL.InvoiceLib.DocumentType.Invoice) };
            engine.DocumentInfo += (s, e) =>
            {
                if (e.DocInfo == null)
                {
                    var file = files[e.DocumentId - 1].Split('@')[0];
                    e.DocPageCollection = pdf ? engine.GetPdfText(file) : engine.CreateFRDigitalDocument(Defines.OcrTextType.Normal, Defines.DocumentLanguage.English, file);
                    return;
                }
                var d = e.DocInfo;
                Console.WriteLine($"document {d.HeaderId} {files[d.HeaderId - 1]}: {(PELMEVEL.InvoiceLib.InvoiceLibResult)d.ReturnValue}");
                if (d.XML != null) Console.WriteLine(d.XML);
                else foreach (OcrEngineResultField f in d.Results.Fields) if (f.Value != "") Console.WriteLine("  " + f.Name + " = " + f.Value);
            };
            var list = new ArrayList(files.Select((f, i) => f.Contains("@") ? (i + 1) + f.Substring(f.IndexOf('@')) : (i + 1).ToString()).ToArray());
            if (bank != null) engine.StartProcessDocs(list, dossier, pdf);
            else engine.StartProcessInvoices(list, dossier, pdf);
            return 0;
        }

        /// <summary>engsplit --invoice SEPARATOR OUTDIR TEMPDIR FILE... (InvoiceLib.InvoiceScanning.ProcessImages: single-page
        /// files into invoice documents, SEPARATOR None or DalmerenBarcode; each document joined into a TIFF in a dated folder
        /// of OUTDIR) | engsplit --text OUTDIR TEMPDIR FILE... (DocumentScanning.ProcessText: each file its own PDF in OUTDIR).</summary>
        static int EngSplitOption(string[] args)
        {
            var files = new System.Collections.Specialized.StringCollection();
            files.AddRange(args.Skip(args[0] == "--text" ? 3 : 4).ToArray());
            if (args[0] == "--text")
            {
                Directory.CreateDirectory(args[2]);
                foreach (DocFileInfo d in new PELMEVEL.DocumentLib.DocumentScanning(EngineKey).ProcessText(files, args[2], args[1])) Console.WriteLine(d.FileName);
                return 0;
            }
            Directory.CreateDirectory(args[3]);
            var scan = new PELMEVEL.InvoiceLib.InvoiceScanning(EngineKey);
            bool ok = false;
            try { ok = scan.ProcessImages(files, args[3], args[2], (PELMEVEL.InvoiceLib.InvoiceScanning.SeperatorType)Enum.Parse(typeof(PELMEVEL.InvoiceLib.InvoiceScanning.SeperatorType), args[1])); }
            catch (FileNotFoundException e) { Console.WriteLine("stopped at the licence check: the image engine's DocumentRepair wrote no repaired page (" + e.Message + ")"); }
            foreach (PELMEVEL.DocumentLib.Batch b in scan.BatchDocumentList)
            {
                Console.WriteLine(b.BatchName + (b.HasError ? ": " + b.ErrorMessage : ""));
                foreach (PELMEVEL.DocumentLib.Document d in b.Documents)
                    Console.WriteLine("  " + Path.Combine(b.BatchPath, d.DocumentName + ".tif") + ": " + d.DocumentPages.Count + " page(s)");
            }
            return ok ? 0 : 1;
        }
    }
}
