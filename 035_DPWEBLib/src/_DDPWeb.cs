/*
 * Declares the dispatch interface of the COM object that DPWebClass wraps, marked hidden so type
 * browsers do not list it. Because it is IDispatch-only, the runtime calls each member through
 * IDispatch by its DispId rather than by vtable slot, so the DispId, not the method name or
 * declaration order, decides which COM member runs.
 */
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace DPWEBLib
{
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FHidden)]
    [Guid("A2EDB144-D7B0-11D5-A856-0010B500717D")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DDPWeb
    {
        /// <summary>
        /// InternalCall means there is no managed body; the runtime supplies the call into COM.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        void Reset();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        void SetDimensions(short maxCols, short maxRows);

        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetImageDimensions(short width, short height);

        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AddItem([MarshalAs(UnmanagedType.BStr)] string thumbFilename, [MarshalAs(UnmanagedType.BStr)] string thumbCaption, [MarshalAs(UnmanagedType.BStr)] string previewFilename, [MarshalAs(UnmanagedType.BStr)] string previewCaption);

        /// <summary>
        /// Each string is passed as a COM BSTR as MarshalAs requires, and the three paths are sent
        /// by position, so swapping arguments hands them to the wrong parameters on the COM side.
        /// </summary>
        [DispId(5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool Generate([MarshalAs(UnmanagedType.BStr)] string targetDir, [MarshalAs(UnmanagedType.BStr)] string tableTemplatePath, [MarshalAs(UnmanagedType.BStr)] string pageTemplatePath);

        [DispId(6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AddItemSized([MarshalAs(UnmanagedType.BStr)] string thumbFilename, [MarshalAs(UnmanagedType.BStr)] string thumbCaption, [MarshalAs(UnmanagedType.BStr)] string previewFilename, [MarshalAs(UnmanagedType.BStr)] string previewCaption, int imageWidth, int imageHeight);

        [DispId(7)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AddKey([MarshalAs(UnmanagedType.BStr)] string keyName, [MarshalAs(UnmanagedType.BStr)] string keyValue);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        void AddItemKeys([MarshalAs(UnmanagedType.BStr)] string keyList);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        void SetString(short stringID, [MarshalAs(UnmanagedType.BStr)] string newString);

        /// <summary>
        /// Uses the standard about box dispatch id, -552, which must stay as is for the COM side to
        /// find this member.
        /// </summary>
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AboutBox();
    }
}
