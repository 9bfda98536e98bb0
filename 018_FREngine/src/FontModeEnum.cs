/*
 * Chooses between two font sources, numbered zero and one.
 */
namespace FREngine
{
    public enum FontModeEnum
    {
        FM_UseStandardFonts = 0,
        FM_UseFontsFromIText = 1,
    }
}
