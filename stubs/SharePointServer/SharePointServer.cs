// Stand-in for the SharePoint server that 006's SharePointEngine uploads to and downloads from, which can't be
// had here: an HttpListener on loopback (SharePointServer.exe [prefix], default http://127.0.0.1:8741/) answering
// the SOAP calls the engine makes on <site>/_vti_bin/Lists.asmx (GetList, GetListItems, UpdateListItems) and
// <site>/_vti_bin/Copy.asmx (CopyIntoItems, GetItem), and MKCOL folder creation. Document libraries are made on
// first use (root folder /sites/<site>/<list>); files, folders and item fields are kept in memory.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml.Linq;

namespace Stubs
{
    public class SharePointServer : IDisposable
    {
        static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";
        static readonly XNamespace Sp = "http://schemas.microsoft.com/sharepoint/soap/";
        static readonly XNamespace Rs = "urn:schemas-microsoft-com:rowset";
        static readonly XNamespace Z = "#RowsetSchema";

        public class Item
        {
            public int ID;
            public string Path;          // server-relative, without the leading slash: sites/site/list/folder/file
            public byte[] Content;
            public DateTime Modified;
            public Dictionary<string, string> Fields = new Dictionary<string, string>();
        }

        readonly HttpListener m_listener = new HttpListener();
        readonly object m_lock = new object();
        public readonly List<Item> Items = new List<Item>();
        public readonly HashSet<string> Folders = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        readonly Dictionary<string, Guid> m_lists = new Dictionary<string, Guid>(StringComparer.OrdinalIgnoreCase);
        int m_nextId = 1;

        public SharePointServer(string prefix)
        {
            m_listener.Prefixes.Add(prefix);
        }

        public void Start()
        {
            m_listener.Start();
            new Thread(() =>
            {
                while (m_listener.IsListening)
                {
                    HttpListenerContext ctx;
                    try { ctx = m_listener.GetContext(); } catch { return; }
                    ThreadPool.QueueUserWorkItem(_ => Serve(ctx));
                }
            }) { IsBackground = true }.Start();
        }

        public void Dispose() { m_listener.Close(); }

        static int Main(string[] args)
        {
            var prefix = args.Length > 0 ? args[0] : "http://127.0.0.1:8741/";
            var server = new SharePointServer(prefix);
            server.Start();
            Console.WriteLine("SharePoint stand-in on " + prefix);
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }

        void Serve(HttpListenerContext ctx)
        {
            var path = Uri.UnescapeDataString(ctx.Request.Url.AbsolutePath).Trim('/');
            try
            {
                if (ctx.Request.HttpMethod == "MKCOL")
                {
                    // Any path is taken as a new folder whether or not its parent exists; WebDAV
                    // answers 409 Conflict for a missing parent, which this stub never does.
                    lock (m_lock) ctx.Response.StatusCode = Folders.Add(path) ? 201 : 405;
                    Console.WriteLine("MKCOL " + path + " " + ctx.Response.StatusCode);
                    ctx.Response.Close();
                    return;
                }
                XElement call;
                using (var reader = new StreamReader(ctx.Request.InputStream, Encoding.UTF8))
                    call = XDocument.Parse(reader.ReadToEnd()).Root.Element(Soap + "Body").Elements().First();
                var site = path.Substring(0, Math.Max(0, path.IndexOf("/_vti_bin/", StringComparison.OrdinalIgnoreCase)));
                if (site.StartsWith("sites/", StringComparison.OrdinalIgnoreCase)) site = site.Substring(6);
                XElement result;
                lock (m_lock) result = Answer(site, call);
                Console.WriteLine(call.Name.LocalName + " " + path);
                Reply(ctx, 200, new XElement(Soap + "Body", result));
            }
            catch (Exception e)
            {
                Reply(ctx, 500, new XElement(Soap + "Body", new XElement(Soap + "Fault",
                    new XElement("faultcode", "soap:Server"), new XElement("faultstring", e.Message), new XElement("detail", e.Message))));
            }
        }

        static void Reply(HttpListenerContext ctx, int status, XElement body)
        {
            var bytes = Encoding.UTF8.GetBytes(new XDocument(new XElement(Soap + "Envelope", new XAttribute(XNamespace.Xmlns + "soap", Soap), body)).ToString(SaveOptions.DisableFormatting));
            ctx.Response.StatusCode = status;
            ctx.Response.ContentType = "text/xml; charset=utf-8";
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }

        static string Arg(XElement call, string name) => (string)call.Element(Sp + name) ?? "";

