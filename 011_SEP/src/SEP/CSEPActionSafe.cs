/*
 * Defines plain managed holders for the inputs and outputs of an action, plus an action class that
 * keeps one of each along with a timeout and an error object. Unlike CSEPAction, nothing here uses
 * pointers. The parameters are six strings and the results nine counters, and every one gets a
 * default in its constructor.
 */
using System.EnterpriseServices;
using ClOutils;

namespace SEP
{
    public class CSEPActionSafeParams
    {
        public string sstrSepGuid;
        public string sstrSepSerial;
        public string sstrSepLicence;
        public string sstrSepPassword;
        public string sstrCode;
        public string sstrUnlockKey;

        /// <summary>
        /// Every string starts as empty rather than null, so readers can test or concatenate them
        /// without a null check.
        /// </summary>
        public CSEPActionSafeParams()
        {
            this.sstrSepGuid	 = "";
            this.sstrSepSerial	 = "";
            this.sstrSepLicence	 = "";
            this.sstrSepPassword = "";
            this.sstrCode		 = "";
            this.sstrUnlockKey   = "";
        }
    }

    public class CSEPActionSafeResults
    {
        public int nNbrCredit;
        public int nNbrCommercial;
        public int nNbrAccounting;
        public int nNbrNewInvoice;
        public int nNbrProscan;

        /// <summary>
        /// These four counters have no matching field in CSEPAction, while the five above mirror
        /// its getters.
        /// </summary>
        public int nNbrProScanPurch;
        public int nNbrProScanSales;
        public int nNbrWaiting;
        public int nNbrReceive;

        public CSEPActionSafeResults()
        {
            this.nNbrCredit		   = 0;
            this.nNbrAccounting    = 0;
            this.nNbrCommercial    = 0;
            this.nNbrNewInvoice    = 0;
            this.nNbrProscan	   = 0;

            this.nNbrProScanPurch  = 0;
            this.nNbrProScanSales  = 0;
            this.nNbrWaiting       = 0;
            this.nNbrReceive	   = 0;
        }
    }

    public class CSEPActionSafe
    {
        private CSEPActionSafeParams m_pSepActionSafeParams;
        private CSEPActionSafeResults m_pSepActionSafeResults;

        private int m_nTimeout;

        public readonly CSEPError m_SEPError = new CSEPError();

        protected int m_bSepSerialize;
        protected string m_strSepSerializePath;

        //--------------------------------------
        // Méthodes
        //--------------------------------------

        //- Timeout de la requête vers Jallavio_Web en sec
        public bool SetTimeout(int nSecondsTimeout)
//------------------------------------------
        {
            // Same conversion as in CSEPAction: seconds times 1000, e.g. 5 gives 5000. It always
            // returns true.
            m_nTimeout = nSecondsTimeout * 1000;
            return true;
        }
    }
}
