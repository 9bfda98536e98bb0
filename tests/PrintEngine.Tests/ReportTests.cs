/*
 * Runs the jobs of CCReport against a sample report and dossier copied afresh into a temp folder
 * for each test. Report wires a dossier, its connection and the report name together. Opened also
 * opens the document and connects it to the temporary data folder, and most tests start from that
 * state. Results are read back from formula texts, text exports, spool files under the temp
 * CrystalSpool folder and mail files under the temp CrystalMail folder. The last CCReport built is
 * kept in m_cr so Dispose releases it.
 */
using System;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.Shared;
using PrintEngine;
using Xunit;

// Pictures go through libgdiplus in this process, which is not made for several threads: one test at a time.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

// The jobs of 005's CCReport on the sample report (samples/Reports/Admin/USERS.RPT) and dossier, through the report
// engine stand-in, then the rules they rest on. One class: the printer spool is shared.
public unsafe class ReportTests : IDisposable
{
    /// <summary>
    /// A new folder per test instance, so tests that delete or add dossier files leave the other
    /// tests' copies alone.
    /// </summary>
    private readonly string m_dir = Path.Combine(Path.GetTempPath(), "PrintEngineTests", Guid.NewGuid().ToString("N"));
    private readonly string m_report, m_db;
    private CCReport m_cr;

    public ReportTests()
    {
        string samples = Path.Combine(AppContext.BaseDirectory, "samples");
        foreach (string f in Directory.GetFiles(samples, "*", SearchOption.AllDirectories))
        {
            // The + 1 skips the separator after the samples path. For example,
            // samples/Reports/Admin/USERS.RPT is copied to m_dir/Reports/Admin/USERS.RPT.
            string to = Path.Combine(m_dir, f.Substring(samples.Length + 1));
            Directory.CreateDirectory(Path.GetDirectoryName(to));
            File.Copy(f, to);
        }
        m_report = Path.Combine(m_dir, "Reports", "Admin", "USERS.RPT");
        // SetDBName builds the temporary table data in this folder.
        m_db = Path.Combine(m_dir, "tmpdb");
    }

    /// <summary>
    /// m_cr stays null in a test that never builds a report.
    /// </summary>
    public void Dispose() => m_cr?.Dispose();

    private CCReport Report(int lang = 0)
    {
        CDossier* pDossier = CDossier.Open(Path.Combine(m_dir, "dossier"));
        // The connection is opened from the same dossier the report uses. lang is passed through
        // to the report's language.
        m_cr = new CCReport(pDossier, CPEConnect.Open(pDossier), lang);
        m_cr.SetReportName(m_report);
        return m_cr;
    }

    private CCReport Opened(int lang = 0)
    {
        var cr = Report(lang);
        // Both steps are asserted here, so a test using Opened fails early rather than on a later,
        // less clear check.
        Assert.True(cr.OpenReportDocument());
        Assert.True(cr.SetDBName(m_db));
        return cr;
    }

    /// <summary>
    /// Returns the formula text exactly as stored, quotes included.
    /// </summary>
    private static string Formula(ReportDocument doc, string name) => doc.DataDefinition.FormulaFields[name].Text;