        XElement Answer(string site, XElement call)
        {
            var op = call.Name.LocalName;
            switch (op)
            {
                case "GetList":
                    return Response(op, List(site, Arg(call, "listName")));
                case "GetListItems":
                    return Response(op, ListItems(site, Arg(call, "listName"), Arg(call, "rowLimit")));
                case "UpdateListItems":
                    return Response(op, Update(call.Element(Sp + "updates")));
                case "CopyIntoItems":
                {
                    // The Fields and SourceUrl arguments are not read, so no field values are set
                    // on the copied item as SharePoint sets them, and no destination folder has to
                    // exist first.
                    var content = Convert.FromBase64String(Arg(call, "Stream"));
                    var results = new XElement(Sp + "Results");
                    foreach (var url in call.Element(Sp + "DestinationUrls").Elements())
                    {
                        var itemPath = new Uri(url.Value).AbsolutePath.Trim('/');
                        var item = Items.FirstOrDefault(i => i.Path.Equals(itemPath, StringComparison.OrdinalIgnoreCase));
                        if (item == null) Items.Add(item = new Item { ID = m_nextId++, Path = itemPath });
                        item.Content = content;
                        item.Modified = DateTime.UtcNow;
                        results.Add(new XElement(Sp + "CopyResult", new XAttribute("ErrorCode", "Success"), new XAttribute("DestinationUrl", url.Value)));
                    }
                    return new XElement(Sp + "CopyIntoItemsResponse", new XElement(Sp + "CopyIntoItemsResult", 0), results);
                }
                case "GetItem":
                {
                    var itemPath = new Uri(Arg(call, "Url")).AbsolutePath.Trim('/');
                    var item = Items.FirstOrDefault(i => i.Path.Equals(itemPath, StringComparison.OrdinalIgnoreCase));
                    if (item == null) throw new FileNotFoundException("No item at " + itemPath);
                    // Only the FileLeafRef field is returned, where SharePoint returns each field
                    // of the item.
                    return new XElement(Sp + "GetItemResponse", new XElement(Sp + "GetItemResult", 0),
                        new XElement(Sp + "Fields", new XElement(Sp + "FieldInformation", new XAttribute("Type", "Text"), new XAttribute("DisplayName", "Name"),
                            new XAttribute("InternalName", "FileLeafRef"), new XAttribute("Value", Path.GetFileName(item.Path)))),
                        new XElement(Sp + "Stream", Convert.ToBase64String(item.Content)));
                }
                default:
                    throw new NotSupportedException("Operation " + op + " is not served by the stand-in");
            }
        }

        static XElement Response(string op, XElement result) =>
            new XElement(Sp + (op + "Response"), new XElement(Sp + (op + "Result"), result));

        string Root(string site, string list) => "sites/" + site + "/" + list;

        XElement List(string site, string list)
        {
            if (!m_lists.ContainsKey(list)) m_lists[list] = Guid.NewGuid();
            // WebId is a new GUID on every call, whereas SharePoint gives the site's one fixed web
            // ID.
            return new XElement(Sp + "List", new XAttribute("ID", m_lists[list].ToString("B")), new XAttribute("Title", list),
                new XAttribute("RootFolder", "/" + Root(site, list)), new XAttribute("WebId", Guid.NewGuid().ToString("B")),
                new XAttribute("ItemCount", Items.Count(i => i.Path.StartsWith(Root(site, list) + "/", StringComparison.OrdinalIgnoreCase))));
        }

        // The list's files and folders, newest first (recursive), as rows of a rowset.
        XElement ListItems(string site, string list, string rowLimit)
        {
            // The query, viewFields and queryOptions arguments are not read, so CAML filters have
            // no effect; rows come from Items only, so folders made by MKCOL never appear, unlike
            // SharePoint, which lists folders as items.
            var root = Root(site, list) + "/";
            var rows = Items.Where(i => i.Path.StartsWith(root, StringComparison.OrdinalIgnoreCase)).OrderByDescending(i => i.Modified).ThenByDescending(i => i.ID).ToList();
            int limit;
            if (int.TryParse(rowLimit, out limit) && limit > 0) rows = rows.Take(limit).ToList();
            var data = new XElement(Rs + "data", new XAttribute("ItemCount", rows.Count));
            foreach (var i in rows)
            {
                var row = new XElement(Z + "row", new XAttribute("ows_ID", i.ID), new XAttribute("ows_FileRef", i.ID + ";#" + i.Path),
                    new XAttribute("ows_LinkFilename", Path.GetFileName(i.Path)), new XAttribute("ows_Modified", i.Modified.ToString("yyyy-MM-dd HH:mm:ss")));
                foreach (var f in i.Fields) row.Add(new XAttribute("ows_" + XmlConvertName(f.Key), f.Value));
                data.Add(new XText("\n"), row);
            }
            data.Add(new XText("\n"));
            return new XElement("listitems", new XAttribute(XNamespace.Xmlns + "rs", Rs), new XAttribute(XNamespace.Xmlns + "z", Z), new XText("\n"), data, new XText("\n"));
        }

        static string XmlConvertName(string name) => System.Xml.XmlConvert.EncodeLocalName(name);

        // Batch of <Method Cmd='Update'><Field Name='ID'>n</Field><Field Name='X'>v</Field>...</Method>.
        XElement Update(XElement updates)
        {
            var results = new XElement(Sp + "Results");
            foreach (var method in updates.Descendants().Where(e => e.Name.LocalName == "Method"))
            {
                var fields = method.Elements().Where(e => e.Name.LocalName == "Field").ToDictionary(f => (string)f.Attribute("Name"), f => f.Value);
                int id;
                // The Cmd attribute is not read: a New or Delete method is handled as an update of
                // the item with that ID, and field names are not checked against the list's
                // columns.
                var item = int.TryParse(fields.ContainsKey("ID") ? fields["ID"] : "", out id) ? Items.FirstOrDefault(i => i.ID == id) : null;
                if (item != null)
                    foreach (var f in fields.Where(f => f.Key != "ID")) item.Fields[f.Key] = f.Value;
                if (item != null) Console.WriteLine("  item " + item.ID + " " + item.Path + ": " + string.Join(", ", item.Fields.Select(f => f.Key + "=" + f.Value)));
                results.Add(new XElement(Sp + "Result", new XAttribute("ID", (string)method.Attribute("ID") + "," + (string)method.Attribute("Cmd")),
                    new XElement(Sp + "ErrorCode", item != null ? "0x00000000" : "0x81020016")));
            }
            return results;
        }
    }
}
