/*
 * Holds a dossier pointer, two pointers derived from it, customer counts and the buyers response
 * for a customer call. Both the constructor and Execute(void*) rebuild all three pointers, so
 * Execute can work on a different dossier than the one given at construction. The counters start
 * at zero and the response at null, and the getters return them as they stand.
 */
using System.EnterpriseServices;

using ClOutils;

using SEPNS;

namespace SEP
{
    public partial class CSEPCustomers
    {
        private unsafe CCommon* m_pCommon;
        private unsafe CDossier* m_pDossier;
        private unsafe CAccting* m_pAccting;

        private int m_nNbrCustomers;
        private int m_nNbrCustomersReturn;
        private BuyersMasterDataResponse m_pBuyersResponse;
               
        protected int m_bSepSerialize;
        protected string m_strSepSerializePath;
		
        public readonly CSEPError m_SEPError = new CSEPError();

        //---------------------------------------
        // Méthodes
        //---------------------------------------
        public unsafe CSEPCustomers(void* pDossier)
//---------------------------------------------------------
        {
            m_pDossier = (CDossier *) pDossier;
            m_pCommon = Module1.dam(m_pDossier);	
            m_pAccting = Module1.cys(m_pDossier, 100, 0);

	        m_nNbrCustomers = 0;
	        m_nNbrCustomersReturn = 0;
            m_pBuyersResponse = null;
        }

        public unsafe bool Execute(void *pDossier)
//------------------------------
        {
            m_pDossier = (CDossier *) pDossier;
            m_pCommon = Module1.dam(m_pDossier);	
            m_pAccting = Module1.cys(m_pDossier, 100, 0);
            return Execute();
        }

        public int GetNbrCustomers()
//----------------------
        {
            return (m_nNbrCustomers);
        }

        public int GetNbrCustomersReturn()
//----------------------
        {
            return (m_nNbrCustomersReturn);
        }

        /// <summary>
        /// Returns null until the response field is assigned, so callers must check the result.
        /// </summary>
        public BuyersMasterDataResponse GetBuyersResponse()
//----------------------
        {
            return (m_pBuyersResponse);
        }
    }
}
