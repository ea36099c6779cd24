' Declares the LightTable user control's toolbar and menu elements as Friend WithEvents fields.
' Code elsewhere in the assembly can reach them, and Handles clauses in any part of this partial
' class can bind to their events. They are DevExpress bar objects: large buttons, sub-menus, a
' popup menu, a bar, edit items hosting in-place editors, and an image list. Each field stays
' Nothing until assigned. Reassigning a WithEvents field moves its Handles bindings to the new
' object.
Partial Public Class LightTable
    Inherits DevExpress.XtraEditors.XtraUserControl

    Friend WithEvents btnImageEditRawEditor1 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImageEditRawEditor2 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImageEditRawEditor3 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImageEditRawEditor4 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subImageProperties As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnImagePropertiesEXIF As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLayoutWindowsFolder As DevExpress.XtraBars.BarLargeButtonItem
    ''' <summary>
    ''' Declaring a PopupMenu displays nothing; it appears only once shown from code or linked as a
    ''' drop-down.
    ''' </summary>
    Friend WithEvents PopupRawMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents btnImagePropertiesIPTC As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImagePropertiesGPS As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImagePropertiesHistory As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImageBatchCaption As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnConvertBatchPS As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLayoutSlide2x2 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subPriorities As DevExpress.XtraBars.BarSubItem
    Friend WithEvents subSortBy As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnSortFileType As DevExpress.XtraBars.BarLargeButtonItem
    ''' <summary>
    ''' If bar items take glyphs from this list by index, reordering its images changes the picture
    ''' each item shows.
    ''' </summary>
    Friend WithEvents cBarImages As System.Windows.Forms.ImageList
    Friend WithEvents btnLayoutRefresh As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSelectAll As DevExpress.XtraBars.BarLargeButtonItem
    ''' <summary>
    ''' A BarEditItem keeps its value in EditValue and draws it with the repository editor assigned
    ''' to its Edit property.
    ''' </summary>
    Friend WithEvents btnKeywordAdd As DevExpress.XtraBars.BarEditItem
    ''' <summary>
    ''' A lookup repository item shows a display value chosen from a bound list, while the edit
    ''' value holds the matching key.
    ''' </summary>
    Friend WithEvents RepositoryItemLookUpEditKeyword As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    Friend WithEvents editCaption As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemCaptionEdit As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents subImageFindDate As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnFindByDateMinute As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnFindByDateHour As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnFindByDateDay As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnFindByDateWeek As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImageFindAllVersions As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSortCamera As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnDisplayLightTable As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents BarLargeButtonItem1 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents BarEditItem1 As DevExpress.XtraBars.BarEditItem
    ''' <summary>
    ''' A track bar editor limits its value to the range between its Minimum and Maximum.
    ''' </summary>
    Friend WithEvents RepositoryItemTrackBar1 As DevExpress.XtraEditors.Repository.RepositoryItemTrackBar
    Friend WithEvents btnImageStack As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImageStackSelected As DevExpress.XtraBars.BarLargeButtonItem
    ''' <summary>
    ''' Buttons show in this submenu only after they are linked to it.
    ''' </summary>
    Friend WithEvents subEditBatch As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnImageEditBatch1 As DevExpress.XtraBars.BarLargeButtonItem

End Class
