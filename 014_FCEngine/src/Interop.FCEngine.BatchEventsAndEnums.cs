/*
 * Connects the engine's COM batch events to .NET delegates, and declares the engine's enums and
 * flag constants. A caller subscribes through an IFCBatchEvents_EventProvider wrapped around the
 * COM object. Each add_ call finds the connection point on first use, creates a new
 * IFCBatchEvents_SinkHelper that holds only that handler, advises it, and keeps the helper and its
 * cookie in a shared list. When the COM side raises an event on a sink, the sink forwards it to
 * its delegate, and any ref arguments flow back to the caller. Removing the last sink, or
 * disposing or finalizing the provider, unadvises and releases the connection point, so the next
 * add starts over through Init.
 */
namespace FCEngine {
    
    
    /// <summary>
    ///IFCBatchEvents_SinkHelper. 
    ///</summary>
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class IFCBatchEvents_SinkHelper : IFCBatchEvents {
        
        /// <summary>
        /// The provider's add_ methods set exactly one of these seven delegate fields on each
        /// helper and leave the rest null, so on any given helper only one event method does work.
        /// </summary>
        public IFCBatchEvents_OnPageProgressEventHandler m_OnPageProgressDelegate;
        
        public IFCBatchEvents_OnBatchProgressEventHandler m_OnBatchProgressDelegate;
        
        public IFCBatchEvents_OnPageRectProcessedEventHandler m_OnPageRectProcessedDelegate;
        
        public IFCBatchEvents_OnRecognizerTipEventHandler m_OnRecognizerTipDelegate;
        
        public IFCBatchEvents_OnProcessMessagesEventHandler m_OnProcessMessagesDelegate;
        
        public IFCBatchEvents_OnErrorEventHandler m_OnErrorDelegate;
        
        public IFCBatchEvents_OnWarningEventHandler m_OnWarningDelegate;
        
        /// <summary>
        /// Cookie returned by IConnectionPoint.Advise for this helper; the provider passes it back
        /// to Unadvise when the handler is removed or the provider is torn down.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// When the delegate for this event is null, which is the case on every helper created for
        /// a different event, the call is ignored and nothing reaches managed code.
        /// </summary>
        public void OnPageProgress(FCBatch a, IFCPage b, int c) {
            if ((m_OnPageProgressDelegate != null)) {
                m_OnPageProgressDelegate(a, b, c);
                return;
            }
        }
        
        public void OnBatchProgress(FCBatch a, int b, int c) {
            if ((m_OnBatchProgressDelegate != null)) {
                m_OnBatchProgressDelegate(a, b, c);
                return;
            }
        }
        
        /// <summary>
        /// All five integers are forwarded positionally, so the handler receives them in the same
        /// order the COM caller supplied them.
        /// </summary>
        public void OnPageRectProcessed(FCBatch a, IFCPage b, int c, int d, int e, int f, int g) {
            if ((m_OnPageRectProcessedDelegate != null)) {
                m_OnPageRectProcessedDelegate(a, b, c, d, e, f, g);
                return;
            }
        }
        
        /// <summary>
        /// The string is forwarded unchanged; a null from the caller reaches the handler as null.
        /// </summary>
        public void OnRecognizerTip(FCBatch a, IFCPage b, string c) {
            if ((m_OnRecognizerTipDelegate != null)) {
                m_OnRecognizerTipDelegate(a, b, c);
                return;
            }
        }
        
        /// <summary>
        /// b is passed by reference through the delegate, so a value the handler assigns is what
        /// the COM caller sees when this call returns; without a delegate, b keeps the caller's
        /// value.
        /// </summary>
        public void OnProcessMessages(FCBatch a, ref bool b) {
            if ((m_OnProcessMessagesDelegate != null)) {
                m_OnProcessMessagesDelegate(a, ref b);
                return;
            }
        }
        
        /// <summary>
        /// d is a ref flag like in OnProcessMessages; the handler's assignment is returned to the
        /// engine, and with no handler the incoming value is left as is.
        /// </summary>
        public void OnError(FCBatch a, IFCPage b, string c, ref bool d) {
            if ((m_OnErrorDelegate != null)) {
                m_OnErrorDelegate(a, b, c, ref d);
                return;
            }
        }
        
        /// <summary>
        /// f is the only value returned to the engine; c, d and e are inputs only. If no handler is
        /// attached, f keeps whatever the caller passed in.
        /// </summary>
        public void OnWarning(FCBatch a, IFCPage b, string c, string d, int e, ref int f) {
            if ((m_OnWarningDelegate != null)) {
                m_OnWarningDelegate(a, b, c, d, e, ref f);
                return;
            }
        }
        
        /// <summary>
        /// The constructor is internal, so outside this assembly helpers are only created through
        /// the provider's add_ methods, which fill in the cookie and one delegate right after
        /// construction.
        /// </summary>
        internal IFCBatchEvents_SinkHelper() {
            m_dwCookie = 0;
            m_OnPageProgressDelegate = null;
            m_OnBatchProgressDelegate = null;
            m_OnPageRectProcessedDelegate = null;
            m_OnRecognizerTipDelegate = null;
            m_OnProcessMessagesDelegate = null;
            m_OnErrorDelegate = null;
            m_OnWarningDelegate = null;
            return;
        }
    }
    
