// Stand-in for the Calvivan web broker, which can't be had: a SOAP 1.1 server on 127.0.0.1 with the three
// operations part 004 calls. It answers from the batch files it is given: each *.xml file of its folder is one
// OCR batch, a DataSet (TBatch, TBatchInvoiceHeader, TBatchInvoiceLine, TFirm, TDossier, TDossierFirm) written
// with its schema. Login accepts the one user and password it is started with. ReceiveBatchesPerHeader returns
// the first batch (in file name order) that still has invoice headers not yet exported, with the first of those
// headers only, its lines and its firm, or an empty DataSet; UpdateBatchHeaders marks the headers whose IDs it gets ("id|id|...") as exported.
// The document type asked for is not used: every batch is served for any type.
// Usage: CalvivanBroker.exe --dir=BATCHES --port=N --user=U --password=P
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml;

namespace CalvivanBroker
{
    public sealed class Broker : IDisposable
    {
        const string Soap = "http://schemas.xmlsoap.org/soap/envelope/";
        readonly HttpListener _listener = new HttpListener();
        readonly string _dir, _user, _password;
        readonly HashSet<string> _exported = new HashSet<string>();
        readonly HashSet<string> _logged = new HashSet<string>();

        public Broker(string dir, int port, string user, string password)
        {
            _dir = dir; _user = user; _password = password;
            Url = "http://127.0.0.1:" + port + "/Service.asmx";
            _listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
        }

        public string Url { get; }

        public void Start()
        {
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        public void Dispose() { _listener.Close(); }

        void Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext c;
                try { c = _listener.GetContext(); } catch (Exception) { return; }
                try { Answer(c); }
                catch (Exception e)
                {
                    c.Response.StatusCode = 500;
                    Write(c, "<soap:Fault><faultcode>soap:Server</faultcode><faultstring>" + SecurityElement(e.Message) + "</faultstring></soap:Fault>");
                }
            }
        }

        void Answer(HttpListenerContext c)
        {
            var doc = new XmlDocument();
            doc.Load(c.Request.InputStream);
            var ns = new XmlNamespaceManager(doc.NameTable);
            ns.AddNamespace("soap", Soap);
            var op = (XmlElement)doc.SelectSingleNode("/soap:Envelope/soap:Body/*", ns);
            Func<string, string> arg = name => op.ChildNodes.OfType<XmlElement>().Where(e => e.LocalName == name).Select(e => e.InnerText).FirstOrDefault() ?? "";
            string result;
            string[] dataSet = null;
            switch (op.LocalName)
            {
                case "Login":
                    bool ok = arg("sUserName") == _user && arg("sPassword") == _password;
                    if (ok) lock (_logged) _logged.Add(_user);
                    result = ok ? "true" : "false";
                    break;
                case "ReceiveBatchesPerHeader":
                    CheckLogged(arg("sUserName"), arg("sPass"));
                    result = null;
                    dataSet = DataSetXml(NextBatch());
                    break;
                case "UpdateBatchHeaders":
                    CheckLogged(arg("sUserName"), arg("sPass"));
                    result = MarkExported(arg("sIdArray").Split('|').Where(s => s != "")) ? "true" : "false";
                    break;
                default:
                    throw new NotSupportedException("Operation not served: " + op.LocalName);
            }
            // The answer in the namespace of the request; a DataSet's schema and rows keep their own (none).
            var answer = new XmlDocument();
            var response = answer.AppendChild(answer.CreateElement(op.LocalName + "Response", op.NamespaceURI));
            var value = response.AppendChild(answer.CreateElement(op.LocalName + "Result", op.NamespaceURI));
            if (dataSet == null) value.InnerText = result;
            else
                foreach (string part in dataSet)
                {
                    var d = new XmlDocument();
                    d.LoadXml(part);
                    value.AppendChild(answer.ImportNode(d.DocumentElement, true));
                }
            Write(c, answer.OuterXml);
        }

