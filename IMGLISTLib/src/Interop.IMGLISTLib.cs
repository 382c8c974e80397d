using System;
using System.Runtime.InteropServices;
using System.Collections;

namespace IMGLISTLib
{
    // Summary:
    //     This class contains the implementation of the members of event interface DImgListEvents.
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _DImgListEvents_SinkHelper : _DImgListEvents
    {
        /// <summary>
        /// Each helper is advised as its own sink and serves one subscription, so only one of these
        /// delegate fields is ever set on it. The control still calls every method of the interface
        /// on every advised sink, and the null checks below make a helper ignore the events it was
        /// not made for.
        /// </summary>
        public _DImgListEvents_CellGlyphHitEventHandler m_CellGlyphHitDelegate;
        public _DImgListEvents_CellLocalDropTargetEventHandler m_CellLocalDropTargetDelegate;
        public _DImgListEvents_CellLMouseDownEventHandler m_CellLMouseDownDelegate;
        public _DImgListEvents_DragFileEventHandler m_DragFileDelegate;
        public _DImgListEvents_ScrollTrackEventHandler m_ScrollTrackDelegate;
        public _DImgListEvents_DropFileEventHandler m_DropFileDelegate;
        public _DImgListEvents_CellFilenameRequestEventHandler m_CellFilenameRequestDelegate;
        public _DImgListEvents_CellRMouseUpEventHandler m_CellRMouseUpDelegate;
        public _DImgListEvents_CellLMouseUpEventHandler m_CellLMouseUpDelegate;
        public _DImgListEvents_CellLMouseDblClkEventHandler m_CellLMouseDblClkDelegate;
        public _DImgListEvents_SelectionChangedEventHandler m_SelectionChangedDelegate;
        public _DImgListEvents_CellRequestEventHandler m_CellRequestDelegate;
        /// <summary>
        /// Cookie that Advise returned for this helper. Unadvise needs the same value to detach
        /// exactly this sink and no other.
        /// </summary>
        public int m_dwCookie;

        // Summary:
        //     This method implements the OnCellGlyphHit event for event interface DImgListEvents.
        //
        // Parameters:
        //   cell:
        //
        //   position:
        //
        //   userData:
        public void CellGlyphHit(short cell, short position, int userData)
        {
            // This is null unless the helper was created by add_CellGlyphHit, so on every other
            // helper the event is dropped here.
            if (m_CellGlyphHitDelegate != null)
            {
                ((m_CellGlyphHitDelegate))(cell, position, userData);
            }
        }

        //
        // Summary:
        //     This method implements the OnCellLocalDropTarget event for event interface
        //     DImgListEvents.
        //
        // Parameters:
        //   cell:
        public void CellLocalDropTarget(short cell)
        {
            // This is set only on helpers created by add_CellLocalDropTarget. The control's call
            // is forwarded on that helper and ignored on all others.
            if (m_CellLocalDropTargetDelegate != null)
            {
                ((m_CellLocalDropTargetDelegate))(cell);
            }
        }

        // Summary:
        //     This method implements the OnCellLMouseDown event for event interface DImgListEvents.
        //
        // Parameters:
        //   cell:
        //
        //   flags:
        public void CellLMouseDown(short cell, short flags)
        {
            // This is non-null only for a helper made by add_CellLMouseDown. The cell and flags are
            // passed through unchanged.
            if (m_CellLMouseDownDelegate != null)
            {
                ((m_CellLMouseDownDelegate))(cell, flags);
            }
        }

        //
        // Summary:
        //     This method implements the OnDragFile event for event interface DImgListEvents.
        //
        // Parameters:
        //   srcPath:
        //
        //   mode:
        public void DragFile(string srcPath, short mode)
        {
            // This is set only by add_DragFile. srcPath is handed on exactly as received from the
            // control, including a null string.
            if (m_DragFileDelegate != null)
            {
                ((m_DragFileDelegate))(srcPath, mode);
            }
        }

        //
        // Summary:
        //     This method implements the OnScrollTrack event for event interface DImgListEvents.
        //
        // Parameters:
        //   cell:
        public void ScrollTrack(short cell)
        {
            // This is set only by add_ScrollTrack. The track position is passed through without
            // range checks.
            if (m_ScrollTrackDelegate != null)
            {
                ((m_ScrollTrackDelegate))(cell);
            }
        }

        // Summary:
        //     This method implements the OnDropFile event for event interface DImgListEvents.
        //
        // Parameters:
        //   cell:
        //
        //   filename:
        //
        //   mode:
        public void DropFile(short cell, string filename, short mode)
        {
            // This is set only by add_DropFile. All three arguments reach the handler unchanged.
            if (m_DropFileDelegate != null)
            {
                ((m_DropFileDelegate))(cell, filename, mode);
            }
        }

        // Summary:
        //     This method implements the OnCellFilenameRequest event for event interface
        //     DImgListEvents.
        //
        // Parameters:
        //   cell:
        public void CellFilenameRequest(short cell)
        {
            // This is set only by add_CellFilenameRequest. Other helpers receive the same call and
            // do nothing.
            if (m_CellFilenameRequestDelegate != null)
            {
                ((m_CellFilenameRequestDelegate))(cell);
            }
        }

        // Summary:
        //     This method implements the OnCellRMouseUp event for event interface DImgListEvents.
        //
        // Parameters:
        //   cell:
        //
        //   flags:
        public void CellRMouseUp(short cell, short flags)
        {
            // This is set only by add_CellRMouseUp.
            if (m_CellRMouseUpDelegate != null)
            {
                ((m_CellRMouseUpDelegate))(cell, flags);
            }
        }

        // Summary:
        //     This method implements the OnCellLMouseUp event for event interface DImgListEvents.
        //
        // Parameters:
        //   cell:
        //
        //   flags:
        public void CellLMouseUp(short cell, short flags)
        {
            // This is set only by add_CellLMouseUp.
            if (m_CellLMouseUpDelegate != null)
            {
                ((m_CellLMouseUpDelegate))(cell, flags);
            }
        }

        // Summary:
        //     This method implements the OnCellLMouseDblClk event for event interface DImgListEvents.
        //
        // Parameters:
        //   cell:
        //
        //   flags:
        public void CellLMouseDblClk(short cell, short flags)
        {
            // This is set only by add_CellLMouseDblClk.
            if (m_CellLMouseDblClkDelegate != null)
            {
                ((m_CellLMouseDblClkDelegate))(cell, flags);
            }
        }

        //
        // Summary:
        //     This method implements the OnSelectionChanged event for event interface DImgListEvents.
        public void SelectionChanged()
        {
            // This is set only by add_SelectionChanged. The event carries no arguments, so the
            // handler learns only that the selection changed.
            if (m_SelectionChangedDelegate != null)
            {
                ((m_SelectionChangedDelegate))();
            }
        }

        //
        // Summary:
        //     This method implements the OnCellRequest event for event interface DImgListEvents.
        //
        // Parameters:
        //   cell:
        public void CellRequest(short cell)
        {
            // This is set only by add_CellRequest.
            if (m_CellRequestDelegate != null)
            {
                ((m_CellRequestDelegate))(cell);
            }
        }

        /// <summary>
        /// The constructor is internal, so helpers are built only inside this assembly. Every field
        /// starts empty, and the provider fills in the cookie and one delegate after Advise
        /// succeeds.
        /// </summary>
        internal _DImgListEvents_SinkHelper() 
        {
            m_dwCookie = 0;
            m_CellGlyphHitDelegate = null;
            m_CellLocalDropTargetDelegate = null;
            m_CellLMouseDownDelegate = null;
            m_DragFileDelegate = null;
            m_ScrollTrackDelegate = null;
            m_DropFileDelegate = null;
            m_CellFilenameRequestDelegate = null;
            m_CellRMouseUpDelegate = null;
            m_CellLMouseUpDelegate = null;
            m_CellLMouseDblClkDelegate = null;
            m_SelectionChangedDelegate = null;
            m_CellRequestDelegate = null;
        }
    }
    //
    // Summary:
    //     This class implements the COM connection point for interface DImgListEvents.
    internal sealed partial class _DImgListEvents_EventProvider : _DImgListEvents_Event, IDisposable
    {
        /// <summary>
        /// This is set once in the constructor and kept for the provider's lifetime, so Init can
        /// look the connection point up again after the last handler has been removed.
        /// </summary>
        private UCOMIConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// This list is shared by all twelve events and holds every helper currently advised. It is
        /// null until the first add and null again after the last removal.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// A null value means no connection. Each add method tests it to decide whether Init must
        /// run first.
        /// </summary>
        private UCOMIConnectionPoint m_ConnectionPoint;

