/*
 * Takes over the buyers that SEP has updated, stores their SEP Guid in the matching customer rows
 * and acknowledges them. Two SendBuyersMasterData calls share one request. The first sends an
 * empty buyer list to read what is pending. The second sets Acknowledge and sends the buyers
 * actually taken over. m_aUpdatedCustList maps each taken-over code to its Guid.
 */
using System.Collections.Generic;
using System.Linq;

namespace SEP
{
    public partial class CSEPCustomersAck
    {
        public unsafe CSEPCustomersAck()
//------------------------
        {
            m_aUpdatedCustList = CMapStringToString.Create();
        }

        //- reprend dans le dossier les clients mis à jour par Jallavio et en accuse réception
        public unsafe bool Execute()
//------------------
        {
            JallavioSepInterfaces pSep = new JallavioSepInterfaces();
            BuyersMasterDataRequest request = new BuyersMasterDataRequest();
            if (!SepCall.Context(m_pDossier, m_SEPError, pSep, enumEnvironment.Sales, out request.Context))
                return false;
            // An empty list makes the first call send no master data, so it only returns the
            // pending buyers.
            request.Buyers = new Party[0];

            SepCall.LoadSerialize(m_pCommon, out m_bSepSerialize, out m_strSepSerializePath);
            if (!SepCall.Run(m_SEPError, m_bSepSerialize, m_strSepSerializePath, request, pSep.SendBuyersMasterData, out BuyersMasterDataResponse pending))
                return false;

            // mise à jour des clients du dossier
            m_aUpdatedCustList->RemoveAll();
            List<Dictionary<string, string>> aCustomers = m_pAccting->GetTable("customers");
            List<Party> aUpdated = new List<Party>();
            foreach (Party buyer in pending.Buyers ?? new Party[0])
            {
                // Buyers are matched on Code, and a buyer with no matching row is skipped and left
                // out of the acknowledgement. If several rows share a code, only the first one
                // gets the Guid.
                Dictionary<string, string> row = aCustomers.FirstOrDefault(r => r["Code"] == buyer.Code);
                if (row == null)
                    continue;
                row["SepGuid"] = buyer.SepGuid;
                m_aUpdatedCustList->SetAt(buyer.Code, buyer.SepGuid);
                aUpdated.Add(buyer);
            }
            // The table is written back once after the loop, even when nothing matched.
            m_pAccting->SetTable("customers", aCustomers);

            // accusé de réception des clients repris
            request.Buyers = aUpdated.ToArray();
            request.Acknowledge = true;
            if (!SepCall.Run(m_SEPError, m_bSepSerialize, m_strSepSerializePath, request, pSep.SendBuyersMasterData, out m_pBuyersResponse))
                return false;
            // Here m_nNbrCustomers counts the buyers in the acknowledgement response, not the rows
            // of the table.
            m_nNbrCustomers = m_pBuyersResponse.Buyers == null ? 0 : m_pBuyersResponse.Buyers.Length;
            return true;
        }
    }
}
