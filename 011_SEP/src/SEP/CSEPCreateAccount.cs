using System.EnterpriseServices;
using ClOutils;
using SEPNS;



namespace SEP
{
    /// <summary>
    /// 	Creation réelle du compte dans le dossier Adbase.
    /// </summary>
    /// <remarks>
    /// 	Cette classe s'occupe de la création et de la mise à jour du compte client.
    /// </remarks>
    public partial class CSEPCreateAccount
    {
        private unsafe CDossier* m_pDossier;
        private unsafe CCommon* m_pCommon;
        private unsafe CLicenceTmpSep* m_pLicenceTmpSep;
        private bool m_bWithAuthorized;

        public readonly CSEPError m_SEPError = new CSEPError();

        protected int m_bSepSerialize;
        protected string m_strSepSerializePath;

        public unsafe bool ExecuteCreate(void* pDossier, bool bWithAuthorized)
//------------------------------------------------------
        {
            // The dossier overloads rebind pointers first. The others reuse the dossier already
            // stored.
            m_pDossier = (CDossier*)pDossier;
            m_pCommon = Module1.dam(m_pDossier);
            m_bWithAuthorized = bWithAuthorized; // creation avec autorisation

            // true selects creation and false selects update in the shared Execute. Passing the
            // wrong flag creates a duplicate account or updates the wrong one.
            return Execute(true);
        }

        public bool ExecuteCreate(bool bWithAuthorized)
//------------------------------------------------------
        {
            // Without a dossier argument, the pointers from an earlier call or from construction
            // must still be valid.
            m_bWithAuthorized = bWithAuthorized; // creation avec autorisation

            return Execute(true);
        }

        public unsafe bool ExecuteUpdate(void* pDossier, bool bWithAuthorized)
//-------------------------------------------------------
        {
            m_pDossier = (CDossier*)pDossier;
            m_pCommon = Module1.dam(m_pDossier);
            m_bWithAuthorized = bWithAuthorized; // creation avec autorisation

            return Execute(false);
        }

        public bool ExecuteUpdate(bool bWithAuthorized)
//-------------------------------------------------------
        {
            m_bWithAuthorized = bWithAuthorized; // creation avec autorisation

            return Execute(false);
        }
    }
}
