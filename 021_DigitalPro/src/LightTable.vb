' Holds one part of the partial LightTable user control: fields for its toolbar buttons, submenus,
' popup menu, in-place editor templates and image list. Each field is Friend WithEvents. Any
' method in the class whose Handles clause names one of these fields is attached to that
' component's events when the field is assigned, and detached from the object it replaced.
Imports LogicNP.CryptoLib.FileEncryption
Imports DigitalProShared.DB
Imports Atalasoft.Imaging
Imports DigitalProShared
Imports DigitalProShared.IO
Imports DigitalProShared.DB.Query
Imports DevExpress.XtraEditors
Imports DevExpress.Data.Filtering
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports LogicNP
Imports DigitalProShared.Profile
Imports DevExpress.Utils.Menu
Imports LogicNP.EnhancedTreeView
Imports DigitalProShared.Lib.ColorManagement
Imports DigitalProShared.IO.dotImageUtils
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.ImageProcessing.Color
Imports Atalasoft.Imaging.Codec
Imports DigitalPro.Utils
Imports DevExpress.XtraPrinting
Imports Atalasoft.Imaging.ColorSpace

Partial Public Class LightTable
    Inherits DevExpress.XtraEditors.XtraUserControl

    Friend WithEvents btnPriority02 As DevExpress.XtraBars.BarLargeButtonItem
    ''' <summary>
    ''' A repository item is a DevExpress editor template, not a visible control. Every in-place
    ''' editor that references it shares its settings, so changing a property here affects all of
    ''' those editors at once.
    ''' </summary>
    Friend WithEvents RepositoryItemColorEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemColorEdit
    Friend WithEvents btnPriority03 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPriority04 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPriority05 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPriority00 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSortAZ As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSortZA As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnShowPriority As DevExpress.XtraBars.BarLargeButtonItem
    ''' <summary>
    ''' A BarSubItem opens a dropdown of the items linked to it. Commands normally come from its
    ''' linked buttons rather than from the submenu itself.
    ''' </summary>
    Friend WithEvents subSortDate As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnSortDateNewest As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSortOldestFirst As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSortPriority As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    ''' <summary>
    ''' A BarEditItem shows an in-place editor built from the repository item assigned to its Edit
    ''' property. Its current value is read through EditValue, not through a click.
    ''' </summary>
    Friend WithEvents btnGoto As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemLookUpEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    ''' <summary>
    ''' Consumers pick images from an ImageList by index or key. Reordering or removing images
    ''' changes which picture an index-based reference shows.
    ''' </summary>
    Friend WithEvents listLargeImages As System.Windows.Forms.ImageList
    Friend WithEvents subRotate As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnRotateLeft As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnRotateRight As DevExpress.XtraBars.BarLargeButtonItem
    ''' <summary>
    ''' Bars and docking panels attached to this controller take their look-and-feel settings from
    ''' it, so appearance changes here reach all of them.
    ''' </summary>
    Friend WithEvents BarAndDockingController1 As DevExpress.XtraBars.BarAndDockingController
    Friend WithEvents subLayout As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnLayoutSlide5 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLayoutSlide4 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLayoutPanorama As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLayoutFixed200 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLayoutThumbnails As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLayoutSlideVerticalWide As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLayoutSlideVertical As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImageDelete As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditEditor1 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditEditor2 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditEditor3 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditEditor4 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subEdit As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnEditEditorDefault As DevExpress.XtraBars.BarLargeButtonItem
    ''' <summary>
    ''' A PopupMenu stays hidden until code shows it, for example with ShowPopup at a screen point.
    ''' Its contents come from its own item links.
    ''' </summary>
    Friend WithEvents popupLTMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents subImageMenu As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnImageEditRawDefault As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subEditRaw As DevExpress.XtraBars.BarSubItem

End Class
