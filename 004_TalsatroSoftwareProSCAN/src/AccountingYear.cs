/*
 * Holds one open accounting year: its numeric ID, its table-name prefix and its year name.
 */
namespace Talsatro.Software.ProSCAN
{
    using System;
    using System.Data.SqlClient;
    using System.Windows.Forms;
    using Talsatro.Software.ProSCAN.Exceptions;
    using C1.C1Zip;
    
    [Serializable]
    internal class AccountingYear
    {
        internal int    iID;
        internal string sPrefix="";
        internal string sName="";
    }
}
