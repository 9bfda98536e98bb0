/*
 * Receives purchase invoices from SEP and fetches their PDF. ExecuteReceive reads one batch, adds
 * the invoices not yet in the purchases table, acknowledges the whole batch and copies the
 * response's LastInvoice flag into m_bLastInvoice. m_nNbrInvoices is only increased in this file,
 * never reset. GetInvoiceFormat puts one invoice's PDF into a byte array supplied by the caller.
 */
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace SEP
{
    public partial class CSEPReceiveInvoice
    {
        //- reçoit une page de factures, les inscrit au journal des achats et en accuse réception
        private unsafe bool ExecuteReceive()
//--------------------------
        {
            JallavioSepInterfaces pSep = new JallavioSepInterfaces();
            GetInvoicesRequest request = new GetInvoicesRequest();
            if (!SepCall.Context(m_pDossier, m_SEPError, pSep, enumEnvironment.Purchase, out request.Context))
                return false;
            request.Journal = JournalType.Both;

            SepCall.LoadSerialize(m_pCommon, out m_bSepSerialize, out m_strSepSerializePath);
            if (!SepCall.Run(m_SEPError, m_bSepSerialize, m_strSepSerializePath, request, pSep.GetInvoices, out m_pReceiveInvoicesResponse))
                return false;

            Invoice[] aInvoices = m_pReceiveInvoicesResponse.Invoices ?? new Invoice[0];
            // With an empty batch, neither the table write nor the acknowledgement takes place.
            if (aInvoices.Length > 0)
            {
                List<Dictionary<string, string>> aPurchases = m_pAccting->GetTable("purchases");
                foreach (Invoice invoice in aInvoices)
                {
                    // An invoice whose Guid is already in the table is skipped, so receiving it
                    // again adds no second row. It is still acknowledged below.
                    if (aPurchases.Any(r => r["Guid"] == invoice.Guid))
                        continue;
                    // The amount is stored in invariant culture, so 1234.5 becomes "1234.5"
                    // whatever the machine's locale. Status starts empty, so SetExecute in
                    // CSEPDocumentStatus does not send it until a status is set.
                    aPurchases.Add(new Dictionary<string, string>
                    {
                        { "Guid", invoice.Guid },
                        { "Number", invoice.Number },
                        { "Date", invoice.Date.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) },
                        { "SellerVat", invoice.SellerVat },
                        { "SellerName", invoice.SellerName },
                        { "Amount", invoice.Amount.ToString(CultureInfo.InvariantCulture) },
                        { "SubType", invoice.SubType.ToString() },
                        { "Status", "" },
                    });
                    m_nNbrInvoices++;
                }
                // The rows are saved before the acknowledgement. If the acknowledgement fails, the
                // rows are already stored and the Guid check avoids duplicates on the next run.
                m_pAccting->SetTable("purchases", aPurchases);

                GetInvoicesAcknowledgeRequest ack = new GetInvoicesAcknowledgeRequest();
                ack.Context = request.Context;
                // Every Guid of the batch is acknowledged, including the duplicates that were
                // skipped.
                ack.Guids = aInvoices.Select(i => i.Guid).ToArray();
                if (!SepCall.Run(m_SEPError, m_bSepSerialize, m_strSepSerializePath, ack, pSep.GetInvoicesAcknowledge, out GetInvoicesAcknowledgeResponse ackResponse))
                    return false;
            }
            m_bLastInvoice = m_pReceiveInvoicesResponse.LastInvoice;
            return true;
        }

        //- PDF de la facture szGuid, rendu dans le CByteArray aSEPPDFFile
        private unsafe bool GetInvoiceFormat(sbyte* szGuid, void* aSEPPDFFile)
//--------------------------
        {
            JallavioSepInterfaces pSep = new JallavioSepInterfaces();
            GetInvoiceFormatRequest request = new GetInvoiceFormatRequest();
            if (!SepCall.Context(m_pDossier, m_SEPError, pSep, enumEnvironment.Purchase, out request.Context))
                return false;
            // The Guid is read from a null-terminated byte string.
            request.Guid = new string(szGuid);

            SepCall.LoadSerialize(m_pCommon, out m_bSepSerialize, out m_strSepSerializePath);
            if (!SepCall.Run(m_SEPError, m_bSepSerialize, m_strSepSerializePath, request, pSep.GetInvoiceFormat, out GetInvoiceFormatResponse response))
                return false;
            ((CByteArray*)aSEPPDFFile)->SetData(response.Pdf);
            return true;
        }
    }
}
