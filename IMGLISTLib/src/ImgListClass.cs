/*
 * Declares the managed surface of an ActiveX image-list control: handler delegate types for its
 * events, and ImgListClass, the creatable wrapper for the control itself. Constructing
 * ImgListClass makes the runtime create the COM object whose CLSID is on the class. Interop then
 * forwards every method call to that object, which holds all cell, selection and image state.
 * Notifications travel the other way as calls on the _DImgListEvents dispinterface, and the
 * runtime's event glue turns them into invocations of delegates shaped like the ones declared
 * here. Every cell number, width and height crosses as a 16-bit short, so only values from -32768
 * to 32767 can be expressed.
 */
namespace IMGLISTLib
{
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// Handler shape for the CellRequest event (dispid 1), with its single parameter mirroring that
    /// event method. ComVisible(false) keeps the delegate itself out of anything exported to COM.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _DImgListEvents_CellRequestEventHandler(short cell);
    
    /// <summary>
    /// Takes no arguments, so a handler that learns the selection moved has to query the control,
    /// for example with FirstSelectedCell and NextSelectedCell, to find what is now selected.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _DImgListEvents_SelectionChangedEventHandler();
    
    /// <summary>
    /// Arguments arrive in the order the CellLMouseDblClk event declares them: cell first, then
    /// flags.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _DImgListEvents_CellLMouseDblClkEventHandler(short cell, short flags);
    
    /// <summary>
    /// Same cell-and-flags shape as the other mouse handlers, bound to CellLMouseUp (dispid 4).
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _DImgListEvents_CellLMouseUpEventHandler(short cell, short flags);
    
    /// <summary>
    /// Bound to CellRMouseUp (dispid 5), the right-button counterpart of the left-button release
    /// handler.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _DImgListEvents_CellRMouseUpEventHandler(short cell, short flags);
    
    /// <summary>
    /// Returns void and receives only a cell number, so a handler cannot pass a filename back
    /// through this call. On ImgListClass, a cell paired with a filename goes in only through
    /// SupplyCellFilename.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _DImgListEvents_CellFilenameRequestEventHandler(short cell);
    
    /// <summary>
    /// The filename reaches the handler as a managed string that the interop layer converted from a
    /// BSTR. mode is passed through as a raw short.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _DImgListEvents_DropFileEventHandler(short cell, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string filename, short mode);
    
    /// <summary>
    /// Bound to ScrollTrack (dispid 8) and carries only a cell number.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _DImgListEvents_ScrollTrackEventHandler(short cell);
    
    /// <summary>
    /// Unlike the cell-based handlers, this one has no cell number, only a source path marshaled
    /// from a BSTR and a short mode.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _DImgListEvents_DragFileEventHandler([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string srcPath, short mode);
    
    /// <summary>
    /// Cell-and-flags handler bound to CellLMouseDown (dispid 10).
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _DImgListEvents_CellLMouseDownEventHandler(short cell, short flags);
    
    /// <summary>
    /// Bound to CellLocalDropTarget (dispid 11) and carries only a cell number.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _DImgListEvents_CellLocalDropTargetEventHandler(short cell);
    
    /// <summary>
    /// Handler shape for CellGlyphHit (dispid 12), taking cell, position and userData in the order
    /// the event method declares them.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _DImgListEvents_CellGlyphHitEventHandler(short cell, short position, int userData);
    
