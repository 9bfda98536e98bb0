/*
 * Bridges COM connection-point events from the engine's batch and project objects to .NET
 * delegates. DIFCBatchEvents_EventProvider wraps an object that must implement
 * IConnectionPointContainer. The first add_ call looks up the batch event connection point. Every
 * add_ call creates a new DIFCBatchEvents_SinkHelper that holds just that one delegate, advises
 * it, and keeps the sink and its cookie in a shared list. remove_ calls unadvise the first sink
 * whose delegate equals the handler, and when that was the last sink they release the connection
 * point so a later add_ starts over; the sink helpers forward each COM callback, ref arguments
 * included, to the delegate they hold.
 */
namespace FCEngine {
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Threading;

    /// <summary>
    /// Receives DIFCBatchEvents callbacks from the connection point and forwards each one to its
    /// matching delegate field. The provider sets only one of those fields per helper, so callbacks
    /// for the other events reach this helper and are dropped by the null checks.
    /// </summary>
    [TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class DIFCBatchEvents_SinkHelper : DIFCBatchEvents {
        
        /// <summary>
        /// Delegate fields are public so the provider can fill them after construction; a null
        /// field makes the matching callback a no-op.
        /// </summary>
        public DIFCBatchEvents_OnPageProgressEventHandler m_OnPageProgressDelegate;
        
        public DIFCBatchEvents_OnBatchProgressEventHandler m_OnBatchProgressDelegate;
        
        public DIFCBatchEvents_OnPageRectProcessedEventHandler m_OnPageRectProcessedDelegate;
        
        public DIFCBatchEvents_OnRecognizerTipEventHandler m_OnRecognizerTipDelegate;
        
        public DIFCBatchEvents_OnProcessMessagesEventHandler m_OnProcessMessagesDelegate;
        
        public DIFCBatchEvents_OnErrorEventHandler m_OnErrorDelegate;
        
        public DIFCBatchEvents_OnWarningEventHandler m_OnWarningDelegate;
        
        /// <summary>
        /// Cookie returned by IConnectionPoint.Advise for this helper; the provider hands it back
        /// to Unadvise to detach exactly this sink. It stays 0 until Advise succeeds.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// Passes the batch, the page and the integer argument to the delegate unchanged and in the
        /// same order.
        /// </summary>
        public void OnPageProgress(FCBatch a, IFCPage b, int c) 
        {
            if ((this.m_OnPageProgressDelegate != null)) 
            {
                this.m_OnPageProgressDelegate(a, b, c);
                return;
            }
        }
        
        /// <summary>
        /// Passes the batch and both integer arguments through unchanged; the helper does not
        /// interpret them.
        /// </summary>
        public void OnBatchProgress(FCBatch a, int b, int c) 
        {
            if ((this.m_OnBatchProgressDelegate != null)) 
            {
                this.m_OnBatchProgressDelegate(a, b, c);
                return;
            }
        }
        
        /// <summary>
        /// Passes all seven arguments, the batch, the page and five integers, through in their
        /// original order.
        /// </summary>
        public void OnPageRectProcessed(FCBatch a, IFCPage b, int c, int d, int e, int f, int g) 
        {
            if ((this.m_OnPageRectProcessedDelegate != null)) 
            {
                this.m_OnPageRectProcessedDelegate(a, b, c, d, e, f, g);
                return;
            }
        }
        
        /// <summary>
        /// Forwards the batch, the page and the string exactly as received, null strings included.
        /// </summary>
        public void OnRecognizerTip(FCBatch a, IFCPage b, string c) 
        {
            if ((this.m_OnRecognizerTipDelegate != null)) 
            {
                this.m_OnRecognizerTipDelegate(a, b, c);
                return;
            }
        }
        
        /// <summary>
        /// Because b is by reference both here and in the delegate, whatever the handler assigns to
        /// it is what the COM caller sees when this call returns; with no handler the caller's
        /// value comes back as it went in.
        /// </summary>
        public void OnProcessMessages(FCBatch a, ref bool b) 
        {
            if ((this.m_OnProcessMessagesDelegate != null)) 
            {
                this.m_OnProcessMessagesDelegate(a, ref b);
                return;
            }
        }
        
        /// <summary>
        /// d is passed by reference end to end, so a handler's assignment reaches the COM caller; c
        /// and the page are passed by value.
        /// </summary>
        public void OnError(FCBatch a, IFCPage b, string c, ref bool d) 
        {
            if ((this.m_OnErrorDelegate != null)) 
            {
                this.m_OnErrorDelegate(a, b, c, ref d);
                return;
            }
        }
        
        /// <summary>
        /// Only f is by reference: a handler can change it for the caller, while e and the two
        /// strings are one-way inputs.
        /// </summary>
        public void OnWarning(FCBatch a, IFCPage b, string c, string d, int e, ref int f) 
        {
            if ((this.m_OnWarningDelegate != null)) 
            {
                this.m_OnWarningDelegate(a, b, c, d, e, ref f);
                return;
            }
        }
        
        /// <summary>
        /// Internal, so sinks are created only by code in this assembly, such as the provider;
        /// every field starts cleared, with cookie 0 and all delegates null.
        /// </summary>
        internal DIFCBatchEvents_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_OnPageProgressDelegate = null;
            this.m_OnBatchProgressDelegate = null;
            this.m_OnPageRectProcessedDelegate = null;
            this.m_OnRecognizerTipDelegate = null;
            this.m_OnProcessMessagesDelegate = null;
            this.m_OnErrorDelegate = null;
            this.m_OnWarningDelegate = null;
        }
    }
    
