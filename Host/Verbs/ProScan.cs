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
        /// proscan JOB DIR/NNNsoc.mdb [--year=N] [options]: part 004 on a Jet dossier (SQLite files common.mdb and
        /// NNNsoc.mdb in DIR). Jobs:
        ///   dossier   create the dossier's files from 004's schema (sql/*.sql) and fill them from --data=FILE.sql
        ///   start     start the engine on the dossier (file and version checks, accounting years)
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
            using (var engine = new ProSCANEngine(p))
            {
                Console.WriteLine("engine started on dossier {0}, year {1}: initialized {2}", p.JallavioDossierID, p.AccountingYear, engine.IsInitialized());
            }
            return 0;
        }

        /// <summary>The parameters the accounting host hands to ProSCANEngine for a Jet dossier file.</summary>
        static ProSCANEngineParameters ProScanParameters(string dossier, int year)
        {
            string dir = Path.GetDirectoryName(dossier) + "/";
            return new ProSCANEngineParameters
            {
                DBConnectType = enumDatabaseConnectionType.Access,
                JallavioDirectory = dir,
                JallavioDossierID = int.Parse(Path.GetFileName(dossier).Substring(0, 3)),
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
            Directory.CreateDirectory(dir);
            foreach (var f in new[] { Path.Combine(dir, "common.mdb"), dossier }) File.Delete(f);
            RunSql(Path.Combine(dir, "common.mdb"), File.ReadAllText(Path.Combine(sql, "common.sql")));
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
