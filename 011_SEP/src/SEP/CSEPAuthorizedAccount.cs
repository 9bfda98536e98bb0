/*
 * Holds dossier, common and temporary-licence pointers together with an error object.
 * ExecuteAuthorization stores the given serial in m_strSerialAuthorized before calling the
 * parameterless overload of this partial class, and returns that overload's result unchanged.
 */
using System.EnterpriseServices;

using ClOutils;
using SEPNS;



namespace SEP
{
    /// <summary>
    /// 	Execute les services de l'interface Jallavio relatif aux comptes.
    /// </summary>
    public partial class CSEPAuthorizedAccount
    {
        private unsafe CDossier* m_pDossier;
        private unsafe CCommon* m_pCommon;
        private unsafe CLicenceTmpSep* m_pLicenceTmpSep;

        private string m_strSerialAuthorized;

        public readonly CSEPError m_SEPError = new CSEPError();

        protected int m_bSepSerialize;
        protected string m_strSepSerializePath;

        //--------------------------------------
        // Méthodes
        //--------------------------------------
        public bool ExecuteAuthorization(string strSerialAuthorized)
//------------------------------------------
        {
            m_strSerialAuthorized = strSerialAuthorized;
            return ExecuteAuthorization();
        }
    }
}
