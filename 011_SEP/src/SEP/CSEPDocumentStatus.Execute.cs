/*
 * Exchanges the commercial status of invoices with SEP in both directions. SetExecute sends the
 * status of purchase invoices whose Status differs from the last value sent, which is kept in
 * StatusSent. GetExecute reads the statuses that buyers gave to sales invoices and copies them
 * into the sales table, matched by SEP Guid. Both methods read and write the tables through the
 * pointer that Module1.cys returns.
 */
using System.Collections.Generic;
using System.Linq;

namespace SEP
{
    public partial class CSEPDocumentStatus
    {
        //- envoie le statut commercial des factures d'achat changé depuis le dernier envoi
        private unsafe bool SetExecute()
//------------------
        {
            JallavioSepInterfaces pSep = new JallavioSepInterfaces();
            SetDocumentStatusRequest request = new SetDocumentStatusRequest();
            if (!SepCall.Context(m_pDossier, m_SEPError, pSep, enumEnvironment.Purchase, out request.Context))
                return false;

            CAccting* pAccting = Module1.cys(m_pDossier, 100, 0);
            List<Dictionary<string, string>> aPurchases = pAccting->GetTable("purchases");
            // A row qualifies when Status is not empty and StatusSent is missing or different. For
            // example, Status "B" with StatusSent "A" is sent, Status "B" with StatusSent "B" is
            // not, and an empty Status never is.
            List<Dictionary<string, string>> aChanged = aPurchases
                .Where(r => r.ContainsKey("Status") && r["Status"] != "" && (!r.ContainsKey("StatusSent") || r["StatusSent"] != r["Status"])).ToList();
            request.Documents = aChanged.Select(r => new JallavioInvoiceCommercial
            {
                CommercialStatus = r["Status"],
                JallavioInvoiceAp = new JallavioInvoiceAp { Guid = r["Guid"], Number = r["Number"] },
            }).ToArray();

            SepCall.LoadSerialize(m_pCommon, out m_bSepSerialize, out m_strSepSerializePath);
            if (!SepCall.Run(m_SEPError, m_bSepSerialize, m_strSepSerializePath, request, pSep.SetDocumentStatus, out SetDocumentStatusResponse response))
                return false;

            // StatusSent is updated only after the call succeeds, so a failed call leaves these
            // rows to be sent next time.
            foreach (Dictionary<string, string> row in aChanged)
                row["StatusSent"] = row["Status"];
            // Writing back the whole list keeps the rows that did not change.
            pAccting->SetTable("purchases", aPurchases);
            m_nNbrSendStatus = response.NbrDocuments;
            return true;
        }

        //- reprend le statut commercial que les clients ont donné aux factures de vente
        private unsafe bool GetExecute()
//------------------
        {
            JallavioSepInterfaces pSep = new JallavioSepInterfaces();
            GetDocumentStatusRequest request = new GetDocumentStatusRequest();
            if (!SepCall.Context(m_pDossier, m_SEPError, pSep, enumEnvironment.Sales, out request.Context))
                return false;

            SepCall.LoadSerialize(m_pCommon, out m_bSepSerialize, out m_strSepSerializePath);
            if (!SepCall.Run(m_SEPError, m_bSepSerialize, m_strSepSerializePath, request, pSep.GetDocumentStatus, out GetDocumentStatusResponse response))
                return false;

            CAccting* pAccting = Module1.cys(m_pDossier, 100, 0);
            List<Dictionary<string, string>> aSales = pAccting->GetTable("sales");
            // Reset so that the count covers only this call.
            m_nNbrResponse = 0;
            foreach (JallavioInvoiceCommercial document in response.Documents ?? new JallavioInvoiceCommercial[0])
            {
                // Sales rows without a SepGuid cannot match. Documents that match no row are
                // skipped and not counted.
                Dictionary<string, string> row = aSales.FirstOrDefault(r => r.ContainsKey("SepGuid") && r["SepGuid"] == document.JallavioInvoiceAp.Guid);
                if (row == null)
                    continue;
                row["Status"] = document.CommercialStatus;
                m_nNbrResponse++;
            }
            pAccting->SetTable("sales", aSales);
            return true;
        }
    }
}
