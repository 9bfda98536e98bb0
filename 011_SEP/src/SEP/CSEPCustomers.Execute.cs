/*
 * Sends the master data of every row in the dossier's customers table to SEP and keeps the
 * response. The buyers returned in that response are confirmed later by CSEPCustomersAck.
 */
using System.Linq;

namespace SEP
{
    public partial class CSEPCustomers
    {
        //- envoie la signalétique des clients du dossier
        public unsafe bool Execute()
//------------------
        {
            JallavioSepInterfaces pSep = new JallavioSepInterfaces();
            BuyersMasterDataRequest request = new BuyersMasterDataRequest();
            if (!SepCall.Context(m_pDossier, m_SEPError, pSep, enumEnvironment.Sales, out request.Context))
                return false;
            // Each row becomes a Party through SepCall.Party. m_nNbrCustomers counts the rows
            // sent, so an empty table gives 0.
            request.Buyers = m_pAccting->GetTable("customers").Select(SepCall.Party).ToArray();
            m_nNbrCustomers = request.Buyers.Length;

            SepCall.LoadSerialize(m_pCommon, out m_bSepSerialize, out m_strSepSerializePath);
            if (!SepCall.Run(m_SEPError, m_bSepSerialize, m_strSepSerializePath, request, pSep.SendBuyersMasterData, out m_pBuyersResponse))
                return false;

            // clients que Jallavio renvoie (inscrits sur Jallavio, à confirmer par CSEPCustomersAck)
            m_nNbrCustomersReturn = m_pBuyersResponse.Buyers == null ? 0 : m_pBuyersResponse.Buyers.Length;
            return true;
        }
    }
}
