Partial Class ImageGallery
    Inherits DevExpress.XtraEditors.XtraUserControl

    Friend WithEvents btnImageEditBatch2 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImageEditBatch3 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImageEditBatch4 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSortCaptureDateNewest As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSortCaptureDateOldest As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImageShowInFolder As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImageEditRawEditor5 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImageEditRawEditor6 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImageEditBatch5 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImageEditBatch6 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditEditor5 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditEditor6 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents toolTipControl As DevExpress.Utils.ToolTipController
    Friend WithEvents imagePopup As LogicNP.ShellObjects.ShellPopupNotification
    Friend WithEvents btnImageApplyKeywords As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImageStackHDR As DevExpress.XtraBars.BarListItem
    Friend WithEvents btnImageAutoStackForHDR As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents GalleryControlGallery1 As DevExpress.XtraBars.Ribbon.Gallery.GalleryControlGallery
    Friend WithEvents zoomSlider As DevExpress.XtraEditors.ZoomTrackBarControl
    Friend WithEvents galImages As DevExpress.XtraBars.Ribbon.GalleryControl
    Friend WithEvents GalleryControlClient1 As DevExpress.XtraBars.Ribbon.GalleryControlClient
    Friend WithEvents btnFindByDateMonth As DevExpress.XtraBars.BarLargeButtonItem
End Class
