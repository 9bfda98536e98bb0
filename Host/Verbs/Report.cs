/*
 * Runs a report file through CCReport as a list of command-line operations, applied in argument
 * order, printing each with its result and an error marker. With dossier= it opens the dossier
 * natively and builds the report on it and its print-engine connection; otherwise only the
 * language is passed. An unknown operation ends the run with exit code 2.
 */
using System;
using System.Linq;
using PrintEngine;

namespace Host
{
    static partial class Program
    {
        /// <summary>report REPORT.rpt [dossier=FOLDER] [lang=N] OP...: 005's CCReport, on the dossier and its print-engine
        /// connection, runs the operations in order: open  db=TMPFOLDER  formula=NAME,TEXT  margins=L,R,T,B (twips)
        /// default-margins  orientation=1|2  printer=NAME  copies=N  pages=FROM,TO
        /// area=KIND,N,show|hide,newpage|samepage (the Nth area of that kind, from 0)  section=KIND,N,show|hide,newpage|samepage
        /// group=TABLE,FIELD  prepare  print  preview  export=PDF|Excel|ExcelDataOnly|Text|Crystal|RTF|Word|Write,FILE[,mail]
        /// (FILE may be empty with mail)  html=FOLDER,FILE  close.</summary>
        static unsafe int Verb_report(string[] args)
        {
            string dossier = args.Where(a => a.StartsWith("dossier=")).Select(a => a.Substring(8)).FirstOrDefault();
            // With no lang= argument FirstOrDefault gives 0; "lang=2" gives 2.
            int lang = args.Where(a => a.StartsWith("lang=")).Select(a => int.Parse(a.Substring(5))).FirstOrDefault();
            // The pointer stays null without dossier=, and that null picks the constructor below.
            CDossier* pDossier = dossier != null ? CDossier.Open(dossier) : null;
            var report = pDossier != null ? new CCReport(pDossier, CPEConnect.Open(pDossier), lang) : new CCReport(lang);
            report.SetReportName(args[0]);
            // The first argument is the report name; dossier= and lang= are skipped here so they
            // are not read as operations.
            foreach (var op in args.Skip(1).Where(a => !a.StartsWith("dossier=") && !a.StartsWith("lang=")))
            {
                // The value is everything after the first '='; with no '=' IndexOf gives -1, so
                // "prepare" yields "prepare". v splits into at most two parts, so
                // "formula=Title,a,b" gives v[0] "Title" and v[1] "a,b".
                string value = op.Substring(op.IndexOf('=') + 1);
                var v = value.Split(new[] { ',' }, 2);
                object result = null;
                switch (op.Split('=')[0])
                {
                    case "open": result = report.OpenReportDocument() + $", title \"{report.GetReportTitle()}\", {report.GetCountSubDocument()} subreport(s), printer \"{report.GetReportDocument()?.PrintOptions.PrinterName}\""; break;
                    case "db": result = report.SetDBName(v[0]); break;
                    case "formula": result = report.SetFormula(report.GetReportDocument(), v[0], v[1]); break;
                    case "margins": var m = value.Split(',').Select(int.Parse).ToArray(); report.SetMargins(m[0], m[1], m[2], m[3]); break;
                    // Reads the margins stored in the report file args[0] into stack locals by
                    // pointer, which is why the method is unsafe.
                    case "default-margins": int l, r, t, b; report.LoadDefaultMarginsFromReport(args[0], &l, &r, &t, &b); result = $"left {l}, right {r}, top {t}, bottom {b}"; break;
                    case "orientation": report.SetOrientation(short.Parse(v[0])); break;
                    case "printer": report.SetPrinterName(v[0]); break;
                    case "copies": report.SetCopies(int.Parse(v[0])); break;
                    case "pages": report.SetPagesSelection(int.Parse(v[0]), int.Parse(v[1])); break;
                    case "area":
                    case "section":
                        var f = value.Split(',');
                        var kind = (CrystalDecisions.Shared.AreaSectionKind)Enum.Parse(typeof(CrystalDecisions.Shared.AreaSectionKind), f[0]);
                        // Area and section take the same KIND,N,show|hide,newpage|samepage fields.
                        // Area makes one call with a short index and prints its result, while
                        // section makes two updates with an int index and prints "done". Any word
                        // but "show" counts as hide, and any but "newpage" as same page.
                        if (op.StartsWith("area=")) result = report.SetSectionFormat(report.GetReportDocument(), kind, short.Parse(f[1]), f[2] == "show", f[3] == "newpage");
                        else
                        {
                            report.UpdateSectionEnableSuppress(report.GetReportDocument(), kind, int.Parse(f[1]), f[2] == "show");
                            report.UpdateSectionNewPageAfter(report.GetReportDocument(), kind, int.Parse(f[1]), f[3] == "newpage");
                        }
                        break;
                    case "group": result = report.SetGroupCondition(report.GetReportDocument(), CrystalDecisions.Shared.AreaSectionKind.GroupHeader, v[0], v[1], true); break;
                    case "prepare": result = report.PreparePrinting(); break;
                    case "print": result = report.Print(); break;
                    case "preview": result = report.Preview(); break;
                    case "export":
                        var e = value.Split(',');
                        // The method is found by name, so "export=PDF,out.pdf,mail" calls
                        // ExportToPDF("out.pdf", true, true). The second argument says whether a
                        // file name was given.
                        result = typeof(CCReport).GetMethod("ExportTo" + e[0]).Invoke(report, new object[] { e[1], e[1] != "", e.Length > 2 && e[2] == "mail" });
                        break;
                    case "html": result = report.ExportToHTML(v[0], v[1]); break;
                    case "close": report.CloseReportDocument(); break;
                    default: Console.Error.WriteLine("unknown operation " + op); return 2;
                }
                // A null result prints "done", and GetError is checked after every operation.
                Console.WriteLine($"{op}: {result ?? "done"}{(report.GetError() ? " (error)" : "")}");
            }
            report.Dispose();
            return 0;
        }
    }
}
