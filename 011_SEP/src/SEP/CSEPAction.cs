/*
 * Binds a dossier pointer and the common pointer derived from it, then runs the parameterless
 * Execute of this partial class. Five counters are then read through plain getters. The timeout is
 * kept in milliseconds. Each getter returns its field as last written, so counts should be read
 * only after Execute has returned.
 */
using System.EnterpriseServices;

using ClOutils;
using SEPNS;

namespace SEP
{
    public partial class CSEPAction
    {
        private unsafe CCommon* m_pCommon;
        private unsafe CDossier* m_pDossier;

        private int m_nNbrCredit;
        private int m_nNbrNewInvoice;
        private int m_nNbrCommercial;
        private int m_nNbrAccounting;
        private int m_nNbrProscan;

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
            // Converts seconds to milliseconds, e.g. 30 gives 30000. Inputs above 2147483 seconds
            // no longer fit in an int after the multiply. The method always returns true.
            m_nTimeout = nSecondsTimeout * 1000;
            return true;
        }

        public unsafe bool Execute(void* pDossier)
//-------------------------------
        {
            // The dossier must be stored before m_pCommon, because Module1.dam takes it as its
            // input.
            m_pDossier = (CDossier*)pDossier;
            m_pCommon = Module1.dam(m_pDossier);

            return Execute();
        }

        public int GetNbrCredit()
//--------------------
        {
            return (m_nNbrCredit);
        }

        public int GetNbrNewInvoice()
//-----------------------
        {
            return (m_nNbrNewInvoice);
        }

        public int GetNbrCommercial()
//-----------------------
        {
            return (m_nNbrCommercial);
        }

        public int GetNbrAccounting()
//-----------------------
        {
            return (m_nNbrAccounting);
        }

        public int GetNbrProscan()
//--------------------
        {
            return (m_nNbrProscan);
        }
    }
}