    // read while the print thread may be writing: share the file with the writer
    private static string Spool(string printer)
    {
        // Each printer name has its own spool file, named after the printer with a .prn extension.
        using (var f = new FileStream(Path.Combine(Path.GetTempPath(), "CrystalSpool", printer + ".prn"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite | FileShare.Delete))
        using (var r = new StreamReader(f))
            return r.ReadToEnd();
    }

    [Fact]
    public void OpenReadsTheReport()
    {
        var cr = Report();
        Assert.True(cr.OpenReportDocument());
        Assert.Equal("Users", cr.GetReportTitle());
        Assert.Equal(1, cr.GetCountSubDocument());
        Assert.Equal("Groups", cr.GetReportSubDocument(0).Name);
    }

    [Fact]
    public void SetDBNameBuildsTheTemporaryDataAndConnectsEveryTable()
    {
        var cr = Opened();
        // SetDBName writes one CSV per table, including the subreport's GROUPS table, and each
        // table must then connect.
        Assert.True(File.Exists(Path.Combine(m_db, "USERS.csv")));
        Assert.True(File.Exists(Path.Combine(m_db, "GROUPS.csv")));
        Assert.True(cr.GetReportDocument().Database.Tables["USERS"].TestConnectivity());
        Assert.True(cr.GetReportSubDocument(0).Database.Tables["GROUPS"].TestConnectivity());
    }

    [Fact]
    public void ConnectionFailsWhenATableHasNoData()
    {
        // Without GROUPS.csv in the dossier, neither the built view nor the dossier folder itself
        // can supply the subreport's table.
        File.Delete(Path.Combine(m_dir, "dossier", "GROUPS.csv"));
        var cr = Report();
        Assert.True(cr.OpenReportDocument());
        Assert.False(cr.SetDBName(m_db));   // the subreport's table has no temporary data
        cr.SetUseView(false);
        Assert.False(cr.SetDBName(Path.Combine(m_dir, "dossier")));   // no view built: the table is missing there too
        File.Copy(Path.Combine(m_dir, "dossier", "USERS.csv"), Path.Combine(m_dir, "dossier", "GROUPS.csv"));
        // Any CSV under the GROUPS name is enough for the connection to succeed.
        Assert.True(cr.SetDBName(Path.Combine(m_dir, "dossier")));
    }

    [Fact]
    public void PreparePrintingSetsTheDossierFormulasInTheReportAndItsSubreports()
    {
        var cr = Opened(1);
        // Language 1 and the second-currency flag show up as the formulas "1" and "True".
        cr.ReportOnCrcyBase2(true);
        Assert.True(cr.PreparePrinting());
        var doc = cr.GetReportDocument();
        Assert.Equal("1", Formula(doc, "LangID"));
        // String formulas hold their value in double quotes.
        Assert.Equal("\"Demo Company\"", Formula(doc, "OriginData"));
        Assert.Equal("True", Formula(doc, "CrcyBase2"));
        Assert.Equal("2", Formula(doc, "NbrDecimal"));
        Assert.Equal("3", Formula(doc, "StockQtyDecimal"));
        Assert.Equal("1", Formula(cr.GetReportSubDocument(0), "LangID"));
        Assert.Equal("crNavy", Formula(cr.GetReportSubDocument(0), "ColorTitle"));
        cr.SetForceBaseDecimal(true, 4);
        cr.PreparePrinting();
        // After base decimals are forced to 4, the next PreparePrinting replaces NbrDecimal 2 with
        // 4.
        Assert.Equal("4", Formula(doc, "NbrDecimal"));
    }

    [Fact]
    public void SetFormulaChangesANamedFormulaOnly()
    {
        var cr = Opened();
        Assert.True(cr.SetFormula(cr.GetReportDocument(), "Selection", "\"Group 2\""));
        Assert.Equal("\"Group 2\"", Formula(cr.GetReportDocument(), "Selection"));
        // An unknown formula name changes nothing and returns false.
        Assert.False(cr.SetFormula(cr.GetReportDocument(), "NoSuchFormula", "1"));
    }

    [Fact]
    public void SectionAndGroupSettingsReachTheReport()
    {
        var cr = Opened();
        var doc = cr.GetReportDocument();
        cr.UpdateSectionEnableSuppress(doc, AreaSectionKind.Detail, 1, false);
        cr.UpdateSectionNewPageAfter(doc, AreaSectionKind.Detail, 0, true);
        cr.SetSectionFormat(doc, AreaSectionKind.PageHeader, 0, false, false);
        cr.SetSectionFormat(doc, AreaSectionKind.GroupHeader, 0, true, true);
        cr.SetSectionFormat(doc, AreaSectionKind.GroupFooter, 1, false, false);   // there is one group footer: nothing changes
        cr.SetGroupCondition(doc, AreaSectionKind.GroupHeader, "USERS", "NAME", true);
        string file = Path.Combine(m_dir, "users.txt");
        // The text export shows the layout. The assertions below read the settings back from it:
        // no page header, a page break between group header and detail, and one after the last
        // detail row.
        Assert.True(cr.ExportToText(file, true, false));
        string text = File.ReadAllText(file);
        Assert.Contains("Group on {USERS.NAME}\n", text);
        Assert.DoesNotContain("[PageHeaderArea1", text);
        Assert.Contains("[GroupHeaderArea1: GroupHeaderSection1]\n--- new page ---\n[DetailArea1: DetailSection1]\n", text);
        Assert.Matches("Alice[^\n]*\n[^\n]*Bob[^\n]*\n[^\n]*Carol[^\n]*\n--- new page ---\n[[]GroupFooterArea1", text);
    }

    [Fact]
    public void PrintUsesCopiesAndPagesWhilePrintByThreadPrintsOneCopyOfAll()
    {
        var cr = Opened();
        cr.SetPrinterName("ReportTests");
        cr.SetCopies(2);
        cr.SetPagesSelection(1, 3);
        Assert.True(cr.Print());
        // Print uses the copies and page range set before it.
        Assert.Contains("Copies: 2\nPages: 1-3\n", Spool("ReportTests"));
        Assert.Contains("USERS: 2 | Bob | 1", Spool("ReportTests"));
        // PrintByThread returns before the print finishes. This polls up to 400 × 50 ms = 20 s for
        // its output, which ignores the copies and pages set above.
        Assert.True(cr.PrintByThread());
        for (int i = 0; i < 400 && !Spool("ReportTests").Contains("Copies: 1\nPages: all\n"); i++) Thread.Sleep(50);
        Assert.Contains("Copies: 1\nPages: all\n", Spool("ReportTests"));
    }

    [Fact]
    public void AFailedPrintOnTheThreadIsShownAndLeavesTheProgramRunning()
    {
        var cr = Opened();
        cr.SetPrinterName("ReportTestsOffline");
        // A folder named like the spool file makes writing to that printer fail.
        string offline = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "CrystalSpool", "ReportTestsOffline.prn")).FullName;   // the printer takes nothing
        Assert.True(cr.PrintByThread());
        Form box = null;
        for (int i = 0; i < 400 && box == null; i++, Thread.Sleep(50))
            box = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Text == "Print Error");
        Assert.NotNull(box);
        // Close is posted with BeginInvoke so it runs on the thread that owns the box.
        box.BeginInvoke(new Action(box.Close));
        // Removed so later prints to this printer name can create their spool file again.
        Directory.Delete(offline);
        Assert.True(cr.GetError());
    }

    [Fact]
    public void ExportWritesToDiskAndToMail()
    {
        var cr = Opened();
        string file = Path.Combine(m_dir, "users.doc");
        string mail = Path.Combine(Path.GetTempPath(), "CrystalMail", "Dummy@mail.com.txt");
        // Any earlier mail file is removed, so an old one cannot pass the check.
        if (File.Exists(mail)) File.Delete(mail);
        // The two flags send the export both to the file and to the default mail recipient.
        Assert.True(cr.ExportToWord(file, true, true));
        string text = File.ReadAllText(file);
        Assert.StartsWith("Format: WordForWindows\n", text);
        // rows in the order of the group field; the subreport follows
        Assert.Matches("Bob[^\n]*\n[^\n]*Alice[^\n]*\n[^\n]*Carol(.|\n)*Subreport Groups", text);
        Assert.Contains("Format: WordForWindows", File.ReadAllText(mail));
    }

    [Fact]
    public void ExportMailsToTheListSet()
    {
        var cr = Opened();
        cr.SetMailToList("accounts@example.com");
        string mail = Path.Combine(Path.GetTempPath(), "CrystalMail", "accounts@example.com.txt");
        if (File.Exists(mail)) File.Delete(mail);
        // With no file name and only the mail flag set, the export goes only to the recipients set
        // by SetMailToList.
        Assert.True(cr.ExportToPDF("", false, true));
        Assert.StartsWith("Format: PortableDocFormat\n", File.ReadAllText(mail));
    }

    [Fact]
    public void ExportToHTMLWritesIntoTheFolder()
    {
        var cr = Opened();
        // The folder and the file name are passed separately and joined by the export.
        Assert.True(cr.ExportToHTML(m_dir, "users.html"));
        Assert.StartsWith("Format: HTML40\n", File.ReadAllText(Path.Combine(m_dir, "users.html")));
    }

    [Fact]
    public void PreviewShowsTheReportWithTheAllowedButtons()
    {
        var cr = Opened();
        cr.SetPreviewhasPrintButton(false);
        string shown = null;
        bool printShown = true;
        var timer = new System.Windows.Forms.Timer { Interval = 500 };
        // Preview does not return until the viewer is closed. This timer finds the viewer every
        // 500 ms, reads its text and whether the first tool strip item is visible, then closes it.
        timer.Tick += (s, e) =>
        {
            var viewer = Application.OpenForms.OfType<CReportViewer>().FirstOrDefault();
            if (viewer == null) return;
            timer.Stop();
            var all = viewer.Controls.Cast<Control>().SelectMany(c => c.Controls.Cast<Control>()).ToList();
            shown = all.OfType<TextBox>().Single().Text;
            // The first item is the print button, which SetPreviewhasPrintButton(false) hides.
            printShown = all.OfType<ToolStrip>().Single().Items[0].Visible;
            viewer.Close();
        };
        timer.Start();
        Assert.True(cr.Preview());
        Assert.Contains("USERS: 1 | Alice | 2", shown);
        Assert.False(printShown);
    }

    [Fact]
    public void DefaultMarginsAreReadFromTheReportFileWhichIsThenClosed()
    {
        var cr = Report();
        int l, r, t, b;
        // Margins are in twips: 720 is half an inch and 360 a quarter.
        cr.LoadDefaultMarginsFromReport(m_report, &l, &r, &t, &b);
        Assert.Equal(new[] { 720, 540, 360, 360 }, new[] { l, r, t, b });
        // The document opened to read the margins is closed again, so none is left open.
        Assert.Null(cr.GetReportDocument());
    }

    [Fact]
    public void MarginsAreAppliedByPreparePrintingAndLeaveTheDefaultsAlone()
    {
        var cr = Opened();
        cr.SetMargins(1440, 1080, 720, 360);
        // Until PreparePrinting, the report keeps its own left margin of 720.
        Assert.Equal(720, cr.GetReportDocument().PrintOptions.PageMargins.leftMargin);
        cr.PreparePrinting();
        // SetMargins takes left, right, top, bottom, while PageMargins takes left, top, right,
        // bottom. So (1440, 1080, 720, 360) becomes PageMargins(1440, 720, 1080, 360).
        Assert.Equal(new PageMargins(1440, 720, 1080, 360), cr.GetReportDocument().PrintOptions.PageMargins);
        int l, r, t, b;
        cr.GetDefaultMargins(&l, &r, &t, &b);
        // The defaults read from the file are untouched by SetMargins.
        Assert.Equal(new[] { 720, 540, 360, 360 }, new[] { l, r, t, b });
    }

    [Fact]
    public void ReportNameIsKeptWhileLockedAndAnEmptyNameOpensNothing()
    {
        var cr = Report();
        cr.LockReportName(true);
        cr.SetReportName(".\\Reports\\Admin\\GROUP.RPT");
        // While locked, SetReportName is ignored and the first name stays.
        Assert.Equal(m_report, cr.GetReportName());
        cr.LockReportName(false);
        cr.SetReportName("");
        // An empty name cannot be opened.
        Assert.False(cr.OpenReportDocument());
    }

    [Fact]
    public void PrinterSettingsOfAnInvalidPrinterChangeNothing()
    {
        var cr = Opened();
        cr.SetCopies(3);
        cr.SetPagesSelection(2, 4);
        var settings = new PrinterSettings { PrinterName = null, Copies = 5, FromPage = 1, ToPage = 9 };   // no such printer, whether or not the machine has one
        Assert.False(settings.IsValid);
        // Settings that are not valid are ignored, so copies 3 and pages 2-4 stay in force.
        cr.SetPrinterSetting(settings, null);
        cr.SetPrinterName("ReportTests2");
        cr.Print();
        Assert.Contains("Copies: 3\nPages: 2-4\n", Spool("ReportTests2"));
    }

    [Fact]
    public void OrientationTakesOnlyPortraitOrLandscape()
    {
        var cr = Opened();
        cr.SetOrientation(2);
        Assert.Equal(PaperOrientation.Landscape, cr.GetReportDocument().PrintOptions.PaperOrientation);
        // Values other than 1 and 2 are ignored, leaving the landscape set just before.
        cr.SetOrientation(3);
        Assert.Equal(PaperOrientation.Landscape, cr.GetReportDocument().PrintOptions.PaperOrientation);
        cr.SetOrientation(1);
        Assert.Equal(PaperOrientation.Portrait, cr.GetReportDocument().PrintOptions.PaperOrientation);
    }

    [Fact]
    public void ThePlainReportObjectPrintsOneCopyAtLeast()
    {
        m_cr = new CCReport();
        m_cr.SetReportName(m_report);
        Assert.True(m_cr.OpenReportDocument());
        // A report built without a dossier starts with 0 copies. PreparePrinting raises that to 1.
        Assert.Equal(0, m_cr.GetCopies());
        m_cr.PreparePrinting();
        Assert.Equal(1, m_cr.GetCopies());
    }
}
