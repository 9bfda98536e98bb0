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
        /// proscan JOB DOSSIER [--year=N] [options]: part 004 on a dossier: DIR/NNNsoc.mdb for Jet (with DIR/common.mdb),
        /// DIR/PWnnnnSOC.db for SQL Server (with DIR/PWCOMMON.db; the DSN PROSCAN names this machine). Jobs:
        ///   dossier   create the dossier's files from 004's schema (sql/*.sql) and fill them from --data=FILE.sql
        ///   start     start the engine on the dossier (file and version checks, accounting years)
        ///   fetch     fetch the OCR results from the web broker (--broker=URL --user=U --password=P) and make the
        ///             invoice proposals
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
            var p = ProScanParameters(dossier, int.Parse(opt("year", "1")));
            p.UrlWebService = opt("broker", "");
            p.JVNameWebService = opt("user", "");
            p.LicKeyWebService = opt("password", "");
            using (var engine = new ProSCANEngine(p))
            {
                Console.WriteLine("engine started on dossier {0}, year {1}: initialized {2}", p.JallavioDossierID, p.AccountingYear, engine.IsInitialized());
                if (job == "fetch")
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
