// Stand-in for the report engine (CrystalDecisions.CrystalReports.Engine), which is a commercial Windows renderer that
// can't be had. A report file here is a plain XML description of the report:
//   <report title="..." orientation="Portrait|Landscape" printer="...">
//     <margins left="" top="" right="" bottom=""/>          (twips)
//     <table name="USERS" fields="ID;NAME"/>               (rows: LOCATION = ';'-separated file with a header line)
//     <formula name="LangID">0</formula>
//     <group field="USERS.GROUPID"/>
//     <area kind="ReportHeader|PageHeader|GroupHeader|Detail|GroupFooter|PageFooter|ReportFooter" sections="1"/>
//     <subreport name="...">the same elements</subreport>
//   </report>
// The engine keeps what it is given (formulas, sections, group, margins, printer, table locations). Printing and
// exporting can't render: they write that state and the tables' rows as text, to the file of the export or, for
// the printer, to <temp>/CrystalSpool/<printer>.prn; a mail export is written to <temp>/CrystalMail/<to>.txt.
using System;
using System.Collections.Generic;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml.Linq;
using CrystalDecisions.Shared;

namespace CrystalDecisions.CrystalReports.Engine
{
    public abstract class EngineObject
    {
        public string Name { get; internal set; }
    }

    public class EngineObjects<T> where T : EngineObject
    {
        internal readonly List<T> Items = new List<T>();
        public int Count => Items.Count;
        public T this[int index] => Items[index];
        public T this[string name] => Items.FirstOrDefault(x => string.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase));
    }

    public class Tables : EngineObjects<Table> { }
    public class DatabaseFieldDefinitions : EngineObjects<DatabaseFieldDefinition> { }
    public class FormulaFieldDefinitions : EngineObjects<FormulaFieldDefinition> { }
    public class Groups : EngineObjects<Group> { }
    public class Areas : EngineObjects<Area> { }
    public class Sections : EngineObjects<Section> { }
    public class Subreports : EngineObjects<ReportDocument> { }

    public class FieldDefinition : EngineObject
    {
        public FieldKind Kind { get; internal set; }
        public string FormulaName { get; internal set; }
        /// <summary>
        /// Only group conditions change this count in this stub, through Group.ConditionField; in
        /// Crystal Reports a field's use count also takes in its other uses in the report.
        /// </summary>
        public int UseCount { get; internal set; }
    }

    public class FormulaFieldDefinition : FieldDefinition
    {
        /// <summary>
        /// The text is kept and written out as it stands and is never evaluated, unlike Crystal
        /// Reports, which works out a formula's value for the report's records.
        /// </summary>
        public string Text { get; set; }
    }

    public class DatabaseFieldDefinition : FieldDefinition
    {
        internal Table Table;
    }

    public class Group : EngineObject
    {
        private FieldDefinition m_field;

        public FieldDefinition ConditionField
        {
            get => m_field;
            set
            {
                if (m_field != null) m_field.UseCount--;
                m_field = value;
                if (m_field != null) m_field.UseCount++;
            }
        }
    }

    public class Table : EngineObject
    {
        public DatabaseFieldDefinitions Fields { get; } = new DatabaseFieldDefinitions();

        /// <summary>Where the table's rows are read: a ';'-separated file with a header line.</summary>
        public string Location { get; set; }

        /// <summary>
        /// Only the file named by Location is checked for existence, while Crystal Reports tries to
        /// connect to the table's database.
        /// </summary>
        public bool TestConnectivity() => !string.IsNullOrEmpty(Location) && File.Exists(Location);

        internal List<string[]> ReadRows()
        {
            if (!TestConnectivity())
                throw new IOException($"Failed to open the connection: table {Name} at '{Location}'.");
            var lines = File.ReadAllLines(Location).Where(l => l.Trim().Length > 0).ToList();
            var head = lines.Count > 0 ? lines[0].Split(';').ToList() : new List<string>();
            return lines.Skip(1).Select(l => l.Split(';'))
                .Select(cells => Fields.Items.Select(f => head.IndexOf(f.Name) is int i && i >= 0 && i < cells.Length ? cells[i] : "").ToArray())
                .ToList();
        }
    }

    public class Database
    {
        public Tables Tables { get; } = new Tables();
    }

    public class DataDefinition
    {
        public FormulaFieldDefinitions FormulaFields { get; } = new FormulaFieldDefinitions();
        public Groups Groups { get; } = new Groups();
    }

    public class AreaFormat
    {
        public bool EnableSuppress { get; set; }
        public bool EnableNewPageAfter { get; set; }
    }

    public class SectionFormat : AreaFormat { }

    public class Section : EngineObject
    {
        public AreaSectionKind Kind { get; internal set; }
        public SectionFormat SectionFormat { get; } = new SectionFormat();
    }

    public class Area : EngineObject
    {
        public AreaSectionKind Kind { get; internal set; }
        public AreaFormat AreaFormat { get; } = new AreaFormat();
        internal readonly List<Section> Sections = new List<Section>();
    }

    public class ReportDefinition
    {
        public Areas Areas { get; } = new Areas();
        public Sections Sections { get; } = new Sections();
    }

    public class SummaryInfo
    {
        public string ReportTitle { get; set; }
    }

    public class PrintOptions
    {
        public PaperOrientation PaperOrientation { get; set; }
        public string PrinterName { get; set; } = "";
        public PageMargins PageMargins { get; private set; }

        public void ApplyPageMargins(PageMargins margins) => PageMargins = margins;

        /// <summary>Takes the printer and the orientation of the given settings.</summary>
        public void CopyFrom(PrinterSettings printer, PageSettings page)
        {
            PrinterName = printer.PrinterName;
            PaperOrientation = page.Landscape ? PaperOrientation.Landscape : PaperOrientation.Portrait;
        }
    }

    public class ReportDocument : EngineObject
    {
        private string m_tempCopy;

        public bool IsLoaded { get; private set; }
        public PrintOptions PrintOptions { get; private set; } = new PrintOptions();
        public ReportDefinition ReportDefinition { get; private set; } = new ReportDefinition();
        public DataDefinition DataDefinition { get; private set; } = new DataDefinition();
        public Database Database { get; private set; } = new Database();
        public Subreports Subreports { get; private set; } = new Subreports();
        public ExportOptions ExportOptions { get; private set; } = new ExportOptions();
        public SummaryInfo SummaryInfo { get; private set; } = new SummaryInfo();

        public void Load(string filename, OpenReportMethod method)
        {
            Close();
            string path = Path.GetFullPath(filename);
            if (method == OpenReportMethod.OpenReportByTempCopy)
            {
                m_tempCopy = Path.GetTempFileName();
                File.Copy(path, m_tempCopy, true);
                path = m_tempCopy;
            }
            Read(XDocument.Load(path).Root, Path.GetFileNameWithoutExtension(filename));
        }

        private void Read(XElement report, string name)
        {
            Name = name;
            PrintOptions = new PrintOptions();
            ReportDefinition = new ReportDefinition();
            DataDefinition = new DataDefinition();
            Database = new Database();
            Subreports = new Subreports();
            ExportOptions = new ExportOptions();
            SummaryInfo = new SummaryInfo { ReportTitle = (string)report.Attribute("title") ?? "" };
            PrintOptions.PrinterName = (string)report.Attribute("printer") ?? "";
            PrintOptions.PaperOrientation = Enum.TryParse((string)report.Attribute("orientation"), out PaperOrientation o) ? o : PaperOrientation.DefaultPaperOrientation;
            var m = report.Element("margins");
            if (m != null)
                PrintOptions.ApplyPageMargins(new PageMargins((int)m.Attribute("left"), (int)m.Attribute("top"), (int)m.Attribute("right"), (int)m.Attribute("bottom")));
            foreach (var t in report.Elements("table"))
            {
                var table = new Table { Name = (string)t.Attribute("name"), Location = (string)t.Attribute("name") };
                foreach (string f in ((string)t.Attribute("fields") ?? "").Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries))
                    table.Fields.Items.Add(new DatabaseFieldDefinition { Name = f, Kind = FieldKind.DatabaseField, FormulaName = $"{{{table.Name}.{f}}}", Table = table });
                Database.Tables.Items.Add(table);
            }
            foreach (var f in report.Elements("formula"))
                DataDefinition.FormulaFields.Items.Add(new FormulaFieldDefinition { Name = (string)f.Attribute("name"), Kind = FieldKind.FormulaField, FormulaName = $"{{@{(string)f.Attribute("name")}}}", Text = f.Value });
            foreach (var g in report.Elements("group"))
            {
                string[] tf = ((string)g.Attribute("field")).Split('.');
                DataDefinition.Groups.Items.Add(new Group { Name = "Group" + (DataDefinition.Groups.Count + 1), ConditionField = Database.Tables[tf[0]].Fields[tf[1]] });
            }
            foreach (var a in report.Elements("area"))
            {
                var kind = (AreaSectionKind)Enum.Parse(typeof(AreaSectionKind), (string)a.Attribute("kind"));
                var area = new Area { Name = kind + "Area" + (ReportDefinition.Areas.Items.Count(x => x.Kind == kind) + 1), Kind = kind };
                for (int i = 0; i < ((int?)a.Attribute("sections") ?? 1); i++)
                {
                    var section = new Section { Name = kind + "Section" + (ReportDefinition.Sections.Items.Count(x => x.Kind == kind) + 1), Kind = kind };
                    area.Sections.Add(section);
                    ReportDefinition.Sections.Items.Add(section);
                }
                ReportDefinition.Areas.Items.Add(area);
            }
            foreach (var s in report.Elements("subreport"))
            {
                var sub = new ReportDocument();
                sub.Read(s, (string)s.Attribute("name"));
                Subreports.Items.Add(sub);
            }
            IsLoaded = true;
        }

        /// <summary>The data is read at each print or export, so there is no saved data to discard.</summary>
        public void Refresh() { }

        public void PrintToPrinter(int nCopies, bool collated, int startPageN, int endPageN)
        {
            string spool = Path.Combine(Path.GetTempPath(), "CrystalSpool");
            Directory.CreateDirectory(spool);
            string printer = PrintOptions.PrinterName == "" ? "default" : PrintOptions.PrinterName;
            string pages = startPageN == 0 && endPageN == 0 ? "all" : $"{startPageN}-{endPageN}";
            File.WriteAllText(Path.Combine(spool, printer + ".prn"),
                $"Printer: {printer}\nCopies: {nCopies}{(collated ? " collated" : "")}\nPages: {pages}\n" + Render("Printer"));
        }

        public void Export(ExportOptions options)
        {
            if (options.ExportFormatType == ExportFormatType.NoFormat)
                throw new ArgumentException("No export format.");
            string file;
            // Only the folder and file name of the HTML options are used; separated pages and the
            // page navigator are ignored, where Crystal Reports splits an HTML export into pages
            // with links between them.
            if (options.ExportFormatOptions is HTMLFormatOptions html)
                file = Path.Combine(html.HTMLBaseFolderName ?? "", html.HTMLFileName);
            else if (options.ExportDestinationType == ExportDestinationType.DiskFile)
                file = ((DiskFileDestinationOptions)options.ExportDestinationOptions).DiskFileName;
            else if (options.ExportDestinationType == ExportDestinationType.MicrosoftMail)
            {
                string to = ((MicrosoftMailDestinationOptions)options.ExportDestinationOptions).MailToList;
                Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "CrystalMail"));
                file = Path.Combine(Path.GetTempPath(), "CrystalMail", to + ".txt");
            }
            else
                throw new ArgumentException("No export destination.");
            File.WriteAllText(file, Render(options.ExportFormatType.ToString()));
        }

        public void Close()
        {
            IsLoaded = false;
            if (m_tempCopy != null) File.Delete(m_tempCopy);
            m_tempCopy = null;
        }

        /// <summary>What the renderer would draw: the report's state and its tables' rows, area by area.</summary>
        private string Render(string format)
        {
            var sb = new StringBuilder($"Format: {format}\n");
            Render(sb, "");
            return sb.ToString();
        }

        private void Render(StringBuilder sb, string indent)
        {
            sb.Append($"{indent}Report: {Name}\n{indent}Title: {SummaryInfo.ReportTitle}\n{indent}Orientation: {PrintOptions.PaperOrientation}\n{indent}Margins: {PrintOptions.PageMargins}\n");
            foreach (var f in DataDefinition.FormulaFields.Items)
                sb.Append($"{indent}Formula {f.FormulaName} = {f.Text}\n");
            var group = DataDefinition.Groups.Count > 0 ? DataDefinition.Groups[0].ConditionField as DatabaseFieldDefinition : null;
            if (group != null)
                sb.Append($"{indent}Group on {group.FormulaName}\n");
            foreach (var area in ReportDefinition.Areas.Items)
            {
                var shown = area.Sections.Where(s => !s.SectionFormat.EnableSuppress).Select(s => s.Name).ToList();
                if (area.AreaFormat.EnableSuppress || shown.Count == 0)
                    continue;
                sb.Append($"{indent}[{area.Name}: {string.Join(", ", shown)}]\n");
                if (area.Kind == AreaSectionKind.Detail)
                    foreach (var table in Database.Tables.Items)
                    {
                        var rows = table.ReadRows();
                        // Grouping only sorts the detail rows on the first group's field, and a
                        // group header or footer area is written once, not once for each group
                        // value as Crystal Reports prints it.
                        if (group != null && group.Table == table)
                            rows = rows.OrderBy(r => r[table.Fields.Items.IndexOf(group)], StringComparer.Ordinal).ToList();
                        foreach (var row in rows)
                            sb.Append($"{indent}  {table.Name}: {string.Join(" | ", row)}\n");
                    }
                if (area.AreaFormat.EnableNewPageAfter || area.Sections.Any(s => s.SectionFormat.EnableNewPageAfter && !s.SectionFormat.EnableSuppress))
                    sb.Append($"{indent}--- new page ---\n");
            }
            foreach (var sub in Subreports.Items)
            {
                sb.Append($"{indent}Subreport {sub.Name}:\n");
                sub.Render(sb, indent + "    ");
            }
        }
    }
}
