/*
 * Authorizes a serial number on the dossier's SEP account. The constructor keeps the dossier, the
 * common data from Module1.dam and the temporary licence. ExecuteAuthorization builds the context
 * from these and sends m_strSerialAuthorized, so that field must be set before the call.
 */
namespace SEP
{
    public partial class CSEPAuthorizedAccount
    {
        public unsafe CSEPAuthorizedAccount(void* pDossier, void* pLicenceTmpSep)
//--------------------------------------------------
        {
            m_pDossier = (CDossier*)pDossier;
            m_pCommon = Module1.dam(m_pDossier);
            m_pLicenceTmpSep = (CLicenceTmpSep*)pLicenceTmpSep;
        }

        //- autorise le numéro de série m_strSerialAuthorized sur le compte du dossier
        public unsafe bool ExecuteAuthorization()
//------------------------------------------
        {
            JallavioSepInterfaces pSep = new JallavioSepInterfaces();
            AuthorizeUserRequest request = new AuthorizeUserRequest();
            request.Context = new JallavioContext();
            CSEPJallavioContext ctx = new CSEPJallavioContext(m_pDossier, m_pLicenceTmpSep);
            // The context error is copied into m_SEPError, and SetError's false becomes the
            // method's result.
            if (!ctx.Initialize(pSep, request.Context, enumEnvironment.Undefined))
                return m_SEPError.SetError(ctx.m_SEPError);
            request.Serial = m_strSerialAuthorized;

            SepCall.LoadSerialize(m_pCommon, out m_bSepSerialize, out m_strSepSerializePath);
            // The result of Run is returned as it is; the response is not read.
            return SepCall.Run(m_SEPError, m_bSepSerialize, m_strSepSerializePath, request, pSep.AuthorizeUser, out AuthorizeUserResponse response);
        }
    }
}
