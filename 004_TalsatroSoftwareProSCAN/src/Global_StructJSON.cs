/*
 * Pairs a progress step enum with its display text. Global_Class builds these pairs in order in
 * IniProscanProgress and IniProscanProgressWebService. The parameterless constructors leave sValue
 * empty, and each two-argument constructor sets both fields.
 */
namespace Talsatro.Software.ProSCAN
{
    using System;
    using System.Data.SqlClient;
    using System.Windows.Forms;
    using Talsatro.Software.ProSCAN.Exceptions;
    
    [Serializable]
    public class ProscanProgressKey
    {
        public enumProgressProscan oEnum;
        public string sValue="";

        public ProscanProgressKey()
        {
        }

        public ProscanProgressKey (enumProgressProscan Enum, string Value)
        {
            oEnum = Enum;
            sValue = Value;
        }    
    }

    [Serializable]
    public class ProscanProgressKeyWebService
    {
        public enumProgressProscanWebService oEnum;
        public string sValue="";

        public ProscanProgressKeyWebService()
        {
        }
    
        public ProscanProgressKeyWebService (enumProgressProscanWebService Enum, string Value)
        {
            oEnum = Enum;
            sValue = Value;
        }    
    }
}
