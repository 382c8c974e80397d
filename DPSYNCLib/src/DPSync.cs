namespace DPSYNCLib {
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Coclass interface of the sync control: the default interface together with its events.
    /// </summary>
    [ComImport()]
    [Guid("4A937E44-AD1B-11D5-A856-0010B500717D")]
    [CoClass(typeof(DPSyncClass))]
    public interface DPSync : _DDPSync, _DDPSyncEvents_Event {
    }
    
    /// <summary>
    /// Managed view of the _DDPSyncEvents source interface; _DDPSyncEvents_EventProvider connects
    /// each handler to the control's connection point.
    /// </summary>
    [ComEventInterface(typeof(_DDPSyncEvents), typeof(_DDPSyncEvents_EventProvider))]
    [ComVisible(false)]
    public interface _DDPSyncEvents_Event {
        
        event _DDPSyncEvents_NotifyEventHandler Notify;
    }
    
    public partial class DPSyncClass {
        
        public virtual extern event _DDPSyncEvents_NotifyEventHandler Notify;
    }
}
