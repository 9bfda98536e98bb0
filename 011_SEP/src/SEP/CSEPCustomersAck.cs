/*
 * Prepares an acknowledgement run over a dossier. Execute(void*) binds the dossier and its derived
 * pointers, then resets the customer count to zero and the response to null before each call to
 * the parameterless Execute, so values from an earlier run never carry over.
 */
using System.EnterpriseServices;

using ClOutils;

using SEPNS;

namespace SEP
{
    public partial class CSEPCustomersAck
    {
        private unsafe CCommon* m_pCommon;
        private unsafe CDossier* m_pDossier;
        private unsafe CAccting* m_pAccting;

        private int m_nNbrCustomers;
        private BuyersMasterDataResponse m_pBuyersResponse;
        private unsafe CMapStringToString* m_aUpdatedCustList;
        
        protected int m_bSepSerialize;
        protected string m_strSepSerializePath;
		
        public readonly CSEPError m_SEPError = new CSEPError();

        public unsafe bool Execute(void *pDossier)
//------------------------------
        {
            m_pDossier = (CDossier *) pDossier;
            m_pCommon = Module1.dam(m_pDossier);	
            m_pAccting = Module1.cys(m_pDossier, 100, 0);
	        m_nNbrCustomers = 0;
            m_pBuyersResponse = null;
            return Execute();
        }
    }
}
