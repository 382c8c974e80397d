using System.Runtime.InteropServices;

namespace DPWEBLib
{
    /// <summary>
    /// Coclass interface of the web-gallery control: the default interface together with its
    /// events.
    /// </summary>
    [ComImport]
    [Guid("A2EDB144-D7B0-11D5-A856-0010B500717D")]
    [CoClass(typeof(DPWebClass))]
    public interface DPWeb : _DDPWeb, _DDPWebEvents_Event
    {
    }

    /// <summary>
    /// The control's event source interface. It declares no events.
    /// </summary>
    [ComImport]
    [Guid("A2EDB145-D7B0-11D5-A856-0010B500717D")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DDPWebEvents
    {
    }

    /// <summary>
    /// Managed view of _DDPWebEvents; with no events in the source interface it has no members.
    /// </summary>
    [ComEventInterface(typeof(_DDPWebEvents), typeof(_DDPWebEvents_EventProvider))]
    [ComVisible(false)]
    public interface _DDPWebEvents_Event
    {
    }
}
