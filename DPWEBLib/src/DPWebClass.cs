/*
 * Managed wrapper for a COM control class identified by the GUID below. Creating it with new
 * activates that COM object, and the runtime forwards each extern method to the control under the
 * dispatch ID it carries, passing strings as BSTRs. It exposes the _DDPWeb dispatch interface,
 * DPWeb, and _DDPWebEvents_Event, whose events come from the _DDPWebEvents source interface.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace DPWEBLib
{
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FControl)]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("DPWEBLib._DDPWebEvents\0\0")]
    [Guid("A2EDB146-D7B0-11D5-A856-0010B500717D")]
    public partial class DPWebClass : _DDPWeb, DPWeb, _DDPWebEvents_Event
    {
        /// <summary>
        /// Dispatch IDs 1 to 9 and -552 here match those on _DDPWeb, so calls through either view
        /// reach the same COM member.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern void Reset();

        /// <summary>
        /// Both limits are 16-bit shorts, so callers holding int values must keep them within
        /// -32768 to 32767.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void SetDimensions(short maxCols, short maxRows);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern void SetImageDimensions(short width, short height);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern void AddItem([MarshalAs(UnmanagedType.BStr)] string thumbFilename, [MarshalAs(UnmanagedType.BStr)] string thumbCaption, [MarshalAs(UnmanagedType.BStr)] string previewFilename, [MarshalAs(UnmanagedType.BStr)] string previewCaption);

        /// <summary>
        /// The three paths cross to the control as BSTRs, and the bool result is whatever the
        /// control returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern bool Generate([MarshalAs(UnmanagedType.BStr)] string targetDir, [MarshalAs(UnmanagedType.BStr)] string tableTemplatePath, [MarshalAs(UnmanagedType.BStr)] string pageTemplatePath);

        /// <summary>
        /// Unlike the short values taken by SetImageDimensions, the two sizes here are 32-bit ints.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        public virtual extern void AddItemSized([MarshalAs(UnmanagedType.BStr)] string thumbFilename, [MarshalAs(UnmanagedType.BStr)] string thumbCaption, [MarshalAs(UnmanagedType.BStr)] string previewFilename, [MarshalAs(UnmanagedType.BStr)] string previewCaption, int imageWidth, int imageHeight);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        public virtual extern void AddKey([MarshalAs(UnmanagedType.BStr)] string keyName, [MarshalAs(UnmanagedType.BStr)] string keyValue);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern void AddItemKeys([MarshalAs(UnmanagedType.BStr)] string keyList);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        public virtual extern void SetString(short stringID, [MarshalAs(UnmanagedType.BStr)] string newString);

        /// <summary>
        /// -552 is the standard dispatch ID that OLE controls use for their About box.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-552)]
        public virtual extern void AboutBox();
    }
}
