/*
 * Numbers picture formats for export from zero to seventeen, most of them a color, gray or
 * black-and-white variant of one codec.
 */
namespace FREngine
{
    public enum ExportPictureFormatEnum
    {
        EPF_DontSave = 0,
        EPF_Automatic = 1,
        EPF_JpegColor = 2,
        EPF_JpegGray = 3,
        EPF_PngColor = 4,
        EPF_PngGray = 5,
        EPF_PngBlackWhite = 6,
        EPF_ZipColor = 7,
        EPF_ZipGray = 8,
        EPF_LZWColor = 9,
        EPF_LZWGray = 10,
        EPF_CCITT4 = 11,
        EPF_BmpColor = 12,
        EPF_BmpGray = 13,
        EPF_BmpBlackWhite = 14,
        EPF_J2KColor = 15,
        EPF_J2KGray = 16,
        EPF_JBIG2 = 17,
    }
}