    /// <summary>
    /// Implements the DIFCBatchEvents_Event add/remove pairs over one connection point. Init
    /// creates m_ConnectionPoint and m_aEventSinkHelpers together, and the last remove_ or the
    /// finalizer clears them together, so a null m_ConnectionPoint means no connection is live.
    /// </summary>
    internal sealed class DIFCBatchEvents_EventProvider : DIFCBatchEvents_Event, IDisposable {
        
        /// <summary>
        /// Source object cast in the constructor and kept for the provider's lifetime, so Init can
        /// look up the connection point again after a full teardown.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// One sink per added handler, in add order; duplicate handlers get separate entries, and
        /// remove_ takes out only the first match.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Null before the first add_ and after the last remove_ or finalization; the add_ methods
        /// test it to decide whether Init must run.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Looks up the connection point for the event interface whose id is built below and starts
        /// an empty sink list. It is called only while the lock is held and m_ConnectionPoint is
        /// null.
        /// </summary>
        private void Init() {
            IConnectionPoint pCP = null;
            Guid g = new Guid(new byte[] {
                        78, 
                        32, 
                        0, 
                        128, 
                        0, 
                        0, 
                        byte.MaxValue, 
                        72, 
                        145, 
                        151, 
                        87, 
                        183, 
                        85, 
                        72, 
                        73, 
                        186});
            // FindConnectionPoint takes the interface id by reference. A failing result surfaces
            // as an exception here, both fields stay unset, and the next add_ tries Init again.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref g, out pCP);
            this.m_ConnectionPoint = pCP;
            this.m_aEventSinkHelpers = new ArrayList();
        }
        
