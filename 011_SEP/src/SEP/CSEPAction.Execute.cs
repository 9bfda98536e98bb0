/*
 * Asks the SEP service for the counts of pending actions on the dossier's account and keeps them
 * in the object's counters. The request context comes from the dossier, and SepCall.Run makes the
 * call, recording any failure in m_SEPError.
 */
namespace SEP
{
    public partial class CSEPAction
    {
        //- actions en attente sur le compte Jallavio du dossier
        public unsafe bool Execute()
//------------------
        {
            JallavioSepInterfaces pSep = new JallavioSepInterfaces();
            // Zero or a negative value keeps the proxy's own default timeout.
            if (m_nTimeout > 0)
                pSep.Timeout = m_nTimeout;

            GetActionRequest request = new GetActionRequest();
            if (!SepCall.Context(m_pDossier, m_SEPError, pSep, enumEnvironment.Undefined, out request.Context))
                return false;

            SepCall.LoadSerialize(m_pCommon, out m_bSepSerialize, out m_strSepSerializePath);
            if (!SepCall.Run(m_SEPError, m_bSepSerialize, m_strSepSerializePath, request, pSep.GetAction, out GetActionResponse response))
                return false;

            // The counters change only after a successful call; on failure they keep their
            // previous values.
            m_nNbrCredit = response.NbrCredit;
            m_nNbrNewInvoice = response.NbrNewInvoice;
            m_nNbrCommercial = response.NbrCommercial;
            m_nNbrAccounting = response.NbrAccounting;
            m_nNbrProscan = response.NbrProscan;
            return true;
        }
    }
}
