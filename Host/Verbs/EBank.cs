using System;
using System.Data;
using System.IO;
using System.Linq;
using PELMEVEL.Engine.eBank;
using PELMEVEL.InvoiceLib;
using PELMEVEL.Wrapper.eBank.Shared;

namespace Host
{
    static partial class Program
    {
        /// <summary>ebank BANK FORMAT INPUT OUTPUT [TABLE]: 006's eBank.Manager converts a bank's export file into an
        /// MT940 file (Manager.CreateFile). With TABLE it runs the ledger matching too (Manager.ProcessFile) and answers
        /// the engine's bank account questions from TABLE, lines of kind;account;value:
        /// own;ACCOUNT;LEDGER (own account), firm;ACCOUNT;FIRMID, invoice;ACCOUNT, ledger;ACCOUNT;CODE,
        /// pattern;LIKE;SECTION;REPLACEWITH;ADDLEFT;ADDRIGHT;FIRMID (general pattern).</summary>
        static int Verb_ebank(string[] args)
        {
            var rows = args.Length > 4 ? File.ReadAllLines(args[4]).Where(l => l.Contains(";") && !l.StartsWith("#")).Select(l => l.Split(';')).ToArray() : null;
            var manager = new Manager("");
            manager.OcrLibSearch += (s, e) => e.SearchFormatDS = AccountFormats();
            if (rows != null)
            {
                foreach (var r in rows.Where(r => r[0] == "own")) manager.PrivateAccounts.Add(new PrivateAccount(r[1], r[2]));
                foreach (var r in rows.Where(r => r[0] == "pattern"))
                    manager.GeneralPatterns.Add(new Patterns(r[1], r[2], r[3], r[4], r[5], int.Parse(r[6]), false));
                manager.OcrLibBank += (s, e) => Answer(rows, e);
            }
            bool started = rows != null
                ? manager.ProcessFile(args[0], args[1], args[2], "", args[3])
                : manager.CreateFile(args[0], args[1], args[2], "", args[3]);
            Console.WriteLine("started: " + started);
            foreach (Line86 l in manager.Lines86)
                Console.WriteLine("86: " + l.LineInfo.Trim() + " => " + l.LineInfoAfter.Trim() + " (firm " + l.FirmId + ", pattern " + l.PatternUsed + ")");
            if (File.Exists(args[3])) Console.Write(File.ReadAllText(args[3]));
            return started ? 0 : 1;
        }

        /// <summary>The engine's questions about a bank account, answered from the table.</summary>
        static void Answer(string[][] rows, OcrLibBankAccountEventArgs e)
        {
            string[] Row(string kind) => rows.FirstOrDefault(r => r[0] == kind && r[1] == e.BankAccount);
            Console.WriteLine("asked: " + e.ActionType + " " + e.BankAccount);
            switch (e.ActionType)
            {
                case "HasInvoice": case "SearchInvoice": e.HasInvoice = Row("invoice") != null; break;
                case "SearchFirm":
                    var firm = Row("firm");
                    e.HasFirm = firm != null;
                    if (firm != null) { e.FirmId = int.Parse(firm[2]); e.FirstBankAccount = firm[1]; }
                    break;
                case "SearchInterestRule": case "SearchFreeLedger": e.LedgerCode = Row("ledger")?[2] ?? ""; break;
            }
        }

        /// <summary>Search formats of bank account numbers (9 and 10 digits) in the engine's TSearchFormat layout.</summary>
        static DataTable AccountFormats()
        {
            var t = new DataTable("TSearchFormat");
            foreach (var c in new[] { "Sort", "Language", "FieldName", "Format" }) t.Columns.Add(c);
            t.Columns.Add("Type", typeof(int)); t.Columns.Add("Length", typeof(int));
            t.Columns.Add("IsNumeric", typeof(bool)); t.Columns.Add("Words", typeof(int));
            foreach (var f in new[] { "0000000000", "000000000" })
                t.Rows.Add("", "All", PELMEVEL.Wrapper.OcrWrapperGlobals.BankFields_GROUP, f, 0, f.Length, true, 1);
            return t;
        }
    }
}