    /// <summary>
    /// These attributes make this a coclass wrapper rather than an ordinary managed class.
    /// ComImport plus the Guid mean that new ImgListClass() creates the COM object with that CLSID.
    /// ClassInterfaceType.None stops the runtime from generating a class interface, and the TypeLib
    /// flags mark the class creatable and a control. ComSourceInterfaces names _DImgListEvents as
    /// the outgoing interface that event subscriptions are connected to, and the doubled \0 ends
    /// its null-separated list of interface names.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("76D30589-64EF-11D5-A856-0010B500717D")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate | System.Runtime.InteropServices.TypeLibTypeFlags.FControl)]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("IMGLISTLib._DImgListEvents\0\0")]
    public class ImgListClass : _DImgList, ImgList, _DImgListEvents_Event
    {
        /// <summary>
        /// Like every member below, this has no managed body: extern with InternalCall leaves the
        /// call to the runtime's COM interop. Its DispId matches the one on _DImgList, so both
        /// routes reach the same control member.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(18)]
        public virtual extern void Clear();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(19)]
        public virtual extern short FirstSelectedCell();
        
        /// <summary>
        /// Takes no argument, so any position it advances from is kept inside the control, and its
        /// result depends on calls such as FirstSelectedCell made earlier on the same instance.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(20)]
        public virtual extern short NextSelectedCell();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(21)]
        public virtual extern short NumSelectedCells();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(22)]
        public virtual extern void RemoveCell(short cell);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(23)]
        public virtual extern bool GoToCell(short cell);
        
        /// <summary>
        /// The OLE_HANDLE alias marks the int as a handle value rather than a quantity. It is still
        /// a plain int, so nothing on the managed side wraps or frees the handle.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(24)]
        [return: System.Runtime.InteropServices.ComAliasName("stdole.OLE_HANDLE")]
        public virtual extern int GetCellBitmap(short cell);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(25)]
        public virtual extern int GetCellUserData(short cell);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(26)]
        public virtual extern bool SelectCell(short cell, short select);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(27)]
        public virtual extern bool ScrollView(short scrollMode);
        
        /// <summary>
        /// bitmap crosses as an OLE_HANDLE int and caption as a BSTR built for the call. userData
        /// is a 32-bit int, the same type GetCellUserData returns.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(28)]
        public virtual extern void InsertCell(short cell, [System.Runtime.InteropServices.ComAliasName("stdole.OLE_HANDLE")] int bitmap, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string caption, int userData);
        
        /// <summary>
        /// Has exactly the same argument list as InsertCell, so the two differ only in what the
        /// control does with the cell number it is given.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(29)]
        public virtual extern void SetCell(short cell, [System.Runtime.InteropServices.ComAliasName("stdole.OLE_HANDLE")] int bitmap, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string caption, int userData);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(30)]
        public virtual extern void SupplyCellFilename(short cell, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string filename);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(31)]
        public virtual extern bool CopyToClipboard();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(32)]
        public virtual extern bool CopyFromClipboard();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(33)]
        public virtual extern void SetCellTextBackgroundColor(short cell, int color);
        
        /// <summary>
        /// Width and height are shorts, so sizes above 32767 cannot be requested. GetImageWidth and
        /// GetImageHeight return values of the same type.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(34)]
        public virtual extern void SetDimensions(short width, short height);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(35)]
        public virtual extern short GetImageWidth();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(36)]
        public virtual extern short GetImageHeight();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(37)]
        public virtual extern bool HasImage(short cell);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(38)]
        public virtual extern void BackgroundFetch(short start);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(39)]
        public virtual extern void SetCellUserString(short cell, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string pString);
        
        /// <summary>
        /// The marshaler converts the returned BSTR into a managed string and frees the BSTR, so
        /// the caller holds only the managed copy.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(40)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public virtual extern string GetCellUserString(short cell);
        
        /// <summary>
        /// Takes four shorts in the order cell, which, glyph, position. glyph has the same type as
        /// the glyph number SetGlyph defines, and position the same type that CellGlyphHit reports.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(41)]
        public virtual extern void SetCellGlyph(short cell, short which, short glyph, short position);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(42)]
        public virtual extern void SetGlyph(short glyph, [System.Runtime.InteropServices.ComAliasName("stdole.OLE_HANDLE")] int bitmap, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string @string, int userData);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(43)]
        public virtual extern bool IsCellVisible(short cell);
    }
}
