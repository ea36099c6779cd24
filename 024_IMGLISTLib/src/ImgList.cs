using System.Runtime.InteropServices;

namespace IMGLISTLib
{
    // Coclass interface and event interface of the type library, which the interop file names but does not hold.
    [ComImport]
    [Guid("76D30587-64EF-11D5-A856-0010B500717D")]
    [CoClass(typeof(ImgListClass))]
    public interface ImgList : _DImgList, _DImgListEvents_Event
    {
    }

    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _DImgListEvents_Event
    {
        event _DImgListEvents_CellRequestEventHandler CellRequest;
        event _DImgListEvents_SelectionChangedEventHandler SelectionChanged;
        event _DImgListEvents_CellLMouseDblClkEventHandler CellLMouseDblClk;
        event _DImgListEvents_CellLMouseUpEventHandler CellLMouseUp;
        event _DImgListEvents_CellRMouseUpEventHandler CellRMouseUp;
        event _DImgListEvents_CellFilenameRequestEventHandler CellFilenameRequest;
        event _DImgListEvents_DropFileEventHandler DropFile;
        event _DImgListEvents_ScrollTrackEventHandler ScrollTrack;
        event _DImgListEvents_DragFileEventHandler DragFile;
        event _DImgListEvents_CellLMouseDownEventHandler CellLMouseDown;
        event _DImgListEvents_CellLocalDropTargetEventHandler CellLocalDropTarget;
        event _DImgListEvents_CellGlyphHitEventHandler CellGlyphHit;
    }

    public partial class ImgListClass
    {
        public virtual extern event _DImgListEvents_CellRequestEventHandler CellRequest;
        public virtual extern event _DImgListEvents_SelectionChangedEventHandler SelectionChanged;
        public virtual extern event _DImgListEvents_CellLMouseDblClkEventHandler CellLMouseDblClk;
        public virtual extern event _DImgListEvents_CellLMouseUpEventHandler CellLMouseUp;
        public virtual extern event _DImgListEvents_CellRMouseUpEventHandler CellRMouseUp;
        public virtual extern event _DImgListEvents_CellFilenameRequestEventHandler CellFilenameRequest;
        public virtual extern event _DImgListEvents_DropFileEventHandler DropFile;
        public virtual extern event _DImgListEvents_ScrollTrackEventHandler ScrollTrack;
        public virtual extern event _DImgListEvents_DragFileEventHandler DragFile;
        public virtual extern event _DImgListEvents_CellLMouseDownEventHandler CellLMouseDown;
        public virtual extern event _DImgListEvents_CellLocalDropTargetEventHandler CellLocalDropTarget;
        public virtual extern event _DImgListEvents_CellGlyphHitEventHandler CellGlyphHit;
    }
}
