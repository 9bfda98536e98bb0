// Stand-in for the SEP e-invoicing web service (JallavioSepInterfaces), which can't be had: a SOAP server on
// loopback (SepServer.exe [prefix] [accounts file], default http://127.0.0.1:8731/) serving the operations the SEP
// classes call. Creating an account needs the maker's SEP licence validated, which can't be done here: the stand-in
// refuses every creation. The accounts it knows are given at its start, a line each in the accounts file:
// GUID;PASSWORD;VATNUMBER;NAME;EMAIL;SERIAL,... (the serials allowed on it; '#' starts a comment). It keeps in memory what it is
// sent: master data, and invoices passed from seller to buyer by VAT number, with their statuses. Credits are
// sold by the real service only: the stand-in reports none. An unknown account answers a SOAP fault.
using System;
using System.Collections.Generic;
using System.Linq;
using SEP;

namespace Stubs
{
    public class SepServer
    {
        public const string Namespace = "http://www.tordara-group.com/";
        public const int PageSize = 10;

        class Account
        {
            public string Guid, Password, Name, VatNumber, Email;
            public HashSet<string> Serials = new HashSet<string>();
            public Dictionary<string, Party> Buyers = new Dictionary<string, Party>();
            public Dictionary<string, string> AcknowledgedBuyers = new Dictionary<string, string>();
            public Dictionary<string, Party> Suppliers = new Dictionary<string, Party>();
        }

        class Stored
        {
            public Invoice Invoice;
            public bool Acknowledged, StatusPending;
            public string Status = "";
        }

        readonly Dictionary<string, Account> m_accounts = new Dictionary<string, Account>();
        readonly List<Stored> m_invoices = new List<Stored>();

        static int Main(string[] args)
        {
            using (Start(args.Length > 0 ? args[0] : "http://127.0.0.1:8731/", args.Length > 1 ? args[1] : null))
            {
                Console.WriteLine("SEP stand-in listening; Enter ends it.");
                Console.ReadLine();
            }
            return 0;
        }

        public static IDisposable Start(string prefix, string accountsFile = null)
        {
            var server = new SepServer();
            foreach (string line in accountsFile == null ? new string[0] : System.IO.File.ReadAllLines(accountsFile))
            {
                string[] f = line.Split(';');
                if (f.Length < 6 || line.StartsWith("#"))
                    continue;
                var account = new Account { Guid = f[0], Password = f[1], VatNumber = f[2], Name = f[3], Email = f[4] };
                account.Serials.UnionWith(f[5].Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries));
                server.m_accounts.Add(account.Guid, account);
            }
            return new SoapListener(prefix, server, Namespace);
        }

        static T Ok<T>(T response) where T : ResponseBase
        {
            response.Success = true;
            response.Severity = ResultSeverity.Info;
            return response;
        }

        static T Refused<T>(T response, string message) where T : ResponseBase
        {
            response.Success = false;
            response.Severity = ResultSeverity.Error;
            response.Message = message;
            return response;
        }

        Account Find(string guid)
        {
            if (guid == null || !m_accounts.TryGetValue(guid, out Account a))
                throw new ArgumentException("Unknown SEP account: " + guid);
            return a;
        }

        // the account of the context, or null when its password or serial is not allowed
        Account Allowed(JallavioContext c)
        {
            Account a = Find(c.Guid);
            return a.Password == c.Password && a.Serials.Contains(c.Serial) ? a : null;
        }

        const string NotAllowed = "Serial or password not allowed on this account";

        // the SEP licence can't be validated here: no account is created
        public AccountResponse CreateAccount(AccountRequest request) =>
            Refused(new AccountResponse(), "SEP licence refused: accounts can't be created here");

        public AccountResponse UpdateAccount(AccountRequest request)
        {
            Account account = Find(request.Guid);
            if (account.Password != request.License.Password)
                return Refused(new AccountResponse(), NotAllowed);
            return UpdateAccount(request, account);
        }

        AccountResponse UpdateAccount(AccountRequest request, Account account)
        {
            account.Name = request.Name;
            account.VatNumber = request.VatNumber;
            account.Email = request.Email;
            if (request.WithAuthorized)
                account.Serials.Add(request.License.Serial);
            return Ok(new AccountResponse { Guid = account.Guid });
        }

