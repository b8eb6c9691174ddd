/*
 * Receives calls made through the _IEModelViewControlEvents interface and hands each one to a
 * managed delegate stored on the sink object. Code that creates the sink assigns the delegate
 * fields it wants. Each interface method checks only its own field and, when that field is set,
 * invokes it with the same arguments, so events with no delegate are dropped silently. The
 * m_dwCookie field sits beside the delegates, but no method shown here reads it.
 */
namespace EModelView
{
    using System.Runtime.InteropServices;

    // This file contains the managed/COM event bridging code for the IEModelViewControlEvents _IEModelViewControlEvents event interface.


    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _IEModelViewControlEvents_SinkHelper : _IEModelViewControlEvents
    {
        /// <summary>
        /// Set to zero by the constructor and never touched by the sink's own methods; because it
        /// is public, code holding the sink can store and read a value here.
        /// </summary>
        public int m_dwCookie;
        /// <summary>
        /// There is one public delegate field per event, and any of them may be null, which makes
        /// the matching interface method do nothing. These are ordinary delegates, so combining
        /// handlers with += on a field makes all of them run in order on each call.
        /// </summary>
        public _IEModelViewControlEvents_OnComponentSelectionNotifyEventHandler m_OnComponentSelectionNotifyDelegate;
        public _IEModelViewControlEvents_OnComponentMouseOverNotifyEventHandler m_OnComponentMouseOverNotifyDelegate;
        public _IEModelViewControlEvents_OnFinishedLoadingDocumentEventHandler m_OnFinishedLoadingDocumentDelegate;
        public _IEModelViewControlEvents_OnFinishedSavingDocumentEventHandler m_OnFinishedSavingDocumentDelegate;
        public _IEModelViewControlEvents_OnFailedLoadingDocumentEventHandler m_OnFailedLoadingDocumentDelegate;
        public _IEModelViewControlEvents_OnFailedSavingDocumentEventHandler m_OnFailedSavingDocumentDelegate;
        public _IEModelViewControlEvents_OnFinishedPrintingDocumentEventHandler m_OnFinishedPrintingDocumentDelegate;
        public _IEModelViewControlEvents_OnFailedPrintingDocumentEventHandler m_OnFailedPrintingDocumentDelegate;
        public _IEModelViewControlEvents_OnAnimationsChangedEventHandler m_OnAnimationsChangedDelegate;
        public _IEModelViewControlEvents_OnComponentSelectionNotify2EventHandler m_OnComponentSelectionNotify2Delegate;
        public _IEModelViewControlEvents_OnComponentMouseOverNotify2EventHandler m_OnComponentMouseOverNotify2Delegate;
        public _IEModelViewControlEvents_OnStartedAnimationEventHandler m_OnStartedAnimationDelegate;
        public _IEModelViewControlEvents_OnFinishedAnimationEventHandler m_OnFinishedAnimationDelegate;
        public _IEModelViewControlEvents_OnCameraChangeFinishedEventHandler m_OnCameraChangeFinishedDelegate;
        public _IEModelViewControlEvents_OnNamedViewEventHandler m_OnNamedViewDelegate;
        public _IEModelViewControlEvents_OnPrevNextPlayStartEventHandler m_OnPrevNextPlayStartDelegate;
        public _IEModelViewControlEvents_OnPrevNextPlayStopEventHandler m_OnPrevNextPlayStopDelegate;

        /// <summary>
        /// Being internal, a sink can only be created from code in the same assembly. Each field
        /// gets the value it would have by default anyway, so a new sink forwards nothing until a
        /// delegate is assigned.
        /// </summary>
        internal _IEModelViewControlEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_OnComponentSelectionNotifyDelegate = null;
            this.m_OnComponentMouseOverNotifyDelegate = null;
            this.m_OnFinishedLoadingDocumentDelegate = null;
            this.m_OnFinishedSavingDocumentDelegate = null;
            this.m_OnFailedLoadingDocumentDelegate = null;
            this.m_OnFailedSavingDocumentDelegate = null;
            this.m_OnFinishedPrintingDocumentDelegate = null;
            this.m_OnFailedPrintingDocumentDelegate = null;
            this.m_OnAnimationsChangedDelegate = null;
            this.m_OnComponentSelectionNotify2Delegate = null;
            this.m_OnComponentMouseOverNotify2Delegate = null;
            this.m_OnStartedAnimationDelegate = null;
            this.m_OnFinishedAnimationDelegate = null;
            this.m_OnCameraChangeFinishedDelegate = null;
            this.m_OnNamedViewDelegate = null;
            this.m_OnPrevNextPlayStartDelegate = null;
            this.m_OnPrevNextPlayStopDelegate = null;
        }

        /// <summary>
        /// The three arguments reach the delegate unchanged and in the same order; the sink neither
        /// checks nor converts them. If a handler throws, the exception leaves this method and goes
        /// to its caller.
        /// </summary>
        public void OnComponentSelectionNotify(string a, int b, int c)
        {
            if (this.m_OnComponentSelectionNotifyDelegate != null)
            {
                this.m_OnComponentSelectionNotifyDelegate(a, b, c);
            }
        }

