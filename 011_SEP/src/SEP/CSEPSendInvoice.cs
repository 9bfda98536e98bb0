/*
 * Sends invoices for a dossier in a chosen environment. Execute(void*, enumEnvironment) binds the
 * dossier and its two derived pointers, then passes the environment to the single-argument Execute
 * of this partial class. Afterwards the getters return the counts to send and sent, plus the
 * request and response objects kept from the last call.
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
    /// 	Interface avec Jallavio pour l'envoi des factures à Jallavio.
    /// </summary>
    /// 
    /// <remarks>    
    /// 	Cette classe s'occupe de l'envoi des factures signées à Jallavio.
    /// </remarks>
    public partial class CSEPSendInvoice
    {
        //--------------
        // Attributs  
        //--------------
        private unsafe CCommon* m_pCommon;
        private unsafe CDossier* m_pDossier;
        private unsafe CAccting* m_pAccting;

        private int m_nNbrToSend;
        private int m_nNbrSend;
        
        private SendInvoicesResponse m_pSendInvoiceResponse;
        private SendInvoicesRequest m_pSendInvoiceRequest;

        public readonly CSEPError m_SEPError = new CSEPError();

        protected int m_bSepSerialize;
        protected string m_strSepSerializePath;

       //- envoie les PDF à Jallavio
        public unsafe bool Execute(void *pDossier, enumEnvironment nEnvironment)
//--------------------------
        {
            // All three pointers are rebuilt on each call, so one instance can be reused for
            // another dossier.
            m_pDossier = (CDossier *) pDossier;
            m_pCommon = Module1.dam(m_pDossier);	
            m_pAccting = Module1.cys(m_pDossier, 100, 0);
            return Execute(nEnvironment);
        }

        public int GetNbrToSend()
//----------------------
        {
            return (m_nNbrToSend);
        }

        public int GetNbrSend()
//--------------------
        {
            return (m_nNbrSend);
        }

        public SendInvoicesResponse GetSendInvoiceResponse()
//------------------------
        {
            // These getters return the stored objects as they are, which may be null if no call
            // has set them.
            return (m_pSendInvoiceResponse);
        }

        public SendInvoicesRequest GetSendInvoiceRequest()
//-------------------------
        {
            return (m_pSendInvoiceRequest);
        }
    }
}
