// Stand-in for the Peppol access point's REST service (the /v2 API that 008's UtilsPeppol calls),
// which can't be reached from here. An HttpListener on 127.0.0.1 (a free port, see Url) serves:
// get-credentials, licences (create, list, get, update, request-token), receiver check-presence,
// UBL upload, show and search, and clients. It checks HTTP Basic credentials, keeps every request
// it is sent (Requests), the licences and the uploaded UBL files (Ubls, UblFiles) in memory.
// An upload uses one invoice of its licence's quota (refused once it is used up) and is "sent"
// when its receiver (AccountingCustomerParty EndpointID) is in the participant directory given
// at start, otherwise "not-sent".
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Xml;
using Newtonsoft.Json.Linq;

namespace PeppolAccessPoint
{
    public class AccessPoint : IDisposable
    {
        /// <summary>Document types a participant of the directory accepts (Peppol BIS 5A invoice and credit note).</summary>
        static readonly string[] DocumentTypes =
        {
            "urn:oasis:names:specification:ubl:schema:xsd:Invoice-2::Invoice##urn:www.cenbii.eu:transaction:biitrns010:ver2.0:extended:urn:www.peppol.eu:bis:peppol5a:ver2.0::2.1",
            "urn:oasis:names:specification:ubl:schema:xsd:CreditNote-2::CreditNote##urn:www.cenbii.eu:transaction:biitrns014:ver2.0:extended:urn:www.peppol.eu:bis:peppol5a:ver2.0::2.1",
        };

        readonly HttpListener _listener = new HttpListener();
        readonly Dictionary<string, string> _accounts = new Dictionary<string, string>();
        readonly Dictionary<string, string> _tokens = new Dictionary<string, string>();
        readonly HashSet<string> _participants = new HashSet<string>();

        public string Url { get; }
        /// <summary>Every request received: "METHOD path [X-Software-Company]" and its body.</summary>
        public List<KeyValuePair<string, string>> Requests { get; } = new List<KeyValuePair<string, string>>();
        public Dictionary<string, JObject> Licences { get; } = new Dictionary<string, JObject>();
        public Dictionary<string, JObject> Ubls { get; } = new Dictionary<string, JObject>();
        public Dictionary<string, byte[]> UblFiles { get; } = new Dictionary<string, byte[]>();

