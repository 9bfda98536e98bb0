/*
 * Holds a dossier, its derived common pointer and a temporary-licence pointer for calls to the web
 * service. Three constructors cover the cases with both pointers, with the licence only, and with
 * neither; in the last two the dossier and common pointers start null. The Initialize overloads
 * that take a dossier store it first, then pass the remaining arguments to the matching overload
 * of this partial class and return its result.
 */
using System.EnterpriseServices;
using ClOutils;
using SEPNS;

namespace SEP
{
    public partial class CSEPJallavioContext
    {
        private unsafe CDossier* m_pDossier;
        private unsafe CCommon* m_pCommon;
        private unsafe CLicenceTmpSep* m_pLicenceTmpSep;

        public readonly CSEPError m_SEPError = new CSEPError();

        //----------------------------------------
        //   Constructeurs
        //----------------------------------------
        //- avec le dossier
        public unsafe CSEPJallavioContext(void *pDossier, void *pLicenceTmpSep)
//--------------------------------------------------
        {
            // This constructor keeps the error object from the field initializer, while the other
            // two replace it; assigning a readonly field is allowed inside a constructor.
            m_pDossier = (CDossier *) pDossier;
            m_pCommon = Module1.dam(m_pDossier); ;
            m_pLicenceTmpSep = (CLicenceTmpSep *) pLicenceTmpSep;
        }

        //- sans le dossier
        public unsafe CSEPJallavioContext(void *pLicenceTmpSep)
//--------------------------------
        {
            m_SEPError = new CSEPError();
            m_pDossier = null;
            m_pCommon = null;
            m_pLicenceTmpSep = (CLicenceTmpSep *) pLicenceTmpSep;
        }

        //- sans le dossier et sans le pointeur sur la licence
        public unsafe CSEPJallavioContext()
//------------------------
        {
            m_SEPError = new CSEPError();
            m_pDossier = null;
            m_pCommon = null;
            m_pLicenceTmpSep = null;
        }

        // permet de passer les identifiants directement
        public unsafe bool Initialize(void* pDossier,
                                      JallavioSepInterfaces pJallavioSepInterfaces, 
                                      JallavioLicense pJallavioLicense, 
                                      enumEnvironment nEnvironment)
//-------------------------------------------------------------
        {
            // The dossier is bound before delegating, so the field is set even when the object was
            // built without one.
            m_pDossier = (CDossier*)pDossier;
            m_pCommon = Module1.dam(m_pDossier);

            return Initialize(pJallavioSepInterfaces, pJallavioLicense, nEnvironment);
        }

        // permet de passer les identifiants directement
        public unsafe bool Initialize(void* pDossier, 
                                      JallavioSepInterfaces pJallavioSepInterfaces,
                                      JallavioContext pJallavioContext,
                                      enumEnvironment nEnvironment)
//------------------------------------------------------
        {
            // Same order as above. Only the second argument differs, a context instead of a
            // licence, and that selects the other three-argument overload.
            m_pDossier = (CDossier*)pDossier;
            m_pCommon = Module1.dam(m_pDossier);

            return Initialize(pJallavioSepInterfaces, pJallavioContext, nEnvironment);
        }
    }
}
