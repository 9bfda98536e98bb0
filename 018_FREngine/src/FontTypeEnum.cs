/*
 * Numbers four generic font families, one of which FontFormattingStyleClass.SetFont takes.
 */
namespace FREngine
{
    public enum FontTypeEnum
    {
        FT_Serif = 0,
        FT_SansSerif = 1,
        FT_MonoSpace = 2,
        FT_Decorative = 3,
    }
}
