/*
 * Declares the COM interop surface of an object that holds numbered cells, each with a bitmap
 * handle, a caption, user data and a selection state, so that .NET code can create it, call it and
 * receive its events. ImgListClass is the creatable class: constructing it makes the runtime
 * create the COM object from the class Guid, and each of its extern methods is forwarded to that
 * object by the same DispId that _DImgList declares. _DImgListEvents is the dispinterface the
 * object calls back through, and ComSourceInterfaces names it. Each delegate at the end matches
 * the parameter list of one event. No member has a managed body.
 */
namespace IMGLISTLib
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [TypeLibType(34)]
    [ComImport]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("IMGLISTLib._DImgListEvents\0\0")]
    [Guid("76D30589-64EF-11D5-A856-0010B500717D")]
    public partial class ImgListClass : _DImgList, ImgList, _DImgListEvents_Event
    {
        /// <summary>
        /// Every method in this class is virtual extern with InternalCall and
        /// MethodCodeType.Runtime, so it has no C# body and the runtime routes each call to the COM
        /// object. The DispIds run from 0x12 to 0x2b in declaration order. Each one must stay equal
        /// to the id on the matching _DImgList member, because calls through the class and through
        /// the interface must reach the same COM member.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x12)]
        public virtual extern void Clear();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x13)]
        public virtual extern short FirstSelectedCell();
        /// <summary>
        /// NextSelectedCell takes no argument, so its result can depend only on state held inside
        /// the COM object, not on any value passed from managed code.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x14)]
        public virtual extern short NextSelectedCell();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x15), PreserveSig]
        public virtual extern short NumSelectedCells();
        /// <summary>
        /// Cell numbers are 16-bit shorts in every member and event here, so no cell outside -32768
        /// to 32767 can be passed in or returned.
        /// </summary>
        [DispId(0x16), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        public virtual extern void RemoveCell(short cell);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x17), PreserveSig]
        public virtual extern bool GoToCell(short cell);
        /// <summary>
        /// The returned handle is an OLE_HANDLE in the type library. ComAliasName records that
        /// alias, while the managed value is a plain 32-bit int. InsertCell, SetCell and SetGlyph
        /// accept a handle back in the same int form.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x18)]
        [return: ComAliasName("stdole.OLE_HANDLE")]
        public virtual extern int GetCellBitmap(short cell);
        /// <summary>
        /// userData is an int here, in InsertCell, SetCell and SetGlyph, and in the CellGlyphHit
        /// event, so any value exchanged through it must fit in 32 bits.
        /// </summary>
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x19)]
        public virtual extern int GetCellUserData(short cell);
        /// <summary>
        /// select is declared as a short, not a bool, so the caller passes a number, and the COM
        /// object decides how that number is read. The bool result is the object's own report.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1a), PreserveSig]
        public virtual extern bool SelectCell(short cell, short select);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1b), PreserveSig]
        public virtual extern bool ScrollView(short scrollMode);
        /// <summary>
        /// caption is marshaled as a BSTR, which means the managed string is converted to a COM
        /// string for the call. A null reference is passed as a null BSTR.
        /// </summary>
        [PreserveSig, DispId(0x1c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void InsertCell(short cell, [ComAliasName("stdole.OLE_HANDLE")] int bitmap, [MarshalAs(UnmanagedType.BStr)] string caption, int userData);
        [DispId(0x1d), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetCell(short cell, [ComAliasName("stdole.OLE_HANDLE")] int bitmap, [MarshalAs(UnmanagedType.BStr)] string caption, int userData);
        /// <summary>
        /// DispId(30) is written in decimal but equals 0x1e, which keeps the sequence unbroken
        /// between SetCell at 0x1d and CopyToClipboard at 0x1f.
        /// </summary>
        [DispId(30), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SupplyCellFilename(short cell, [MarshalAs(UnmanagedType.BStr)] string filename);
        [PreserveSig, DispId(0x1f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool CopyToClipboard();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x20), PreserveSig]
        public virtual extern bool CopyFromClipboard();
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x21)]
        public virtual extern void SetCellTextBackgroundColor(short cell, int color);
        /// <summary>
        /// Width and height are shorts here, and GetImageWidth and GetImageHeight return shorts
        /// too, so a dimension above 32767 cannot be expressed through these members.
        /// </summary>
        [PreserveSig, DispId(0x22), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetDimensions(short width, short height);
        [PreserveSig, DispId(0x23), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern short GetImageWidth();
        [DispId(0x24), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern short GetImageHeight();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x25)]
        public virtual extern bool HasImage(short cell);
        [DispId(0x26), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void BackgroundFetch(short start);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x27)]
        public virtual extern void SetCellUserString(short cell, [MarshalAs(UnmanagedType.BStr)] string pString);
        /// <summary>
        /// The BSTR returned by the object is marshaled back into a managed string. DispId(40) is
        /// the decimal form of 0x28, the id _DImgList uses for this member.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(40), PreserveSig]
        public virtual extern string GetCellUserString(short cell);
        /// <summary>
        /// SetCellGlyph passes four shorts, and SetGlyph below takes the same glyph number together
        /// with a bitmap handle, a string and userData. The glyph number is the parameter the two
        /// members share.
        /// </summary>
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x29)]
        public virtual extern void SetCellGlyph(short cell, short which, short glyph, short position);
        [DispId(0x2a), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetGlyph(short glyph, [ComAliasName("stdole.OLE_HANDLE")] int bitmap, [MarshalAs(UnmanagedType.BStr)] string @string, int userData);
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x2b)]
        public virtual extern bool IsCellVisible(short cell);
    }

    /// <summary>
    /// Because this interface is InterfaceIsIDispatch, calls go through IDispatch.Invoke with each
    /// member's DispId rather than through a vtable slot. Member order therefore does not matter,
    /// but every DispId does. FHidden marks the interface as hidden in the type library.
    /// ImgListClass implements it and repeats every member with the same id.
    /// </summary>
    [Guid("76D30587-64EF-11D5-A856-0010B500717D")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DImgList
    {
        [PreserveSig]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x12)]
        void Clear();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig]
        [DispId(0x13)]
        short FirstSelectedCell();
        /// <summary>
        /// DispId(20) is decimal for 0x14, the same id that ImgListClass gives NextSelectedCell.
        /// </summary>
        [DispId(20)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig]
        short NextSelectedCell();
        [DispId(0x15)]
        [PreserveSig]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short NumSelectedCells();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x16)]
        void RemoveCell(short cell);
        [DispId(0x17)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig]
        bool GoToCell(short cell);
        [PreserveSig]
        [DispId(0x18)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: ComAliasName("stdole.OLE_HANDLE")]
        int GetCellBitmap(short cell);
        [PreserveSig, DispId(0x19)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetCellUserData(short cell);
        [DispId(0x1a)]
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SelectCell(short cell, short select);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x1b)]
        bool ScrollView(short scrollMode);
        [PreserveSig, DispId(0x1c)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void InsertCell(short cell, [ComAliasName("stdole.OLE_HANDLE")] int bitmap, [MarshalAs(UnmanagedType.BStr)] string caption, int userData);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x1d)]
        void SetCell(short cell, [ComAliasName("stdole.OLE_HANDLE")] int bitmap, [MarshalAs(UnmanagedType.BStr)] string caption, int userData);
        [DispId(30)]
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SupplyCellFilename(short cell, [MarshalAs(UnmanagedType.BStr)] string filename);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x1f)]
        bool CopyToClipboard();
        [PreserveSig, DispId(0x20), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool CopyFromClipboard();
        [DispId(0x21)]
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetCellTextBackgroundColor(short cell, int color);
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x22)]
        void SetDimensions(short width, short height);
        [PreserveSig, DispId(0x23), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetImageWidth();
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x24)]
        short GetImageHeight();
        [PreserveSig, DispId(0x25), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool HasImage(short cell);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x26), PreserveSig]
        void BackgroundFetch(short start);
        [DispId(0x27)]
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetCellUserString(short cell, [MarshalAs(UnmanagedType.BStr)] string pString);
        /// <summary>
        /// 0x28 equals the decimal 40 that ImgListClass uses for GetCellUserString.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(0x28)]
        string GetCellUserString(short cell);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x29), PreserveSig]
        void SetCellGlyph(short cell, short which, short glyph, short position);
        [DispId(0x2a)]
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetGlyph(short glyph, [ComAliasName("stdole.OLE_HANDLE")] int bitmap, [MarshalAs(UnmanagedType.BStr)] string @string, int userData);
        [DispId(0x2b)]
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool IsCellVisible(short cell);
    }

    /// <summary>
    /// This is the outgoing dispinterface. The COM object invokes DispIds 1 to 12 on connected
    /// sinks, and ImgListClass names it in ComSourceInterfaces so the runtime can supply such a
    /// sink for managed handlers. Adding an event means giving it an unused DispId here and a
    /// matching delegate below.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDispatchable), ComImport, Guid("76D30588-64EF-11D5-A856-0010B500717D"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DImgListEvents
    {
        /// <summary>
        /// Events identify cells with the same short cell numbers that the _DImgList methods take
        /// and return.
        /// </summary>
        [DispId(1), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void CellRequest(short cell);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2), PreserveSig]
        void SelectionChanged();
        /// <summary>
        /// The mouse events pass a flags short next to the cell. Handlers receive it as a raw
        /// number, with no managed interpretation of its bits.
        /// </summary>
        [DispId(3), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void CellLMouseDblClk(short cell, short flags);
        [PreserveSig, DispId(4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void CellLMouseUp(short cell, short flags);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(5)]
        void CellRMouseUp(short cell, short flags);
        [DispId(6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        void CellFilenameRequest(short cell);
        /// <summary>
        /// DropFile delivers the filename as a BSTR together with a mode short. DragFile below
        /// carries a path and a mode but no cell.
        /// </summary>
        [DispId(7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        void DropFile(short cell, [MarshalAs(UnmanagedType.BStr)] string filename, short mode);
        [DispId(8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        void ScrollTrack(short cell);
        [PreserveSig, DispId(9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DragFile([MarshalAs(UnmanagedType.BStr)] string srcPath, short mode);
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(10)]
        void CellLMouseDown(short cell, short flags);
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(11)]
        void CellLocalDropTarget(short cell);
        /// <summary>
        /// CellGlyphHit passes the cell, a position short and a userData int, the same int type
        /// that SetGlyph and SetCell accept.
        /// </summary>
        [PreserveSig, DispId(12), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void CellGlyphHit(short cell, short position, int userData);
    }

    /// <summary>
    /// Each delegate copies the parameter list of exactly one _DImgListEvents method, with one
    /// delegate per event, so a handler receives the values the object sends in the same order.
    /// ComVisible(false) keeps these managed-only types out of any COM export of the assembly.
    /// Changing an event's parameters requires the same change to its delegate.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DImgListEvents_CellFilenameRequestEventHandler(short cell);

    [ComVisible(false)]
    public delegate void _DImgListEvents_CellGlyphHitEventHandler(short cell, short position, int userData);

    [ComVisible(false)]
    public delegate void _DImgListEvents_CellLMouseDblClkEventHandler(short cell, short flags);

    [ComVisible(false)]
    public delegate void _DImgListEvents_CellLMouseDownEventHandler(short cell, short flags);

    [ComVisible(false)]
    public delegate void _DImgListEvents_CellLMouseUpEventHandler(short cell, short flags);

    [ComVisible(false)]
    public delegate void _DImgListEvents_CellLocalDropTargetEventHandler(short cell);

    [ComVisible(false)]
    public delegate void _DImgListEvents_CellRMouseUpEventHandler(short cell, short flags);

    [ComVisible(false)]
    public delegate void _DImgListEvents_CellRequestEventHandler(short cell);

    /// <summary>
    /// MarshalAs BStr mirrors the event method, so srcPath arrives already converted to a managed
    /// string.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DImgListEvents_DragFileEventHandler([MarshalAs(UnmanagedType.BStr)] string srcPath, short mode);

    /// <summary>
    /// filename is a BSTR, matching DropFile in _DImgListEvents, and mode stays a raw short.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DImgListEvents_DropFileEventHandler(short cell, [MarshalAs(UnmanagedType.BStr)] string filename, short mode);

    [ComVisible(false)]
    public delegate void _DImgListEvents_ScrollTrackEventHandler(short cell);

    /// <summary>
    /// SelectionChanged carries no arguments, so any detail about the new selection must be read
    /// back from the object, for example with NumSelectedCells or FirstSelectedCell.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DImgListEvents_SelectionChangedEventHandler();
}