        void CheckLogged(string user, string password)
        {
            lock (_logged)
                if (user != _user || password != _password || !_logged.Contains(user)) throw new UnauthorizedAccessException("Not logged in.");
        }

        /// <summary>The first batch with headers not yet exported, holding the first of them, its lines and its firm.</summary>
        DataSet NextBatch()
        {
            foreach (string file in Directory.GetFiles(_dir, "*.xml").OrderBy(f => f, StringComparer.Ordinal))
            {
                var ds = new DataSet();
                ds.ReadXml(file, XmlReadMode.ReadSchema);
                var headers = ds.Tables["TBatchInvoiceHeader"];
                lock (_exported)
                    foreach (DataRow h in headers.Select().Where(h => _exported.Contains(h["ID"].ToString()))) h.Delete();
                ds.AcceptChanges();
                if (headers.Rows.Count == 0) continue;
                // One header a reply, as the client reads it: its lines and its firm.
                foreach (DataRow h in headers.Select().Skip(1)) h.Delete();
                ds.AcceptChanges();
                DataRow header = headers.Rows[0];
                Keep(ds.Tables["TBatchInvoiceLine"], "fk_header_id", header["ID"]);
                Keep(ds.Tables["TFirm"], "id", header["fk_firm_id"]);
                return ds;
            }
            return new DataSet("NewDataSet");
        }

        /// <summary>Deletes the rows of table whose column is not value.</summary>
        static void Keep(DataTable table, string column, object value)
        {
            if (table == null) return;
            foreach (DataRow r in table.Select().Where(r => r[column].ToString() != value.ToString())) r.Delete();
            table.AcceptChanges();
        }

        bool MarkExported(IEnumerable<string> ids)
        {
            var known = new HashSet<string>();
            foreach (string file in Directory.GetFiles(_dir, "*.xml"))
            {
                var ds = new DataSet();
                ds.ReadXml(file, XmlReadMode.ReadSchema);
                foreach (DataRow h in ds.Tables["TBatchInvoiceHeader"].Rows) known.Add(h["ID"].ToString());
            }
            bool any = false;
            lock (_exported)
                foreach (string id in ids.Where(known.Contains)) any |= _exported.Add(id);
            return any;
        }

        /// <summary>A DataSet as the wire carries it: its schema, then its rows as a diffgram.</summary>
        static string[] DataSetXml(DataSet ds)
        {
            var schema = new StringBuilder();
            using (var w = XmlWriter.Create(schema, new XmlWriterSettings { OmitXmlDeclaration = true })) ds.WriteXmlSchema(w);
            var rows = new StringBuilder();
            using (var w = XmlWriter.Create(rows, new XmlWriterSettings { OmitXmlDeclaration = true })) ds.WriteXml(w, XmlWriteMode.DiffGram);
            return new[] { schema.ToString(), rows.ToString() };
        }

        static string SecurityElement(string s) { return System.Security.SecurityElement.Escape(s); }

        static void Write(HttpListenerContext c, string body)
        {
            byte[] b = Encoding.UTF8.GetBytes("<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"" + Soap + "\"><soap:Body>" + body + "</soap:Body></soap:Envelope>");
            c.Response.ContentType = "text/xml; charset=utf-8";
            c.Response.ContentLength64 = b.Length;
            c.Response.OutputStream.Write(b, 0, b.Length);
            c.Response.Close();
        }

        static int Main(string[] args)
        {
            Func<string, string> opt = n => args.Where(a => a.StartsWith("--" + n + "=")).Select(a => a.Substring(n.Length + 3)).FirstOrDefault();
            using (var b = new Broker(opt("dir"), int.Parse(opt("port") ?? "8733"), opt("user"), opt("password")))
            {
                b.Start();
                Console.WriteLine("Calvivan broker stand-in at " + b.Url + " serving " + opt("dir"));
                Thread.Sleep(Timeout.Infinite);
            }
            return 0;
        }
    }
}
