/*
 * Wraps a COM component for .NET callers. DPSyncClass and the _DDPSync dispatch interface declare
 * the same eight methods with matching DispIds, and the runtime forwards each extern call to the
 * COM object. Events flow the other way: _DDPSyncEvents_EventProvider finds a connection point on
 * the COM object, and each handler added to Notify gets its own _DDPSyncEvents_SinkHelper. That
 * helper is advised on the connection point and forwards the COM Notify callback to its delegate.
 * The provider locks on itself while adding or removing, looks up the connection point on the
 * first add, and releases it when the last sink is removed.
 */
namespace DPSYNCLib {
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using System;
    
    
    /// <summary>
    /// Its parameters match _DDPSyncEvents.Notify, so a sink helper can pass the callback's
    /// arguments straight through. ComVisible(false) keeps the delegate type itself out of COM.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DDPSyncEvents_NotifyEventHandler(short type, [MarshalAs(UnmanagedType.BStr)] string pSrc, [MarshalAs(UnmanagedType.BStr)] string pDest);
    
    [ComImport()]
    [Guid("4A937E46-AD1B-11D5-A856-0010B500717D")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FControl)]
    [ComSourceInterfaces("DPSYNCLib._DDPSyncEvents\0\0")]
    public partial class DPSyncClass : _DDPSync, DPSync, _DDPSyncEvents_Event {
        
        /// <summary>
        /// These methods have no managed body; the runtime routes each call to the COM object. Each
        /// DispId matches the one on the same method in _DDPSync.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        public virtual extern void SetSourcePath([MarshalAs(UnmanagedType.BStr)] string pPathname);
        
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        public virtual extern bool Replicate();
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        public virtual extern void SetTargetPath([MarshalAs(UnmanagedType.BStr)] string pPathname);
        
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        public virtual extern bool Synchronize(short flags);
        
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        public virtual extern void ChangeDestination([MarshalAs(UnmanagedType.BStr)] string NewDestPath);
        
        /// <summary>
        /// The date is passed as three separate shorts in month, day, year order, and callers must
        /// keep that order.
        /// </summary>
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        public virtual extern bool MaintainCache([MarshalAs(UnmanagedType.BStr)] string rootDirectory, [MarshalAs(UnmanagedType.BStr)] string extension, int maxSize, short month, short day, short year);
        
        /// <summary>
        /// The int comes back from the COM object unchanged.
        /// </summary>
        [DispId(7)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        public virtual extern int CheckCache([MarshalAs(UnmanagedType.BStr)] string rootDirectory, [MarshalAs(UnmanagedType.BStr)] string extension);
        
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        public virtual extern bool SetLogPath([MarshalAs(UnmanagedType.BStr)] string pPath);
    }
    
    /// <summary>
    /// Dispatch interface for the same methods and DispIds as DPSyncClass. It is marked hidden in
    /// the type library.
    /// </summary>
    [ComImport()]
    [Guid("4A937E44-AD1B-11D5-A856-0010B500717D")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface _DDPSync {
        
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void SetSourcePath([MarshalAs(UnmanagedType.BStr)] string pPathname);
        
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        bool Replicate();
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void SetTargetPath([MarshalAs(UnmanagedType.BStr)] string pPathname);
        
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        bool Synchronize(short flags);
        
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void ChangeDestination([MarshalAs(UnmanagedType.BStr)] string NewDestPath);
        
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        bool MaintainCache([MarshalAs(UnmanagedType.BStr)] string rootDirectory, [MarshalAs(UnmanagedType.BStr)] string extension, int maxSize, short month, short day, short year);
        
        [DispId(7)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        int CheckCache([MarshalAs(UnmanagedType.BStr)] string rootDirectory, [MarshalAs(UnmanagedType.BStr)] string extension);
        
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        bool SetLogPath([MarshalAs(UnmanagedType.BStr)] string pPath);
    }
    
    /// <summary>
    /// Outgoing interface: the COM object calls its Notify method on every sink advised on the
    /// connection point.
    /// </summary>
    [ComImport()]
    [Guid("4A937E45-AD1B-11D5-A856-0010B500717D")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface _DDPSyncEvents {
        
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void Notify(short type, [MarshalAs(UnmanagedType.BStr)] string pSrc, [MarshalAs(UnmanagedType.BStr)] string pDest);
    }
    
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _DDPSyncEvents_SinkHelper : _DDPSyncEvents {
        
        /// <summary>
        /// Handler that receives this sink's callbacks; it is set by the provider's add accessor
        /// after Advise succeeds.
        /// </summary>
        public _DDPSyncEvents_NotifyEventHandler m_NotifyDelegate;
        
        /// <summary>
        /// Cookie returned by Advise; remove passes it to Unadvise to detach exactly this sink.
        /// </summary>
        public int m_dwCookie;
        
        public void Notify(short type, string pSrc, string pDest) {
            // A callback that arrives before the delegate is assigned, or after it is cleared, is
            // dropped rather than invoking null.
            if ((this.m_NotifyDelegate != null)) {
                this.m_NotifyDelegate(type, pSrc, pDest);
            }
        }
        
        /// <summary>
        /// Internal, so sinks are created only inside this assembly, by the event provider.
        /// </summary>
        internal _DDPSyncEvents_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_NotifyDelegate = null;
        }
    }
    
    internal sealed partial class _DDPSyncEvents_EventProvider : _DDPSyncEvents_Event, System.IDisposable {
        
        /// <summary>
        /// Set once by the constructor and used by Init to look up the connection point.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// One sink per added handler. Null before the first add and again after the last sink is
        /// removed.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Null means not yet looked up or already released; the add accessor uses that to decide
        /// whether to call Init.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;
        
        private void Init() {
            System.Runtime.InteropServices.UCOMIConnectionPoint connectionPoint = null;
            // The identifier built from this byte table is the interface FindConnectionPoint is
            // asked for.
            System.Guid eventsGuid = new System.Guid(new byte[] {
                        69,
                        126,
                        147,
                        74,
                        27,
                        173,
                        213,
                        17,
                        168,
                        86,
                        0,
                        16,
                        181,
                        0,
                        113,
                        125});
            this.m_ConnectionPointContainer.FindConnectionPoint(ref eventsGuid, out connectionPoint);
            this.m_ConnectionPoint = connectionPoint;
            // Init replaces the list, which is why it runs only while the connection point is
            // null.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        public event _DDPSyncEvents_NotifyEventHandler Notify {
            add {
                System.Object syncRoot = this;
                // Locking on this serializes add and remove, so Init and the list changes are not
                // interleaved.
                System.Threading.Monitor.Enter(syncRoot);
                try {
                    if ((m_ConnectionPoint == null)) {
                        this.Init();
                    }
                    _DDPSyncEvents_SinkHelper sinkHelper = new _DDPSyncEvents_SinkHelper();
                    int cookie = 0;
                    // A separate sink is advised for each handler, so one COM callback reaches
                    // every added handler once.
                    m_ConnectionPoint.Advise(sinkHelper, out cookie);
                    sinkHelper.m_dwCookie = cookie;
                    sinkHelper.m_NotifyDelegate = value;
                    m_aEventSinkHelpers.Add(sinkHelper);
                }
                finally {
                    System.Threading.Monitor.Exit(syncRoot);
                }
            }
            remove {
                System.Object syncRoot = this;
                System.Threading.Monitor.Enter(syncRoot);
                try {
                    // If no handler was ever added, the list is null and count becomes zero, so
                    // the loop is skipped.
                    int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do  {
                            _DDPSyncEvents_SinkHelper sinkHelper = ((_DDPSyncEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            // Delegate Equals compares target and method, so the same handler
                            // passed twice matches. Only the first match is removed per call, so a
                            // handler added twice needs two removes.
                            if (((sinkHelper.m_NotifyDelegate != null) 
                                        && sinkHelper.m_NotifyDelegate.Equals(value))) {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // count is the size before removal. With more than one sink, the
                                // rest stay advised and the connection point is kept.
                                if ((count > 1)) {
                                    break;
                                }
                                // The removed sink was the last one, so the connection point is
                                // released and the list is cleared. The next add then calls Init
                                // again.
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
                finally {
                    System.Threading.Monitor.Exit(syncRoot);
                }
            }
        }
        
        /// <summary>
        /// The cast throws if the container object does not implement
        /// UCOMIConnectionPointContainer. No COM call is made until the first handler is added.
        /// </summary>
        public _DDPSyncEvents_EventProvider(object container) {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.UCOMIConnectionPointContainer)(container));
        }
        
        public void Dispose() {
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            // Finalization is suppressed so the garbage collector does not finalize this provider
            // again later.
            System.GC.SuppressFinalize(this);
        }
    }
}