        /// <param name="participants">the receivers the directory knows, as "schemeID=value" (e.g. "BE:CBE=0123456789")</param>
        public AccessPoint(string login, string password, params string[] participants)
        {
            _accounts[login] = password;
            foreach (string p in participants)
                _participants.Add(p);
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            Url = string.Format("http://127.0.0.1:{0}/", port);
            _listener.Prefixes.Add(Url);
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        void Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = _listener.GetContext(); }
                catch (Exception) { return; }
                byte[] body;
                using (var ms = new MemoryStream()) { ctx.Request.InputStream.CopyTo(ms); body = ms.ToArray(); }
                int status;
                JToken answer;
                lock (this)
                {
                    Requests.Add(new KeyValuePair<string, string>(string.Format("{0} {1} [{2}]", ctx.Request.HttpMethod, ctx.Request.Url.PathAndQuery, ctx.Request.Headers["X-Software-Company"]), Encoding.UTF8.GetString(body)));
                    try { status = Handle(ctx.Request, body, out answer); }
                    catch (Exception e) { status = 400; answer = new JObject { ["detail"] = e.Message }; }
                }
                byte[] bytes = Encoding.UTF8.GetBytes(answer.ToString());
                ctx.Response.StatusCode = status;
                ctx.Response.ContentType = "application/json";
                ctx.Response.ContentLength64 = bytes.Length;
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                ctx.Response.Close();
            }
        }

        int Handle(HttpListenerRequest req, byte[] body, out JToken answer)
        {
            string[] path = req.Url.AbsolutePath.Trim('/').Split('/');
            string route = string.Join("/", path.Select((s, i) => i == 2 && path[0] == "v2" && path[1] == "get-credentials" || i == 3 && (path[2] == "licences" || path[2] == "ubl") ? "{id}" : s));
            string method = req.HttpMethod;
            if (method == "GET" && route == "v2/get-credentials/{id}")
            {
                string licenceId;
                if (!_tokens.TryGetValue(path[2], out licenceId)) return NotFound(out answer);
                string user = "licence-" + licenceId;
                answer = new JObject { ["username"] = user, ["password"] = _accounts[user] };
                return 200;
            }
            if (!Authorised(req.Headers["Authorization"]))
            {
                answer = new JObject { ["detail"] = "Invalid username/password." };
                return 401;
            }
            JObject json = method == "GET" || !req.ContentType.StartsWith("application/json") ? null : ParseBody(body);
            JObject licence = null;
            if (path.Length > 3 && path[2] == "licences") Licences.TryGetValue(path[3], out licence);
            switch (method + " " + route)
            {
                case "POST v2/peppol/licences":
                    var missing = new JObject();
                    foreach (string field in new[] { "email", "invoice_quantity" })
                        if (json == null || json[field] == null || json[field].Type == JTokenType.Null) missing[field] = new JArray("This field is required.");
                    if (missing.Count > 0) { answer = missing; return 400; }
                    licence = new JObject { ["id"] = Guid.NewGuid().ToString(), ["email"] = json["email"], ["invoice_quantity"] = (int)json["invoice_quantity"], ["state"] = "active", ["created_date"] = Now() };
                    Licences[(string)licence["id"]] = licence;
                    answer = licence;
                    return 201;
                case "GET v2/peppol/licences":
                    answer = new JArray(Licences.Values);
                    return 200;
                case "GET v2/peppol/licences/{id}":
                    if (licence == null) return NotFound(out answer);
                    answer = licence;
                    return 200;
                case "PUT v2/peppol/licences/{id}":
                    if (licence == null) return NotFound(out answer);
                    foreach (string field in new[] { "state", "email", "invoice_quantity" })
                        if (json[field] != null) licence[field] = json[field];
                    answer = licence;
                    return 200;
                case "POST v2/peppol/licences/{id}/request-token":
                    if (licence == null) return NotFound(out answer);
                    string token = Guid.NewGuid().ToString("N");
                    _tokens[token] = path[3];
                    if (!_accounts.ContainsKey("licence-" + path[3])) _accounts["licence-" + path[3]] = Guid.NewGuid().ToString("N");
                    answer = new JObject { ["token"] = token };
                    return 201;
                case "POST v2/peppol/receiver/check-presence":
                    string participant = (string)json["scheme_id"] + "=" + (string)json["value"];
                    if (!_participants.Contains(participant)) return NotFound(out answer);
                    answer = new JObject { ["scheme_id"] = json["scheme_id"], ["value"] = json["value"], ["document_types"] = new JArray(DocumentTypes) };
                    return 200;
                case "POST v2/peppol/licences/{id}/upload":
                    if (licence == null) return NotFound(out answer);
                    if ((string)licence["state"] != "active" || (int)licence["invoice_quantity"] <= 0)
                    {
                        answer = new JObject { ["detail"] = "The licence has no invoices left." };
                        return 403;
                    }
                    return Upload(licence, FilePart(req.ContentType, body), out answer);
                case "GET v2/peppol/ubl/{id}":
                    JObject ubl;
                    if (!Ubls.TryGetValue(path[3], out ubl)) return NotFound(out answer);
                    answer = ubl;
                    return 200;
                case "GET v2/peppol/ubl":
                    answer = new JArray(Search(req.QueryString));
                    return 200;
                case "GET v2/clients":
                    answer = new JArray(Licences.Values.GroupBy(l => (string)l["email"]).Select(g => new JObject { ["email"] = g.Key, ["licences"] = new JArray(g.Select(l => l["id"])) }));
                    return 200;
            }
            return NotFound(out answer);
        }

        int Upload(JObject licence, byte[] file, out JToken answer)
        {
            var xml = new XmlDocument { XmlResolver = null };
            xml.Load(new MemoryStream(file));
            string root = xml.DocumentElement.LocalName;
            if (root != "Invoice" && root != "CreditNote")
            {
                answer = new JObject { ["file"] = new JArray("Not a UBL Invoice or CreditNote.") };
                return 400;
            }
            var endpoint = (XmlElement)xml.SelectSingleNode("//*[local-name()='AccountingCustomerParty']//*[local-name()='EndpointID']");
            string receiver = endpoint == null ? "" : endpoint.GetAttribute("schemeID") + "=" + endpoint.InnerText;
            bool sent = _participants.Contains(receiver);
            licence["invoice_quantity"] = (int)licence["invoice_quantity"] - 1;
            var ubl = new JObject
            {
                ["id"] = Guid.NewGuid().ToString(),
                ["licence_id"] = licence["id"],
                ["document_type"] = root,
                ["receiver"] = receiver,
                ["created_date"] = Now(),
                ["sent_state"] = sent ? "sent" : "not-sent",
                ["sent_date"] = sent ? Now() : null,
            };
            Ubls[(string)ubl["id"]] = ubl;
            UblFiles[(string)ubl["id"]] = file;
            answer = ubl;
            return 201;
        }

        IEnumerable<JObject> Search(System.Collections.Specialized.NameValueCollection query)
        {
            IEnumerable<JObject> found = Ubls.Values;
            if (query["licence_id"] != null) found = found.Where(u => (string)u["licence_id"] == query["licence_id"]);
            if (query["sent_state"] != null) found = found.Where(u => (string)u["sent_state"] == query["sent_state"]);
            string ordering = query["ordering"];
            if (ordering != null)
                found = ordering.StartsWith("-") ? found.OrderByDescending(u => (string)u[ordering.Substring(1)], StringComparer.Ordinal) : found.OrderBy(u => (string)u[ordering], StringComparer.Ordinal);
            if (query["offset"] != null) found = found.Skip(int.Parse(query["offset"]));
            if (query["limit"] != null) found = found.Take(int.Parse(query["limit"]));
            return found.ToList();
        }

        bool Authorised(string header)
        {
            if (header == null || !header.StartsWith("Basic ")) return false;
            string[] pair = Encoding.ASCII.GetString(Convert.FromBase64String(header.Substring(6))).Split(new[] { ':' }, 2);
            string password;
            return pair.Length == 2 && _accounts.TryGetValue(pair[0], out password) && password == pair[1];
        }

        /// <summary>The body of the multipart/form-data part named "file".</summary>
        static byte[] FilePart(string contentType, byte[] body)
        {
            string boundary = "--" + contentType.Split(new[] { "boundary=" }, StringSplitOptions.None)[1].Trim('"');
            string text = Encoding.GetEncoding("ISO-8859-1").GetString(body);
            foreach (string part in text.Split(new[] { boundary }, StringSplitOptions.None))
            {
                int start = part.IndexOf("\r\n\r\n");
                if (start < 0 || !part.Substring(0, start).Contains("name=file") && !part.Substring(0, start).Contains("name=\"file\"")) continue;
                string content = part.Substring(start + 4);
                return Encoding.GetEncoding("ISO-8859-1").GetBytes(content.EndsWith("\r\n") ? content.Substring(0, content.Length - 2) : content);
            }
            throw new InvalidDataException("No file part in the upload.");
        }

        static JObject ParseBody(byte[] body)
        {
            JToken token = body.Length == 0 ? null : JToken.Parse(Encoding.UTF8.GetString(body));
            return token as JObject;
        }

        static int NotFound(out JToken answer)
        {
            answer = new JObject { ["detail"] = "Not found." };
            return 404;
        }

        static string Now()
        {
            return DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss.fffZ");
        }

        public void Dispose()
        {
            _listener.Close();
        }
    }
}
