/*
 * Declares the hidden, dispatch-only interface through which the control's methods are called.
 * Because it is marked InterfaceIsIDispatch, each call goes through IDispatch::Invoke, using the
 * member's DispId rather than a vtable slot. DPWebClass implements it with identical IDs and
 * signatures, so any change here must be matched there.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace DPWEBLib
{
    /// <summary>
    /// FHidden keeps the interface out of default type-library browsing, and FDispatchable marks it
    /// as callable through IDispatch. The GUID is the interface ID that COM is queried for.
    /// </summary>
    [ComImport]
    [Guid("A2EDB144-D7B0-11D5-A856-0010B500717D")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DDPWeb
    {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        void Reset();

        /// <summary>
        /// The shorts go through dispatch as 16-bit integer variants, so the values are limited to
        /// the short range.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        void SetDimensions(short maxCols, short maxRows);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        void SetImageDimensions(short width, short height);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        void AddItem([MarshalAs(UnmanagedType.BStr)] string thumbFilename, [MarshalAs(UnmanagedType.BStr)] string thumbCaption, [MarshalAs(UnmanagedType.BStr)] string previewFilename, [MarshalAs(UnmanagedType.BStr)] string previewCaption);

        /// <summary>
        /// The return value comes back through the dispatch call's result variant and is converted
        /// to bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        bool Generate([MarshalAs(UnmanagedType.BStr)] string targetDir, [MarshalAs(UnmanagedType.BStr)] string tableTemplatePath, [MarshalAs(UnmanagedType.BStr)] string pageTemplatePath);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        void AddItemSized([MarshalAs(UnmanagedType.BStr)] string thumbFilename, [MarshalAs(UnmanagedType.BStr)] string thumbCaption, [MarshalAs(UnmanagedType.BStr)] string previewFilename, [MarshalAs(UnmanagedType.BStr)] string previewCaption, int imageWidth, int imageHeight);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        void AddKey([MarshalAs(UnmanagedType.BStr)] string keyName, [MarshalAs(UnmanagedType.BStr)] string keyValue);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        void AddItemKeys([MarshalAs(UnmanagedType.BStr)] string keyList);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        void SetString(short stringID, [MarshalAs(UnmanagedType.BStr)] string newString);

        /// <summary>
        /// This uses the standard About-box dispatch ID rather than the 1 to 9 sequence.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-552)]
        void AboutBox();
    }
}
