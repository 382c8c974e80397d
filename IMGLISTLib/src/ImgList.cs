namespace IMGLISTLib
{
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// Coclass interface of the grid control: the default interface together with its events.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("76D30587-64EF-11D5-A856-0010B500717D")]
    [System.Runtime.InteropServices.CoClassAttribute(typeof(ImgListClass))]
    public interface ImgList : _DImgList, _DImgListEvents_Event
    {
    }
    
    /// <summary>
    /// Managed view of _DImgListEvents. _DImgListEvents_EventProvider implements the twelve events
    /// as plain add_X/remove_X methods, so this interface lists no event members.
    /// </summary>
    [System.Runtime.InteropServices.ComEventInterfaceAttribute(typeof(_DImgListEvents), typeof(_DImgListEvents_EventProvider))]
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public interface _DImgListEvents_Event
    {
    }
}
