/*
 * Numbers export file formats from zero to eleven, and Export on FRPageClass takes one of these
 * values.
 */
namespace FREngine
{
    public enum FileExportFormatEnum
    {
        FEF_RTF = 0,
        FEF_HTML = 1,
        FEF_XLS = 2,
        FEF_PDF = 3,
        FEF_DBF = 4,
        FEF_Text = 5,
        FEF_XML = 6,
        FEF_PPT = 7,
        FEF_PDFA = 8,
        FEF_DOCX = 9,
        FEF_XLSX = 10,
        FEF_PPTX = 11,
    }
}
