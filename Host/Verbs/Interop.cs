using System;
using System.Collections.Generic;
using System.Runtime.InteropServices.ComTypes;
using FCEngine;

namespace Host
{
    /// <summary>
    /// Plays the forms-capture engine's connection points (there is no COM here): keeps the sinks that
    /// Advise hands it and calls them back when the "engine" raises an event.
    /// </summary>
    public class ManagedConnectionPoints : IConnectionPointContainer
    {
        public class Point : IConnectionPoint
        {
            public readonly Guid Iid;
            public readonly Dictionary<int, object> Sinks = new Dictionary<int, object>();
            int next = 1;
            public Point(Guid iid) { Iid = iid; }
            public void Advise(object pUnkSink, out int pdwCookie) { pdwCookie = next++; Sinks.Add(pdwCookie, pUnkSink); }
            public void Unadvise(int dwCookie) { if (!Sinks.Remove(dwCookie)) throw new ArgumentException("unknown cookie"); }
            public void GetConnectionInterface(out Guid pIID) { pIID = Iid; }
            public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) { throw new NotImplementedException(); }
            public void EnumConnections(out IEnumConnections ppEnum) { throw new NotImplementedException(); }
        }

        public readonly Dictionary<Guid, Point> Points = new Dictionary<Guid, Point>();

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            if (!Points.TryGetValue(riid, out var p)) Points[riid] = p = new Point(riid);
            ppCP = p;
        }
        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) { throw new NotImplementedException(); }

        /// <summary>Raises an event on every sink of type T advised on any point.</summary>
        public void Raise<T>(Action<T> call)
        {
            foreach (var p in Points.Values)
                foreach (var s in new List<object>(p.Sinks.Values))
                    if (s is T t) call(t);
        }
    }

    static partial class Program
    {
        /// <summary>interop: subscribes .NET handlers to one batch and one project event through the event
        /// providers, lets the managed connection point raise them, and unsubscribes.</summary>
        static int Verb_interop(string[] args)
        {
            var engine = new ManagedConnectionPoints();
            var batchEvents = new IFCBatchEvents_EventProvider(engine);
            IFCBatchEvents_OnPageProgressEventHandler onPage = (b, page, pct) => Console.WriteLine("batch page progress " + pct + "%");
            batchEvents.add_OnPageProgress(onPage);
            var projectEvents = new IFCProjectEvents_EventProvider(engine);
            IFCProjectEvents_OnErrorEventHandler onError = (FCProject p, IFCPage page, string msg, ref bool stop) => { Console.WriteLine("project error: " + msg); stop = true; };
            projectEvents.add_OnError(onError);
            engine.Raise<IFCBatchEvents>(s => s.OnPageProgress(null, null, 50));
            bool terminate = false;
            engine.Raise<IFCProjectEvents>(s => s.OnError(null, null, "page unreadable", ref terminate));
            Console.WriteLine("should terminate: " + terminate);
            Console.WriteLine("sinks advised: " + CountSinks(engine));
            IFCBatchEvents_OnPageProgressEventHandler onPage2 = (b, page, pct) => Console.WriteLine("second handler " + pct + "%");
            batchEvents.add_OnPageProgress(onPage2);
            batchEvents.remove_OnPageProgress(onPage);
            engine.Raise<IFCBatchEvents>(s => s.OnPageProgress(null, null, 100));
            Console.WriteLine("sinks after one unsubscribe: " + CountSinks(engine));
            try { batchEvents.remove_OnPageProgress(onPage2); }
            // the last unsubscribe releases the connection point with Marshal.ReleaseComObject, which only a COM object takes
            catch (ArgumentException) { Console.WriteLine("batch connection point released (not a COM object here)"); }
            try { projectEvents.remove_OnError(onError); }
            catch (ArgumentException) { Console.WriteLine("project connection point released (not a COM object here)"); }
            Console.WriteLine("sinks after unsubscribe: " + CountSinks(engine));
            return 0;
        }

        static int CountSinks(ManagedConnectionPoints engine)
        {
            int n = 0;
            foreach (var p in engine.Points.Values) n += p.Sinks.Count;
            return n;
        }
    }
}
