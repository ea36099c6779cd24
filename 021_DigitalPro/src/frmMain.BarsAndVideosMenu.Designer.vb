Partial Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents btnWindowSave As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnWindowLoad As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImageRotateLeft As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImageRotateRight As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents barMainMenu As DevExpress.XtraBars.Bar
    Friend WithEvents barStatusBar As DevExpress.XtraBars.Bar
    Friend WithEvents barDigitalPro As DevExpress.XtraBars.Bar
    Friend WithEvents RepositoryItemButtonEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents btnQuickFind As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemButtonEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents repBtnQuickFind As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents btnGoto As DevExpress.XtraBars.BarEditItem
    Friend WithEvents repGotoImage As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents btnFileImagesLarge As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSubmitImagesLarge As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLoadCardLarge As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPrintProofSheetLarge As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnDeleteLarge As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnFindLarge As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnFind As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEXIFInfo As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents listRecentFolders As DevExpress.XtraBars.BarListItem
    Friend WithEvents btnWindowSaveAsDefault As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subWindowList As DevExpress.XtraBars.BarSubItem
    Friend WithEvents listWindowLayouts As DevExpress.XtraBars.BarListItem
    Public WithEvents tipTool As System.Windows.Forms.ToolTip

    Friend WithEvents btnBarPrevious As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnBarNext As DevExpress.XtraBars.BarLargeButtonItem

    Friend WithEvents btnWindowResetUser As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents cFloatViewerPicture As Atalasoft.Imaging.WinControls.WorkspaceViewer
    Friend WithEvents btnFileCopyImage As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnHelpVideos As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnVideosLayout As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnVideosOptions As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnVideosCardLoading As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnVideosViewingImages As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnVideosImageFiling As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnVideosPriorityTags As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnVideosPublish As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents NaturePhotoResources As DevExpress.XtraBars.BarSubItem
    Friend WithEvents EditorialPhotoResources As DevExpress.XtraBars.BarSubItem
End Class
