/*
 * Groups the enums for interface language, eEFF format version and e-invoice type.
 */
namespace Weldetec.Software.eInvoicing.Internal_Classes
{
    public static class clsEnums
    {
        public enum enumLanguageSystem
        {
            undefined = -1,
            French = 0,
            Dutch = 1,
            English = 2,
            Fourthlanguage = 3,
            /// <summary>
            /// Shares value 3 with Fourthlanguage, so converting 3 back to a name may yield either
            /// one.
            /// </summary>
            CountenumLanguageSystem = 3,
        }

        public enum enumeEFFVersion
        {
            Version2 = 0,
            Version3 = 1,
        }

        public enum enumeInvoiceType
        {
            Unknown = 0,
            eFFF = 1,
            eVAT = 2,
            CountenumeInvoiceType = 3,
        }
    }
}
