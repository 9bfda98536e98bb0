/*
 * Binds a dossier and its derived common and accounting pointers, then runs the parameterless
 * Execute of this partial class. GetNbrSuppliers returns the supplier count as it stands after
 * that run, so it should be read only once Execute has returned.
 */
using System.EnterpriseServices;

using SEPNS;

using ClOutils;

using ZenneBex;

using C1.C1Zip;
using System.Xml.Serialization;



namespace SEP
{
    public partial class CSEPSuppliers
    {
        //--------------
        // Attributs  
        //--------------
        private unsafe CCommon* m_pCommon;
        private unsafe CDossier* m_pDossier;
        private unsafe CAccting* m_pAccting;

        private int m_nNbrSuppliers;
                                            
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

        public int GetNbrSuppliers()
//----------------------
        {
            return (m_nNbrSuppliers);
        }
    }
}
