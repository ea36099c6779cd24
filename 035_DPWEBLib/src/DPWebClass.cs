/*
 * Declares a managed class bound to the COM class with the GUID below, so creating it with new
 * makes the runtime instantiate that COM object. Every method is extern with InternalCall, so none
 * has a managed body and the runtime forwards each call to the COM object. The class lists
 * _DDPWeb, DPWeb and the event interface, and each DispId here matches the one on _DDPWeb, so a
 * call reaches the same COM member through either route.
 */
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace DPWEBLib
{
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FControl)]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("DPWEBLib._DDPWebEvents\0\0")]
    [Guid("A2EDB146-D7B0-11D5-A856-0010B500717D")]
    public class DPWebClass :
        _DDPWeb,
        DPWeb,
        _DDPWebEvents_Event
    {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern void Reset();

        /// <summary>
        /// Both values are 16-bit shorts, so anything above 32767 cannot be passed without
        /// overflowing a cast.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void SetDimensions(short maxCols, short maxRows);

        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void SetImageDimensions(short width, short height);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern void AddItem([MarshalAs(UnmanagedType.BStr)] string thumbFilename, [MarshalAs(UnmanagedType.BStr)] string thumbCaption, [MarshalAs(UnmanagedType.BStr)] string previewFilename, [MarshalAs(UnmanagedType.BStr)] string previewCaption);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern bool Generate([MarshalAs(UnmanagedType.BStr)] string targetDir, [MarshalAs(UnmanagedType.BStr)] string tableTemplatePath, [MarshalAs(UnmanagedType.BStr)] string pageTemplatePath);

        /// <summary>
        /// Unlike SetImageDimensions, the per-item sizes here are 32-bit ints.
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

        [DispId(9)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void SetString(short stringID, [MarshalAs(UnmanagedType.BStr)] string newString);

        /// <summary>
        /// -552 is the standard COM dispatch id for showing an about box.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-552)]
        public virtual extern void AboutBox();
    }
}
