using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;
using System.Reflection;

namespace Host
{
    static partial class Program
    {
        /// <summary>website [SITE|-] [PORT] [SECONDS]: 006's web framework on 127.0.0.1 (in the xsp4 stand-in, stubs/XspHost): puts PELMEVEL.Engine.UI.dll and the
        /// assemblies it needs into SITE/bin (default 006_PELMEVEL/example-site) and serves the site (for SECONDS, or until stopped).</summary>
        static int Verb_website(string[] args)
        {
            string site = Path.GetFullPath(args.Length > 0 && args[0] != "-" ? args[0] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../006_PELMEVEL/example-site"));
            int port = args.Length > 1 ? int.Parse(args[1]) : 8086, seconds = args.Length > 2 ? int.Parse(args[2]) : 0;
            string bin = Path.Combine(site, "bin");
            Directory.CreateDirectory(bin);
            var copied = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            WebCopy(typeof(PELMEVEL.Web.PELMEVELWebApplication).Assembly.GetName(), bin, copied);
            Console.WriteLine("bin: " + string.Join(", ", copied));
            WebCopy(typeof(XspHost.WebServer).Assembly.GetName(), bin, copied);
            var server = new XspHost.WebServer(site, port);
            server.Start();
            Console.WriteLine("serving " + site + " on http://127.0.0.1:" + port + "/");
            Thread.Sleep(seconds > 0 ? seconds * 1000 : Timeout.Infinite);
            server.Stop();
            return 0;
        }

        /// <summary>Copies an assembly of this folder and, in turn, the assemblies of this folder it references.</summary>
        static void WebCopy(AssemblyName name, string bin, HashSet<string> copied)
        {
            string file = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name.Name + ".dll");
            if (!File.Exists(file) || !copied.Add(name.Name)) return;
            File.Copy(file, Path.Combine(bin, name.Name + ".dll"), true);
            foreach (var r in Assembly.LoadFrom(file).GetReferencedAssemblies()) WebCopy(r, bin, copied);
        }
    }
}
