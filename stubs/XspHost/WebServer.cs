// Stand-in for the xsp4 web server (xsp4.exe 4.2 fails to start on Mono 6.8: its TLS types left Mono.Security). An
// HttpListener on loopback hands each request to the site's ASP.NET application domain (System.Web.Hosting) and
// returns what ASP.NET wrote. The site's bin folder must hold XspHost.dll.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;
using System.Web;
using System.Web.Hosting;

namespace XspHost
{
    [Serializable]
    public class Exchange
    {
        public string Method, Path, Query;
        public List<string[]> RequestHeaders = new List<string[]>();
        public byte[] RequestBody = new byte[0];
        public int Status = 200;
        public string StatusText = "OK";
        public List<string[]> ResponseHeaders = new List<string[]>();
        public byte[] ResponseBody;
    }

    /// <summary>Serves the site at a root folder on 127.0.0.1:port until Stop.</summary>
    public class WebServer
    {
        readonly HttpListener listener = new HttpListener();
        readonly AppHost host;

        public WebServer(string root, int port)
        {
            host = (AppHost)ApplicationHost.CreateApplicationHost(typeof(AppHost), "/", Path.GetFullPath(root));
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
        }

        public void Start()
        {
            listener.Start();
            new Thread(() => { while (listener.IsListening) { try { var c = listener.GetContext(); ThreadPool.QueueUserWorkItem(_ => Serve(c)); } catch (HttpListenerException) { } } }) { IsBackground = true }.Start();
        }

        public void Stop() => listener.Stop();

        void Serve(HttpListenerContext context)
        {
            var x = new Exchange { Method = context.Request.HttpMethod, Path = context.Request.Url.AbsolutePath, Query = context.Request.Url.Query.TrimStart('?') };
            foreach (string name in context.Request.Headers) x.RequestHeaders.Add(new[] { name, context.Request.Headers[name] });
            using (var body = new MemoryStream()) { context.Request.InputStream.CopyTo(body); x.RequestBody = body.ToArray(); }
            try { x = host.Process(x); }
            catch (Exception e) { x.Status = 500; x.ResponseBody = Encoding.UTF8.GetBytes(e.ToString()); }
            context.Response.StatusCode = x.Status;
            context.Response.StatusDescription = x.StatusText;
            foreach (var h in x.ResponseHeaders)
                if (string.Equals(h[0], "Content-Type", StringComparison.OrdinalIgnoreCase)) context.Response.ContentType = h[1];
                else if (!string.Equals(h[0], "Content-Length", StringComparison.OrdinalIgnoreCase) && !string.Equals(h[0], "Transfer-Encoding", StringComparison.OrdinalIgnoreCase)) context.Response.AddHeader(h[0], h[1]);
            var bytes = x.ResponseBody ?? new byte[0];
            context.Response.ContentLength64 = bytes.Length;
            context.Response.OutputStream.Write(bytes, 0, bytes.Length);
            context.Response.Close();
        }
    }

    /// <summary>Lives in the site's application domain and runs one request through ASP.NET.</summary>
    public class AppHost : MarshalByRefObject
    {
        public override object InitializeLifetimeService() => null;

        public Exchange Process(Exchange x)
        {
            var worker = new Worker(x);
            HttpRuntime.ProcessRequest(worker);
            worker.Done.WaitOne();
            x.ResponseBody = worker.Output.ToArray();
            return x;
        }
    }

    class Worker : SimpleWorkerRequest
    {
        readonly Exchange x;
        public readonly MemoryStream Output = new MemoryStream();
        public readonly ManualResetEvent Done = new ManualResetEvent(false);

        public Worker(Exchange x) : base(x.Path.TrimStart('/'), x.Query, TextWriter.Null) { this.x = x; }

        string Header(string name) { foreach (var h in x.RequestHeaders) if (string.Equals(h[0], name, StringComparison.OrdinalIgnoreCase)) return h[1]; return null; }

        public override string GetHttpVerbName() => x.Method;
        public override string GetUriPath() => x.Path;
        public override string GetKnownRequestHeader(int index) => Header(GetKnownRequestHeaderName(index));
        public override string GetUnknownRequestHeader(string name) => Header(name);
        public override string[][] GetUnknownRequestHeaders() => x.RequestHeaders.ToArray();
        public override byte[] GetPreloadedEntityBody() => x.RequestBody;
        public override bool IsEntireEntityBodyIsPreloaded() => true;
        public override string GetRemoteAddress() => "127.0.0.1";
        public override string GetLocalAddress() => "127.0.0.1";
        public override void SendStatus(int statusCode, string statusDescription) { x.Status = statusCode; x.StatusText = statusDescription; }
        public override void SendKnownResponseHeader(int index, string value) => x.ResponseHeaders.Add(new[] { GetKnownResponseHeaderName(index), value });
        public override void SendUnknownResponseHeader(string name, string value) => x.ResponseHeaders.Add(new[] { name, value });
        public override void SendResponseFromMemory(byte[] data, int length) => Output.Write(data, 0, length);
        public override void SendResponseFromFile(string filename, long offset, long length)
        {
            using (var f = File.OpenRead(filename)) { f.Seek(offset, SeekOrigin.Begin); var b = new byte[length < 0 ? f.Length - offset : length]; int n = f.Read(b, 0, b.Length); Output.Write(b, 0, n); }
        }
        /// <summary>
        /// Flushing sends nothing here. The whole response stays in Output and is written with its
        /// full length only after EndOfRequest. xsp4, by contrast, sends flushed output to the
        /// client while the page is still running.
        /// </summary>
        public override void FlushResponse(bool finalFlush) { }
        public override void EndOfRequest() => Done.Set();
    }
}
