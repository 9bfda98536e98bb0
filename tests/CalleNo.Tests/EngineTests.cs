/*
 * Validates one dossier's customers and journals over a SQL-type connection and writes the results
 * to the database. The connection names an ODBC DSN created under the current user's registry
 * keys, with its catalogs in a fresh folder named by OLEDB_SQLSERVER_DIR. The stored validation is
 * then read back and compared with the in-memory rows. The variable and the key are set before the
 * engine is built and removed in the outer finally, so no later test sees them. The current
 * directory is switched to the test binaries' folder only around the write and read, because the
 * XML files checked at the end are opened by relative name.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using Microsoft.Win32;
using Weldetec.Software.CalleNo;
using Xunit;

namespace CalleNo.Tests
{
    public class EngineTests
    {
        /// <summary>
        /// Read back: on SQL Server (an ODBC DSN in the registry; the OleDb stand-in keeps its catalogs in
        /// OLEDB_SQLSERVER_DIR) the stored validation of a dossier comes back as the DataSet written at Finish.
        /// </summary>
        [Fact]
        public void Stored_validation_is_read_back_from_a_SQL_Server_dossier()
        {
            string dir = Dossiers.NewFolder();
            Environment.SetEnvironmentVariable("OLEDB_SQLSERVER_DIR", dir);
            Registry.CurrentUser.CreateSubKey(@"SOFTWARE\ODBC\ODBC.ini\CalleNoTest").SetValue("server", "(local)");
            try
            {
                // The dossier catalog is created in the same folder as an empty PWCOMMON.db file.
                File.WriteAllBytes(dir + "PWCOMMON.db", new byte[0]);
                Dossiers.Make(dir + "PW0007SOC.db");
                var connection = new ValidationParamConnection { DBConnectionType = enumDatabaseConnectionType.SQL, JallavioDSN = "CalleNoTest",
                    JallavioDossierID = 7, AccountingYear = 1 };
                var engine = new ValidationEngine(connection);
                var item = new ValidationDossierItem { ValidationParamConnection = connection };
                // The item must be registered with the engine before ExecuteValidation, since the
                // write and read calls below work from the engine's list of dossier items.
                engine.AddParamDossierItem(item);
                item.ExecuteValidation(engine, Validation.AcctType.Cust);
                item.ExecuteValidation(engine, Validation.AcctType.Journ);
                string cwd = Environment.CurrentDirectory;
                Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory;
                try
                {
                    engine.WriteAllXmlToDatabase();
                    // Writing twice must still read back just the two tables with 4 and 8 rows, so
                    // a repeated write must not add to the stored validation.
                    engine.WriteAllXmlToDatabase();
                    // The dossier connection is opened before the read and closed right after it,
                    // so GetXmlFromDatabase runs on an open connection.
                    engine.InitConnectionDossier(item);
                    DataSet stored = engine.GetXmlFromDatabase(item);
                    engine.CloseConnectionDossier();
                    Assert.Equal(new[] { "Customers 4", "Journals 8" }, stored.Tables.Cast<DataTable>().Select(t => t.TableName + " " + t.Rows.Count));
                    // Dossiers.Rows gives each row as DisplayKey|Field|Value|Suggestion, so this
                    // compares the stored Journals table with the in-memory one field by field.
                    Assert.Equal(Dossiers.Rows(item, "Journals"), stored.Tables["Journals"].Rows.Cast<DataRow>()
                        .Select(r => string.Join("|", r["DisplayKey"], r["Field"], r["Value"], r["Suggestion"])));
                    Assert.Contains("<Customers>", File.ReadAllText("XmlDoc.xml"));
                    // Line two of test.xml, not line one, must hold the stylesheet instruction, so
                    // the file keeps its XML declaration first.
                    Assert.StartsWith("<?xml-stylesheet type=\"text/xsl\" href=\"FormattingValidation.xsl\"?>", File.ReadAllLines("test.xml")[1]);
                }
                finally { Environment.CurrentDirectory = cwd; }
            }
            finally
            {
                Registry.CurrentUser.DeleteSubKeyTree(@"SOFTWARE\ODBC\ODBC.ini\CalleNoTest");
                Environment.SetEnvironmentVariable("OLEDB_SQLSERVER_DIR", null);
            }
        }
    }
}