        public AuthorizeUserResponse AuthorizeUser(AuthorizeUserRequest request)
        {
            Account account = Find(request.Context.Guid);
            if (account.Password != request.Context.Password)
                return Refused(new AuthorizeUserResponse(), NotAllowed);
            account.Serials.Add(request.Serial);
            return Ok(new AuthorizeUserResponse());
        }

        public GetActionResponse GetAction(GetActionRequest request)
        {
            Account a = Allowed(request.Context);
            if (a == null) return Refused(new GetActionResponse(), NotAllowed);
            return Ok(new GetActionResponse
            {
                NbrNewInvoice = m_invoices.Count(s => s.Invoice.BuyerVat == a.VatNumber && !s.Acknowledged),
                NbrCommercial = m_invoices.Count(s => s.Invoice.SellerVat == a.VatNumber && s.StatusPending),
                NbrAccounting = m_invoices.Count(s => s.Invoice.BuyerVat == a.VatNumber && s.Acknowledged && s.Status == ""),
            });
        }

        public BuyersMasterDataResponse SendBuyersMasterData(BuyersMasterDataRequest request)
        {
            Account a = Allowed(request.Context);
            if (a == null) return Refused(new BuyersMasterDataResponse(), NotAllowed);
            var buyers = new List<Party>();
            foreach (Party b in request.Buyers ?? new Party[0])
                if (request.Acknowledge)
                {
                    if (a.Buyers.ContainsKey(b.Code))
                    {
                        a.AcknowledgedBuyers[b.Code] = b.SepGuid;
                        buyers.Add(b);
                    }
                }
                else
                    a.Buyers[b.Code] = b;
            if (!request.Acknowledge)
                // the buyers that have an account, not yet acknowledged with it
                foreach (Party b in a.Buyers.Values)
                {
                    Account buyer = m_accounts.Values.FirstOrDefault(x => x.VatNumber == b.VatNumber);
                    if (buyer != null && (!a.AcknowledgedBuyers.TryGetValue(b.Code, out string g) || g != buyer.Guid))
                        buyers.Add(new Party { Code = b.Code, Name = b.Name, VatNumber = b.VatNumber, Email = b.Email, SepGuid = buyer.Guid });
                }
            return Ok(new BuyersMasterDataResponse { Buyers = buyers.ToArray() });
        }

        public SuppliersMasterDataResponse SendSuppliersMasterData(SuppliersMasterDataRequest request)
        {
            Account a = Allowed(request.Context);
            if (a == null) return Refused(new SuppliersMasterDataResponse(), NotAllowed);
            foreach (Party s in request.Suppliers ?? new Party[0])
                a.Suppliers[s.Code] = s;
            return Ok(new SuppliersMasterDataResponse { NbrSuppliers = a.Suppliers.Count });
        }

        public SendInvoicesResponse SendInvoices(SendInvoicesRequest request)
        {
            Account a = Allowed(request.Context);
            if (a == null) return Refused(new SendInvoicesResponse(), NotAllowed);
            Invoice[] invoices = request.Invoices ?? new Invoice[0];
            var guids = new string[invoices.Length];
            int refused = 0;
            for (int i = 0; i < invoices.Length; i++)
            {
                Invoice inv = invoices[i];
                bool pdf = inv.Pdf != null && inv.Pdf.Length > 4 && System.Text.Encoding.ASCII.GetString(inv.Pdf, 0, 5) == "%PDF-";
                if (string.IsNullOrEmpty(inv.BuyerVat) || !pdf)
                {
                    guids[i] = "";
                    refused++;
                    continue;
                }
                inv.Guid = guids[i] = Guid.NewGuid().ToString();
                inv.SellerVat = a.VatNumber;
                inv.SellerName = a.Name;
                m_invoices.Add(new Stored { Invoice = inv });
            }
            SendInvoicesResponse r = Ok(new SendInvoicesResponse { Guids = guids });
            if (refused > 0)
            {
                r.Severity = ResultSeverity.Warning;
                r.Message = refused + " invoice(s) refused: no buyer VAT number or no PDF";
            }
            return r;
        }

