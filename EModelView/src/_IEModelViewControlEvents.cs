/*
 * Declares the control's outgoing event interface, one delegate for each of its events, and a
 * managed interface of add and remove methods that ComEventInterfaceAttribute ties to an event
 * provider. A caller gets the provider from that attribute and constructs it with the control
 * object. The tests' fake control shows how adding works: each add advises a separate sink helper
 * on the connection point for this interface's IID, and the helper's m_dwCookie holds the cookie
 * that Advise returned. Disconnect walks those same helpers, using each stored cookie to unadvise
 * it. Disconnect then drops the connection point and the helper list together.
 */
using System;
using System.Runtime.InteropServices;

namespace EModelView
{
    /// <summary>
    /// The control's outgoing event interface. A connection point for this IID receives sinks that
    /// implement it, and the control calls these methods on every advised sink.
    /// </summary>
    [Guid("F0B6FF44-A311-419B-922E-009B1258BB34")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _IEModelViewControlEvents
    {
        /// <summary>
        /// Because the interface is IDispatch-only, the control reaches these methods through
        /// IDispatch.Invoke rather than through a vtable.
        /// </summary>
        void OnComponentSelectionNotify(string a, int b, int c);
        void OnComponentMouseOverNotify(string a, int b, int c);
        /// <summary>
        /// The tests show this file name reaching the handler as given: a sink called with "a.dwg"
        /// delivers "a.dwg".
        /// </summary>
        void OnFinishedLoadingDocument(string fileName);
        void OnFinishedSavingDocument();
        /// <summary>
        /// A failed load carries a numeric code and a message as well as the file name.
        /// </summary>
        void OnFailedLoadingDocument(string fileName, int errorCode, string errorString);
        void OnFailedSavingDocument(string a, int b, string c);
        void OnFinishedPrintingDocument(string printJobName);
        void OnFailedPrintingDocument(string printJobName);
        void OnAnimationsChanged();
        /// <summary>
        /// These two "2" events take an extra string ahead of the two ints that the first forms
        /// carry.
        /// </summary>
        void OnComponentSelectionNotify2(string a, string b, int c, int d);
        void OnComponentMouseOverNotify2(string a, string b, int c, int d);
        void OnStartedAnimation();
        void OnFinishedAnimation();
        void OnCameraChangeFinished();
        void OnNamedView(int a);
        void OnPrevNextPlayStart();
        void OnPrevNextPlayStop();
    }

    /// <summary>
    /// Each delegate has the same parameters as the interface method of the same name, so a handler
    /// receives exactly the arguments the control passed.
    /// </summary>
    public delegate void _IEModelViewControlEvents_OnComponentSelectionNotifyEventHandler(string a, int b, int c);
    public delegate void _IEModelViewControlEvents_OnComponentMouseOverNotifyEventHandler(string a, int b, int c);
    public delegate void _IEModelViewControlEvents_OnFinishedLoadingDocumentEventHandler(string fileName);
    public delegate void _IEModelViewControlEvents_OnFinishedSavingDocumentEventHandler();
    public delegate void _IEModelViewControlEvents_OnFailedLoadingDocumentEventHandler(string fileName, int errorCode, string errorString);
    public delegate void _IEModelViewControlEvents_OnFailedSavingDocumentEventHandler(string a, int b, string c);
    public delegate void _IEModelViewControlEvents_OnFinishedPrintingDocumentEventHandler(string printJobName);
    public delegate void _IEModelViewControlEvents_OnFailedPrintingDocumentEventHandler(string printJobName);
    public delegate void _IEModelViewControlEvents_OnAnimationsChangedEventHandler();
    public delegate void _IEModelViewControlEvents_OnComponentSelectionNotify2EventHandler(string a, string b, int c, int d);
    public delegate void _IEModelViewControlEvents_OnComponentMouseOverNotify2EventHandler(string a, string b, int c, int d);
    public delegate void _IEModelViewControlEvents_OnStartedAnimationEventHandler();
    public delegate void _IEModelViewControlEvents_OnFinishedAnimationEventHandler();
    public delegate void _IEModelViewControlEvents_OnCameraChangeFinishedEventHandler();
    public delegate void _IEModelViewControlEvents_OnNamedViewEventHandler(int a);
    public delegate void _IEModelViewControlEvents_OnPrevNextPlayStartEventHandler();
    public delegate void _IEModelViewControlEvents_OnPrevNextPlayStopEventHandler();

    /// <summary>
    /// The managed face of the event interface: one add/remove pair per event. The attribute names
    /// the provider that implements it for a control object, which is how a caller finds it.
    /// </summary>
    [ComEventInterface(typeof(_IEModelViewControlEvents), typeof(_IEModelViewControlEvents_EventProvider))]
    public interface _IEModelViewControlEvents_Event
    {
        /// <summary>
        /// Each add is paired with a remove for the same delegate type. The tests show that once a
        /// handler is removed, calls no longer reach it, while other handlers for the same event
        /// keep receiving calls.
        /// </summary>
        void add_OnComponentSelectionNotify(_IEModelViewControlEvents_OnComponentSelectionNotifyEventHandler Event);
        void remove_OnComponentSelectionNotify(_IEModelViewControlEvents_OnComponentSelectionNotifyEventHandler Event);
        void add_OnComponentMouseOverNotify(_IEModelViewControlEvents_OnComponentMouseOverNotifyEventHandler Event);
        void remove_OnComponentMouseOverNotify(_IEModelViewControlEvents_OnComponentMouseOverNotifyEventHandler Event);
        void add_OnFinishedLoadingDocument(_IEModelViewControlEvents_OnFinishedLoadingDocumentEventHandler Event);
        void remove_OnFinishedLoadingDocument(_IEModelViewControlEvents_OnFinishedLoadingDocumentEventHandler Event);
        void add_OnFinishedSavingDocument(_IEModelViewControlEvents_OnFinishedSavingDocumentEventHandler Event);
        void remove_OnFinishedSavingDocument(_IEModelViewControlEvents_OnFinishedSavingDocumentEventHandler Event);
        void add_OnFailedLoadingDocument(_IEModelViewControlEvents_OnFailedLoadingDocumentEventHandler Event);
        void remove_OnFailedLoadingDocument(_IEModelViewControlEvents_OnFailedLoadingDocumentEventHandler Event);
        void add_OnFailedSavingDocument(_IEModelViewControlEvents_OnFailedSavingDocumentEventHandler Event);
        void remove_OnFailedSavingDocument(_IEModelViewControlEvents_OnFailedSavingDocumentEventHandler Event);
        void add_OnFinishedPrintingDocument(_IEModelViewControlEvents_OnFinishedPrintingDocumentEventHandler Event);
        void remove_OnFinishedPrintingDocument(_IEModelViewControlEvents_OnFinishedPrintingDocumentEventHandler Event);
        void add_OnFailedPrintingDocument(_IEModelViewControlEvents_OnFailedPrintingDocumentEventHandler Event);
        void remove_OnFailedPrintingDocument(_IEModelViewControlEvents_OnFailedPrintingDocumentEventHandler Event);
        void add_OnAnimationsChanged(_IEModelViewControlEvents_OnAnimationsChangedEventHandler Event);
        void remove_OnAnimationsChanged(_IEModelViewControlEvents_OnAnimationsChangedEventHandler Event);
        void add_OnComponentSelectionNotify2(_IEModelViewControlEvents_OnComponentSelectionNotify2EventHandler Event);
        void remove_OnComponentSelectionNotify2(_IEModelViewControlEvents_OnComponentSelectionNotify2EventHandler Event);
        void add_OnComponentMouseOverNotify2(_IEModelViewControlEvents_OnComponentMouseOverNotify2EventHandler Event);
        void remove_OnComponentMouseOverNotify2(_IEModelViewControlEvents_OnComponentMouseOverNotify2EventHandler Event);
        void add_OnStartedAnimation(_IEModelViewControlEvents_OnStartedAnimationEventHandler Event);
        void remove_OnStartedAnimation(_IEModelViewControlEvents_OnStartedAnimationEventHandler Event);
        void add_OnFinishedAnimation(_IEModelViewControlEvents_OnFinishedAnimationEventHandler Event);
        void remove_OnFinishedAnimation(_IEModelViewControlEvents_OnFinishedAnimationEventHandler Event);
        void add_OnCameraChangeFinished(_IEModelViewControlEvents_OnCameraChangeFinishedEventHandler Event);
        void remove_OnCameraChangeFinished(_IEModelViewControlEvents_OnCameraChangeFinishedEventHandler Event);
        void add_OnNamedView(_IEModelViewControlEvents_OnNamedViewEventHandler Event);
        void remove_OnNamedView(_IEModelViewControlEvents_OnNamedViewEventHandler Event);
        void add_OnPrevNextPlayStart(_IEModelViewControlEvents_OnPrevNextPlayStartEventHandler Event);
        void remove_OnPrevNextPlayStart(_IEModelViewControlEvents_OnPrevNextPlayStartEventHandler Event);
        void add_OnPrevNextPlayStop(_IEModelViewControlEvents_OnPrevNextPlayStopEventHandler Event);
        void remove_OnPrevNextPlayStop(_IEModelViewControlEvents_OnPrevNextPlayStopEventHandler Event);
    }

    sealed partial class _IEModelViewControlEvents_EventProvider
    {
        /// <summary>
        /// Tears down what the adds set up: every sink still in the list is unadvised, the
        /// connection point is released, and both fields are nulled so that a later add calls
        /// Init again. Called by Dispose.
        /// </summary>
        private void Disconnect()
        {
            // The lock is on the provider object itself, so teardown does not interleave with any
            // other code that locks the same instance.
            lock (this)
            {
                // A null connection point means nothing is connected, either because no handler
                // was ever added or because Disconnect already ran. A second call therefore does
                // nothing.
                if (m_ConnectionPoint != null)
                {
                    // Each helper's cookie is the value the connection point gave it on Advise, so
                    // unadvising with that cookie detaches exactly that sink.
                    foreach (_IEModelViewControlEvents_SinkHelper SinkHelper in m_aEventSinkHelpers)
                        m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                    // This releases the runtime-callable wrapper's reference to the connection
                    // point, so the control can free it without waiting for garbage collection.
                    Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    // The list is cleared together with the point, so a non-null connection point
                    // always comes with a list of helpers to walk.
                    m_aEventSinkHelpers = null;
                }
            }
        }
    }
}
