/*
 * Sends the dossier's supplier records to the Jallavio service. It builds the request context,
 * then maps each row of the accounting table "suppliers" to a Party. It reads the serialization
 * option and runs SendSuppliersMasterData through SepCall.Run, which records any refusal or
 * exception in m_SEPError.
 */
using System.Linq;

namespace SEP
{
    public partial class CSEPSuppliers
    {
        //- envoie la signalétique des fournisseurs du dossier
        public unsafe bool Execute()
//------------------
        {
            JallavioSepInterfaces pSep = new JallavioSepInterfaces();
            SuppliersMasterDataRequest request = new SuppliersMasterDataRequest();
            if (!SepCall.Context(m_pDossier, m_SEPError, pSep, enumEnvironment.Purchase, out request.Context))
                return false;
            request.Suppliers = m_pAccting->GetTable("suppliers").Select(SepCall.Party).ToArray();

            SepCall.LoadSerialize(m_pCommon, out m_bSepSerialize, out m_strSepSerializePath);
            if (!SepCall.Run(m_SEPError, m_bSepSerialize, m_strSepSerializePath, request, pSep.SendSuppliersMasterData, out SuppliersMasterDataResponse response))
                return false;
            // The count comes from the request, not from response.NbrSuppliers, and it is set only
            // after the call succeeds.
            m_nNbrSuppliers = request.Suppliers.Length;
            return true;
        }
    }
}