        /// <summary>
        /// Every call advises a new sink, even for a handler that was already added, so adding the
        /// same delegate twice makes each event reach it twice.
        /// </summary>
        public void add_OnPageProgress(DIFCBatchEvents_OnPageProgressEventHandler handler) {
            // Locks the provider object itself, so concurrent add_ and remove_ calls and the
            // finalizer all see a consistent connection point and list.
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null))  {
                    this.Init();
                }
                DIFCBatchEvents_SinkHelper sinkHelper = new DIFCBatchEvents_SinkHelper();
                int dwCookie = 0;
                // Advise runs before the sink enters the list; if it throws, nothing is recorded
                // and the finally block still releases the lock.
                this.m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                // The delegate is set after Advise, so any callback the source makes before this
                // line finds a null field and does nothing.
                sinkHelper.m_OnPageProgressDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            } finally {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Does nothing when the list is null, because no sink was ever added or all have been
        /// removed, or when no sink holds an equal delegate.
        /// </summary>
        public void remove_OnPageProgress(DIFCBatchEvents_OnPageProgressEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    // count is read before RemoveAt shrinks the list. The loop breaks right after
                    // a removal, so the old bound is never used, and count > 1 then means other
                    // sinks remain.
                    int count = this.m_aEventSinkHelpers.Count;
                    int i = 0;
                    for (; (i < count); i = (i + 1)) {
                        DIFCBatchEvents_SinkHelper helper = ((DIFCBatchEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        // Delegate equality compares target and method, so a new delegate for the
                        // same instance method matches the one added earlier. Sinks made by other
                        // add_ methods leave this field null and are skipped.
                        if (((helper.m_OnPageProgressDelegate != null) 
                                    && helper.m_OnPageProgressDelegate.Equals(handler))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Unadvise uses the cookie saved by add_ and detaches only this sink
                            // from the engine.
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // Example: with three sinks count is 3, so after one removal the
                            // connection point stays open for the other two; with a single sink
                            // count is 1 and the teardown below runs.
                            if ((count > 1)) {
                                break;
                            }
                            // Releasing the connection point and clearing both fields makes the
                            // next add_ call of any kind run Init again.
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            } finally {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same steps as add_OnPageProgress, storing the handler in m_OnBatchProgressDelegate; each
        /// call costs one Advise and one list entry.
        /// </summary>
        public void add_OnBatchProgress(DIFCBatchEvents_OnBatchProgressEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null))  {
                    this.Init();
                }
                DIFCBatchEvents_SinkHelper sinkHelper = new DIFCBatchEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_OnBatchProgressDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            } finally {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Matches only sinks created by add_OnBatchProgress, because every other sink leaves this
        /// delegate field null; the teardown rule is the same as for page progress.
        /// </summary>
        public void remove_OnBatchProgress(DIFCBatchEvents_OnBatchProgressEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    int i = 0;
                    for (; (i < count); i = (i + 1)) {
                        DIFCBatchEvents_SinkHelper helper = ((DIFCBatchEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((helper.m_OnBatchProgressDelegate != null) 
                                    && helper.m_OnBatchProgressDelegate.Equals(handler))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((count > 1)) {
                                break;
                            }
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            } finally {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same steps as the other add_ methods; the new sink carries only the page-rectangle
        /// delegate.
        /// </summary>
        public void add_OnPageRectProcessed(DIFCBatchEvents_OnPageRectProcessedEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null))  {
                    this.Init();
                }
                DIFCBatchEvents_SinkHelper sinkHelper = new DIFCBatchEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_OnPageRectProcessedDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            } finally {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removes the first sink whose page-rectangle delegate equals the handler, closing the
        /// connection point when that sink was the last one of any kind.
        /// </summary>
        public void remove_OnPageRectProcessed(DIFCBatchEvents_OnPageRectProcessedEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    int i = 0;
                    for (; (i < count); i = (i + 1)) {
                        DIFCBatchEvents_SinkHelper helper = ((DIFCBatchEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((helper.m_OnPageRectProcessedDelegate != null) 
                                    && helper.m_OnPageRectProcessedDelegate.Equals(handler))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((count > 1)) {
                                break;
                            }
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            } finally {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same steps as the other add_ methods, with the handler stored in
        /// m_OnRecognizerTipDelegate.
        /// </summary>
        public void add_OnRecognizerTip(DIFCBatchEvents_OnRecognizerTipEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null))  {
                    this.Init();
                }
                DIFCBatchEvents_SinkHelper sinkHelper = new DIFCBatchEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_OnRecognizerTipDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            } finally {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// The count &gt; 1 test below counts sinks for all events, so removing the last
        /// recognizer-tip handler keeps the connection open while other handlers remain.
        /// </summary>
        public void remove_OnRecognizerTip(DIFCBatchEvents_OnRecognizerTipEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    int i = 0;
                    for (; (i < count); i = (i + 1)) {
                        DIFCBatchEvents_SinkHelper helper = ((DIFCBatchEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((helper.m_OnRecognizerTipDelegate != null) 
                                    && helper.m_OnRecognizerTipDelegate.Equals(handler))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((count > 1)) {
                                break;
                            }
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            } finally {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same steps as the other add_ methods; the sink forwards the by-reference flag to this
        /// handler.
        /// </summary>
        public void add_OnProcessMessages(DIFCBatchEvents_OnProcessMessagesEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null))  {
                    this.Init();
                }
                DIFCBatchEvents_SinkHelper sinkHelper = new DIFCBatchEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_OnProcessMessagesDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            } finally {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removes one sink holding this message-processing handler, by cookie, and tears down only
        /// if the list held just that sink.
        /// </summary>
        public void remove_OnProcessMessages(DIFCBatchEvents_OnProcessMessagesEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    int i = 0;
                    for (; (i < count); i = (i + 1)) {
                        DIFCBatchEvents_SinkHelper helper = ((DIFCBatchEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((helper.m_OnProcessMessagesDelegate != null) 
                                    && helper.m_OnProcessMessagesDelegate.Equals(handler))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((count > 1)) {
                                break;
                            }
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            } finally {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same steps as the other add_ methods, with the handler stored in m_OnErrorDelegate.
        /// </summary>
        public void add_OnError(DIFCBatchEvents_OnErrorEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null))  {
                    this.Init();
                }
                DIFCBatchEvents_SinkHelper sinkHelper = new DIFCBatchEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_OnErrorDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            } finally {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Matches only sinks whose error delegate is set and equal to the handler; other sinks are
        /// passed over.
        /// </summary>
        public void remove_OnError(DIFCBatchEvents_OnErrorEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    int i = 0;
                    for (; (i < count); i = (i + 1)) {
                        DIFCBatchEvents_SinkHelper helper = ((DIFCBatchEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((helper.m_OnErrorDelegate != null) 
                                    && helper.m_OnErrorDelegate.Equals(handler))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((count > 1)) {
                                break;
                            }
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            } finally {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same steps as the other add_ methods, with the handler stored in m_OnWarningDelegate.
        /// </summary>
        public void add_OnWarning(DIFCBatchEvents_OnWarningEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null))  {
                    this.Init();
                }
                DIFCBatchEvents_SinkHelper sinkHelper = new DIFCBatchEvents_SinkHelper();
                int dwCookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_OnWarningDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            } finally {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removes the first warning sink that equals the handler; a handler added twice needs two
        /// remove calls.
        /// </summary>
        public void remove_OnWarning(DIFCBatchEvents_OnWarningEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    int i = 0;
                    for (; (i < count); i = (i + 1)) {
                        DIFCBatchEvents_SinkHelper helper = ((DIFCBatchEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((helper.m_OnWarningDelegate != null) 
                                    && helper.m_OnWarningDelegate.Equals(handler))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((count > 1)) {
                                break;
                            }
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            } finally {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// The cast throws InvalidCastException at once if the object lacks
        /// IConnectionPointContainer; no connection point is looked up until the first add_.
        /// </summary>
        public DIFCBatchEvents_EventProvider(object objectWithConnectionPoints) {
            this.m_ConnectionPointContainer = ((IConnectionPointContainer)(objectWithConnectionPoints));
        }
        
        /// <summary>
        /// Unadvises every sink and releases the connection point; Dispose runs it too.
        /// </summary>
        ~DIFCBatchEvents_EventProvider() {
            // Takes the same lock as add_ and remove_, so a Dispose call cannot interleave with a
            // handler change.
            Monitor.Enter(this);
            // Any exception in the body is caught and discarded, so this cleanup never throws out
            // of Dispose or finalization.
            try {
                // A null connection point means teardown has already happened, so running this
                // body a second time does nothing.
                if ((this.m_ConnectionPoint != null)) {
                    // Each remaining sink is unadvised with its own cookie before the connection
                    // point itself is released.
                    foreach (DIFCBatchEvents_SinkHelper helper in this.m_aEventSinkHelpers) {
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    }
                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                    this.m_ConnectionPoint = null;
                    this.m_aEventSinkHelpers = null;
                }
            } catch (Exception) {
            } finally {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Runs the finalizer body now by finding the non-public Finalize method through
        /// reflection, so cleanup happens under the same lock; GC.SuppressFinalize then stops the
        /// garbage collector from running it again.
        /// </summary>
        public void Dispose() {
            this.GetType().GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
            GC.SuppressFinalize(this);
        }
    }
    
    /// <summary>
    /// Plays the same forwarding role for IFCProjectEvents: each callback passes its arguments to
    /// the matching delegate if one is set. Here the first argument is an FCProject, and batch
    /// progress and message processing also receive an FCBatch.
    /// </summary>
    [TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class IFCProjectEvents_SinkHelper : IFCProjectEvents {
        
        public IFCProjectEvents_OnPageProgressEventHandler m_OnPageProgressDelegate;
        
        public IFCProjectEvents_OnBatchProgressEventHandler m_OnBatchProgressDelegate;
        
        public IFCProjectEvents_OnPageRectProcessedEventHandler m_OnPageRectProcessedDelegate;
        
        public IFCProjectEvents_OnRecognizerTipEventHandler m_OnRecognizerTipDelegate;
        
        public IFCProjectEvents_OnProcessMessagesEventHandler m_OnProcessMessagesDelegate;
        
        public IFCProjectEvents_OnErrorEventHandler m_OnErrorDelegate;
        
        public IFCProjectEvents_OnWarningEventHandler m_OnWarningDelegate;
        
        /// <summary>
        /// Advise cookie for this helper, kept so the sink can be detached with Unadvise; 0 until
        /// set.
        /// </summary>
        public int m_dwCookie;
        
        public void OnPageProgress(FCProject a, IFCPage b, int c) {
            if ((this.m_OnPageProgressDelegate != null)) {
                this.m_OnPageProgressDelegate(a, b, c);
                return;
            }
        }
        
        /// <summary>
        /// Forwards the project, the batch and both integers unchanged and in order.
        /// </summary>
        public void OnBatchProgress(FCProject a, FCBatch b, int c, int d) {
            if ((this.m_OnBatchProgressDelegate != null)) {
                this.m_OnBatchProgressDelegate(a, b, c, d);
                return;
            }
        }
        
        /// <summary>
        /// Passes the project, the page and five integers through in their original order.
        /// </summary>
        public void OnPageRectProcessed(FCProject a, IFCPage b, int c, int d, int e, int f, int g) {
            if ((this.m_OnPageRectProcessedDelegate != null)) {
                this.m_OnPageRectProcessedDelegate(a, b, c, d, e, f, g);
                return;
            }
        }
        
        public void OnRecognizerTip(FCProject a, IFCPage b, string c) {
            if ((this.m_OnRecognizerTipDelegate != null)) {
                this.m_OnRecognizerTipDelegate(a, b, c);
                return;
            }
        }
        
        /// <summary>
        /// c is passed by reference end to end, so a handler's assignment reaches the COM caller;
        /// with no handler it returns unchanged.
        /// </summary>
        public void OnProcessMessages(FCProject a, FCBatch b, ref bool c) {
            if ((this.m_OnProcessMessagesDelegate != null)) {
                this.m_OnProcessMessagesDelegate(a, b, ref c);
                return;
            }
        }
        
        /// <summary>
        /// Only d is by reference, so it is the one value a handler can change for the caller.
        /// </summary>
        public void OnError(FCProject a, IFCPage b, string c, ref bool d) {
            if ((this.m_OnErrorDelegate != null)) {
                this.m_OnErrorDelegate(a, b, c, ref d);
                return;
            }
        }
        
        /// <summary>
        /// f is by reference and can be changed by the handler, while e and the two strings are
        /// inputs only.
        /// </summary>
        public void OnWarning(FCProject a, IFCPage b, string c, string d, int e, ref int f) {
            if ((this.m_OnWarningDelegate != null)) {
                this.m_OnWarningDelegate(a, b, c, d, e, ref f);
                return;
            }
        }
        
        /// <summary>
        /// Internal constructor that starts the helper with cookie 0 and no delegates, leaving
        /// every callback a no-op until a field is set.
        /// </summary>
        internal IFCProjectEvents_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_OnPageProgressDelegate = null;
            this.m_OnBatchProgressDelegate = null;
            this.m_OnPageRectProcessedDelegate = null;
            this.m_OnRecognizerTipDelegate = null;
            this.m_OnProcessMessagesDelegate = null;
            this.m_OnErrorDelegate = null;
            this.m_OnWarningDelegate = null;
        }
    }
}