        // Summary:
        //     Intializes a new instance of the class _DImgListEvents_EventProvider.
        //
        // Parameters:
        //   container:
        //     The IConnectionPoint container for which we provide the implementation.
        public _DImgListEvents_EventProvider(System.Object container)
        {
            // The cast throws InvalidCastException here, at construction, if the object does not
            // implement the container interface. The connection point itself is not looked up
            // until a handler is first added.
            m_ConnectionPointContainer = (UCOMIConnectionPointContainer)container;
        }

        // Summary:
        //     Initializes the connection point and the event sink helpers.
        private void Init()
        {
            UCOMIConnectionPoint connectionPoint = null;
            // The GUID built from these bytes must equal the interface ID of the event source the
            // control exposes, because FindConnectionPoint looks the connection point up by it.
            System.Guid eventsGuid = new System.Guid(new byte[]
			{
				136, 5, 211, 118, 239, 100, 213, 17, 168, 86, 
				0, 16, 181, 0, 113, 125
			});
            // If the container has no connection point for that ID, this throws a COM exception.
            // In that case neither field below is set, and the calling add method's finally block
            // still releases the lock.
            m_ConnectionPointContainer.FindConnectionPoint(ref eventsGuid, out connectionPoint);
            m_ConnectionPoint = connectionPoint;
            // Init creates a fresh list every time it runs, so nothing from before a full release
            // is carried over.
            m_aEventSinkHelpers = new ArrayList();
        }
        //
        // Summary:
        //     This method implements the CellGlyphHit event of source interface DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void add_CellGlyphHit(_DImgListEvents_CellGlyphHitEventHandler handler)
        {
            // Every add and remove method locks on the provider itself, so the list and the
            // connection point are changed by one caller at a time. Event delivery does not take
            // this lock; the sink methods run outside it.
            System.Threading.Monitor.Enter(this);
            try
            {
                // Connection happens lazily: on the first subscription to any event, or on the
                // first one after all handlers were removed.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _DImgListEvents_SinkHelper _SinkHelper = new _DImgListEvents_SinkHelper();
                int dwCookie = 0;
                // If Advise throws, the helper is never added to the list, so there is nothing
                // left to remove later.
                m_ConnectionPoint.Advise(_SinkHelper, out dwCookie);
                _SinkHelper.m_dwCookie = dwCookie;
                // Only the CellGlyphHit field is set, so this helper forwards that event and
                // nothing else.
                _SinkHelper.m_CellGlyphHitDelegate = handler;
                m_aEventSinkHelpers.Add(_SinkHelper);
            }
            finally
            {
                // The lock is released in finally so an exception from Init or Advise cannot leave
                // the provider locked.
                System.Threading.Monitor.Exit(this);
            }
        }

