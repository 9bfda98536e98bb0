/*
 * Fills the credentials sent with SEP calls. The JallavioLicense overload, used to create or
 * update an account, copies serial, licence and password from the temporary licence. The
 * JallavioContext overload, used by the other calls, takes the account Guid and password from the
 * dossier's common data. Each overload first resets m_SEPError and fails with code "Licence" or
 * "Account" when its source is missing. The proxy parameter is not read.
 */
using ClOutils;

namespace SEP
{
    public partial class CSEPJallavioContext
    {
        //- identifiants de la licence (création et mise à jour du compte)
        public unsafe bool Initialize(JallavioSepInterfaces pJallavioSepInterfaces,
                                      JallavioLicense pJallavioLicense,
                                      enumEnvironment nEnvironment)
//-------------------------------------------------------------
        {
            m_SEPError.Reset();
            if (m_pLicenceTmpSep == null || m_pLicenceTmpSep->GetSerial() == "")
                return m_SEPError.SetError("Licence", "No SEP licence given");

            pJallavioLicense.Serial = m_pLicenceTmpSep->GetSerial();
            pJallavioLicense.Licence = m_pLicenceTmpSep->GetLicence();
            pJallavioLicense.Password = m_pLicenceTmpSep->GetPassword();
            pJallavioLicense.Environment = nEnvironment;
            return true;
        }

        //- identifiants du compte du dossier
        public unsafe bool Initialize(JallavioSepInterfaces pJallavioSepInterfaces,
                                      JallavioContext pJallavioContext,
                                      enumEnvironment nEnvironment)
//-------------------------------------------------------------
        {
            m_SEPError.Reset();
            if (m_pCommon == null || m_pCommon->GetAt("SepGuid") == "")
                return m_SEPError.SetError("Account", "The dossier has no SEP account");

            pJallavioContext.Guid = m_pCommon->GetAt("SepGuid");
            pJallavioContext.Password = m_pCommon->GetAt("SepPassword");
            // The serial comes from the temporary licence when one is given; otherwise it is the
            // SepSerial stored by CSEPCreateAccount.
            pJallavioContext.Serial = m_pLicenceTmpSep != null ? m_pLicenceTmpSep->GetSerial() : m_pCommon->GetAt("SepSerial");
            pJallavioContext.Environment = nEnvironment;
            return true;
        }
    }
}