    /// <summary>
    ///IFCBatchEvents_EventProvider. 
    ///</summary>
    internal sealed partial class IFCBatchEvents_EventProvider : System.IDisposable, IFCBatchEvents_Event {
        
        /// <summary>
        /// COM object passed to the constructor; it is queried only in Init to locate the
        /// connection point.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Helpers currently advised, in order of subscription across all seven events; it is null
        /// before the first add and again after the last remove or teardown.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// A null value means not connected; each add_ method tests it to decide whether to call
        /// Init.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Looks up the connection point for the batch event interface and starts an empty helper
        /// list; it is called only under the provider lock, from an add_ method, whenever no
        /// connection point is held.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tempConnectionPoint = null;
            // Interface identifier of the outgoing event interface, built from raw bytes;
            // FindConnectionPoint matches on this value, so it must stay in step with the
            // interface the sinks implement.
            System.Guid tempGuid = new System.Guid(new System.Byte[] { ((System.Byte)(77)), ((System.Byte)(32)), ((System.Byte)(0)), ((System.Byte)(128)), ((System.Byte)(0)), ((System.Byte)(0)), ((System.Byte)(255)), ((System.Byte)(72)), ((System.Byte)(145)), ((System.Byte)(151)), ((System.Byte)(87)), ((System.Byte)(183)), ((System.Byte)(85)), ((System.Byte)(72)), ((System.Byte)(73)), ((System.Byte)(186)) });
            m_ConnectionPointContainer.FindConnectionPoint(ref tempGuid, out tempConnectionPoint);
            m_ConnectionPoint = tempConnectionPoint;
            // Creating the list here, and nowhere else, makes a non-null list the sign that Init
            // has run and the connection point is live.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
            return;
        }
        