        //
        // Summary:
        //     This method implements the CellGlyphHit event of source interface DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void remove_CellGlyphHit(_DImgListEvents_CellGlyphHitEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // The count is taken before any removal. Example: with 3 helpers, nSinkHelpers is
                // 3, and after RemoveAt the list holds 2. The loop breaks at once, so the old
                // bound is never used to index the shorter list.
                int nSinkHelpers = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; i < nSinkHelpers; i++)
                {
                    _DImgListEvents_SinkHelper helper = (_DImgListEvents_SinkHelper)m_aEventSinkHelpers[i];
                    // Delegate.Equals compares target and method, so a new delegate built from the
                    // same object and method matches the one that was added. Only the first match
                    // is removed, so a handler added twice needs two removals. If nothing matches,
                    // the method returns with no change.
                    if ((helper.m_CellGlyphHitDelegate != null) && (helper.m_CellGlyphHitDelegate.Equals(handler)))
                    {
                        // The helper leaves the list before Unadvise runs. If Unadvise throws, the
                        // helper is already gone from the list.
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        // A count of 1 before removal means the list is now empty for all events,
                        // not only this one. Example: with one CellGlyphHit and one DragFile
                        // handler, removing CellGlyphHit sees nSinkHelpers as 2, so the connection
                        // point is kept.
                        if (nSinkHelpers == 1) // Was this the last handler?
                        {
                            // This releases the runtime callable wrapper's reference to the
                            // connection point. Nulling both fields makes the next add call Init
                            // again.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        //
        // Summary:
        //     This method implements the CellLocalDropTarget event of source interface DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void add_CellLocalDropTarget(_DImgListEvents_CellLocalDropTargetEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _DImgListEvents_SinkHelper _SinkHelper = new _DImgListEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(_SinkHelper, out dwCookie);
                _SinkHelper.m_dwCookie = dwCookie;
                // Only the CellLocalDropTarget field is set. Locking, lazy Init and the order of
                // Advise before storing the cookie follow add_CellGlyphHit.
                _SinkHelper.m_CellLocalDropTargetDelegate = handler;
                m_aEventSinkHelpers.Add(_SinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        //
        // Summary:
        //     This method implements the CellLocalDropTarget event of source interface DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void remove_CellLocalDropTarget(_DImgListEvents_CellLocalDropTargetEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int nSinkHelpers = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; i < nSinkHelpers; i++)
                {
                    _DImgListEvents_SinkHelper helper = (_DImgListEvents_SinkHelper)m_aEventSinkHelpers[i];
                    // Only helpers made for CellLocalDropTarget can match, and only the first
                    // equal delegate is removed.
                    if ((helper.m_CellLocalDropTargetDelegate != null) && (helper.m_CellLocalDropTargetDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        // The connection point is released only when this was the last helper of
                        // any event kind.
                        if (nSinkHelpers == 1) // Was this the last handler?
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        //
        // Summary:
        //     This method implements the CellLMouseDown event of source interface DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void add_CellLMouseDown(_DImgListEvents_CellLMouseDownEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _DImgListEvents_SinkHelper _SinkHelper = new _DImgListEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(_SinkHelper, out dwCookie);
                _SinkHelper.m_dwCookie = dwCookie;
                // Only the CellLMouseDown field is set on this helper.
                _SinkHelper.m_CellLMouseDownDelegate = handler;
                m_aEventSinkHelpers.Add(_SinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        //
        // Summary:
        //     This method implements the CellLMouseDown event of source interface DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void remove_CellLMouseDown(_DImgListEvents_CellLMouseDownEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int nSinkHelpers = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; i < nSinkHelpers; i++)
                {
                    _DImgListEvents_SinkHelper helper = (_DImgListEvents_SinkHelper)m_aEventSinkHelpers[i];
                    // Matching uses Delegate.Equals against helpers made for CellLMouseDown, and
                    // only the first match is removed.
                    if ((helper.m_CellLMouseDownDelegate != null) && (helper.m_CellLMouseDownDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (nSinkHelpers == 1) // Was this the last handler?
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        //
        // Summary:
        //     This method implements the DragFile event of source interface DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void add_DragFile(_DImgListEvents_DragFileEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _DImgListEvents_SinkHelper _SinkHelper = new _DImgListEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(_SinkHelper, out dwCookie);
                _SinkHelper.m_dwCookie = dwCookie;
                // Only the DragFile field is set on this helper.
                _SinkHelper.m_DragFileDelegate = handler;
                m_aEventSinkHelpers.Add(_SinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        //
        // Summary:
        //     This method implements the DragFile event of source interface DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void remove_DragFile(_DImgListEvents_DragFileEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int nSinkHelpers = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; i < nSinkHelpers; i++)
                {
                    _DImgListEvents_SinkHelper helper = (_DImgListEvents_SinkHelper)m_aEventSinkHelpers[i];
                    // Only DragFile helpers can match. An unknown handler leaves everything as it
                    // was.
                    if ((helper.m_DragFileDelegate != null) && (helper.m_DragFileDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (nSinkHelpers == 1) // Was this the last handler?
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        //
        // Summary:
        //     This method implements the ScrollTrack event of source interface DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void add_ScrollTrack(_DImgListEvents_ScrollTrackEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _DImgListEvents_SinkHelper _SinkHelper = new _DImgListEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(_SinkHelper, out dwCookie);
                _SinkHelper.m_dwCookie = dwCookie;
                // Only the ScrollTrack field is set on this helper.
                _SinkHelper.m_ScrollTrackDelegate = handler;
                m_aEventSinkHelpers.Add(_SinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        //
        // Summary:
        //     This method implements the ScrollTrack event of source interface DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void remove_ScrollTrack(_DImgListEvents_ScrollTrackEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int nSinkHelpers = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; i < nSinkHelpers; i++)
                {
                    _DImgListEvents_SinkHelper helper = (_DImgListEvents_SinkHelper)m_aEventSinkHelpers[i];
                    // Only ScrollTrack helpers can match, and the first equal one is removed.
                    if ((helper.m_ScrollTrackDelegate != null) && (helper.m_ScrollTrackDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (nSinkHelpers == 1) // Was this the last handler?
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        //
        // Summary:
        //     This method implements the DropFile event of source interface DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void add_DropFile(_DImgListEvents_DropFileEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _DImgListEvents_SinkHelper _SinkHelper = new _DImgListEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(_SinkHelper, out dwCookie);
                _SinkHelper.m_dwCookie = dwCookie;
                // Only the DropFile field is set on this helper.
                _SinkHelper.m_DropFileDelegate = handler;
                m_aEventSinkHelpers.Add(_SinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        //
        // Summary:
        //     This method implements the DropFile event of source interface DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void remove_DropFile(_DImgListEvents_DropFileEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int nSinkHelpers = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; i < nSinkHelpers; i++)
                {
                    _DImgListEvents_SinkHelper helper = (_DImgListEvents_SinkHelper)m_aEventSinkHelpers[i];
                    // Only DropFile helpers can match, and the first equal one is removed.
                    if ((helper.m_DropFileDelegate != null) && (helper.m_DropFileDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (nSinkHelpers == 1) // Was this the last handler?
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        //
        // Summary:
        //     This method implements the CellFilenameRequest event of source interface 
        //     DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void add_CellFilenameRequest(_DImgListEvents_CellFilenameRequestEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _DImgListEvents_SinkHelper _SinkHelper = new _DImgListEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(_SinkHelper, out dwCookie);
                _SinkHelper.m_dwCookie = dwCookie;
                // Only the CellFilenameRequest field is set on this helper.
                _SinkHelper.m_CellFilenameRequestDelegate = handler;
                m_aEventSinkHelpers.Add(_SinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        //
        // Summary:
        //     This method implements the CellFilenameRequest event of source interface DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void remove_CellFilenameRequest(_DImgListEvents_CellFilenameRequestEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int nSinkHelpers = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; i < nSinkHelpers; i++)
                {
                    _DImgListEvents_SinkHelper helper = (_DImgListEvents_SinkHelper)m_aEventSinkHelpers[i];
                    // Only CellFilenameRequest helpers can match, and the first equal one is
                    // removed.
                    if ((helper.m_CellFilenameRequestDelegate != null) && (helper.m_CellFilenameRequestDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (nSinkHelpers == 1) // Was this the last handler?
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        //
        // Summary:
        //     This method implements the CellRMouseUp event of source interface DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void add_CellRMouseUp(_DImgListEvents_CellRMouseUpEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _DImgListEvents_SinkHelper _SinkHelper = new _DImgListEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(_SinkHelper, out dwCookie);
                _SinkHelper.m_dwCookie = dwCookie;
                // Only the CellRMouseUp field is set on this helper.
                _SinkHelper.m_CellRMouseUpDelegate = handler;
                m_aEventSinkHelpers.Add(_SinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        //
        // Summary:
        //     This method implements the CellRMouseUp event of source interface DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void remove_CellRMouseUp(_DImgListEvents_CellRMouseUpEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int nSinkHelpers = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; i < nSinkHelpers; i++)
                {
                    _DImgListEvents_SinkHelper helper = (_DImgListEvents_SinkHelper)m_aEventSinkHelpers[i];
                    // Only CellRMouseUp helpers can match, and the first equal one is removed.
                    if ((helper.m_CellRMouseUpDelegate != null) && (helper.m_CellRMouseUpDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (nSinkHelpers == 1) // Was this the last handler?
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        //
        // Summary:
        //     This method implements the CellLMouseUp event of source interface DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void add_CellLMouseUp(_DImgListEvents_CellLMouseUpEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _DImgListEvents_SinkHelper _SinkHelper = new _DImgListEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(_SinkHelper, out dwCookie);
                _SinkHelper.m_dwCookie = dwCookie;
                // Only the CellLMouseUp field is set on this helper.
                _SinkHelper.m_CellLMouseUpDelegate = handler;
                m_aEventSinkHelpers.Add(_SinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        //
        // Summary:
        //     This method implements the CellLMouseUp event of source interface DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void remove_CellLMouseUp(_DImgListEvents_CellLMouseUpEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int nSinkHelpers = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; i < nSinkHelpers; i++)
                {
                    _DImgListEvents_SinkHelper helper = (_DImgListEvents_SinkHelper)m_aEventSinkHelpers[i];
                    // Only CellLMouseUp helpers can match, and the first equal one is removed.
                    if ((helper.m_CellLMouseUpDelegate != null) && (helper.m_CellLMouseUpDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (nSinkHelpers == 1) // Was this the last handler?
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        //
        // Summary:
        //     This method implements the CellLMouseDblClk event of source interface DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void add_CellLMouseDblClk(_DImgListEvents_CellLMouseDblClkEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _DImgListEvents_SinkHelper _SinkHelper = new _DImgListEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(_SinkHelper, out dwCookie);
                _SinkHelper.m_dwCookie = dwCookie;
                // Only the CellLMouseDblClk field is set on this helper.
                _SinkHelper.m_CellLMouseDblClkDelegate = handler;
                m_aEventSinkHelpers.Add(_SinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        //
        // Summary:
        //     This method implements the CellLMouseDblClk event of source interface DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void remove_CellLMouseDblClk(_DImgListEvents_CellLMouseDblClkEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int nSinkHelpers = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; i < nSinkHelpers; i++)
                {
                    _DImgListEvents_SinkHelper helper = (_DImgListEvents_SinkHelper)m_aEventSinkHelpers[i];
                    // Only CellLMouseDblClk helpers can match, and the first equal one is removed.
                    if ((helper.m_CellLMouseDblClkDelegate != null) && (helper.m_CellLMouseDblClkDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (nSinkHelpers == 1) // Was this the last handler?
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        //
        // Summary:
        //     This method implements the SelectionChanged event of source interface DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void add_SelectionChanged(_DImgListEvents_SelectionChangedEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _DImgListEvents_SinkHelper _SinkHelper = new _DImgListEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(_SinkHelper, out dwCookie);
                _SinkHelper.m_dwCookie = dwCookie;
                // Only the SelectionChanged field is set on this helper.
                _SinkHelper.m_SelectionChangedDelegate = handler;
                m_aEventSinkHelpers.Add(_SinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        //
        // Summary:
        //     This method implements the SelectionChanged event of source interface DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void remove_SelectionChanged(_DImgListEvents_SelectionChangedEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int nSinkHelpers = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; i < nSinkHelpers; i++)
                {
                    _DImgListEvents_SinkHelper helper = (_DImgListEvents_SinkHelper)m_aEventSinkHelpers[i];
                    // Only SelectionChanged helpers can match, and the first equal one is removed.
                    if ((helper.m_SelectionChangedDelegate != null) && (helper.m_SelectionChangedDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (nSinkHelpers == 1) // Was this the last handler?
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        //
        // Summary:
        //     This method implements the CellRequest event of source interface DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void add_CellRequest(_DImgListEvents_CellRequestEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _DImgListEvents_SinkHelper _SinkHelper = new _DImgListEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(_SinkHelper, out dwCookie);
                _SinkHelper.m_dwCookie = dwCookie;
                // Only the CellRequest field is set on this helper.
                _SinkHelper.m_CellRequestDelegate = handler;
                m_aEventSinkHelpers.Add(_SinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        //
        // Summary:
        //     This method implements the CellRequest event of source interface DImgListEvents.
        //
        // Parameters:
        //   handler:
        //     The event handler.
        public void remove_CellRequest(_DImgListEvents_CellRequestEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int nSinkHelpers = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; i < nSinkHelpers; i++)
                {
                    _DImgListEvents_SinkHelper helper = (_DImgListEvents_SinkHelper)m_aEventSinkHelpers[i];
                    // Only CellRequest helpers can match, and the first equal one is removed.
                    if ((helper.m_CellRequestDelegate != null) && (helper.m_CellRequestDelegate.Equals(handler)))
                    {
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        // The connection point is dropped only once the shared list has emptied.
                        // Any other event's handler keeps it alive.
                        if (nSinkHelpers == 1) // Was this the last handler?
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        // Summary:
        //     Releases the event provider and suppresses its finalization.
        public void Dispose()
        {
            // Dispose runs the finalizer's cleanup directly. SuppressFinalize then stops the
            // garbage collector from running that cleanup a second time.
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
}
