namespace IMGLISTLib {
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    
    /// <summary>
    ///   <para>
    ///      <para>Sink helper for _DImgListEvents</para>
    ///   </para>
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _DImgListEvents_SinkHelper : IMGLISTLib._DImgListEvents {
        
        /// <summary>
        ///   <para>
        ///      <para>Delegate for CellRequest operation</para>
        ///   </para>
        /// </summary>
        public _DImgListEvents_CellRequestEventHandler m_CellRequestDelegate;
        
        /// <summary>
        ///   <para>
        ///      <para>Delegate for SelectionChanged operation</para>
        ///   </para>
        /// </summary>
        public _DImgListEvents_SelectionChangedEventHandler m_SelectionChangedDelegate;
        
        /// <summary>
        ///   <para>
        ///      <para>Delegate for CellLMouseDblClk operation</para>
        ///   </para>
        /// </summary>
        public _DImgListEvents_CellLMouseDblClkEventHandler m_CellLMouseDblClkDelegate;
        
        /// <summary>
        ///   <para>
        ///      <para>Delegate for CellLMouseUp operation</para>
        ///   </para>
        /// </summary>
        public _DImgListEvents_CellLMouseUpEventHandler m_CellLMouseUpDelegate;
        
        /// <summary>
        ///   <para>
        ///      <para>Delegate for CellRMouseUp operation</para>
        ///   </para>
        /// </summary>
        public _DImgListEvents_CellRMouseUpEventHandler m_CellRMouseUpDelegate;
        
        /// <summary>
        ///   <para>
        ///      <para>Delegate for CellFilenameRequest operation</para>
        ///   </para>
        /// </summary>
        public _DImgListEvents_CellFilenameRequestEventHandler m_CellFilenameRequestDelegate;
        
        /// <summary>
        ///   <para>
        ///      <para>Delegate for DropFile operation</para>
        ///   </para>
        /// </summary>
        public _DImgListEvents_DropFileEventHandler m_DropFileDelegate;
        
        /// <summary>
        ///   <para>
        ///      <para>Delegate for ScrollTrack operation</para>
        ///   </para>
        /// </summary>
        public _DImgListEvents_ScrollTrackEventHandler m_ScrollTrackDelegate;
        
        /// <summary>
        ///   <para>
        ///      <para>Delegate for DragFile operation</para>
        ///   </para>
        /// </summary>
        public _DImgListEvents_DragFileEventHandler m_DragFileDelegate;
        
        /// <summary>
        ///   <para>
        ///      <para>Delegate for CellLMouseDown operation</para>
        ///   </para>
        /// </summary>
        public _DImgListEvents_CellLMouseDownEventHandler m_CellLMouseDownDelegate;
        
        /// <summary>
        ///   <para>
        ///      <para>Delegate for CellLocalDropTarget operation</para>
        ///   </para>
        /// </summary>
        public _DImgListEvents_CellLocalDropTargetEventHandler m_CellLocalDropTargetDelegate;
        
        /// <summary>
        ///   <para>
        ///      <para>Delegate for CellGlyphHit operation</para>
        ///   </para>
        /// </summary>
        public _DImgListEvents_CellGlyphHitEventHandler m_CellGlyphHitDelegate;
        
        /// <summary>
        ///   <para>
        ///      <para>Cookie for connection point</para>
        ///   </para>
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        ///   <para>
        ///      <para>Creates a sink with no delegates attached</para>
        ///   </para>
        /// </summary>
        internal _DImgListEvents_SinkHelper() {
            // The cookie starts at 0, and this class never writes it again. Any other value comes
            // from the code that connects this sink to the control's connection point.
            this.m_dwCookie = 0;
            // Every handler starts unset, so events the control raises before a handler is
            // attached are silently ignored.
            this.m_CellRequestDelegate = null;
            this.m_SelectionChangedDelegate = null;
            this.m_CellLMouseDblClkDelegate = null;
            this.m_CellLMouseUpDelegate = null;
            this.m_CellRMouseUpDelegate = null;
            this.m_CellFilenameRequestDelegate = null;
            this.m_DropFileDelegate = null;
            this.m_ScrollTrackDelegate = null;
            this.m_DragFileDelegate = null;
            this.m_CellLMouseDownDelegate = null;
            this.m_CellLocalDropTargetDelegate = null;
            this.m_CellGlyphHitDelegate = null;
        }
        
        /// <summary>
        ///   <para>
        ///      <para>Invokes _DImgListEvent_Sink.CellRequest on every object connected to this sink</para>
        ///   </para>
        /// </summary>
        public void CellRequest(short item) {
            // With no handler attached, the event is dropped and the control gets a normal return.
            // So any event that has no subscriber does nothing on the managed side.
            if ((this.m_CellRequestDelegate != null)) {
                // If several handlers have been combined into this delegate, they run one after
                // another on the thread that raised the event. An exception from one handler skips
                // the rest and goes back to the control through the interop layer as a failed
                // call.
                this.m_CellRequestDelegate(item);
            }
        }
        
        /// <summary>
        ///   <para>
        ///      <para>Invokes _DImgListEvent_Sink.SelectionChanged on every object connected to this sink</para>
        ///   </para>
        /// </summary>
        public void SelectionChanged() {
            // This event carries no arguments. The handler gets nothing from it about which cells
            // changed or what the new selection is.
            if ((this.m_SelectionChangedDelegate != null)) {
                this.m_SelectionChangedDelegate();
            }
        }
        
        /// <summary>
        ///   <para>
        ///      <para>Invokes _DImgListEvent_Sink.CellLMouseDblClk on every object connected to this sink</para>
        ///   </para>
        /// </summary>
        public void CellLMouseDblClk(short Item, short flags) {
            // Item and flags are passed in the order received. The double-click, mouse-down and
            // mouse-up handlers are separate fields, so attaching one does not attach the others.
            if ((this.m_CellLMouseDblClkDelegate != null)) {
                this.m_CellLMouseDblClkDelegate(Item, flags);
            }
        }
        
        /// <summary>
        ///   <para>
        ///      <para>Invokes _DImgListEvent_Sink.CellLMouseUp on every object connected to this sink</para>
        ///   </para>
        /// </summary>
        public void CellLMouseUp(short Item, short flags) {
            if ((this.m_CellLMouseUpDelegate != null)) {
                this.m_CellLMouseUpDelegate(Item, flags);
            }
        }
        
        /// <summary>
        ///   <para>
        ///      <para>Invokes _DImgListEvent_Sink.CellRMouseUp on every object connected to this sink</para>
        ///   </para>
        /// </summary>
        public void CellRMouseUp(short Item, short flags) {
            if ((this.m_CellRMouseUpDelegate != null)) {
                this.m_CellRMouseUpDelegate(Item, flags);
            }
        }
        
        /// <summary>
        ///   <para>
        ///      <para>Invokes _DImgListEvent_Sink.CellFilenameRequest on every object connected to this sink</para>
        ///   </para>
        /// </summary>
        public void CellFilenameRequest(short item) {
            // The item index is forwarded unchanged. This sink does not check its range before the
            // handler sees it.
            if ((this.m_CellFilenameRequestDelegate != null)) {
                this.m_CellFilenameRequestDelegate(item);
            }
        }
        
        /// <summary>
        ///   <para>
        ///      <para>Invokes _DImgListEvent_Sink.DropFile on every object connected to this sink</para>
        ///   </para>
        /// </summary>
        public void DropFile(short item, string filename, short cancelFlag) {
            // The item, filename and cancelFlag reach the handler in the order the control sent
            // them. The filename is passed as marshaled, without any check here for null or empty
            // text.
            if ((this.m_DropFileDelegate != null)) {
                this.m_DropFileDelegate(item, filename, cancelFlag);
            }
        }
        
        /// <summary>
        ///   <para>
        ///      <para>Invokes _DImgListEvent_Sink.ScrollTrack on every object connected to this sink</para>
        ///   </para>
        /// </summary>
        public void ScrollTrack(short flags) {
            // Only flags is delivered here. No item index reaches the handler, so the event does
            // not say which cell the scrolling concerns.
            if ((this.m_ScrollTrackDelegate != null)) {
                this.m_ScrollTrackDelegate(flags);
            }
        }
        
        /// <summary>
        ///   <para>
        ///      <para>Invokes _DImgListEvent_Sink.DragFile on every object connected to this sink</para>
        ///   </para>
        /// </summary>
        public void DragFile(string filenameOfTrash, short flags) {
            // filenameOfTrash is forwarded as received, with no check for null or empty text, and
            // flags follows it unchanged.
            if ((this.m_DragFileDelegate != null)) {
                this.m_DragFileDelegate(filenameOfTrash, flags);
            }
        }
        
        /// <summary>
        ///   <para>
        ///      <para>Invokes _DImgListEvent_Sink.CellLMouseDown on every object connected to this sink</para>
        ///   </para>
        /// </summary>
        public void CellLMouseDown(short Item, short flags) {
            if ((this.m_CellLMouseDownDelegate != null)) {
                this.m_CellLMouseDownDelegate(Item, flags);
            }
        }
        
        /// <summary>
        ///   <para>
        ///      <para>Invokes _DImgListEvent_Sink.CellLocalDropTarget on every object connected to this sink</para>
        ///   </para>
        /// </summary>
        public void CellLocalDropTarget(short Item) {
            // Only the item index is forwarded. The handler receives no flags for this event,
            // unlike the mouse events.
            if ((this.m_CellLocalDropTargetDelegate != null)) {
                this.m_CellLocalDropTargetDelegate(Item);
            }
        }
        
        /// <summary>
        ///   <para>
        ///      <para>Invokes _DImgListEvent_Sink.CellGlyphHit on every object connected to this sink</para>
        ///   </para>
        /// </summary>
        public void CellGlyphHit(short Item, short hitGlyph, int hitX) {
            // hitX is the only int argument in this interface. It is forwarded unchanged, not
            // narrowed to short like the other arguments.
            if ((this.m_CellGlyphHitDelegate != null)) {
                this.m_CellGlyphHitDelegate(Item, hitGlyph, hitX);
            }
        }
    }
}
