/*
 * Numbers engine modules from zero to six, so each one maps to a fixed integer.
 */
namespace FREngine
{
    public enum FREngineModuleEnum
    {
        FREM_ImageSupport = 0,
        FREM_Export = 1,
        FREM_DocumentAnalyzer = 2,
        FREM_Recognizer = 3,
        FREM_RecognizerHP = 4,
        FREM_PDF = 5,
        FREM_FREngineProcessor = 6,
    }
}
