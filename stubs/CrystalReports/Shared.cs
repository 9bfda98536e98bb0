// Stand-in for the report engine's shared types (CrystalDecisions.Shared): the enumerations, margins and export
// options 005 PrintEngine sets. Written from 005's calls; the engine itself is in Engine.cs.
namespace CrystalDecisions.Shared
{
    public enum OpenReportMethod { OpenReportByDefault, OpenReportByTempCopy }

    public enum ExportFormatType { NoFormat, CrystalReport, RichText, WordForWindows, Excel, PortableDocFormat, HTML32, HTML40, ExcelRecord, Text, EditableRTF }

    public enum ExportDestinationType { NoDestination, DiskFile, MicrosoftMail }

    public enum PaperOrientation { DefaultPaperOrientation, Portrait, Landscape }

    public enum AreaSectionKind { ReportHeader = 1, PageHeader, GroupHeader, Detail, GroupFooter, PageFooter, ReportFooter }

    public enum FieldKind { DatabaseField, FormulaField }

    /// <summary>Page margins in twips (1440 a inch).</summary>
    public struct PageMargins
    {
        public int leftMargin, topMargin, rightMargin, bottomMargin;

        public PageMargins(int left, int top, int right, int bottom)
        {
            leftMargin = left; topMargin = top; rightMargin = right; bottomMargin = bottom;
        }

        public override string ToString() => $"left {leftMargin}, top {topMargin}, right {rightMargin}, bottom {bottomMargin}";
    }

    public class ExportOptions
    {
        public ExportFormatType ExportFormatType { get; set; }
        public ExportDestinationType ExportDestinationType { get; set; }
        public object ExportFormatOptions { get; set; }
        public object ExportDestinationOptions { get; set; }

        public static DiskFileDestinationOptions CreateDiskFileDestinationOptions() => new DiskFileDestinationOptions();
        public static HTMLFormatOptions CreateHTMLFormatOptions() => new HTMLFormatOptions();
        public static MicrosoftMailDestinationOptions CreateMicrosoftMailDestinationOptions() => new MicrosoftMailDestinationOptions();
    }

    public class DiskFileDestinationOptions
    {
        public string DiskFileName { get; set; }
    }

    public class MicrosoftMailDestinationOptions
    {
        public string MailToList { get; set; }
    }

    public class HTMLFormatOptions
    {
        public string HTMLBaseFolderName { get; set; }
        public string HTMLFileName { get; set; }
        public bool HTMLEnableSeparatedPages { get; set; }
        public bool HTMLHasPageNavigator { get; set; }
    }
}