        public GetInvoicesResponse GetInvoices(GetInvoicesRequest request)
        {
            Account a = Allowed(request.Context);
            if (a == null) return Refused(new GetInvoicesResponse(), NotAllowed);
            List<Invoice> waiting = m_invoices
                .Where(s => s.Invoice.BuyerVat == a.VatNumber && !s.Acknowledged)
                .Select(s => s.Invoice)
                .Where(i => request.Journal == JournalType.Both
                         || (request.Journal == JournalType.Invoice) == (i.SubType == enumInvoiceSubType.Invoice))
                .ToList();
            return Ok(new GetInvoicesResponse
            {
                Invoices = waiting.Take(PageSize).Select(i => new Invoice
                {
                    Guid = i.Guid, Number = i.Number, Date = i.Date, SellerVat = i.SellerVat, SellerName = i.SellerName,
                    BuyerVat = i.BuyerVat, BuyerName = i.BuyerName, Amount = i.Amount, SubType = i.SubType,
                }).ToArray(),
                LastInvoice = waiting.Count <= PageSize,
            });
        }

        public GetInvoicesAcknowledgeResponse GetInvoicesAcknowledge(GetInvoicesAcknowledgeRequest request)
        {
            Account a = Allowed(request.Context);
            if (a == null) return Refused(new GetInvoicesAcknowledgeResponse(), NotAllowed);
            int n = 0;
            foreach (Stored s in m_invoices.Where(s => s.Invoice.BuyerVat == a.VatNumber && !s.Acknowledged && (request.Guids ?? new string[0]).Contains(s.Invoice.Guid)))
            {
                s.Acknowledged = true;
                n++;
            }
            return Ok(new GetInvoicesAcknowledgeResponse { NbrAcknowledged = n });
        }

        public GetInvoiceFormatResponse GetInvoiceFormat(GetInvoiceFormatRequest request)
        {
            Account a = Allowed(request.Context);
            if (a == null) return Refused(new GetInvoiceFormatResponse(), NotAllowed);
            Stored s = m_invoices.FirstOrDefault(x => x.Invoice.Guid == request.Guid && (x.Invoice.BuyerVat == a.VatNumber || x.Invoice.SellerVat == a.VatNumber));
            if (s == null) return Refused(new GetInvoiceFormatResponse(), "No invoice " + request.Guid + " on this account");
            return Ok(new GetInvoiceFormatResponse { Pdf = s.Invoice.Pdf });
        }

        public SetDocumentStatusResponse SetDocumentStatus(SetDocumentStatusRequest request)
        {
            Account a = Allowed(request.Context);
            if (a == null) return Refused(new SetDocumentStatusResponse(), NotAllowed);
            int n = 0;
            foreach (JallavioInvoiceCommercial d in request.Documents ?? new JallavioInvoiceCommercial[0])
            {
                Stored s = m_invoices.FirstOrDefault(x => x.Invoice.Guid == d.JallavioInvoiceAp?.Guid && x.Invoice.BuyerVat == a.VatNumber);
                if (s == null) continue;
                s.Status = d.CommercialStatus;
                s.StatusPending = true;
                n++;
            }
            return Ok(new SetDocumentStatusResponse { NbrDocuments = n });
        }

        public GetDocumentStatusResponse GetDocumentStatus(GetDocumentStatusRequest request)
        {
            Account a = Allowed(request.Context);
            if (a == null) return Refused(new GetDocumentStatusResponse(), NotAllowed);
            List<Stored> pending = m_invoices.Where(s => s.Invoice.SellerVat == a.VatNumber && s.StatusPending).ToList();
            pending.ForEach(s => s.StatusPending = false);
            return Ok(new GetDocumentStatusResponse
            {
                Documents = pending.Select(s => new JallavioInvoiceCommercial
                {
                    CommercialStatus = s.Status,
                    JallavioInvoiceAp = new JallavioInvoiceAp { Guid = s.Invoice.Guid, Number = s.Invoice.Number },
                }).ToArray(),
            });
        }
    }
}
