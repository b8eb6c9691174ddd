/*
 * Connects handlers on the .NET side to the outgoing event interface of a COM control. The source
 * object is kept as a connection point container. The first add call looks up the connection point
 * for _IEModelViewControlEvents. Every add then creates a new sink helper, advises it on that
 * point, and records the returned cookie and the handler in one shared list. Each remove finds the
 * earliest helper holding an equal handler for its own event kind, unadvises it by cookie, and,
 * when that was the last helper, releases the connection point and drops the list so a later add
 * starts from scratch. Every accessor locks on this instance, so changes to the list and the
 * advise calls from different threads run one at a time.
 */
using System;
using System.Runtime.InteropServices;
using System.Threading;

namespace EModelView
{
    sealed partial class _IEModelViewControlEvents_EventProvider : _IEModelViewControlEvents_Event, IDisposable
    {
        #region Member Variables
        /// <summary>
        /// Holds one sink helper per successful add, for every event kind, in the order they were
        /// added. It is null until the first add runs Init and becomes null again when the last
        /// helper is removed; the remove accessors treat null as "nothing subscribed".
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers = null;
        /// <summary>
        /// Set by the constructor from the source object; the code here never reassigns or releases
        /// it. Init asks it for the event connection point whenever m_ConnectionPoint is null.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer = null;
        /// <summary>
        /// The connection point for _IEModelViewControlEvents on which all sink helpers are
        /// advised. The add accessors take a null value here as the signal to run Init first.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint = null;
        #endregion

        #region IDisposable
        /// <summary>
        /// Runs Disconnect, then tells the GC not to finalize this object. Calling Dispose does
        /// not also leave finalization pending.
        /// </summary>
        public void Dispose()
        {
            this.Disconnect();
            // This must follow Disconnect. If Disconnect throws, this line is never reached.
            GC.SuppressFinalize(this);
        }
        #endregion

