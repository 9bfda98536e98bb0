// Stand-in plumbing shared by the SEP and ZenneBex server stand-ins: an HttpListener on loopback that answers
// SOAP 1.1 document/literal wrapped calls by calling the handler's method of the operation's name, its
// parameters read from the call with XmlSerializer. An exception in the handler answers a SOAP fault.
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Xml;
using System.Xml.Linq;
using System.Xml.Serialization;

namespace Stubs
{
    public class SoapListener : IDisposable
    {
        static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";
        readonly HttpListener m_listener = new HttpListener();
        readonly object m_handler;
        readonly string m_ns;

        public SoapListener(string prefix, object handler, string ns)
        {
            m_handler = handler;
            m_ns = ns;
            m_listener.Prefixes.Add(prefix);
            m_listener.Start();
            new Thread(Loop) { IsBackground = true }.Start();
        }

        void Loop()
        {
            while (m_listener.IsListening)
            {
                HttpListenerContext c;
                try { c = m_listener.GetContext(); } catch (Exception) { return; }
                ThreadPool.QueueUserWorkItem(_ => Answer(c));
            }
        }

        void Answer(HttpListenerContext c)
        {
            XElement body;
            int status = 200;
            try
            {
                XElement call = XDocument.Load(c.Request.InputStream).Root.Element(Soap + "Body").Elements().First();
                // The operation is picked by the local name of the body's first element alone; the
                // SOAPAction header, which SOAP 1.1 sends with each call, is not read.
                MethodInfo op = m_handler.GetType().GetMethod(call.Name.LocalName);
                if (op == null) throw new InvalidOperationException("Operation not served: " + call.Name.LocalName);
                object[] args = op.GetParameters().Select(p =>
                {
                    XElement e = call.Element(XName.Get(p.Name, m_ns));
                    return e == null ? null : new XmlSerializer(p.ParameterType, new XmlRootAttribute(p.Name) { Namespace = m_ns }).Deserialize(XmlReader.Create(new StringReader(e.ToString())));
                }).ToArray();
                object result;
                lock (m_handler)
                    result = op.Invoke(m_handler, args);
                body = new XElement(XName.Get(op.Name + "Response", m_ns));
                if (op.ReturnType != typeof(void))
                {
                    var xml = new StringWriter();
                    new XmlSerializer(op.ReturnType, new XmlRootAttribute(op.Name + "Result") { Namespace = m_ns }).Serialize(xml, result);
                    body.Add(XElement.Parse(xml.ToString()));
                }
            }
            catch (Exception e)
            {
                if (e is TargetInvocationException) e = e.InnerException;
                Console.Error.WriteLine(e.Message);
                status = 500;
                body = new XElement(Soap + "Fault", new XElement("faultcode", "soap:Server"), new XElement("faultstring", e.Message));
            }
            var envelope = new XElement(Soap + "Envelope", new XAttribute(XNamespace.Xmlns + "soap", Soap), new XElement(Soap + "Body", body));
            byte[] bytes = new UTF8Encoding(false).GetBytes("<?xml version=\"1.0\" encoding=\"utf-8\"?>" + envelope.ToString(SaveOptions.DisableFormatting));
            c.Response.StatusCode = status;
            c.Response.ContentType = "text/xml; charset=utf-8";
            c.Response.ContentLength64 = bytes.Length;
            c.Response.OutputStream.Write(bytes, 0, bytes.Length);
            c.Response.Close();
        }

        public void Dispose() => m_listener.Close();
    }
}
