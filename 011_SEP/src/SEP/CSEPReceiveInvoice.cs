/*
 * Receives invoices for a dossier in repeated rounds. Execute resets the count and the
 * last-invoice flag, then calls ExecuteReceive until the flag turns true or a round fails. The
 * pointer overloads of Execute and GetInvoiceFormat bind the dossier and its derived pointers
 * first. The last response and the invoice count are then read through getters.
 */
using System.EnterpriseServices;

using ClOutils;
using SEPNS;

using ZenneBex;

using C1.C1Zip;
using System.Xml.Serialization;



namespace SEP
{
    /// <summary>
    /// 	Interface avec Jallavio pour la réception des factures depuis Jallavio.
    /// </summary>
    public partial class CSEPReceiveInvoice
    {
        private unsafe CCommon* m_pCommon;
        private unsafe CDossier* m_pDossier;
        private unsafe CAccting* m_pAccting;


        private int m_nNbrInvoices;
        private bool m_bLastInvoice;
        GetInvoicesResponse m_pReceiveInvoicesResponse;

        public readonly CSEPError m_SEPError = new CSEPError();

        protected int m_bSepSerialize;
        protected string m_strSepSerializePath;
       
       public unsafe bool Execute(void *pDossier)
//--------------------------
        {
            m_pDossier = (CDossier *) pDossier;
            m_pCommon = Module1.dam(m_pDossier);	
            m_pAccting = Module1.cys(m_pDossier, 100, 0);
            return Execute();
        }	


        public bool Execute()
//--------------------------
        {
            m_bLastInvoice = false;
            m_nNbrInvoices = 0;

            // ExecuteReceive has to set m_bLastInvoice or return false for this loop to end. A
            // false return stops at once with false and keeps whatever count had been reached.
            while (!m_bLastInvoice)
            {
                if (!ExecuteReceive())
                    return false;
            }
            return true;
        }

        public unsafe bool GetInvoiceFormat(void *pDossier, sbyte* szGuid, void* aSEPPDFFile)
//--------------------------
        {
            m_pDossier = (CDossier *) pDossier;
            m_pCommon = Module1.dam(m_pDossier);	
            m_pAccting = Module1.cys(m_pDossier, 100, 0);
            return GetInvoiceFormat(szGuid, aSEPPDFFile);
        }	

        public GetInvoicesResponse GetReceiveInvoiceResponse()
//-------------------------
        {
            // Returns null until the response field is assigned.
            return (m_pReceiveInvoicesResponse);
        }


        public int GetNbrInvoices()
//---------------------
        {
            return (m_nNbrInvoices);
        }
    }
}