        #region Constructor
        /// <summary>
        /// Only stores the source; no COM lookup happens until the first add. The cast throws
        /// InvalidCastException if objSource does not implement IConnectionPointContainer, while a
        /// null objSource passes the cast and leaves the field null.
        /// </summary>
        public _IEModelViewControlEvents_EventProvider(Object objSource)
        {
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)objSource;
        }
        #endregion
        #region ConnectionPoint initialization member
        /// <summary>
        /// The add accessors call this while holding the lock and only when m_ConnectionPoint is
        /// null. It looks up the connection point by interface ID and starts an empty helper list.
        /// This method sets both fields, and the last-removal branch of each remove clears both, so
        /// in the code here they are either both null or both set.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pLocalConnectionPoint = null;
            // FindConnectionPoint takes the interface ID by ref, so the GUID of the event
            // interface type is placed in a local first.
            Guid guidEvent = typeof(_IEModelViewControlEvents).GUID;
            // The ComTypes declaration turns a failing HRESULT into an exception, for example when
            // the container has no point for this interface. In that case neither field below is
            // assigned, and the next add tries the lookup again.
            m_ConnectionPointContainer.FindConnectionPoint(ref guidEvent, out pLocalConnectionPoint);
            // Assigned only after the lookup has returned, so a failed lookup leaves
            // m_ConnectionPoint null.
            m_ConnectionPoint = pLocalConnectionPoint;
            // The new list replaces the old field value. This runs only when the connection point
            // was null, which in this code means the list was null too.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        #endregion
        #region _IEModelViewControlEvents_OnComponentSelectionNotifyEventHandler Members
        /// <summary>
        /// Each call subscribes Event through a sink helper of its own. Adding the same handler
        /// twice therefore creates two helpers, two cookies and two list entries, and two remove
        /// calls are needed to drop both.
        /// </summary>
        public void add_OnComponentSelectionNotify(_IEModelViewControlEvents_OnComponentSelectionNotifyEventHandler Event)
        {
            // Monitor.Enter sets __lockTaken to true only once the lock is actually held, so the
            // finally block exits only a lock this call owns, even if Enter itself fails.
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                // Lazy setup: the first subscriber of any event kind runs Init, and later
                // subscribers of every kind reuse the same connection point.
                if (m_ConnectionPoint == null)
                    Init();
                _IEModelViewControlEvents_SinkHelper SinkHelper = new _IEModelViewControlEvents_SinkHelper();
                int nCookie = 0;
                // Advise registers the helper with the COM source and returns a cookie that
                // identifies this one connection. Unadvise accepts only that cookie, so the helper
                // keeps it.
                m_ConnectionPoint.Advise(SinkHelper, out nCookie);
                SinkHelper.m_dwCookie = nCookie;
                SinkHelper.m_OnComponentSelectionNotifyDelegate = Event;
                // The helper joins the list only after Advise has succeeded. If Advise throws, the
                // list is unchanged, although Init may already have run.
                m_aEventSinkHelpers.Add(SinkHelper);
            }
            finally
            {
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Removes at most one subscription per call: the first helper, in list order, whose
        /// selection-notify delegate equals Event. If the list is null or nothing matches, the call
        /// does nothing.
        /// </summary>
        public void remove_OnComponentSelectionNotify(_IEModelViewControlEvents_OnComponentSelectionNotifyEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_aEventSinkHelpers != null)
                {
                    // The count is read once, before the loop. That is sound because the loop
                    // leaves with break right after RemoveAt, so no index is used after the list
                    // shrinks.
                    int nCount = m_aEventSinkHelpers.Count;
                    for (int i=0; i<nCount; ++i)
                    {
                        _IEModelViewControlEvents_SinkHelper SinkHelper = (_IEModelViewControlEvents_SinkHelper)m_aEventSinkHelpers[i];
                        // Delegate.Equals compares the target and method, so a separate delegate
                        // instance built from the same object and method still matches. Helpers
                        // whose slot for this event is null, such as ones added for other event
                        // kinds, are skipped by the null test.
                        if (SinkHelper.m_OnComponentSelectionNotifyDelegate != null && SinkHelper.m_OnComponentSelectionNotifyDelegate.Equals(Event))
                        {
                            // The entry is taken out of the list before the source is told to drop
                            // it.
                            m_aEventSinkHelpers.RemoveAt(i);
                            // Unadvise with the cookie stored at add time detaches this helper's
                            // connection from the COM source.
                            m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                            // nCount is the size before RemoveAt, so a value of 1 means the list
                            // is now empty.
                            if (nCount == 1)
                            {
                                // ReleaseComObject decrements the reference count of the runtime
                                // callable wrapper for the connection point, and clearing both
                                // fields makes the next add run Init again. Example: add A, then
                                // add B (count 2). Removing A sees nCount 2 and keeps the point;
                                // removing B sees nCount 1 and releases it.
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            // Stops after the first match, so duplicates of the same handler stay
                            // subscribed until they are removed one by one.
                            break;
                        }
                    }
                }
            }
            finally
            {
                // Releases the lock on every exit path, including exceptions from Unadvise or
                // ReleaseComObject.
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        #endregion

        #region _IEModelViewControlEvents_OnComponentMouseOverNotifyEventHandler Members
        /// <summary>
        /// Same flow as the selection accessor, except the handler goes into the helper's
        /// m_OnComponentMouseOverNotifyDelegate slot. Helpers for all event kinds share this one
        /// list, connection point and lock.
        /// </summary>
        public void add_OnComponentMouseOverNotify(_IEModelViewControlEvents_OnComponentMouseOverNotifyEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_ConnectionPoint == null)
                    Init();
                _IEModelViewControlEvents_SinkHelper SinkHelper = new _IEModelViewControlEvents_SinkHelper();
                int nCookie = 0;
                // Each add advises a separate object, so the COM source holds one connection per
                // subscribed handler rather than one per provider.
                m_ConnectionPoint.Advise(SinkHelper, out nCookie);
                SinkHelper.m_dwCookie = nCookie;
                SinkHelper.m_OnComponentMouseOverNotifyDelegate = Event;
                m_aEventSinkHelpers.Add(SinkHelper);
            }
            finally
            {
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Example of the shared list: after adding selection handler S and mouse-over handler M,
        /// the list is [S-helper, M-helper]. Removing M here skips index 0, whose mouse-over slot
        /// does not hold M, then matches index 1 and removes it. Because nCount was 2, the
        /// connection point is kept.
        /// </summary>
        public void remove_OnComponentMouseOverNotify(_IEModelViewControlEvents_OnComponentMouseOverNotifyEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                // A null list means no add has run since construction or since the last helper was
                // removed, so there is nothing to unadvise.
                if (m_aEventSinkHelpers != null)
                {
                    int nCount = m_aEventSinkHelpers.Count;
                    for (int i=0; i<nCount; ++i)
                    {
                        _IEModelViewControlEvents_SinkHelper SinkHelper = (_IEModelViewControlEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (SinkHelper.m_OnComponentMouseOverNotifyDelegate != null && SinkHelper.m_OnComponentMouseOverNotifyDelegate.Equals(Event))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                            if (nCount == 1)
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
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        #endregion

        #region _IEModelViewControlEvents_OnFinishedLoadingDocumentEventHandler Members
        /// <summary>
        /// Stores the handler in m_OnFinishedLoadingDocumentDelegate after Advise has returned the
        /// cookie; the other steps match every other add accessor.
        /// </summary>
        public void add_OnFinishedLoadingDocument(_IEModelViewControlEvents_OnFinishedLoadingDocumentEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_ConnectionPoint == null)
                    Init();
                _IEModelViewControlEvents_SinkHelper SinkHelper = new _IEModelViewControlEvents_SinkHelper();
                int nCookie = 0;
                // If Advise throws here just after Init ran, the connection point and an empty
                // list stay in place, and the next add reuses them instead of looking the point up
                // again.
                m_ConnectionPoint.Advise(SinkHelper, out nCookie);
                SinkHelper.m_dwCookie = nCookie;
                SinkHelper.m_OnFinishedLoadingDocumentDelegate = Event;
                m_aEventSinkHelpers.Add(SinkHelper);
            }
            finally
            {
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Removes finished-loading handlers. A handler added several times needs one call per
        /// addition, and each call removes the earliest remaining matching helper.
        /// </summary>
        public void remove_OnFinishedLoadingDocument(_IEModelViewControlEvents_OnFinishedLoadingDocumentEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_aEventSinkHelpers != null)
                {
                    int nCount = m_aEventSinkHelpers.Count;
                    for (int i=0; i<nCount; ++i)
                    {
                        _IEModelViewControlEvents_SinkHelper SinkHelper = (_IEModelViewControlEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (SinkHelper.m_OnFinishedLoadingDocumentDelegate != null && SinkHelper.m_OnFinishedLoadingDocumentDelegate.Equals(Event))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            // If the source rejects the cookie, the exception passes through the
                            // finally block, which still releases the lock.
                            m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                            if (nCount == 1)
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
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        #endregion

        #region _IEModelViewControlEvents_OnFinishedSavingDocumentEventHandler Members
        /// <summary>
        /// The handler value is not checked, so a null Event is advised and listed like any other.
        /// </summary>
        public void add_OnFinishedSavingDocument(_IEModelViewControlEvents_OnFinishedSavingDocumentEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_ConnectionPoint == null)
                    Init();
                _IEModelViewControlEvents_SinkHelper SinkHelper = new _IEModelViewControlEvents_SinkHelper();
                int nCookie = 0;
                m_ConnectionPoint.Advise(SinkHelper, out nCookie);
                SinkHelper.m_dwCookie = nCookie;
                SinkHelper.m_OnFinishedSavingDocumentDelegate = Event;
                m_aEventSinkHelpers.Add(SinkHelper);
            }
            finally
            {
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// A null Event matches nothing here, because Equals(null) on a non-null delegate returns
        /// false and helpers with a null finished-saving slot are skipped.
        /// </summary>
        public void remove_OnFinishedSavingDocument(_IEModelViewControlEvents_OnFinishedSavingDocumentEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_aEventSinkHelpers != null)
                {
                    int nCount = m_aEventSinkHelpers.Count;
                    for (int i=0; i<nCount; ++i)
                    {
                        _IEModelViewControlEvents_SinkHelper SinkHelper = (_IEModelViewControlEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (SinkHelper.m_OnFinishedSavingDocumentDelegate != null && SinkHelper.m_OnFinishedSavingDocumentDelegate.Equals(Event))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                            if (nCount == 1)
                            {
                                // Reached only for the last remaining helper of any kind, not just
                                // the last finished-saving one.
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
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        #endregion

        #region _IEModelViewControlEvents_OnFailedLoadingDocumentEventHandler Members
        /// <summary>
        /// The connection point that Init finds serves every event kind, because it is looked up by
        /// the interface GUID rather than per event.
        /// </summary>
        public void add_OnFailedLoadingDocument(_IEModelViewControlEvents_OnFailedLoadingDocumentEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_ConnectionPoint == null)
                    Init();
                _IEModelViewControlEvents_SinkHelper SinkHelper = new _IEModelViewControlEvents_SinkHelper();
                int nCookie = 0;
                m_ConnectionPoint.Advise(SinkHelper, out nCookie);
                SinkHelper.m_dwCookie = nCookie;
                SinkHelper.m_OnFailedLoadingDocumentDelegate = Event;
                m_aEventSinkHelpers.Add(SinkHelper);
            }
            finally
            {
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Removing a failed-loading handler that was never added leaves the list and the
        /// connection point untouched, even when the list holds helpers for other events.
        /// </summary>
        public void remove_OnFailedLoadingDocument(_IEModelViewControlEvents_OnFailedLoadingDocumentEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_aEventSinkHelpers != null)
                {
                    int nCount = m_aEventSinkHelpers.Count;
                    for (int i=0; i<nCount; ++i)
                    {
                        _IEModelViewControlEvents_SinkHelper SinkHelper = (_IEModelViewControlEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (SinkHelper.m_OnFailedLoadingDocumentDelegate != null && SinkHelper.m_OnFailedLoadingDocumentDelegate.Equals(Event))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                            if (nCount == 1)
                            {
                                // Example: if this helper is the only entry, nCount is 1, so after
                                // Unadvise the point is released and both fields go back to null;
                                // the next add of any kind runs Init again.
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
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        #endregion

        #region _IEModelViewControlEvents_OnFailedSavingDocumentEventHandler Members
        /// <summary>
        /// The lock is held across the COM Advise call, so other add and remove calls on this
        /// provider wait until the source returns.
        /// </summary>
        public void add_OnFailedSavingDocument(_IEModelViewControlEvents_OnFailedSavingDocumentEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_ConnectionPoint == null)
                    Init();
                _IEModelViewControlEvents_SinkHelper SinkHelper = new _IEModelViewControlEvents_SinkHelper();
                int nCookie = 0;
                m_ConnectionPoint.Advise(SinkHelper, out nCookie);
                SinkHelper.m_dwCookie = nCookie;
                SinkHelper.m_OnFailedSavingDocumentDelegate = Event;
                m_aEventSinkHelpers.Add(SinkHelper);
            }
            finally
            {
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Helpers are scanned from index 0 upward, so the earliest-added match goes first. For
        /// example, a handler H stored at indices 1 and 3 of a four-entry list loses index 1 on
        /// this call and the entry at the new index 2 on the next.
        /// </summary>
        public void remove_OnFailedSavingDocument(_IEModelViewControlEvents_OnFailedSavingDocumentEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_aEventSinkHelpers != null)
                {
                    int nCount = m_aEventSinkHelpers.Count;
                    for (int i=0; i<nCount; ++i)
                    {
                        _IEModelViewControlEvents_SinkHelper SinkHelper = (_IEModelViewControlEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (SinkHelper.m_OnFailedSavingDocumentDelegate != null && SinkHelper.m_OnFailedSavingDocumentDelegate.Equals(Event))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                            if (nCount == 1)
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
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        #endregion

        #region _IEModelViewControlEvents_OnFinishedPrintingDocumentEventHandler Members
        /// <summary>
        /// Subscribes a finished-printing handler. Only the m_OnFinishedPrintingDocumentDelegate
        /// slot is set, so this helper is matched by the finished-printing remove alone.
        /// </summary>
        public void add_OnFinishedPrintingDocument(_IEModelViewControlEvents_OnFinishedPrintingDocumentEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_ConnectionPoint == null)
                    Init();
                _IEModelViewControlEvents_SinkHelper SinkHelper = new _IEModelViewControlEvents_SinkHelper();
                int nCookie = 0;
                // The initial 0 in nCookie is overwritten by the out parameter before it is
                // stored.
                m_ConnectionPoint.Advise(SinkHelper, out nCookie);
                SinkHelper.m_dwCookie = nCookie;
                SinkHelper.m_OnFinishedPrintingDocumentDelegate = Event;
                m_aEventSinkHelpers.Add(SinkHelper);
            }
            finally
            {
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// The match test reads only the finished-printing slot, so removing here never detaches a
        /// handler added through another accessor, even one wrapping the same method.
        /// </summary>
        public void remove_OnFinishedPrintingDocument(_IEModelViewControlEvents_OnFinishedPrintingDocumentEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_aEventSinkHelpers != null)
                {
                    int nCount = m_aEventSinkHelpers.Count;
                    for (int i=0; i<nCount; ++i)
                    {
                        _IEModelViewControlEvents_SinkHelper SinkHelper = (_IEModelViewControlEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (SinkHelper.m_OnFinishedPrintingDocumentDelegate != null && SinkHelper.m_OnFinishedPrintingDocumentDelegate.Equals(Event))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                            if (nCount == 1)
                            {
                                // Only the connection point is released. The container from the
                                // constructor stays referenced, so a later add can find the point
                                // again through it.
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
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        #endregion

        #region _IEModelViewControlEvents_OnFailedPrintingDocumentEventHandler Members
        /// <summary>
        /// Subscribes a failed-printing handler. The lock is taken before the null test on
        /// m_ConnectionPoint, so two threads adding at once cannot both run Init.
        /// </summary>
        public void add_OnFailedPrintingDocument(_IEModelViewControlEvents_OnFailedPrintingDocumentEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_ConnectionPoint == null)
                    Init();
                _IEModelViewControlEvents_SinkHelper SinkHelper = new _IEModelViewControlEvents_SinkHelper();
                int nCookie = 0;
                m_ConnectionPoint.Advise(SinkHelper, out nCookie);
                SinkHelper.m_dwCookie = nCookie;
                SinkHelper.m_OnFailedPrintingDocumentDelegate = Event;
                m_aEventSinkHelpers.Add(SinkHelper);
            }
            finally
            {
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Removes one failed-printing subscription. The list and the connection point change only
        /// when an equal delegate is found.
        /// </summary>
        public void remove_OnFailedPrintingDocument(_IEModelViewControlEvents_OnFailedPrintingDocumentEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_aEventSinkHelpers != null)
                {
                    int nCount = m_aEventSinkHelpers.Count;
                    for (int i=0; i<nCount; ++i)
                    {
                        _IEModelViewControlEvents_SinkHelper SinkHelper = (_IEModelViewControlEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (SinkHelper.m_OnFailedPrintingDocumentDelegate != null && SinkHelper.m_OnFailedPrintingDocumentDelegate.Equals(Event))
                        {
                            // After RemoveAt, later entries shift down one index, which is why the
                            // loop does not continue past this point.
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                            if (nCount == 1)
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
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        #endregion

        #region _IEModelViewControlEvents_OnAnimationsChangedEventHandler Members
        /// <summary>
        /// Subscribes an animations-changed handler. The helper's cookie is set before the helper
        /// is listed, so every listed helper carries the cookie its removal needs.
        /// </summary>
        public void add_OnAnimationsChanged(_IEModelViewControlEvents_OnAnimationsChangedEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_ConnectionPoint == null)
                    Init();
                _IEModelViewControlEvents_SinkHelper SinkHelper = new _IEModelViewControlEvents_SinkHelper();
                int nCookie = 0;
                m_ConnectionPoint.Advise(SinkHelper, out nCookie);
                SinkHelper.m_dwCookie = nCookie;
                SinkHelper.m_OnAnimationsChangedDelegate = Event;
                m_aEventSinkHelpers.Add(SinkHelper);
            }
            finally
            {
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Removes the first helper whose animations-changed delegate equals Event. A multicast
        /// delegate matches only a delegate with the same invocation list.
        /// </summary>
        public void remove_OnAnimationsChanged(_IEModelViewControlEvents_OnAnimationsChangedEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_aEventSinkHelpers != null)
                {
                    int nCount = m_aEventSinkHelpers.Count;
                    for (int i=0; i<nCount; ++i)
                    {
                        _IEModelViewControlEvents_SinkHelper SinkHelper = (_IEModelViewControlEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (SinkHelper.m_OnAnimationsChangedDelegate != null && SinkHelper.m_OnAnimationsChangedDelegate.Equals(Event))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                            if (nCount == 1)
                            {
                                // Releasing here, inside the lock, means no add can see the
                                // released wrapper: m_ConnectionPoint is nulled before the lock is
                                // let go.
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
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        #endregion

        #region _IEModelViewControlEvents_OnComponentSelectionNotify2EventHandler Members
        /// <summary>
        /// The second selection event has its own slot, m_OnComponentSelectionNotify2Delegate,
        /// separate from the first selection event's slot.
        /// </summary>
        public void add_OnComponentSelectionNotify2(_IEModelViewControlEvents_OnComponentSelectionNotify2EventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_ConnectionPoint == null)
                    Init();
                _IEModelViewControlEvents_SinkHelper SinkHelper = new _IEModelViewControlEvents_SinkHelper();
                int nCookie = 0;
                m_ConnectionPoint.Advise(SinkHelper, out nCookie);
                SinkHelper.m_dwCookie = nCookie;
                SinkHelper.m_OnComponentSelectionNotify2Delegate = Event;
                m_aEventSinkHelpers.Add(SinkHelper);
            }
            finally
            {
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Matches only on m_OnComponentSelectionNotify2Delegate, so handlers added through
        /// add_OnComponentSelectionNotify are not found here even if the two delegates are equal.
        /// </summary>
        public void remove_OnComponentSelectionNotify2(_IEModelViewControlEvents_OnComponentSelectionNotify2EventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_aEventSinkHelpers != null)
                {
                    int nCount = m_aEventSinkHelpers.Count;
                    for (int i=0; i<nCount; ++i)
                    {
                        _IEModelViewControlEvents_SinkHelper SinkHelper = (_IEModelViewControlEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (SinkHelper.m_OnComponentSelectionNotify2Delegate != null && SinkHelper.m_OnComponentSelectionNotify2Delegate.Equals(Event))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                            if (nCount == 1)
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
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        #endregion

        #region _IEModelViewControlEvents_OnComponentMouseOverNotify2EventHandler Members
        /// <summary>
        /// Subscribes a handler for the second mouse-over event, stored in
        /// m_OnComponentMouseOverNotify2Delegate.
        /// </summary>
        public void add_OnComponentMouseOverNotify2(_IEModelViewControlEvents_OnComponentMouseOverNotify2EventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_ConnectionPoint == null)
                    Init();
                _IEModelViewControlEvents_SinkHelper SinkHelper = new _IEModelViewControlEvents_SinkHelper();
                int nCookie = 0;
                m_ConnectionPoint.Advise(SinkHelper, out nCookie);
                SinkHelper.m_dwCookie = nCookie;
                SinkHelper.m_OnComponentMouseOverNotify2Delegate = Event;
                m_aEventSinkHelpers.Add(SinkHelper);
            }
            finally
            {
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Counterpart of the accessor above. Like the first mouse-over remove, it reads only its
        /// own slot when deciding what matches.
        /// </summary>
        public void remove_OnComponentMouseOverNotify2(_IEModelViewControlEvents_OnComponentMouseOverNotify2EventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_aEventSinkHelpers != null)
                {
                    int nCount = m_aEventSinkHelpers.Count;
                    for (int i=0; i<nCount; ++i)
                    {
                        _IEModelViewControlEvents_SinkHelper SinkHelper = (_IEModelViewControlEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (SinkHelper.m_OnComponentMouseOverNotify2Delegate != null && SinkHelper.m_OnComponentMouseOverNotify2Delegate.Equals(Event))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            // Unadvise runs while the helper is already out of the list, so only
                            // the cookie carried on the local SinkHelper identifies the
                            // connection.
                            m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                            if (nCount == 1)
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
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        #endregion

        #region _IEModelViewControlEvents_OnStartedAnimationEventHandler Members
        /// <summary>
        /// Subscribes a started-animation handler through a new helper and its own advise
        /// connection.
        /// </summary>
        public void add_OnStartedAnimation(_IEModelViewControlEvents_OnStartedAnimationEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_ConnectionPoint == null)
                    Init();
                _IEModelViewControlEvents_SinkHelper SinkHelper = new _IEModelViewControlEvents_SinkHelper();
                int nCookie = 0;
                m_ConnectionPoint.Advise(SinkHelper, out nCookie);
                SinkHelper.m_dwCookie = nCookie;
                SinkHelper.m_OnStartedAnimationDelegate = Event;
                m_aEventSinkHelpers.Add(SinkHelper);
            }
            finally
            {
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Removes one started-animation subscription. When the list held only this helper, the
        /// connection point is released too.
        /// </summary>
        public void remove_OnStartedAnimation(_IEModelViewControlEvents_OnStartedAnimationEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_aEventSinkHelpers != null)
                {
                    int nCount = m_aEventSinkHelpers.Count;
                    for (int i=0; i<nCount; ++i)
                    {
                        _IEModelViewControlEvents_SinkHelper SinkHelper = (_IEModelViewControlEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (SinkHelper.m_OnStartedAnimationDelegate != null && SinkHelper.m_OnStartedAnimationDelegate.Equals(Event))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                            if (nCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // Example: with [startedAnim-helper, finishedAnim-helper],
                                // removing the started handler sees nCount 2, so only the first
                                // entry goes and the point stays for the remaining helper.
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
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        #endregion

        #region _IEModelViewControlEvents_OnFinishedAnimationEventHandler Members
        /// <summary>
        /// Subscribes a finished-animation handler. If Init or Advise throws, the finally still
        /// releases the lock and the exception reaches the caller.
        /// </summary>
        public void add_OnFinishedAnimation(_IEModelViewControlEvents_OnFinishedAnimationEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_ConnectionPoint == null)
                    Init();
                _IEModelViewControlEvents_SinkHelper SinkHelper = new _IEModelViewControlEvents_SinkHelper();
                int nCookie = 0;
                m_ConnectionPoint.Advise(SinkHelper, out nCookie);
                SinkHelper.m_dwCookie = nCookie;
                SinkHelper.m_OnFinishedAnimationDelegate = Event;
                m_aEventSinkHelpers.Add(SinkHelper);
            }
            finally
            {
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Removes the earliest helper whose finished-animation slot equals Event.
        /// </summary>
        public void remove_OnFinishedAnimation(_IEModelViewControlEvents_OnFinishedAnimationEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_aEventSinkHelpers != null)
                {
                    int nCount = m_aEventSinkHelpers.Count;
                    for (int i=0; i<nCount; ++i)
                    {
                        _IEModelViewControlEvents_SinkHelper SinkHelper = (_IEModelViewControlEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (SinkHelper.m_OnFinishedAnimationDelegate != null && SinkHelper.m_OnFinishedAnimationDelegate.Equals(Event))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                            if (nCount == 1)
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
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        #endregion

        #region _IEModelViewControlEvents_OnCameraChangeFinishedEventHandler Members
        /// <summary>
        /// Subscribes a camera-change-finished handler in m_OnCameraChangeFinishedDelegate.
        /// </summary>
        public void add_OnCameraChangeFinished(_IEModelViewControlEvents_OnCameraChangeFinishedEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_ConnectionPoint == null)
                    Init();
                _IEModelViewControlEvents_SinkHelper SinkHelper = new _IEModelViewControlEvents_SinkHelper();
                int nCookie = 0;
                m_ConnectionPoint.Advise(SinkHelper, out nCookie);
                SinkHelper.m_dwCookie = nCookie;
                SinkHelper.m_OnCameraChangeFinishedDelegate = Event;
                m_aEventSinkHelpers.Add(SinkHelper);
            }
            finally
            {
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Removes one camera-change-finished subscription. A list emptied of this helper also
        /// drops the connection point.
        /// </summary>
        public void remove_OnCameraChangeFinished(_IEModelViewControlEvents_OnCameraChangeFinishedEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_aEventSinkHelpers != null)
                {
                    int nCount = m_aEventSinkHelpers.Count;
                    for (int i=0; i<nCount; ++i)
                    {
                        _IEModelViewControlEvents_SinkHelper SinkHelper = (_IEModelViewControlEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (SinkHelper.m_OnCameraChangeFinishedDelegate != null && SinkHelper.m_OnCameraChangeFinishedDelegate.Equals(Event))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            // The cookie passed here is the one Advise returned when this helper
                            // was added, not the cookie of any other helper.
                            m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                            if (nCount == 1)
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
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        #endregion

        #region _IEModelViewControlEvents_OnNamedViewEventHandler Members
        /// <summary>
        /// Subscribes a named-view handler through its own helper and cookie.
        /// </summary>
        public void add_OnNamedView(_IEModelViewControlEvents_OnNamedViewEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_ConnectionPoint == null)
                    Init();
                _IEModelViewControlEvents_SinkHelper SinkHelper = new _IEModelViewControlEvents_SinkHelper();
                int nCookie = 0;
                m_ConnectionPoint.Advise(SinkHelper, out nCookie);
                SinkHelper.m_dwCookie = nCookie;
                SinkHelper.m_OnNamedViewDelegate = Event;
                m_aEventSinkHelpers.Add(SinkHelper);
            }
            finally
            {
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Removes the first matching named-view subscription. A null list or a missing match
        /// leaves every field as it was.
        /// </summary>
        public void remove_OnNamedView(_IEModelViewControlEvents_OnNamedViewEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_aEventSinkHelpers != null)
                {
                    int nCount = m_aEventSinkHelpers.Count;
                    for (int i=0; i<nCount; ++i)
                    {
                        _IEModelViewControlEvents_SinkHelper SinkHelper = (_IEModelViewControlEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (SinkHelper.m_OnNamedViewDelegate != null && SinkHelper.m_OnNamedViewDelegate.Equals(Event))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                            if (nCount == 1)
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
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        #endregion

        #region _IEModelViewControlEvents_OnPrevNextPlayStartEventHandler Members
        /// <summary>
        /// Subscribes a play-start handler in m_OnPrevNextPlayStartDelegate.
        /// </summary>
        public void add_OnPrevNextPlayStart(_IEModelViewControlEvents_OnPrevNextPlayStartEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_ConnectionPoint == null)
                    Init();
                _IEModelViewControlEvents_SinkHelper SinkHelper = new _IEModelViewControlEvents_SinkHelper();
                int nCookie = 0;
                m_ConnectionPoint.Advise(SinkHelper, out nCookie);
                SinkHelper.m_dwCookie = nCookie;
                SinkHelper.m_OnPrevNextPlayStartDelegate = Event;
                m_aEventSinkHelpers.Add(SinkHelper);
            }
            finally
            {
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Removes one play-start subscription, matched on the play-start slot only, so play-stop
        /// helpers for the same method are left alone.
        /// </summary>
        public void remove_OnPrevNextPlayStart(_IEModelViewControlEvents_OnPrevNextPlayStartEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_aEventSinkHelpers != null)
                {
                    int nCount = m_aEventSinkHelpers.Count;
                    for (int i=0; i<nCount; ++i)
                    {
                        _IEModelViewControlEvents_SinkHelper SinkHelper = (_IEModelViewControlEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (SinkHelper.m_OnPrevNextPlayStartDelegate != null && SinkHelper.m_OnPrevNextPlayStartDelegate.Equals(Event))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                            if (nCount == 1)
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
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        #endregion

        #region _IEModelViewControlEvents_OnPrevNextPlayStopEventHandler Members
        /// <summary>
        /// Subscribes a play-stop handler. Like every add, it either runs Init under the lock or
        /// reuses the connection point already found.
        /// </summary>
        public void add_OnPrevNextPlayStop(_IEModelViewControlEvents_OnPrevNextPlayStopEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_ConnectionPoint == null)
                    Init();
                _IEModelViewControlEvents_SinkHelper SinkHelper = new _IEModelViewControlEvents_SinkHelper();
                int nCookie = 0;
                m_ConnectionPoint.Advise(SinkHelper, out nCookie);
                SinkHelper.m_dwCookie = nCookie;
                SinkHelper.m_OnPrevNextPlayStopDelegate = Event;
                m_aEventSinkHelpers.Add(SinkHelper);
            }
            finally
            {
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Removes the earliest play-stop helper equal to Event. A list that becomes empty also
        /// ends the connection point reference and resets the provider to its state before the
        /// first add.
        /// </summary>
        public void remove_OnPrevNextPlayStop(_IEModelViewControlEvents_OnPrevNextPlayStopEventHandler Event)
        {
            bool __lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref __lockTaken);
                if (m_aEventSinkHelpers != null)
                {
                    int nCount = m_aEventSinkHelpers.Count;
                    for (int i=0; i<nCount; ++i)
                    {
                        _IEModelViewControlEvents_SinkHelper SinkHelper = (_IEModelViewControlEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (SinkHelper.m_OnPrevNextPlayStopDelegate != null && SinkHelper.m_OnPrevNextPlayStopDelegate.Equals(Event))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                            if (nCount == 1)
                            {
                                // After this release, m_ConnectionPoint must not be used again
                                // until Init assigns a new one, which is why it is nulled
                                // immediately.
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
                // Mirrors every other accessor: the lock is exited only if Enter reported that it
                // was taken.
                if (__lockTaken)
                    System.Threading.Monitor.Exit(this);
            }
        }
        #endregion
    }
}
