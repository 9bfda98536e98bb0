using System;
using System.Data;
using System.IO;
using System.Linq;
using Weldetec.Software.CalleNo;

namespace Host
{
    static partial class Program
    {
        /// <summary>
        /// calleno [--year=N] DOSSIER...   DOSSIER: a Jet dossier file DIR/NNNsoc.mdb, or DSN:ID for SQL Server.
        /// Opens the validation wizard on the dossiers, then reads each stored validation back.
        /// </summary>
        static int Verb_calleno(string[] args)
        {
            int year = args.Where(a => a.StartsWith("--year=")).Select(a => int.Parse(a.Substring(7))).DefaultIfEmpty(1).First();
            var engine = new ValidationEngine();
            foreach (var a in args.Where(a => !a.StartsWith("--")))
            {
                var c = new ValidationParamConnection { AccountingYear = year };
                if (a.Contains(":"))
                {
                    c.DBConnectionType = enumDatabaseConnectionType.SQL;
                    c.JallavioDSN = a.Split(':')[0];
                    c.JallavioDossierID = int.Parse(a.Split(':')[1]);
                }
                else
                {
                    c.DBConnectionType = enumDatabaseConnectionType.Access;
                    c.JallavioDirectory = Path.GetDirectoryName(Path.GetFullPath(a)) + "/";
                    c.JallavioDossierID = int.Parse(Path.GetFileName(a).Substring(0, 3));
                }
                engine.AddParamDossierItem(new ValidationDossierItem { ValidationParamConnection = c });
            }
            // The program's folder is the working folder: Finish reads ../xsl/FormattingValidation.xsl from it.
            Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory;
            engine.OpenWizardValidation();
            foreach (var item in engine.ListValidationDossier)
            {
                engine.InitConnectionDossier(item);
                DataSet stored = engine.GetXmlFromDatabase(item);
                engine.CloseConnectionDossier();
                Console.WriteLine("dossier {0}: {1}", item.ValidationParamConnection.JallavioDossierID,
                    string.Join(", ", stored.Tables.Cast<DataTable>().Select(t => t.TableName + " " + t.Rows.Count)));
            }
            return 0;
        }
    }
}