        public void OnComponentMouseOverNotify(string a, int b, int c)
        {
            if (this.m_OnComponentMouseOverNotifyDelegate != null)
            {
                this.m_OnComponentMouseOverNotifyDelegate(a, b, c);
            }
        }

        /// <summary>
        /// fileName is forwarded exactly as received, null included.
        /// </summary>
        public void OnFinishedLoadingDocument(string fileName)
        {
            if (this.m_OnFinishedLoadingDocumentDelegate != null)
            {
                this.m_OnFinishedLoadingDocumentDelegate(fileName);
            }
        }

        /// <summary>
        /// Events without arguments only signal that something happened; the handler receives no
        /// other data from the sink.
        /// </summary>
        public void OnFinishedSavingDocument()
        {
            if (this.m_OnFinishedSavingDocumentDelegate != null)
            {
                this.m_OnFinishedSavingDocumentDelegate();
            }
        }

        /// <summary>
        /// A handler gets the file name, the numeric code and its text together in one call; the
        /// sink does not interpret errorCode.
        /// </summary>
        public void OnFailedLoadingDocument(string fileName, int errorCode, string errorString)
        {
            if (this.m_OnFailedLoadingDocumentDelegate != null)
            {
                this.m_OnFailedLoadingDocumentDelegate(fileName, errorCode, errorString);
            }
        }

        /// <summary>
        /// Same string, int, string shape as OnFailedLoadingDocument but routed to a separate
        /// field, so a handler assigned for a failed load is not called for a failed save.
        /// </summary>
        public void OnFailedSavingDocument(string a, int b, string c)
        {
            if (this.m_OnFailedSavingDocumentDelegate != null)
            {
                this.m_OnFailedSavingDocumentDelegate(a, b, c);
            }
        }

        public void OnFinishedPrintingDocument(string printJobName)
        {
            if (this.m_OnFinishedPrintingDocumentDelegate != null)
            {
                this.m_OnFinishedPrintingDocumentDelegate(printJobName);
            }
        }

        /// <summary>
        /// Finished and failed printing share the single-string shape but use separate fields; a
        /// subscriber learns the outcome only from which delegate runs.
        /// </summary>
        public void OnFailedPrintingDocument(string printJobName)
        {
            if (this.m_OnFailedPrintingDocumentDelegate != null)
            {
                this.m_OnFailedPrintingDocumentDelegate(printJobName);
            }
        }

        public void OnAnimationsChanged()
        {
            if (this.m_OnAnimationsChangedDelegate != null)
            {
                this.m_OnAnimationsChangedDelegate();
            }
        }

        /// <summary>
        /// The 2 variant carries two strings and two ints, unlike the three-argument
        /// OnComponentSelectionNotify. It also has its own field, so assigning one delegate does
        /// not deliver the other event.
        /// </summary>
        public void OnComponentSelectionNotify2(string a, string b, int c, int d)
        {
            if (this.m_OnComponentSelectionNotify2Delegate != null)
            {
                this.m_OnComponentSelectionNotify2Delegate(a, b, c, d);
            }
        }

        /// <summary>
        /// Same four-argument shape as OnComponentSelectionNotify2, with its own field.
        /// </summary>
        public void OnComponentMouseOverNotify2(string a, string b, int c, int d)
        {
            if (this.m_OnComponentMouseOverNotify2Delegate != null)
            {
                this.m_OnComponentMouseOverNotify2Delegate(a, b, c, d);
            }
        }

        /// <summary>
        /// The start and finish of an animation arrive on separate fields, so a handler that tracks
        /// both must be assigned to both.
        /// </summary>
        public void OnStartedAnimation()
        {
            if (this.m_OnStartedAnimationDelegate != null)
            {
                this.m_OnStartedAnimationDelegate();
            }
        }

        public void OnFinishedAnimation()
        {
            if (this.m_OnFinishedAnimationDelegate != null)
            {
                this.m_OnFinishedAnimationDelegate();
            }
        }

        public void OnCameraChangeFinished()
        {
            if (this.m_OnCameraChangeFinishedDelegate != null)
            {
                this.m_OnCameraChangeFinishedDelegate();
            }
        }

        /// <summary>
        /// The single int is passed on without any range check.
        /// </summary>
        public void OnNamedView(int a)
        {
            if (this.m_OnNamedViewDelegate != null)
            {
                this.m_OnNamedViewDelegate(a);
            }
        }

        /// <summary>
        /// Start and stop are independent fields, just like the animation pair above.
        /// </summary>
        public void OnPrevNextPlayStart()
        {
            if (this.m_OnPrevNextPlayStartDelegate != null)
            {
                this.m_OnPrevNextPlayStartDelegate();
            }
        }

        public void OnPrevNextPlayStop()
        {
            if (this.m_OnPrevNextPlayStopDelegate != null)
            {
                this.m_OnPrevNextPlayStopDelegate();
            }
        }
    }
}
