/*
 * Wraps a COM control in a managed host class, where each public method checks that the control's
 * interface was obtained and forwards the call unchanged. AttachInterfaces fetches that interface
 * into ocx. CreateSink then registers an AxDPSyncEventMulticaster on the control's event
 * connection point and keeps the cookie so DetachSink can disconnect it. When the control fires
 * Notify, the multicaster packs its three arguments into a _DDPSyncEvents_NotifyEvent. It hands
 * that to RaiseOnNotify, which raises the managed Notify event with the wrapper as sender.
 */
namespace AxDPSYNCLib {
    
    
    [System.Windows.Forms.AxHost.ClsidAttribute("{4a937e46-ad1b-11d5-a856-0010b500717d}")]
    [System.ComponentModel.DefaultEventAttribute("Notify")]
    [System.ComponentModel.DesignTimeVisibleAttribute(true)]
    public class AxDPSync : AxHosting.AxHost {
        
        /// <summary>
        /// Set only by AttachInterfaces and stays null if that cast fails, so every forwarding
        /// method then throws InvalidActiveXStateException instead of calling through.
        /// </summary>
        private DPSYNCLib._DDPSync ocx;
        
        private AxDPSyncEventMulticaster eventMulticaster;
        
        /// <summary>
        /// Holds the registration made in CreateSink, which DetachSink needs to disconnect the
        /// multicaster again.
        /// </summary>
        private AxHosting.AxHost.ConnectionPointCookie cookie;
        
        /// <summary>
        /// Passes the same class id as the Clsid attribute above, written without braces.
        /// </summary>
        public AxDPSync() : 
                base("4a937e46-ad1b-11d5-a856-0010b500717d") {
        }
        
        public event _DDPSyncEvents_NotifyEventHandler Notify;
        
        public virtual bool SetLogPath(string pPath) {
            if (ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetLogPath", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.SetLogPath(pPath);
        }
        
        public virtual int CheckCache(string rootDirectory, string extension) {
            if (ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CheckCache", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.CheckCache(rootDirectory, extension);
        }
        
        /// <summary>
        /// Month, day and year reach the control as separate shorts, with no range or date checks
        /// on this side.
        /// </summary>
        public virtual bool MaintainCache(string rootDirectory, string extension, int maxSize, short month, 
                short day, short year) {
            if (ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MaintainCache", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.MaintainCache(rootDirectory, extension, maxSize, month, day, year);
        }
        
        public virtual void ChangeDestination(string newDestPath) {
            if (ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ChangeDestination", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.ChangeDestination(newDestPath);
        }
        
        /// <summary>
        /// The flags value is forwarded as-is, and nothing here validates or interprets it.
        /// </summary>
        public virtual bool Synchronize(short flags) {
            if (ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Synchronize", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.Synchronize(flags);
        }
        
        public virtual void SetTargetPath(string pPathname) {
            if (ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetTargetPath", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.SetTargetPath(pPathname);
        }
        
        public virtual bool Replicate() {
            if (ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Replicate", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.Replicate();
        }
        
        public virtual void SetSourcePath(string pPathname) {
            if (ocx == null) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetSourcePath", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.SetSourcePath(pPathname);
        }
        
        protected override void CreateSink() {
            try {
                this.eventMulticaster = new AxDPSyncEventMulticaster(this);
                // Relies on ocx already being set by AttachInterfaces; if this throws, the
                // exception is caught, cookie stays null and Notify is never raised.
                this.cookie = new AxHosting.AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(DPSYNCLib._DDPSyncEvents));
            }
            catch (System.Exception ) {
            }
        }
        
        protected override void DetachSink() {
            try {
                // When CreateSink failed, cookie is null, and the resulting exception is caught
                // here like any other, so detaching never propagates an error.
                this.cookie.Disconnect();
            }
            catch (System.Exception ) {
            }
        }
        
        protected override void AttachInterfaces() {
            try {
                this.ocx = ((DPSYNCLib._DDPSync)(this.GetOcx()));
            }
            catch (System.Exception ) {
            }
        }
        
        internal void RaiseOnNotify(object sender, _DDPSyncEvents_NotifyEvent e) {
            // Checked first so that a notification arriving with no subscribers is dropped rather
            // than invoking a null delegate.
            if ((this.Notify != null)) {
                this.Notify(sender, e);
            }
        }
    }
    
    /// <summary>
    /// Carries the Notify arguments to managed handlers as public fields copied unchanged from the
    /// control's callback.
    /// </summary>
    public class _DDPSyncEvents_NotifyEvent {
        
        public short type;
        
        public string pSrc;
        
        public string pDest;
        
        public _DDPSyncEvents_NotifyEvent(short type, string pSrc, string pDest) {
            this.type = type;
            this.pSrc = pSrc;
            this.pDest = pDest;
        }
    }
    
    public class AxDPSyncEventMulticaster : DPSYNCLib._DDPSyncEvents {
        
        private AxDPSync parent;
        
        public AxDPSyncEventMulticaster(AxDPSync parent) {
            this.parent = parent;
        }
        
        public virtual void Notify(short type, string pSrc, string pDest) {
            _DDPSyncEvents_NotifyEvent e = new _DDPSyncEvents_NotifyEvent(type, pSrc, pDest);
            // Sends the wrapper, not the multicaster, as sender, so handlers see the AxDPSync that
            // owns the control.
            this.parent.RaiseOnNotify(this.parent, e);
        }
    }
    
    /// <summary>
    /// Handlers receive the wrapper as sender and the packed event arguments as e.
    /// </summary>
    public delegate void _DDPSyncEvents_NotifyEventHandler(object sender, _DDPSyncEvents_NotifyEvent e);
}
