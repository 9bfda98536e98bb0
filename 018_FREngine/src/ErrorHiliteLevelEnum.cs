/*
 * Orders error highlight levels as integers, from zero for none to four for all text.
 */
namespace FREngine
{
    public enum ErrorHiliteLevelEnum
    {
        EHL_None = 0,
        EHL_Scanty = 1,
        EHL_Standard = 2,
        EHL_Thorough = 3,
        EHL_AllText = 4,
    }
}
