/*
 * Sends the sales invoices that have no SEP Guid yet, each with its PDF file, and stores the Guid
 * that SEP returns for each accepted invoice. The rows to send are picked once into aToSend, and
 * the response's Guids are matched to them by position. The request and response stay in fields
 * after the call, and m_nNbrToSend and m_nNbrSend hold how many invoices were prepared and how
 * many were accepted.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;

namespace SEP
{
    public partial class CSEPSendInvoice
    {
        //- envoie à Jallavio les factures du journal des ventes pas encore envoyées, avec leur PDF
        public unsafe bool Execute(enumEnvironment nEnvironment)
//--------------------------
        {
            JallavioSepInterfaces pSep = new JallavioSepInterfaces();
            m_pSendInvoiceRequest = new SendInvoicesRequest();
            m_pSendInvoiceResponse = null;
            m_nNbrToSend = m_nNbrSend = 0;
            if (!SepCall.Context(m_pDossier, m_SEPError, pSep, nEnvironment, out m_pSendInvoiceRequest.Context))
                return false;

            List<Dictionary<string, string>> aSales = m_pAccting->GetTable("sales");
            // A missing or empty SepGuid marks a row as not yet accepted, so a refused invoice is
            // offered again on the next call.
            List<Dictionary<string, string>> aToSend = aSales.Where(r => !r.ContainsKey("SepGuid") || r["SepGuid"] == "").ToList();
            m_pSendInvoiceRequest.Invoices = new Invoice[aToSend.Count];
            for (int i = 0; i < aToSend.Count; i++)
            {
                Dictionary<string, string> row = aToSend[i];
                Invoice invoice = new Invoice();
                invoice.Number = row["Number"];
                // Date and Amount are parsed in invariant culture, the same way received rows are
                // written. A missing column or unparsable value throws out of Execute instead of
                // going into m_SEPError.
                invoice.Date = DateTime.Parse(row["Date"], CultureInfo.InvariantCulture);
                invoice.BuyerVat = row["BuyerVat"];
                invoice.BuyerName = row["BuyerName"];
                invoice.Amount = decimal.Parse(row["Amount"], CultureInfo.InvariantCulture);
                // Any SubType other than "CreditNote" is sent as an ordinary invoice.
                invoice.SubType = row["SubType"] == "CreditNote" ? enumInvoiceSubType.CreditNote : enumInvoiceSubType.Invoice;
                // The Pdf column holds a path resolved through GetPath, and the whole file is read
                // into memory.
                invoice.Pdf = File.ReadAllBytes(m_pAccting->GetPath(row["Pdf"]));
                m_pSendInvoiceRequest.Invoices[i] = invoice;
            }
            m_nNbrToSend = aToSend.Count;

            SepCall.LoadSerialize(m_pCommon, out m_bSepSerialize, out m_strSepSerializePath);
            if (!SepCall.Run(m_SEPError, m_bSepSerialize, m_strSepSerializePath, m_pSendInvoiceRequest, pSep.SendInvoices, out m_pSendInvoiceResponse))
                return false;

            // une facture acceptée reçoit sa référence Jallavio; une facture refusée reste à envoyer
            for (int i = 0; i < aToSend.Count; i++)
            {
                // A null or empty entry means the invoice was refused, so its row keeps no
                // SepGuid.
                string strGuid = m_pSendInvoiceResponse.Guids[i];
                if (string.IsNullOrEmpty(strGuid))
                    continue;
                aToSend[i]["SepGuid"] = strGuid;
                m_nNbrSend++;
            }
            // The rows in aToSend are the same dictionaries as in aSales, so saving aSales stores
            // the new Guids.
            m_pAccting->SetTable("sales", aSales);
            return true;
        }
    }
}