        /// <summary>
        /// Every call creates and advises a separate sink, even if the same handler is added twice,
        /// so that handler will then run twice per event and needs two removes.
        /// </summary>
        public void add_OnPageProgress(IFCBatchEvents_OnPageProgressEventHandler handler) {
            lock (this) {
                // Init call will check if outgoing interface is supported and throw exception if it isn't.
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                IFCBatchEvents_SinkHelper tempSinkHelper = new IFCBatchEvents_SinkHelper();
                int cookie = 0;
                // Advise hands the sink to the COM object and returns the cookie; if it throws,
                // the helper is never added to the list, so no stale entry is left behind.
                m_ConnectionPoint.Advise(tempSinkHelper, out cookie);
                tempSinkHelper.m_dwCookie = cookie;
                tempSinkHelper.m_OnPageProgressDelegate = handler;
                // The list keeps each helper reachable from managed code so it can be matched and
                // unadvised later.
                m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }
        
        /// <summary>
        /// Detaches the first sink whose page-progress delegate equals handler. If the list is null
        /// or nothing matches, the call does nothing.
        /// </summary>
        public void remove_OnPageProgress(IFCBatchEvents_OnPageProgressEventHandler handler) {
            lock (this) {
                // Check if outgoing interface has been initialized.
                if ((m_aEventSinkHelpers != null)) {
                    // count is the total number of helpers for all seven events, taken before
                    // removal. Example: one page-progress and one error sink give count 2, so
                    // removing the page-progress sink keeps the connection point for the error
                    // sink.
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do {
                            IFCBatchEvents_SinkHelper currSinkHelper = ((IFCBatchEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            // Delegate Equals compares target and method, so a new delegate
                            // wrapping the same method on the same object matches the one added
                            // earlier.
                            if ((((currSinkHelper.m_OnPageProgressDelegate != null) 
                                        && (currSinkHelper.m_OnPageProgressDelegate.Equals(handler) != false)) 
                                        == true)) {
                                m_aEventSinkHelpers.RemoveAt(index);
                                // The helper is taken out of the list before Unadvise; if Unadvise
                                // throws, the entry is already gone but the connection point is
                                // kept.
                                m_ConnectionPoint.Unadvise(currSinkHelper.m_dwCookie);
                                // Other helpers are still advised, so the connection point and
                                // list must survive; the loop stops after the first match either
                                // way.
                                if ((1 < count)) {
                                    break;
                                }
                                // Reaching here means the removed helper was the only one. The
                                // connection point is released and both fields are cleared, so a
                                // later add runs Init again.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            // Only non-matching entries advance the index, so the loop ends after
                            // the first match or after checking all count entries.
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
        }
        
        /// <summary>
        /// Same subscribe steps as add_OnPageProgress, except the handler goes into the
        /// batch-progress delegate field.
        /// </summary>
        public void add_OnBatchProgress(IFCBatchEvents_OnBatchProgressEventHandler handler) {
            lock (this) {
                // Init call will check if outgoing interface is supported and throw exception if it isn't.
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                IFCBatchEvents_SinkHelper tempSinkHelper = new IFCBatchEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(tempSinkHelper, out cookie);
                tempSinkHelper.m_dwCookie = cookie;
                tempSinkHelper.m_OnBatchProgressDelegate = handler;
                m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }
        
        /// <summary>
        /// Same search as remove_OnPageProgress, comparing only the batch-progress delegate of each
        /// helper.
        /// </summary>
        public void remove_OnBatchProgress(IFCBatchEvents_OnBatchProgressEventHandler handler) {
            lock (this) {
                // Check if outgoing interface has been initialized.
                if ((m_aEventSinkHelpers != null)) {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do {
                            IFCBatchEvents_SinkHelper currSinkHelper = ((IFCBatchEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            if ((((currSinkHelper.m_OnBatchProgressDelegate != null) 
                                        && (currSinkHelper.m_OnBatchProgressDelegate.Equals(handler) != false)) 
                                        == true)) {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(currSinkHelper.m_dwCookie);
                                // As in the other removes, count includes sinks for every event,
                                // so the connection point is kept while any other sink is still
                                // advised.
                                if ((1 < count)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
        }
        
        /// <summary>
        /// Subscribes a page-rectangle handler on its own new sink, calling Init first if no
        /// connection point is held.
        /// </summary>
        public void add_OnPageRectProcessed(IFCBatchEvents_OnPageRectProcessedEventHandler handler) {
            lock (this) {
                // Init call will check if outgoing interface is supported and throw exception if it isn't.
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                IFCBatchEvents_SinkHelper tempSinkHelper = new IFCBatchEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(tempSinkHelper, out cookie);
                tempSinkHelper.m_dwCookie = cookie;
                tempSinkHelper.m_OnPageRectProcessedDelegate = handler;
                m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }
        
        /// <summary>
        /// Finds the first sink whose page-rectangle delegate equals handler, unadvises it, and
        /// releases the connection point only if that sink was the last one in the list.
        /// </summary>
        public void remove_OnPageRectProcessed(IFCBatchEvents_OnPageRectProcessedEventHandler handler) {
            lock (this) {
                // Check if outgoing interface has been initialized.
                if ((m_aEventSinkHelpers != null)) {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do {
                            IFCBatchEvents_SinkHelper currSinkHelper = ((IFCBatchEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            if ((((currSinkHelper.m_OnPageRectProcessedDelegate != null) 
                                        && (currSinkHelper.m_OnPageRectProcessedDelegate.Equals(handler) != false)) 
                                        == true)) {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(currSinkHelper.m_dwCookie);
                                if ((1 < count)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
        }
        
        /// <summary>
        /// Subscribes a recognizer-tip handler on its own new sink, in the same steps as the other
        /// add_ methods.
        /// </summary>
        public void add_OnRecognizerTip(IFCBatchEvents_OnRecognizerTipEventHandler handler) {
            lock (this) {
                // Init call will check if outgoing interface is supported and throw exception if it isn't.
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                IFCBatchEvents_SinkHelper tempSinkHelper = new IFCBatchEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(tempSinkHelper, out cookie);
                tempSinkHelper.m_dwCookie = cookie;
                tempSinkHelper.m_OnRecognizerTipDelegate = handler;
                m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes the first sink with an equal recognizer-tip delegate; if no connection was ever
        /// made, the list is null and nothing happens.
        /// </summary>
        public void remove_OnRecognizerTip(IFCBatchEvents_OnRecognizerTipEventHandler handler) {
            lock (this) {
                // Check if outgoing interface has been initialized.
                if ((m_aEventSinkHelpers != null)) {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do {
                            IFCBatchEvents_SinkHelper currSinkHelper = ((IFCBatchEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            if ((((currSinkHelper.m_OnRecognizerTipDelegate != null) 
                                        && (currSinkHelper.m_OnRecognizerTipDelegate.Equals(handler) != false)) 
                                        == true)) {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(currSinkHelper.m_dwCookie);
                                if ((1 < count)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
        }
        
        /// <summary>
        /// Subscribes a handler that can set the ref flag passed by OnProcessMessages; each such
        /// handler gets its own sink and cookie.
        /// </summary>
        public void add_OnProcessMessages(IFCBatchEvents_OnProcessMessagesEventHandler handler) {
            lock (this) {
                // Init call will check if outgoing interface is supported and throw exception if it isn't.
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                IFCBatchEvents_SinkHelper tempSinkHelper = new IFCBatchEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(tempSinkHelper, out cookie);
                tempSinkHelper.m_dwCookie = cookie;
                tempSinkHelper.m_OnProcessMessagesDelegate = handler;
                m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes the first sink with an equal process-messages delegate, in the same steps as the
        /// other removes.
        /// </summary>
        public void remove_OnProcessMessages(IFCBatchEvents_OnProcessMessagesEventHandler handler) {
            lock (this) {
                // Check if outgoing interface has been initialized.
                if ((m_aEventSinkHelpers != null)) {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do {
                            IFCBatchEvents_SinkHelper currSinkHelper = ((IFCBatchEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            if ((((currSinkHelper.m_OnProcessMessagesDelegate != null) 
                                        && (currSinkHelper.m_OnProcessMessagesDelegate.Equals(handler) != false)) 
                                        == true)) {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(currSinkHelper.m_dwCookie);
                                if ((1 < count)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
        }
        
        /// <summary>
        /// Subscribes an error handler; its ref flag is written back to the engine through the
        /// sink's OnError.
        /// </summary>
        public void add_OnError(IFCBatchEvents_OnErrorEventHandler handler) {
            lock (this) {
                // Init call will check if outgoing interface is supported and throw exception if it isn't.
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                IFCBatchEvents_SinkHelper tempSinkHelper = new IFCBatchEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(tempSinkHelper, out cookie);
                tempSinkHelper.m_dwCookie = cookie;
                tempSinkHelper.m_OnErrorDelegate = handler;
                m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes the first sink with an equal error delegate and releases the connection point
        /// only when no other sink of any kind remains.
        /// </summary>
        public void remove_OnError(IFCBatchEvents_OnErrorEventHandler handler) {
            lock (this) {
                // Check if outgoing interface has been initialized.
                if ((m_aEventSinkHelpers != null)) {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do {
                            IFCBatchEvents_SinkHelper currSinkHelper = ((IFCBatchEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            if ((((currSinkHelper.m_OnErrorDelegate != null) 
                                        && (currSinkHelper.m_OnErrorDelegate.Equals(handler) != false)) 
                                        == true)) {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(currSinkHelper.m_dwCookie);
                                if ((1 < count)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
        }
        
        /// <summary>
        /// Subscribes a warning handler; the sink's OnWarning returns the handler's ref result to
        /// the engine.
        /// </summary>
        public void add_OnWarning(IFCBatchEvents_OnWarningEventHandler handler) {
            lock (this) {
                // Init call will check if outgoing interface is supported and throw exception if it isn't.
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                IFCBatchEvents_SinkHelper tempSinkHelper = new IFCBatchEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(tempSinkHelper, out cookie);
                tempSinkHelper.m_dwCookie = cookie;
                tempSinkHelper.m_OnWarningDelegate = handler;
                m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes the first sink with an equal warning delegate, following the same steps as every
        /// other remove in this class.
        /// </summary>
        public void remove_OnWarning(IFCBatchEvents_OnWarningEventHandler handler) {
            lock (this) {
                // Check if outgoing interface has been initialized.
                if ((m_aEventSinkHelpers != null)) {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do {
                            IFCBatchEvents_SinkHelper currSinkHelper = ((IFCBatchEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            if ((((currSinkHelper.m_OnWarningDelegate != null) 
                                        && (currSinkHelper.m_OnWarningDelegate.Equals(handler) != false)) 
                                        == true)) {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(currSinkHelper.m_dwCookie);
                                if ((1 < count)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
        }
        
        /// <summary>
        /// Only stores the object; the COM connection is not made until the first add. The cast
        /// throws InvalidCastException if the object does not implement IConnectionPointContainer.
        /// </summary>
        public IFCBatchEvents_EventProvider(object objectWithConnectionPoints) {
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(objectWithConnectionPoints));
            return;
        }
        
        /// <summary>
        /// Unadvises every sink and releases the connection point; Dispose runs it too.
        /// </summary>
        ~IFCBatchEvents_EventProvider() {
            // Monitor.Enter on this uses the same lock as the add_ and remove_ methods, so
            // teardown does not overlap a subscribe or unsubscribe.
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint != null)) {
                    // Every helper still in the list is unadvised by its cookie, whichever event
                    // it serves.
                    foreach (IFCBatchEvents_SinkHelper helper in this.m_aEventSinkHelpers) {
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    }
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                    this.m_ConnectionPoint = null;
                    this.m_aEventSinkHelpers = null;
                }
            } catch (System.Exception) {
            } finally {
                // Any exception from Unadvise or ReleaseComObject is caught and dropped before
                // this point, so finalization never throws, but fields not yet cleared stay as
                // they were.
                System.Threading.Monitor.Exit(this);
            }
        }
        
        public void Dispose() {
            // Dispose runs the same teardown by calling the non-public Finalize method through
            // reflection, so the cleanup code exists in one place.
            this.GetType().GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            // After Dispose has torn down the connection, this stops the garbage collector from
            // running the finalizer a second time.
            System.GC.SuppressFinalize(this);
        }
    }

    
    /// <summary>
    /// Each value is an independent choice; the numbers run 0 to 10 with no gaps.
    /// </summary>
    public enum AnchorTypeEnum
    {
        FCAT_BlackSquare = 0,
        FCAT_Cross = 1,
        FCAT_LeftTopCorner = 2,
        FCAT_LeftBottomCorner = 3,
        FCAT_RightTopCorner = 4,
        FCAT_RightBottomCorner = 5,
        FCAT_LeftTopTriangle = 6,
        FCAT_LeftBottomTriangle = 7,
        FCAT_RightTopTriangle = 8,
        FCAT_RightBottomTriangle = 9,
        FCAT_TimingMark = 10,
    }

    /// <summary>
    /// Plain enumeration with FCAET_Unknown as 0; the values are not bit flags.
    /// </summary>
    public enum AssemblingErrorTypeEnum
    {
        FCAET_Unknown = 0,
        FCAET_ObligatoryItemOmitted = 1,
        FCAET_RubbishItem = 2,
        FCAET_WrongItemsOrder = 3,
        FCAET_AssemblingRuleError = 4,
        FCAET_KeyValuesMismatch = 5,
    }

    /// <summary>
    /// Direction values are single bits, so several can be combined; FCBO_Autodetect is 0xf, that
    /// is 0x1 | 0x2 | 0x4 | 0x8, so it sets all four directions.
    /// </summary>
    public enum BarcodeOrientationEnum
    {
        FCBO_Unknown = 0,
        FCBO_Left_To_Right = 0x1,
        FCBO_Down_To_Top = 0x2,
        FCBO_Right_To_Left = 0x4,
        FCBO_Top_To_Down = 0x8,
        FCBO_Autodetect = 0xf,
    }

    /// <summary>
    /// Every type except FCBT_UnknownType is its own bit, so a set of types is formed with bitwise
    /// OR and tested with bitwise AND.
    /// </summary>
    public enum BarcodeTypeEnum
    {
        FCBT_UnknownType = 0,
        FCBT_Code39 = 0x1,
        FCBT_Check_Code39 = 0x2,
        FCBT_Interleaved25 = 0x4,
        FCBT_Check_Interleaved25 = 0x8,
        FCBT_EAN13 = 0x10,
        FCBT_Code128 = 0x20,
        FCBT_EAN8 = 0x40,
        FCBT_PDF417 = 0x80,
        FCBT_Codabar = 0x100,
        FCBT_Check_Codabar = 0x200,
        FCBT_UPCA = 0x400,
        FCBT_UPCE = 0x800,
        FCBT_Industrial25 = 0x1000,
        FCBT_IATA25 = 0x2000,
        FCBT_Matrix25 = 0x4000,
        FCBT_Code93 = 0x8000,
        FCBT_PostNet = 0x10000,
        FCBT_UCC128 = 0x20000,
        FCBT_Patch = 0x40000,
        FCBT_Code39_without_Asterisk = 0x80000,
        FCBT_PDF417_CodePage_in_ByteMode = 0x100000,
        /// <summary>
        /// 0x7f9f5 sets the bits for Code39, Interleaved25, EAN13, Code128, EAN8, PDF417, Codabar,
        /// UPCE, Industrial25, IATA25, Matrix25, Code93, PostNet, UCC128 and Patch. It leaves out
        /// 0x2, 0x8, 0x200, 0x400, 0x80000 and 0x100000, so the check-digit variants, UPCA and the
        /// last two modes have to be ORed in by hand.
        /// </summary>
        FCBT_Autodetect = 0x7f9f5,
    }

    /// <summary>
    /// Only two values, with vertical as the default 0.
    /// </summary>
    public enum BlackSeparatorDirectionEnum
    {
        FCBSD_Vertical = 0,
        FCBSD_Horizontal = 0x1,
    }

    /// <summary>
    /// Values 0 to 2 name one separator style each; they are written in hex but are not combined as
    /// flags.
    /// </summary>
    public enum BlackSeparatorTypeEnum
    {
        FCBST_Solid = 0,
        FCBST_Dotted = 0x1,
        FCBST_White = 0x2,
    }

    /// <summary>
    /// The values run in order from 0 to 0xd, and FCBT_Unknown comes last instead of being 0. These
    /// names reuse the FCBT_ prefix of BarcodeTypeEnum but belong to a different enum.
    /// </summary>
    public enum BlockTypeEnum
    {
        FCBT_Separator = 0,
        FCBT_Anchor = 0x1,
        FCBT_StaticText = 0x2,
        FCBT_Text = 0x3,
        FCBT_Barcode = 0x4,
        FCBT_Checkmark = 0x5,
        FCBT_CheckmarkGroup = 0x6,
        FCBT_Table = 0x7,
        FCBT_Picture = 0x8,
        FCBT_Section = 0x9,
        FCBT_Page = 0xa,
        FCBT_StaticBarcode = 0xb,
        FCBT_Exclusion = 0xc,
        FCBT_Unknown = 0xd,
    }

    /// <summary>
    /// Bit-flag constants kept as ints on an abstract class rather than as an enum, so they combine
    /// freely with | and are tested with &amp;.
    /// </summary>
    public abstract class CFL
    {
        public const int CFL_Hidden = 0x1;
        public const int CFL_EditedByUser = 0x2;
        public const int CFL_EditedByRules = 0x4;
        public const int CFL_Suspicious = 0x8;
        public const int CFL_NeedsVerification = 0x10;
        public const int CFL_NeedsGroupVerification = 0x20;
        public const int CFL_Rectangle = 0x40;
        public const int CFL_LanguageID = 0x80;
        public const int CFL_LanguageName = 0x100;
        /// <summary>
        /// The bit values skip 0x200, so no constant here uses that bit.
        /// </summary>
        public const int CFL_PageID = 0x400;
    }

    /// <summary>
    /// Three independent flag bits, combined with bitwise OR in the same way as the CFL constants.
    /// </summary>
    public abstract class CSF
    {
        public const int FCCSF_UseExplicitlyProvidedSkewAngle = 0x1;
        public const int FCCSF_UndoOriginal = 0x2;
        public const int FCCSF_DontKeepSkewAngle = 0x4;
    }

    /// <summary>
    /// Automatic case is 0, the default value of the enum type.
    /// </summary>
    public enum CaseRecognitionModeEnum
    {
        FCCRM_AutoCase = 0,
        FCCRM_SmallCase = 0x1,
        FCCRM_CapitalCase = 0x2,
    }

    /// <summary>
    /// Values 0 to 2 select one checkmark shape each.
    /// </summary>
    public enum CheckmarkTypeEnum
    {
        FCCMT_Square = 0,
        FCCMT_Empty = 0x1,
        FCCMT_Custom = 0x2,
    }

    /// <summary>
    /// The numbering has gaps (no 0xf, 0x28 or 0x37 to 0x3a), so code that steps through values by
    /// adding one will hit undefined members.
    /// </summary>
    public enum CodePageEnum
    {
        FCCP_Null = 0,
        FCCP_Latin = 0x1,
        FCCP_Cyrillic = 0x2,
        FCCP_EasternEuropean = 0x3,
        FCCP_Baltic = 0x4,
        FCCP_Turkish = 0x5,
        FCCP_US_MSDOS = 0x6,
        FCCP_LatinI_MSDOS = 0x7,
        FCCP_Russian_MSDOS = 0x8,
        FCCP_Baltic_MSDOS = 0x9,
        FCCP_Turkish_IBM = 0xa,
        FCCP_Slavic_MSDOS = 0xb,
        FCCP_Greek = 0xc,
        FCCP_Greek_737 = 0xd,
        FCCP_Greek_869 = 0xe,
        FCCP_Latin_ISO = 0x10,
        FCCP_EasternEuropean_ISO = 0x11,
        FCCP_Turkish_ISO = 0x12,
        FCCP_Baltic_ISO = 0x13,
        FCCP_Cyrillic_ISO = 0x14,
        FCCP_Greek_ISO = 0x15,
        FCCP_KOI8 = 0x16,
        FCCP_Tatar = 0x17,
        FCCP_Tatar_MSDOS = 0x18,
        FCCP_Roman_Macintosh = 0x19,
        FCCP_Greek_Macintosh = 0x1a,
        FCCP_Cyrillic_Macintosh = 0x1b,
        FCCP_Ukrainian_Macintosh = 0x1c,
        FCCP_Latin2_Macintosh = 0x1d,
        FCCP_Icelandic_Macintosh = 0x1e,
        FCCP_Turkish_Macintosh = 0x1f,
        FCCP_Croatian_Macintosh = 0x20,
        FCCP_Armenian = 0x21,
        FCCP_Armenian_MSDOS = 0x22,
        FCCP_Armenian_Macintosh = 0x23,
        FCCP_Hebrew = 0x24,
        FCCP_Hebrew_MSDOS = 0x25,
        FCCP_Hebrew_Macintosh = 0x26,
        FCCP_Hebrew_ISO = 0x27,
        FCCP_Latin5_ISO = 0x29,
        FCCP_Cyrillic_MSDOS = 0x2a,
        FCCP_Bashkir = 0x2b,
        FCCP_Chinese_Simpl_GB = 0x2c,
        FCCP_Chinese_Simpl_Mac = 0x2d,
        FCCP_Chinese_Trad_Big = 0x2e,
        FCCP_Chinese_Trad_Mac = 0x2f,
        FCCP_Japan_Mac = 0x30,
        FCCP_Japan_SJIS = 0x31,
        FCCP_Korean = 0x32,
        FCCP_Korean_Johab = 0x33,
        FCCP_Korean_Mac = 0x34,
        FCCP_Mathematical = 0x35,
        FCCP_Digits = 0x36,
        FCCP_Thai = 0x3b,
        FCCP_Thai_Macintosh = 0x3c,
    }

    /// <summary>
    /// Three exclusive choices, with OEM as the default 0.
    /// </summary>
    public enum CodePageTypeEnum
    {
        FCCPT_OEM = 0,
        FCCPT_ANSI = 0x1,
        FCCPT_Unicode = 0x2,
    }

    /// <summary>
    /// Version values run from 0 for III to 2 for V.
    /// </summary>
    public enum DBFVersionEnum
    {
        FCDBFVersion_III = 0,
        FCDBFVersion_IV = 0x1,
        FCDBFVersion_V = 0x2,
    }

    /// <summary>
    /// Dispatch interface for the seven batch events. The DispId on each method, not its position
    /// or name, decides which event a dispatch call reaches, so those numbers must stay as they
    /// are.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("8000204E-0000-48FF-9197-57B7554849BA")]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [System.Runtime.InteropServices.TypeLibType(((System.Int16)(4096)))]
    public interface DIFCBatchEvents {
        
        /// <summary>
        /// Percentage is an int passed in by the engine; nothing in this code limits its range.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1)]
        void OnPageProgress([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCBatch Sender, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCPage Page, [System.Runtime.InteropServices.In()] int Percentage);
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(2)]
        void OnBatchProgress([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCBatch Sender, [System.Runtime.InteropServices.In()] int ProcessedItemsCount, [System.Runtime.InteropServices.In()] int RemainingItemsCount);
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(3)]
        void OnPageRectProcessed([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCBatch Sender, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCPage Page, [System.Runtime.InteropServices.In()] int RecognitionPassNumber, [System.Runtime.InteropServices.In()] int Left, [System.Runtime.InteropServices.In()] int Top, [System.Runtime.InteropServices.In()] int Right, [System.Runtime.InteropServices.In()] int Bottom);
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(4)]
        void OnRecognizerTip([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCBatch Sender, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCPage Page, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string RecognizerTip);
        
        /// <summary>
        /// ShouldTerminate is the only by-reference argument; what the handler stores there is
        /// returned to the engine.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(5)]
        void OnProcessMessages([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCBatch Sender, ref bool ShouldTerminate);
        
        /// <summary>
        /// Like OnProcessMessages, OnError returns its ref ShouldTerminate to the caller.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(6)]
        void OnError([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCBatch Sender, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCPage Page, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ErrorMessage, ref bool ShouldTerminate);
        
        /// <summary>
        /// Text, Title and Type are inputs; MessageBoxResult is passed by reference so the
        /// implementer can return an answer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(7)]
        void OnWarning([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCBatch Sender, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCPage Page, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Text, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Title, int Type, ref int MessageBoxResult);
    }

    /// <summary>
    /// Delegate shapes matching the DIFCBatchEvents methods; ComVisible(false) keeps them out of
    /// what COM can see.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void DIFCBatchEvents_OnBatchProgressEventHandler([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCBatch Sender, [System.Runtime.InteropServices.In()] int ProcessedItemsCount, [System.Runtime.InteropServices.In()] int RemainingItemsCount);

    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void DIFCBatchEvents_OnErrorEventHandler([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCBatch Sender, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCPage Page, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ErrorMessage, ref bool ShouldTerminate);

    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void DIFCBatchEvents_OnPageProgressEventHandler([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCBatch Sender, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCPage Page, [System.Runtime.InteropServices.In()] int Percentage);

    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void DIFCBatchEvents_OnPageRectProcessedEventHandler([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCBatch Sender, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.IFCPage Page, [System.Runtime.InteropServices.In()] int RecognitionPassNumber, [System.Runtime.InteropServices.In()] int Left, [System.Runtime.InteropServices.In()] int Top, [System.Runtime.InteropServices.In()] int Right, [System.Runtime.InteropServices.In()] int Bottom);

    /// <summary>
    /// The ref bool lets a subscriber return its value to whoever raises the event.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void DIFCBatchEvents_OnProcessMessagesEventHandler([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] FCEngine.FCBatch Sender, ref bool ShouldTerminate);
}
