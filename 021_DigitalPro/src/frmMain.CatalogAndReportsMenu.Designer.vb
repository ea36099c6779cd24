Partial Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents EditorialResources As DevExpress.XtraBars.BarListItem
    Friend WithEvents EventPhotoResources As DevExpress.XtraBars.BarSubItem
    Friend WithEvents SportsPhotoResources As DevExpress.XtraBars.BarSubItem
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents EventResources As DevExpress.XtraBars.BarListItem
    Friend WithEvents SportsResources As DevExpress.XtraBars.BarListItem
    Friend WithEvents btnMailImages As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnHelp As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnRecordEvent As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents menuCatContext As System.Windows.Forms.ContextMenu
    Friend WithEvents menuAddCategory As System.Windows.Forms.MenuItem
    Friend WithEvents menuDeleteCategory As System.Windows.Forms.MenuItem
    Friend WithEvents menuAddTopCategory As System.Windows.Forms.MenuItem
    Friend WithEvents menuCatRefresh As System.Windows.Forms.MenuItem
    Friend WithEvents btnSortPriority As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSortCaptureDate As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents lstGlyphs As System.Windows.Forms.ImageList
    Friend WithEvents RepositoryItemTextEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents subCatalog As DevExpress.XtraBars.BarSubItem
    Friend WithEvents subUtilities As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuDBCompact As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents mnuDBBackup As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents mnuDBRestore As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents mnuDBStats As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents comImagePreview As Atalasoft.Imaging.WinControls.WorkspaceViewer
    Friend WithEvents btnReportEvents As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subReports As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnReportEventList As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnRunSetupWizard As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnViewJPEGRAW As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents cHistoViewer As Atalasoft.Imaging.WinControls.WorkspaceViewer
    Friend WithEvents cmnuProjectDelete As System.Windows.Forms.MenuItem
    Friend WithEvents helpProvider As System.Windows.Forms.HelpProvider
    Friend WithEvents mnuGettingStartedPDF As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents mnuUserGuidePDF As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents fsWatchImages As System.IO.FileSystemWatcher
    Friend WithEvents chkWatchImages As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents barDockingController As DevExpress.XtraBars.DefaultBarAndDockingController
    Friend WithEvents btnViewRefresh As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImportKeywords As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subCatalogImport As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnReportKeywords As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnReportCategories As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnImportCategories As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPriority6 As DevExpress.XtraBars.BarLargeButtonItem

End Class
