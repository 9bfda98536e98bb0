/*
 * Binds a dossier, then runs a two-step exchange in which SetExecute goes first and GetExecute
 * second.
 */
using System.EnterpriseServices;
using ClOutils;
using SEPNS;

namespace SEP
{
    public partial class CSEPDocumentStatus
    {
                                    //--------------
        // Attributs  
        //--------------
        private unsafe CCommon* m_pCommon;
        private unsafe CDossier* m_pDossier;

        private int m_nNbrSendStatus;
        private int m_nNbrResponse;

        public readonly CSEPError m_SEPError = new CSEPError();

        protected int m_bSepSerialize;
        protected string m_strSepSerializePath;

        //-------------
        // Api
        //-------------
        public unsafe bool Execute(void* pDossier)
//------------------------------------
        {
            m_pDossier = (CDossier*)pDossier;
            m_pCommon = Module1.dam(m_pDossier);

            return Execute();
        }

        public bool Execute()
//------------------
        {
            // SetExecute must succeed before GetExecute runs. If it fails, the method returns
            // false without calling GetExecute; otherwise GetExecute's result becomes the result.
            if (!SetExecute())
                return false;

            return (GetExecute());
        }

        public int GetNbrSendStatus()
//---------------------------
        {
            // The count field is returned as it stands, so it should be read after Execute.
            return m_nNbrSendStatus;
        }

        public int GetNbrResponseStatus()
//----------------------------
        {
            return m_nNbrResponse;
        }
    }
}
