/*
 * Looks up interface strings in the TranslationsTable resources, adding a suffix chosen by the
 * selected language, which starts as English. InitializeTransalations must run first; until then
 * every lookup fails into the catch and returns NOT FOUND.
 */
using System;
using System.Text;
using System.Resources;
using System.Reflection;
namespace XMultiViewer
{
    internal static class clsTranslations
    {
        private static clsEnum.enumLanguage _SelectedLanguage = clsEnum.enumLanguage.English;

        private static ResourceManager _TranslationTable;

        internal static void InitializeTransalations()
        {
            _TranslationTable = new ResourceManager("XMultiViewer.TranslationsTable", Assembly.GetExecutingAssembly());
        }

        internal static void SetLanguage(clsEnum.enumLanguage enumSelectLanguage)
        {
            _SelectedLanguage = enumSelectLanguage;
        }

        internal static string GetTranslatedString(string sKey)
        {
            string sReturn = "";
            // Keys are upper-cased outside the try, so a null key throws; "ids_print" with French
            // selected becomes IDS_PRINT_FR.
            string sKeyWork = sKey.ToUpper();
            string sKeyDefault = sKeyWork;
            try
            {
                switch (_SelectedLanguage)
                {
                    case clsEnum.enumLanguage.English:
                        sKeyWork += "_US";
                        break;
                    case clsEnum.enumLanguage.French:
                        sKeyWork += "_FR";
                        break;
                    case clsEnum.enumLanguage.Dutch:
                        sKeyWork += "_NL";
                        break;
                }
                sReturn = _TranslationTable.GetString(sKeyWork);
                // A missing suffixed key falls back to the bare upper-cased key.
                if (sReturn == null)
                {
                    sReturn = _TranslationTable.GetString(sKeyDefault);
                }
                // Empty results and any exception during lookup both end as the literal NOT FOUND.
                if (sReturn == null || sReturn == "")
                {
                    sReturn = "NOT FOUND";
                }
                return sReturn;
            }
            catch (Exception)
            {
                return "NOT FOUND";
            }
        }
    }
}
