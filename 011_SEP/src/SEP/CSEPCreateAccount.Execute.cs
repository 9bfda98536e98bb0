/*
 * Creates or updates the dossier's SEP account. The constructor stores the dossier, its common
 * data and the temporary licence. Execute(bool) fills the licence credentials, adds the dossier's
 * name, VAT number and e-mail, and calls CreateAccount or UpdateAccount. On success it writes the
 * account Guid, serial and password back into the common data, where the context of later calls
 * reads them.
 */
namespace SEP
{
    public partial class CSEPCreateAccount
    {
        public unsafe CSEPCreateAccount(void* pDossier, void* pLicenceTmpSep)
//--------------------------------------------------
        {
            m_pDossier = (CDossier*)pDossier;
            m_pCommon = Module1.dam(m_pDossier);
            m_pLicenceTmpSep = (CLicenceTmpSep*)pLicenceTmpSep;
        }

        //- création (bCreate) ou mise à jour du compte à partir des données du dossier
        private unsafe bool Execute(bool bCreate)
//---------------------------------
        {
            JallavioSepInterfaces pSep = new JallavioSepInterfaces();
            AccountRequest request = new AccountRequest();
            request.License = new JallavioLicense();
            CSEPJallavioContext ctx = new CSEPJallavioContext(m_pDossier, m_pLicenceTmpSep);
            // Fails when there is no temporary licence or its serial is empty; see
            // CSEPJallavioContext.Initialize.
            if (!ctx.Initialize(pSep, request.License, enumEnvironment.Undefined))
                return m_SEPError.SetError(ctx.m_SEPError);

            request.Guid = m_pCommon->GetAt("SepGuid");
            request.Name = m_pCommon->GetAt("Name");
            request.VatNumber = m_pCommon->GetAt("VatNumber");
            request.Email = m_pCommon->GetAt("Email");
            request.WithAuthorized = m_bWithAuthorized;

            SepCall.LoadSerialize(m_pCommon, out m_bSepSerialize, out m_strSepSerializePath);
            // The cast gives the conditional expression a delegate type, because two method groups
            // alone have no common type.
            if (!SepCall.Run(m_SEPError, m_bSepSerialize, m_strSepSerializePath, request,
                             bCreate ? (System.Func<AccountRequest, AccountResponse>)pSep.CreateAccount : pSep.UpdateAccount,
                             out AccountResponse response))
                return false;

            // le compte est désormais celui du dossier
            m_pCommon->SetAt("SepGuid", response.Guid);
            // The serial and password come from the request's licence, which was filled from the
            // temporary licence, not from the response. Later calls made without a temporary
            // licence use this stored SepSerial.
            m_pCommon->SetAt("SepSerial", request.License.Serial);
            m_pCommon->SetAt("SepPassword", request.License.Password);
            return true;
        }
    }
}
