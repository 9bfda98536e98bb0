/*
 * Two event providers connect .NET event subscriptions to COM connection points on a source object
 * passed to their constructors. Each add_ call finds the connection point by its interface GUID on
 * first use, creates one sink helper holding the handler, registers that helper with Advise, and
 * keeps the returned cookie in the helper. Each remove_ call unregisters the first helper whose
 * matching delegate equals the handler, and releases the connection point once no helpers remain.
 * The sink helper receives the COM callbacks and forwards each one to its delegate if set. Every
 * add_, remove_ and Dispose call locks the provider instance.
 */
#pragma warning disable 1591

namespace FCEngine
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// 数据读入项目
    /// </summary>
	internal sealed class IFCProjectEvents_EventProvider : IFCProjectEvents_Event, IDisposable
	{
		/// <summary>
		/// Source object cast to IConnectionPointContainer in the constructor; Init uses it to find
		/// the connection point, and no other member reads it.
		/// </summary>
		private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer  m_ConnectionPointContainer;
		/// <summary>
		/// One sink helper per add_ call, for all seven event kinds together. It is null exactly
		/// when m_ConnectionPoint is null: Init sets both, and the last removal and Dispose clear
		/// both.
		/// </summary>
		private System.Collections.ArrayList	m_aEventSinkHelpers;
		/// <summary>
		/// Null until the first subscription and again after the last helper is removed or after
		/// Dispose; add_ methods test it to decide whether to call Init.
		/// </summary>
		private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Runs on the first add_ call and again after every full release. It looks up the
		/// connection point for one source interface and starts an empty helper list, so the two
		/// fields become non-null together.
		/// </summary>
		private void Init() {
			System.Runtime.InteropServices.ComTypes.IConnectionPoint aTmpConnectionPoint = null;

			// The GUID selects which outgoing interface's connection point is requested; the
			// second provider below passes a different GUID.
			System.Guid aGUID = new System.Guid("8000204B-0000-48FF-9197-57B7554849BA");
			// The interop declaration returns void, so a failure HRESULT from the container
			// surfaces as an exception that propagates out of the calling add_ method, leaving
			// m_ConnectionPoint null.
			m_ConnectionPointContainer.FindConnectionPoint(ref aGUID, out aTmpConnectionPoint);
			m_ConnectionPoint = aTmpConnectionPoint;
			// A fresh list replaces any earlier one, which the last removal or Dispose set to
			// null.
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}


        /// <summary>
        /// Subscribes a page-progress handler. Each call advises a new helper even for a handler
        /// already added, so adding the same handler twice gives two COM registrations and two
        /// callbacks per event.
        /// </summary>
        public void add_OnPageProgress(IFCProjectEvents_OnPageProgressEventHandler handler ) {
			// Locks on this instance so concurrent add_, remove_ and Dispose calls cannot
			// interleave their changes to the connection point and the helper list.
			System.Threading.Monitor.Enter(this);
			try {
				// Lazy setup: the connection point is requested only when the first handler is
				// added.
				if (m_ConnectionPoint == null) {
					Init();
				}
				// A new helper carries only this one delegate; its other delegate fields are left
				// unset.
				IFCProjectEvents_SinkHelper aSinkHelper = new IFCProjectEvents_SinkHelper();

				int aCookie = 0;
				// Registers the helper with the COM source; from here on the source can call back
				// into it. If Advise throws, the helper is never added to the list.
				m_ConnectionPoint.Advise(aSinkHelper, out aCookie);
				// The cookie is the only way remove_ and Dispose can later unregister this
				// particular helper.
				aSinkHelper.m_dwCookie = aCookie;
				aSinkHelper.m_OnPageProgressDelegate = handler;
				// Keeping the helper in the list keeps it reachable and lets remove_ search it by
				// delegate.
				m_aEventSinkHelpers.Add(aSinkHelper);
			} finally {
				// Runs even when Init or Advise throws, so the lock is never left held.
				System.Threading.Monitor.Exit(this);
			}
		}


		/// <summary>
		/// Unsubscribes one page-progress handler. If nothing was ever added, or everything has
		/// been released, the list is null and the call does nothing.
		/// </summary>
		public void remove_OnPageProgress(IFCProjectEvents_OnPageProgressEventHandler handler ) {
			System.Threading.Monitor.Enter(this);
			try {
				if (m_aEventSinkHelpers != null) {
					// The count is read before any removal. It serves as the loop bound and the
					// last-helper test; the loop exits right after RemoveAt, so the shrinking list
					// is never indexed.
					int aEventSinkCount = m_aEventSinkHelpers.Count;
					for (int i = 0; i < aEventSinkCount; i++)
					{	
						IFCProjectEvents_SinkHelper aHelper = (IFCProjectEvents_SinkHelper)m_aEventSinkHelpers[i];
						// Helpers for other event kinds have this field unset and are skipped.
						// Delegate equality compares target and method, so another delegate over
						// the same method and object also matches. A null handler never matches,
						// and a helper added with a null handler is never found here.
						if (aHelper.m_OnPageProgressDelegate != null && aHelper.m_OnPageProgressDelegate.Equals(handler)) {
							m_aEventSinkHelpers.RemoveAt(i);
							// Uses the cookie stored by add_ to tell the COM source to stop
							// calling this helper.
							m_ConnectionPoint.Unadvise(aHelper.m_dwCookie);
							// A count of 1 means the removed helper was the only subscription of
							// any kind. For example, with 1 page-progress and 2 batch-progress
							// helpers the count is 3 and the connection point stays.
							if (aEventSinkCount <= 1) {
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							// Only the first match is removed; a handler added twice needs two
							// remove_ calls.
							break;
						}

					}
				}
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}

        /// <summary>
        /// Same steps as add_OnPageProgress, but stores the handler in the batch-progress field of
        /// the helper.
        /// </summary>
        public void add_OnBatchProgress(IFCProjectEvents_OnBatchProgressEventHandler handler ) {
			System.Threading.Monitor.Enter(this);
			try {
				if (m_ConnectionPoint == null) {
					Init();
				}
				IFCProjectEvents_SinkHelper aSinkHelper = new IFCProjectEvents_SinkHelper();

				int aCookie = 0;
				m_ConnectionPoint.Advise(aSinkHelper, out aCookie);
				aSinkHelper.m_dwCookie = aCookie;
				aSinkHelper.m_OnBatchProgressDelegate = handler;
				m_aEventSinkHelpers.Add(aSinkHelper);
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}


		/// <summary>
		/// Same search as remove_OnPageProgress, matching on the batch-progress field; the
		/// connection point is released only when the whole shared list drops to empty.
		/// </summary>
		public void remove_OnBatchProgress(IFCProjectEvents_OnBatchProgressEventHandler handler ) {
			System.Threading.Monitor.Enter(this);
			try {
				if (m_aEventSinkHelpers != null) {
					int aEventSinkCount = m_aEventSinkHelpers.Count;
					for (int i = 0; i < aEventSinkCount; i++)
					{	
						IFCProjectEvents_SinkHelper aHelper = (IFCProjectEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (aHelper.m_OnBatchProgressDelegate != null && aHelper.m_OnBatchProgressDelegate.Equals(handler)) {
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(aHelper.m_dwCookie);
							if (aEventSinkCount <= 1) {
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}

					}
				}
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}

        /// <summary>
        /// Subscribes a handler for the page-rectangle event through its own advised helper, as in
        /// add_OnPageProgress.
        /// </summary>
        public void add_OnPageRectProcessed(IFCProjectEvents_OnPageRectProcessedEventHandler handler ) {
			System.Threading.Monitor.Enter(this);
			try {
				if (m_ConnectionPoint == null) {
					Init();
				}
				IFCProjectEvents_SinkHelper aSinkHelper = new IFCProjectEvents_SinkHelper();

				int aCookie = 0;
				m_ConnectionPoint.Advise(aSinkHelper, out aCookie);
				aSinkHelper.m_dwCookie = aCookie;
				aSinkHelper.m_OnPageRectProcessedDelegate = handler;
				m_aEventSinkHelpers.Add(aSinkHelper);
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}


		/// <summary>
		/// Removes the first helper whose page-rectangle delegate equals the handler, then releases
		/// the connection point if that helper was the last of any kind.
		/// </summary>
		public void remove_OnPageRectProcessed(IFCProjectEvents_OnPageRectProcessedEventHandler handler ) {
			System.Threading.Monitor.Enter(this);
			try {
				if (m_aEventSinkHelpers != null) {
					int aEventSinkCount = m_aEventSinkHelpers.Count;
					for (int i = 0; i < aEventSinkCount; i++)
					{	
						IFCProjectEvents_SinkHelper aHelper = (IFCProjectEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (aHelper.m_OnPageRectProcessedDelegate != null && aHelper.m_OnPageRectProcessedDelegate.Equals(handler)) {
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(aHelper.m_dwCookie);
							if (aEventSinkCount <= 1) {
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}

					}
				}
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}

        /// <summary>
        /// Subscribes a recognizer-tip handler with its own helper and cookie.
        /// </summary>
        public void add_OnRecognizerTip(IFCProjectEvents_OnRecognizerTipEventHandler handler ) {
			System.Threading.Monitor.Enter(this);
			try {
				if (m_ConnectionPoint == null) {
					Init();
				}
				IFCProjectEvents_SinkHelper aSinkHelper = new IFCProjectEvents_SinkHelper();

				int aCookie = 0;
				m_ConnectionPoint.Advise(aSinkHelper, out aCookie);
				aSinkHelper.m_dwCookie = aCookie;
				aSinkHelper.m_OnRecognizerTipDelegate = handler;
				m_aEventSinkHelpers.Add(aSinkHelper);
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}


		/// <summary>
		/// Removes the first matching recognizer-tip helper; helpers of other kinds are skipped
		/// because this field is unset in them.
		/// </summary>
		public void remove_OnRecognizerTip(IFCProjectEvents_OnRecognizerTipEventHandler handler ) {
			System.Threading.Monitor.Enter(this);
			try {
				if (m_aEventSinkHelpers != null) {
					int aEventSinkCount = m_aEventSinkHelpers.Count;
					for (int i = 0; i < aEventSinkCount; i++)
					{	
						IFCProjectEvents_SinkHelper aHelper = (IFCProjectEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (aHelper.m_OnRecognizerTipDelegate != null && aHelper.m_OnRecognizerTipDelegate.Equals(handler)) {
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(aHelper.m_dwCookie);
							if (aEventSinkCount <= 1) {
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}

					}
				}
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}

        /// <summary>
        /// Subscribes an OnProcessMessages handler; the handler can write the stop flag that the
        /// helper passes by reference.
        /// </summary>
        public void add_OnProcessMessages(IFCProjectEvents_OnProcessMessagesEventHandler handler ) {
			System.Threading.Monitor.Enter(this);
			try {
				if (m_ConnectionPoint == null) {
					Init();
				}
				IFCProjectEvents_SinkHelper aSinkHelper = new IFCProjectEvents_SinkHelper();

				int aCookie = 0;
				m_ConnectionPoint.Advise(aSinkHelper, out aCookie);
				aSinkHelper.m_dwCookie = aCookie;
				aSinkHelper.m_OnProcessMessagesDelegate = handler;
				m_aEventSinkHelpers.Add(aSinkHelper);
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}


		/// <summary>
		/// Removes the first matching OnProcessMessages helper and, if it was the only helper left,
		/// releases the connection point.
		/// </summary>
		public void remove_OnProcessMessages(IFCProjectEvents_OnProcessMessagesEventHandler handler ) {
			System.Threading.Monitor.Enter(this);
			try {
				if (m_aEventSinkHelpers != null) {
					int aEventSinkCount = m_aEventSinkHelpers.Count;
					for (int i = 0; i < aEventSinkCount; i++)
					{	
						IFCProjectEvents_SinkHelper aHelper = (IFCProjectEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (aHelper.m_OnProcessMessagesDelegate != null && aHelper.m_OnProcessMessagesDelegate.Equals(handler)) {
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(aHelper.m_dwCookie);
							if (aEventSinkCount <= 1) {
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}

					}
				}
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}


        /// <summary>
        /// Subscribes an error handler; each added handler gets a separate COM registration.
        /// </summary>
        public void add_OnError(IFCProjectEvents_OnErrorEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                IFCProjectEvents_SinkHelper aSinkHelper = new IFCProjectEvents_SinkHelper();

                int aCookie = 0;
                m_ConnectionPoint.Advise(aSinkHelper, out aCookie);
                aSinkHelper.m_dwCookie = aCookie;
                aSinkHelper.m_OnErrorDelegate = handler;
                m_aEventSinkHelpers.Add(aSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }


        /// <summary>
        /// Removes the first helper whose error delegate equals the handler.
        /// </summary>
        public void remove_OnError(IFCProjectEvents_OnErrorEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int aEventSinkCount = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < aEventSinkCount; i++)
                    {
                        IFCProjectEvents_SinkHelper aHelper = (IFCProjectEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (aHelper.m_OnErrorDelegate != null && aHelper.m_OnErrorDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(aHelper.m_dwCookie);
                            if (aEventSinkCount <= 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }


        /// <summary>
        /// Subscribes a warning handler, whose answer value is returned to the source through a ref
        /// parameter in the helper.
        /// </summary>
        public void add_OnWarning(IFCProjectEvents_OnWarningEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                IFCProjectEvents_SinkHelper aSinkHelper = new IFCProjectEvents_SinkHelper();

                int aCookie = 0;
                m_ConnectionPoint.Advise(aSinkHelper, out aCookie);
                aSinkHelper.m_dwCookie = aCookie;
                aSinkHelper.m_OnWarningDelegate = handler;
                m_aEventSinkHelpers.Add(aSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }


        /// <summary>
        /// Removes the first matching warning helper; after a full release, the next add_ call runs
        /// Init again.
        /// </summary>
        public void remove_OnWarning(IFCProjectEvents_OnWarningEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int aEventSinkCount = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < aEventSinkCount; i++)
                    {
                        IFCProjectEvents_SinkHelper aHelper = (IFCProjectEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (aHelper.m_OnWarningDelegate != null && aHelper.m_OnWarningDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(aHelper.m_dwCookie);
                            if (aEventSinkCount <= 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }


        /// <summary>
        /// Constructor
        /// </summary>
        public IFCProjectEvents_EventProvider(Object objectWithConnectionPoints)
        {
            // For a COM object the cast queries for IConnectionPointContainer and throws
            // InvalidCastException if it is not supported. A null argument passes the cast and
            // fails later in Init.
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)objectWithConnectionPoints;
        }

        /// <summary>
        /// Handles the Finalize method of the object 
        /// </summary>
        ~IFCProjectEvents_EventProvider()
        {
        }

        /// <summary>
        /// Disposing of the object
        /// </summary>
        public void Dispose()
        {
            // Unadvises every sink, releases the connection point and suppresses finalization.
            System.Threading.Monitor.Enter(this);
            try
            {
                // A null connection point means no handlers are registered, so there is nothing to
                // unregister. Calling Dispose twice is harmless, and an add_ after Dispose starts
                // over through Init.
                if (m_ConnectionPoint != null)
                {
                    // Every helper still in the list is unregistered by its cookie, whatever event
                    // kind it carries.
                    for (int i = 0; i < m_aEventSinkHelpers.Count; i++)
                    {
                        IFCProjectEvents_SinkHelper aHelper = (IFCProjectEvents_SinkHelper)m_aEventSinkHelpers[i];
                        m_ConnectionPoint.Unadvise(aHelper.m_dwCookie);
                    }
                    // Releases the runtime callable wrapper of the connection point, the same
                    // release remove_ performs after the last helper.
                    Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
            // The finalizer body is empty, so Dispose is the only path that unregisters helpers
            // that are still advised.
            GC.SuppressFinalize(this);
        }
	}	

}

#pragma warning restore 1591

//
// This is COM interop code for DIFCProjectEvents
//

namespace FCEngine
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// 数据读入项目 事件
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
	public sealed class DIFCProjectEvents_SinkHelper : DIFCProjectEvents
	{
		/// <summary>
		/// Each helper created by the provider below sets exactly one of these fields, so for any
		/// callback only helpers subscribed to that event kind do anything.
		/// </summary>
		public DIFCProjectEvents_OnPageProgressEventHandler m_OnPageProgressDelegate = null;
		public DIFCProjectEvents_OnBatchProgressEventHandler m_OnBatchProgressDelegate = null;
		public DIFCProjectEvents_OnPageRectProcessedEventHandler m_OnPageRectProcessedDelegate = null;
		public DIFCProjectEvents_OnRecognizerTipEventHandler m_OnRecognizerTipDelegate = null;
		public DIFCProjectEvents_OnProcessMessagesEventHandler m_OnProcessMessagesDelegate = null;
		public DIFCProjectEvents_OnErrorEventHandler m_OnErrorDelegate = null;
		public DIFCProjectEvents_OnWarningEventHandler m_OnWarningDelegate = null;
		/// <summary>
		/// Holds the Advise cookie assigned by the provider; it stays 0 until then.
		/// </summary>
		public int m_dwCookie = 0;

		/// <summary>
		/// Called by the COM source for page progress; with no delegate set, the call returns
		/// without effect.
		/// </summary>
		public void OnPageProgress( FCProject Project, IFCPage Page, int nState)
		{
			if (m_OnPageProgressDelegate != null) {
				m_OnPageProgressDelegate( Project, Page, nState);
			}
		}
		/// <summary>
		/// Forwards batch-progress notifications, including the page number and state, to the
		/// handler unchanged.
		/// </summary>
		public void OnBatchProgress( FCProject Project, FCBatch Batch, int Page, int nState)
		{
			if (m_OnBatchProgressDelegate != null) {
				m_OnBatchProgressDelegate( Project, Batch, Page, nState);
			}
		}
		/// <summary>
		/// Forwards the rectangle coordinates and state as the source supplied them; the code does
		/// not check or reorder them.
		/// </summary>
		public void OnPageRectProcessed( FCProject Project, IFCPage Page, int Left, int Top, int Right, int Bottom, int nState)
		{
			if (m_OnPageRectProcessedDelegate != null) {
				m_OnPageRectProcessedDelegate( Project, Page, Left, Top, Right, Bottom, nState);
			}
		}
		/// <summary>
		/// Passes the tip text through unchanged, including null.
		/// </summary>
		public void OnRecognizerTip( FCProject Project, IFCPage Page, string TipMessage)
		{
			if (m_OnRecognizerTipDelegate != null) {
				m_OnRecognizerTipDelegate( Project, Page, TipMessage);
			}
		}
		/// <summary>
		/// Stop is passed by reference, so a value the handler writes reaches the COM caller;
		/// without a handler Stop keeps the caller's value.
		/// </summary>
		public void OnProcessMessages(FCProject Project,FCBatch Batch, ref bool Stop)
		{
			if (m_OnProcessMessagesDelegate != null) {
				m_OnProcessMessagesDelegate( Project, Batch, ref Stop);
			}
		}
		
		/// <summary>
		/// bStop goes back to the caller by reference, so an error handler can set it for the
		/// source to read.
		/// </summary>
		public void OnError(FCProject Project,IFCPage Page, string strMessage, ref bool bStop)
		{
			if (m_OnErrorDelegate != null) {
				m_OnErrorDelegate(Project, Page, strMessage, ref bStop);
			}
		}

		/// <summary>
		/// nAnswer is by reference: the handler's value is returned to the caller, and it stays
		/// unchanged if no warning handler is set.
		/// </summary>
		public void OnWarning(FCProject Project,IFCPage Page, string strFileName, string strMessage, int nLine, ref int nAnswer)
		{
			if (m_OnWarningDelegate != null) {
				m_OnWarningDelegate( Project, Page, strFileName, strMessage, nLine, ref nAnswer);
			}
		}
		

		/// <summary>
		/// Default constructor
		/// </summary>
		internal DIFCProjectEvents_SinkHelper() {
		}
	}

	//
	// This is COM interop code for DIFCProjectEvents_Event
	//
	
    /// <summary>
    /// 数据读入项目 事件
    /// </summary>
	internal sealed class DIFCProjectEvents_EventProvider : DIFCProjectEvents_Event, IDisposable
	{
		/// <summary>
		/// Source object from the constructor, read only by Init.
		/// </summary>
		private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer  m_ConnectionPointContainer;
		/// <summary>
		/// Helpers advised on the second connection point, null exactly when m_ConnectionPoint is
		/// null.
		/// </summary>
		private System.Collections.ArrayList	m_aEventSinkHelpers;
		/// <summary>
		/// Connection point for the second source interface, created on demand by Init.
		/// </summary>
		private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Same lazy lookup as the first provider, but for a different source interface GUID and
		/// with helpers of the type defined above.
		/// </summary>
		private void Init() {
			System.Runtime.InteropServices.ComTypes.IConnectionPoint aTmpConnectionPoint = null;

			// This GUID differs from the first provider's, so the two providers advise on separate
			// connection points of the same kind of source object.
			System.Guid aGUID = new System.Guid("8000204C-0000-48FF-9197-57B7554849BA");
			m_ConnectionPointContainer.FindConnectionPoint(ref aGUID, out aTmpConnectionPoint);
			m_ConnectionPoint = aTmpConnectionPoint;
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}


		/// <summary>
		/// Creates a helper, advises it, then sets its cookie and page-progress delegate; a
		/// callback that arrives before the delegate is set finds it null and does nothing.
		/// </summary>
		public void add_OnPageProgress(DIFCProjectEvents_OnPageProgressEventHandler handler ) {
			System.Threading.Monitor.Enter(this);
			try {
				if (m_ConnectionPoint == null) {
					Init();
				}
				DIFCProjectEvents_SinkHelper aSinkHelper = new DIFCProjectEvents_SinkHelper();

				int aCookie = 0;
				m_ConnectionPoint.Advise(aSinkHelper, out aCookie);
				aSinkHelper.m_dwCookie = aCookie;
				aSinkHelper.m_OnPageProgressDelegate = handler;
				m_aEventSinkHelpers.Add(aSinkHelper);
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}


		/// <summary>
		/// Removes the first helper whose page-progress delegate equals the handler, using the
		/// count read before removal to detect the last helper.
		/// </summary>
		public void remove_OnPageProgress(DIFCProjectEvents_OnPageProgressEventHandler handler ) {
			System.Threading.Monitor.Enter(this);
			try {
				if (m_aEventSinkHelpers != null) {
					int aEventSinkCount = m_aEventSinkHelpers.Count;
					for (int i = 0; i < aEventSinkCount; i++)
					{	
						DIFCProjectEvents_SinkHelper aHelper = (DIFCProjectEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (aHelper.m_OnPageProgressDelegate != null && aHelper.m_OnPageProgressDelegate.Equals(handler)) {
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(aHelper.m_dwCookie);
							if (aEventSinkCount <= 1) {
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}

					}
				}
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same as add_OnPageProgress, storing the handler in m_OnBatchProgressDelegate.
		/// </summary>
		public void add_OnBatchProgress(DIFCProjectEvents_OnBatchProgressEventHandler handler ) {
			System.Threading.Monitor.Enter(this);
			try {
				if (m_ConnectionPoint == null) {
					Init();
				}
				DIFCProjectEvents_SinkHelper aSinkHelper = new DIFCProjectEvents_SinkHelper();

				int aCookie = 0;
				m_ConnectionPoint.Advise(aSinkHelper, out aCookie);
				aSinkHelper.m_dwCookie = aCookie;
				aSinkHelper.m_OnBatchProgressDelegate = handler;
				m_aEventSinkHelpers.Add(aSinkHelper);
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}


		/// <summary>
		/// Matches on m_OnBatchProgressDelegate; helpers of other kinds stay advised.
		/// </summary>
		public void remove_OnBatchProgress(DIFCProjectEvents_OnBatchProgressEventHandler handler ) {
			System.Threading.Monitor.Enter(this);
			try {
				if (m_aEventSinkHelpers != null) {
					int aEventSinkCount = m_aEventSinkHelpers.Count;
					for (int i = 0; i < aEventSinkCount; i++)
					{	
						DIFCProjectEvents_SinkHelper aHelper = (DIFCProjectEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (aHelper.m_OnBatchProgressDelegate != null && aHelper.m_OnBatchProgressDelegate.Equals(handler)) {
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(aHelper.m_dwCookie);
							if (aEventSinkCount <= 1) {
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}

					}
				}
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Advises a helper that forwards page-rectangle callbacks to this handler.
		/// </summary>
		public void add_OnPageRectProcessed(DIFCProjectEvents_OnPageRectProcessedEventHandler handler ) {
			System.Threading.Monitor.Enter(this);
			try {
				if (m_ConnectionPoint == null) {
					Init();
				}
				DIFCProjectEvents_SinkHelper aSinkHelper = new DIFCProjectEvents_SinkHelper();

				int aCookie = 0;
				m_ConnectionPoint.Advise(aSinkHelper, out aCookie);
				aSinkHelper.m_dwCookie = aCookie;
				aSinkHelper.m_OnPageRectProcessedDelegate = handler;
				m_aEventSinkHelpers.Add(aSinkHelper);
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}


		/// <summary>
		/// Removes one matching page-rectangle subscription; duplicates need repeated calls.
		/// </summary>
		public void remove_OnPageRectProcessed(DIFCProjectEvents_OnPageRectProcessedEventHandler handler ) {
			System.Threading.Monitor.Enter(this);
			try {
				if (m_aEventSinkHelpers != null) {
					int aEventSinkCount = m_aEventSinkHelpers.Count;
					for (int i = 0; i < aEventSinkCount; i++)
					{	
						DIFCProjectEvents_SinkHelper aHelper = (DIFCProjectEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (aHelper.m_OnPageRectProcessedDelegate != null && aHelper.m_OnPageRectProcessedDelegate.Equals(handler)) {
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(aHelper.m_dwCookie);
							if (aEventSinkCount <= 1) {
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}

					}
				}
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Advises a helper that forwards recognizer tips to this handler.
		/// </summary>
		public void add_OnRecognizerTip(DIFCProjectEvents_OnRecognizerTipEventHandler handler ) {
			System.Threading.Monitor.Enter(this);
			try {
				if (m_ConnectionPoint == null) {
					Init();
				}
				DIFCProjectEvents_SinkHelper aSinkHelper = new DIFCProjectEvents_SinkHelper();

				int aCookie = 0;
				m_ConnectionPoint.Advise(aSinkHelper, out aCookie);
				aSinkHelper.m_dwCookie = aCookie;
				aSinkHelper.m_OnRecognizerTipDelegate = handler;
				m_aEventSinkHelpers.Add(aSinkHelper);
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}


		/// <summary>
		/// Removes the first matching recognizer-tip helper and unregisters its cookie.
		/// </summary>
		public void remove_OnRecognizerTip(DIFCProjectEvents_OnRecognizerTipEventHandler handler ) {
			System.Threading.Monitor.Enter(this);
			try {
				if (m_aEventSinkHelpers != null) {
					int aEventSinkCount = m_aEventSinkHelpers.Count;
					for (int i = 0; i < aEventSinkCount; i++)
					{	
						DIFCProjectEvents_SinkHelper aHelper = (DIFCProjectEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (aHelper.m_OnRecognizerTipDelegate != null && aHelper.m_OnRecognizerTipDelegate.Equals(handler)) {
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(aHelper.m_dwCookie);
							if (aEventSinkCount <= 1) {
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}

					}
				}
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Advises a helper whose OnProcessMessages forwards the stop flag by reference.
		/// </summary>
		public void add_OnProcessMessages(DIFCProjectEvents_OnProcessMessagesEventHandler handler ) {
			System.Threading.Monitor.Enter(this);
			try {
				if (m_ConnectionPoint == null) {
					Init();
				}
				DIFCProjectEvents_SinkHelper aSinkHelper = new DIFCProjectEvents_SinkHelper();

				int aCookie = 0;
				m_ConnectionPoint.Advise(aSinkHelper, out aCookie);
				aSinkHelper.m_dwCookie = aCookie;
				aSinkHelper.m_OnProcessMessagesDelegate = handler;
				m_aEventSinkHelpers.Add(aSinkHelper);
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}


		/// <summary>
		/// Removes the first helper whose process-messages delegate equals the handler.
		/// </summary>
		public void remove_OnProcessMessages(DIFCProjectEvents_OnProcessMessagesEventHandler handler ) {
			System.Threading.Monitor.Enter(this);
			try {
				if (m_aEventSinkHelpers != null) {
					int aEventSinkCount = m_aEventSinkHelpers.Count;
					for (int i = 0; i < aEventSinkCount; i++)
					{	
						DIFCProjectEvents_SinkHelper aHelper = (DIFCProjectEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (aHelper.m_OnProcessMessagesDelegate != null && aHelper.m_OnProcessMessagesDelegate.Equals(handler)) {
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(aHelper.m_dwCookie);
							if (aEventSinkCount <= 1) {
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}

					}
				}
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}


		/// <summary>
		/// Advises a helper that forwards OnError, including its by-reference stop flag.
		/// </summary>
		public void add_OnError(DIFCProjectEvents_OnErrorEventHandler handler ) {
			System.Threading.Monitor.Enter(this);
			try {
				if (m_ConnectionPoint == null) {
					Init();
				}
				DIFCProjectEvents_SinkHelper aSinkHelper = new DIFCProjectEvents_SinkHelper();

				int aCookie = 0;
				m_ConnectionPoint.Advise(aSinkHelper, out aCookie);
				aSinkHelper.m_dwCookie = aCookie;
				aSinkHelper.m_OnErrorDelegate = handler;
				m_aEventSinkHelpers.Add(aSinkHelper);
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}


		/// <summary>
		/// Removes the first matching error helper; if the list held only that helper, the
		/// connection point is released and both fields become null.
		/// </summary>
		public void remove_OnError(DIFCProjectEvents_OnErrorEventHandler handler ) {
			System.Threading.Monitor.Enter(this);
			try {
				if (m_aEventSinkHelpers != null) {
					int aEventSinkCount = m_aEventSinkHelpers.Count;
					for (int i = 0; i < aEventSinkCount; i++)
					{	
						DIFCProjectEvents_SinkHelper aHelper = (DIFCProjectEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (aHelper.m_OnErrorDelegate != null && aHelper.m_OnErrorDelegate.Equals(handler)) {
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(aHelper.m_dwCookie);
							if (aEventSinkCount <= 1) {
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}

					}
				}
			} finally {
				System.Threading.Monitor.Exit(this);
			}
		}


        /// <summary>
        /// Advises a helper that forwards OnWarning, including its by-reference answer.
        /// </summary>
        public void add_OnWarning(DIFCProjectEvents_OnWarningEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                DIFCProjectEvents_SinkHelper aSinkHelper = new DIFCProjectEvents_SinkHelper();

                int aCookie = 0;
                m_ConnectionPoint.Advise(aSinkHelper, out aCookie);
                aSinkHelper.m_dwCookie = aCookie;
                aSinkHelper.m_OnWarningDelegate = handler;
                m_aEventSinkHelpers.Add(aSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }


        /// <summary>
        /// Removes the first matching warning helper; an add_ call afterwards advises on a newly
        /// looked-up connection point if this was the last helper.
        /// </summary>
        public void remove_OnWarning(DIFCProjectEvents_OnWarningEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int aEventSinkCount = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < aEventSinkCount; i++)
                    {
                        DIFCProjectEvents_SinkHelper aHelper = (DIFCProjectEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (aHelper.m_OnWarningDelegate != null && aHelper.m_OnWarningDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(aHelper.m_dwCookie);
                            if (aEventSinkCount <= 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Constructor
        /// </summary>
        public DIFCProjectEvents_EventProvider(Object objectWithConnectionPoints)
        {
            // Same cast as the first provider; the object must support IConnectionPointContainer,
            // or the cast throws.
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)objectWithConnectionPoints;
        }

        /// <summary>
        /// Handles the Finalize method of the object 
        /// </summary>
        ~DIFCProjectEvents_EventProvider()
        {
        }

        /// <summary>
        /// Disposing of the object
        /// </summary>
        public void Dispose()
        {
            // Unadvises every sink, releases the connection point and suppresses finalization.
            System.Threading.Monitor.Enter(this);
            try
            {
                // Skips all work when nothing is advised, so repeated Dispose calls do nothing.
                if (m_ConnectionPoint != null)
                {
                    for (int i = 0; i < m_aEventSinkHelpers.Count; i++)
                    {
                        DIFCProjectEvents_SinkHelper aHelper = (DIFCProjectEvents_SinkHelper)m_aEventSinkHelpers[i];
                        m_ConnectionPoint.Unadvise(aHelper.m_dwCookie);
                    }
                    Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
            // Suppresses the empty finalizer; helpers are unregistered only when Dispose or the
            // remove_ methods run.
            GC.SuppressFinalize(this);
        }
	}	
}
