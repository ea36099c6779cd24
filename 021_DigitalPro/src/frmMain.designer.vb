Partial Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents btnDateNewestFirst As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnNameAZ As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnNameZA As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subLightTableStyle As DevExpress.XtraBars.BarSubItem
    Friend WithEvents subThumbnailCaptions As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnLightTableCaptionTitle As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLightTableCaptionDateSize As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLightTableCaptionApertureShutter As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subLightTableLook As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnLightTableLookPlain As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLightTableLook3D As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLightTableLookSlides As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subImage As DevExpress.XtraBars.BarSubItem
    Friend WithEvents subPriority As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnPriority1 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPriority2 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPriority3 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPriority4 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPriority5 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPriority0 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnShowHistogram As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnViewSlideshow As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnRenameImage As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subLosslessJPEGtransforms As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnJPEGClockwise As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnJPEGCounterclockwise As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnJPEG180degrees As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnJPEGFlipHorizontal As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnJPEGFlipVertical As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnJPEGMatchOriginal As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImagePropertiesEXIF As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImagePropertiesIPTC As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImagePropertiesBatch As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnShowPreviewwithonly4stopsofLight As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSetAsWallpaper As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnRecreateThumbnail As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subTools As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnToolsAutoRenameimages As DevExpress.XtraBars.BarLargeButtonItem
End Class
