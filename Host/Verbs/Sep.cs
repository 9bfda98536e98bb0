/*
 * Dispatches a sep command line to one class per job. A zb- job goes to ZenneBexJob with a
 * CJallavioLight built from the dossier GUID, and no dossier is opened. Any other job opens the
 * dossier folder natively and hands its pointer to the job's class. The finally block closes it on
 * every return or exception. Each job ends in SepDone, which prints the success text or the
 * error's code and message and returns 0 or 1. An unknown job returns 2.
 */
using System;
using System.IO;
using System.Linq;
using ClOutils;
using SEP;
using ZenneBex;

namespace Host
{
    static partial class Program
    {
        /// <summary>
        /// `sep JOB DOSSIER-FOLDER ARGS...`: the host opens the dossier and hands its pointer to the SEP class of the job
        /// (servers: stubs/SepServer, stubs/ZenneBexServer). `sep zb-JOB DOSSIER-GUID ARGS...`: ZenneBex through CJallavioLight.
        /// </summary>
        static unsafe int Verb_sep(string[] a)
        {
            // This is checked first, so a GUID argument is never opened as a dossier folder.
            if (a[0].StartsWith("zb-"))
                return ZenneBexJob(a[0], new CJallavioLight(a[1]), a);
            CDossier* d = CDossier.Open(a[1]);
            try
            {
                switch (a[0])
                {
                    case "create-account":
                    case "update-account":
                        // The licence is built from the third to fifth arguments and freed once
                        // the create or update has run.
                        CLicenceTmpSep* lic = CLicenceTmpSep.Create(a[2], a[3], a[4]);
                        var account = new CSEPCreateAccount(d, lic);
                        // Authorization is on when the sixth argument is absent; when it is given,
                        // only "1" turns it on.
                        bool auth = a.Length < 6 || a[5] == "1";
                        bool ok = a[0] == "create-account" ? account.ExecuteCreate(auth) : account.ExecuteUpdate(auth);
                        CLicenceTmpSep.Free(lic);
                        // The success text reads SepGuid from the dossier after the account call.
                        return SepDone(ok, account.m_SEPError, "account " + Module1.dam(d)->GetAt("SepGuid"));
                    case "authorize":
                        var authorized = new CSEPAuthorizedAccount(d, null);
                        return SepDone(authorized.ExecuteAuthorization(a[2]), authorized.m_SEPError, "serial " + a[2] + " authorized");
                    case "customers":
                        var customers = new CSEPCustomers(d);
                        return SepDone(customers.Execute(d), customers.m_SEPError, $"customers sent {customers.GetNbrCustomers()}, returned {customers.GetNbrCustomersReturn()}");
                    case "customers-ack":
                        var ack = new CSEPCustomersAck();
                        bool acked = ack.Execute(d);
                        // After the acknowledgement, lists the Code of each customers row that has
                        // a non-empty SepGuid.
                        var rows = Module1.cys(d, 100, 0)->GetTable("customers");
                        return SepDone(acked, ack.m_SEPError, "customers on SEP: " + string.Join(", ", rows.Where(r => r.TryGetValue("SepGuid", out string g) && g != "").Select(r => r["Code"])));
                    case "suppliers":
                        var suppliers = new CSEPSuppliers();
                        return SepDone(suppliers.Execute(d), suppliers.m_SEPError, $"suppliers sent {suppliers.GetNbrSuppliers()}");
                    case "send-invoices":
                        var send = new CSEPSendInvoice();
                        return SepDone(send.Execute(d, enumEnvironment.Sales), send.m_SEPError, $"invoices to send {send.GetNbrToSend()}, sent {send.GetNbrSend()} {send.GetSendInvoiceResponse()?.Message}");
                    case "receive-invoices":
                        var receive = new CSEPReceiveInvoice();
                        return SepDone(receive.Execute(d), receive.m_SEPError, $"invoices received {receive.GetNbrInvoices()}");
                    case "invoice-pdf":
                        var pdf = new CSEPReceiveInvoice();
                        CByteArray* data = CByteArray.Create();
                        // GetInvoiceFormat takes an ANSI sbyte pointer, so the GUID is copied to
                        // unmanaged memory. It and the byte array are freed after the call, and
                        // the file is written only when the call succeeds.
                        IntPtr guid = System.Runtime.InteropServices.Marshal.StringToHGlobalAnsi(a[2]);
                        bool got = pdf.GetInvoiceFormat(d, (sbyte*)guid, data);
                        if (got) File.WriteAllBytes(a[3], data->GetData());
                        System.Runtime.InteropServices.Marshal.FreeHGlobal(guid);
                        CByteArray.Free(data);
                        return SepDone(got, pdf.m_SEPError, "PDF written to " + a[3]);
                    case "document-status":
                        var status = new CSEPDocumentStatus();
                        return SepDone(status.Execute(d), status.m_SEPError, $"statuses sent {status.GetNbrSendStatus()}, received {status.GetNbrResponseStatus()}");
                    case "actions":
                        var action = new CSEPAction();
                        // The timeout is set before Execute.
                        action.SetTimeout(30);
                        return SepDone(action.Execute(d), action.m_SEPError,
                            $"credit {action.GetNbrCredit()}, new invoices {action.GetNbrNewInvoice()}, commercial {action.GetNbrCommercial()}, accounting {action.GetNbrAccounting()}, proscan {action.GetNbrProscan()}");
                }
                // Reached only for a job none of the cases handle; the finally block still closes
                // the dossier.
                Console.Error.WriteLine("sep jobs: create-account update-account authorize customers customers-ack suppliers send-invoices receive-invoices invoice-pdf document-status actions zb-send zb-get zb-status zb-proscan zb-image-send zb-image-get zb-image-delete");
                return 2;
            }
            finally
            {
                CDossier.Close(d);
            }
        }

        static int ZenneBexJob(string job, CJallavioLight light, string[] a)
        {
            switch (job)
            {
                // Sends every argument after the dossier GUID.
                case "zb-send": return SepDone(light.SendDossier(a.Skip(2).ToArray()), light.m_SEPError, "dossier sent");
                case "zb-get": return SepDone(light.GetDossier(a[2], out string[] files), light.m_SEPError, "files: " + string.Join(", ", files));
                case "zb-status":
                    DossierItem item = light.GetStatus();
                    // Success means GetStatus returned an item; the null-conditional reads still
                    // build the text when it did not.
                    return SepDone(item != null, light.m_SEPError, $"dossier {item?.DossierGuid} version {item?.Version}, files {item?.NbrFiles}, scanned images {item?.NbrScannedImages}");
                case "zb-proscan": return SepDone(light.ActivateProscan(a[2]), light.m_SEPError, "ProSCAN activated");
                // An image send or get counts as successful when the returned GUID or file name is
                // not null.
                case "zb-image-send": string guid = light.SendScannedImage(a[2]); return SepDone(guid != null, light.m_SEPError, "scanned image " + guid);
                case "zb-image-get": string file = light.GetScannedImage(a[2], a[3]); return SepDone(file != null, light.m_SEPError, "scanned image written to " + file);
                case "zb-image-delete": return SepDone(light.DeleteScannedImage(a[2]), light.m_SEPError, "scanned image deleted");
            }
            // An unknown zb- job returns 2 without printing the job list.
            return 2;
        }

        static int SepDone(bool ok, CSEPError error, string result)
        {
            // On failure it prints "error CODE: MESSAGE" from the error object and returns 1.
            Console.WriteLine(ok ? result : "error " + error.GetCode() + ": " + error.GetMessage());
            return ok ? 0 : 1;
        }
    }
}
