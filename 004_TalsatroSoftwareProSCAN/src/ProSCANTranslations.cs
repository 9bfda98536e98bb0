/*
 * Looks up interface text in an embedded resource string table. The entry is found by upper-casing
 * a caller key and adding a suffix for the language chosen through SetLanguage.
 * InitializeTranslations must run first, since all three getters read the shared resource manager
 * it creates. The two GetTranslatedStringWithValue overloads pass the found text through
 * String.Format with one or two values, and a missing entry yields a placeholder instead of an
 * exception.
 */
using System;
using System.Text;
using System.Reflection;

namespace Talsatro.Software.ProSCAN
{
    static class ProSCANTranslations
    {

        /// <summary>
        /// Shared by every lookup and stays English until SetLanguage is called.
        /// </summary>
        private static enumLanguage SelectedLanguage = enumLanguage.English;

        private static System.Resources.ResourceManager rmStringTable;

        /// <summary>
        /// InitializeTranslations
        /// </summary>
        internal static void InitializeTranslations()
        {
            // The base name is the namespace-qualified StringTable in this assembly; until this
            // runs rmStringTable is null, so any lookup throws NullReferenceException.
            rmStringTable = new System.Resources.ResourceManager("Talsatro.Software.ProSCAN.StringTable", System.Reflection.Assembly.GetExecutingAssembly());
        }

        /// <summary>
        /// SetLanguage
        /// </summary>
        /// <param name="SelectLanguage"></param>
        internal static void SetLanguage(enumLanguage SelectLanguage)
        {
            SelectedLanguage = SelectLanguage;
        }

        /// <summary>
        /// Gettranslatedstring
        /// </summary>
        /// <param name="Key"></param>
        /// <returns></returns>
        internal static String GetTranslatedString(String Key)
        {
            string strReturn = "";
            string sKey;


            //Get Culture of the selected language
            string CultureKey;

            // For example, "scanDone" with French selected becomes "SCANDONE_FR"; any language
            // other than the three cases below gets no suffix, and a null Key throws here.
            sKey = Key.ToUpper();
            CultureKey = "";
            switch (SelectedLanguage)
            {
                case enumLanguage.English:
                    sKey = sKey + "_US";
                    break;
                    
                case enumLanguage.French:
                    sKey = sKey + "_FR";
                    break;

                case enumLanguage.Dutch:
                    sKey = sKey + "_NL";
                    break;
 
            }
            strReturn = rmStringTable.GetString(sKey);

            if (strReturn == null)
            {
                strReturn = rmStringTable.GetString(CultureKey);
            }

            // Both null and empty results are replaced, so this getter never returns an empty
            // string.
            if (strReturn == null || strReturn == "")
            {
                strReturn = "NOT FOUND";
            }


            return strReturn;
        }

        /// <summary>
        /// GetTranslatedStringWithValue
        /// </summary>
        /// <param name="Key"></param>
        /// <param name="ValueStart"></param>
        /// <param name="ValueEnd"></param>
        /// <returns></returns>
        internal static String GetTranslatedStringWithValue(String Key, string ValueStart,string ValueEnd)
        {
            string strReturn = "";
            string sKey;

            //Get Culture of the selected language
            String CultureKey;

            sKey = Key.ToUpper();
            CultureKey = "";
            switch (SelectedLanguage)
            {
                case enumLanguage.English:
                    sKey = sKey + "_US";
                    break;
                    
                case enumLanguage.French:
                    sKey = sKey + "_FR";
                    break;

                case enumLanguage.Dutch:
                    sKey = sKey + "_NL";
                    break;
 
            }
            strReturn = rmStringTable.GetString(sKey);

            if (strReturn == null)
            {
                strReturn = rmStringTable.GetString(CultureKey);
            }


            if (strReturn == null || strReturn == "")
            {
                // The placeholder keeps both format slots so the two values still appear in the
                // output.
                strReturn = "NOT FOUND {0}/{1}";
            }
            // The resource text acts as a composite format string with {0} taking ValueStart and
            // {1} taking ValueEnd; a slot above {1} or a stray brace makes String.Format throw
            // FormatException.
            strReturn = String.Format(strReturn, ValueStart,ValueEnd);       
            
            return strReturn;
        }
        
        /// <summary>
        /// GetTranslatedStringWithValue
        /// </summary>
        /// <param name="Key"></param>
        /// <param name="Value"></param>
        /// <returns></returns>
        internal static String GetTranslatedStringWithValue(String Key, string Value)
        {
            string strReturn = "";
            string sKey;

            //Get Culture of the selected language
            String CultureKey;

            sKey = Key.ToUpper();
            CultureKey = "";
            switch (SelectedLanguage)
            {
                case enumLanguage.English:
                    sKey = sKey + "_US";
                    break;
                    
                case enumLanguage.French:
                    sKey = sKey + "_FR";
                    break;

                case enumLanguage.Dutch:
                    sKey = sKey + "_NL";
                    break;
 
            }
            strReturn = rmStringTable.GetString(sKey);

            if (strReturn == null)
            {
                strReturn = rmStringTable.GetString(CultureKey);
            }


            // Only null is replaced here, unlike the other getters, so an empty resource value is
            // formatted and returned as empty.
            if (strReturn == null)
            {
                strReturn = "NOT FOUND {0}";
            }
            strReturn = String.Format(strReturn,Value);       
            
            return strReturn;
        }
    }
}
