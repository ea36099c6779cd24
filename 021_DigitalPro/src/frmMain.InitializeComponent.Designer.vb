Imports System.Runtime.InteropServices
Imports DigitalPro.clsSettingsManager
Imports DevExpress.Utils
Imports DevExpress.XtraPrinting
Imports DevExpress.Xpo
Imports DevExpress.XtraGrid.Views
Imports System.ComponentModel
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraBars.Docking
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.XtraBars
Imports DevExpress.XtraLayout
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList.Columns
Imports ActiproSoftware.Wizard

Partial Friend Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.tipTool = New System.Windows.Forms.ToolTip(Me.components)
        Me.dockProjects = New DevExpress.XtraBars.Docking.DockPanel
        Me.DockPanel3_Container = New DevExpress.XtraBars.Docking.ControlContainer
        Me.cProjects = New DevExpress.XtraNavBar.NavBarControl
        Me.gShoots = New DevExpress.XtraNavBar.NavBarGroup
        Me.NavBarGroupControlContainer1 = New DevExpress.XtraNavBar.NavBarGroupControlContainer
        Me.Panel1 = New DevExpress.XtraEditors.PanelControl
        Me.ctlBrowseImages = New DigitalPro.ctlFileCabinet
        Me.gSubmissions = New DevExpress.XtraNavBar.NavBarGroup
        Me.gSearches = New DevExpress.XtraNavBar.NavBarGroup
        Me.gBrowser = New DevExpress.XtraNavBar.NavBarGroup
        Me.gBackups = New DevExpress.XtraNavBar.NavBarGroup
        Me.gOffline = New DevExpress.XtraNavBar.NavBarGroup
        Me.cBarLargeImages = New System.Windows.Forms.ImageList(Me.components)
        Me.cBarImages = New System.Windows.Forms.ImageList(Me.components)
        Me.menuCatContext = New System.Windows.Forms.ContextMenu
        Me.menuAddCategory = New System.Windows.Forms.MenuItem
        Me.menuDeleteCategory = New System.Windows.Forms.MenuItem
        Me.menuAddTopCategory = New System.Windows.Forms.MenuItem
        Me.menuCatRefresh = New System.Windows.Forms.MenuItem
        Me.menuMain = New System.Windows.Forms.MainMenu(Me.components)
        Me.contextProjectMenu = New System.Windows.Forms.ContextMenu
        Me.cmnuProjectDelete = New System.Windows.Forms.MenuItem
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.popupImageMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.btnRenameImage = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subPriority = New DevExpress.XtraBars.BarSubItem
        Me.btnPriority1 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPriority2 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPriority3 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPriority4 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPriority5 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPriority6 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPriority7 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPriority8 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPriority9 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPriority0 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSetAsWallpaper = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnRecreateThumbnail = New DevExpress.XtraBars.BarLargeButtonItem
        Me.barMGR = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barMainMenu = New DevExpress.XtraBars.Bar
        Me.subFile = New DevExpress.XtraBars.BarSubItem
        Me.btnNewFilingFolder = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnFileOpenExternalFolder = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnFileSave = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnFileSaveAs = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnFileCopyImage = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLoadCard = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnFileImages = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSubmitImages = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSubmitWizard = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnCreateContactSheet = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnCreateWebGallery = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnCreatePDFPresentation = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnRunPhotoshopScript = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnRunPhotoshopAction = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPageSetup = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPrintPreview = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPrintProofSheets = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnRunSetupWizard = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnExit = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subEdit = New DevExpress.XtraBars.BarSubItem
        Me.btnCut = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnCopy = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPaste = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnEditMooseMode = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnEditSelectAll = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnEditClearSelection = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subColorCorrection = New DevExpress.XtraBars.BarSubItem
        Me.btnColorMgmtOff = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnColorMgmtMonitor = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnColorMgmtProof = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnDigitalLoupe = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnUndo = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subView = New DevExpress.XtraBars.BarSubItem
        Me.btnShowHistogram = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnStatisticsWindow = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subSortedby = New DevExpress.XtraBars.BarSubItem
        Me.btnDateOldestFirst = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnDateNewestFirst = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnNameAZ = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnNameZA = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSortPriority = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSortCaptureDate = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnViewJPEGRAW = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subThumbnailCaptions = New DevExpress.XtraBars.BarSubItem
        Me.btnLightTableCaptionTitle = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLightTableCaptionDateSize = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLightTableCaptionCaptureDate = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLightTableCaptionApertureShutter = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLightTableCaptionCamera = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLightTableCaptionCompensation = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnToolbar = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subMenuStyle = New DevExpress.XtraBars.BarSubItem
        Me.btnSkinBlack = New DevExpress.XtraBars.BarButtonItem
        Me.btnSkinBlue = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSkinSilver = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSkinLondonLiquidSky = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnStyleWindowsXP = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnStyleOffice2003 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnStyleOfficeXP = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnStyleAsphalt = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnStyleCarmel = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnStyleGlassOceans = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnStyleLiquidSky = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnStyleCoffee = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnStyleStardust = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSkinImaginary = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSkinMoneyTwins = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSkinLilian = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSkinSummer = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSkinXmas2008 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSkinValentine = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSkinMcSkin = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSkinDarkroom = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSkinOffice2010Black = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSkinOffice2010Blue = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSkinOffice2010Silver = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnViewRefresh = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subImage = New DevExpress.XtraBars.BarSubItem
        Me.btnViewSlideshow = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnToolsAutoRenameimages = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageRearrange = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnMailImages = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnRecordEvent = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subLosslessJPEGtransforms = New DevExpress.XtraBars.BarSubItem
        Me.btnJPEGClockwise = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnJPEGCounterclockwise = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnJPEG180degrees = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnJPEGFlipHorizontal = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnJPEGFlipVertical = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnJPEGMatchOriginal = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnShowPreviewwithonly4stopsofLight = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subTools = New DevExpress.XtraBars.BarSubItem
        Me.btnFind = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnFindByDate = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemDateEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
        Me.btnToolsDeliveryMemo = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnToolsTravelReturn = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSubmitCopyright = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnCatalogOfflineMediaforArchiving = New DevExpress.XtraBars.BarLargeButtonItem
        Me.chkWatchImages = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnToolsOptions = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnToolsClearPreviewCache = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subLaunchApplication = New DevExpress.XtraBars.BarSubItem
        Me.btnLaunchEditor1 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLaunchEditor2 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLaunchEditor3 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLaunchEditor4 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLaunchEditor5 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLaunchEditor6 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.BarLargeButtonItem1 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subCatalog = New DevExpress.XtraBars.BarSubItem
        Me.subReports = New DevExpress.XtraBars.BarSubItem
        Me.btnReportEvents = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnReportEventList = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnReportKeywords = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnReportCategories = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnReportImageDesign = New DevExpress.XtraBars.BarLargeButtonItem
        Me.BarSubItem1 = New DevExpress.XtraBars.BarSubItem
        Me.btnRecentLastWeek = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnRecentLastMonth = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnRecentLastQuarter = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subUtilities = New DevExpress.XtraBars.BarSubItem
        Me.mnuDBCompact = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnCatalogUtilitiesOrphans = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnUpgradeCatalog = New DevExpress.XtraBars.BarLargeButtonItem
        Me.mnuDBBackup = New DevExpress.XtraBars.BarLargeButtonItem
        Me.mnuDBRestore = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subCatalogImport = New DevExpress.XtraBars.BarSubItem
        Me.btnImportKeywords = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImportCategories = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImportCatalog = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImportCancel = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImportCategoriesFromXML = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImportKeywordsFromXML = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImportImagesFromXML = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subExport = New DevExpress.XtraBars.BarSubItem
        Me.btnExportCatalog = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnExportKeywords = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnExportCategories = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnExportImages = New DevExpress.XtraBars.BarLargeButtonItem
        Me.menuImageValidation = New DevExpress.XtraBars.BarSubItem
        Me.btnValidateValidateNewFilesOnly = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnValidationValidateFileCabinet = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnFileCabinetDuplicate = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnValidationViewLog = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnValidationClearLog = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnValidationRunReport = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnValidationViewSuspectImages = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnValidationCancel = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subWebSites = New DevExpress.XtraBars.BarSubItem
        Me.btnDigitalProProductPage = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnDigitalProSupportResources = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWildlifeResearchPhotography = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnZalbeZaLLC = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnCardinalPhoto = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnwwwvaltezoorg = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnNikonUSATechSupportSite = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnwwwnikondigitalorg = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subWindow = New DevExpress.XtraBars.BarSubItem
        Me.subWindowList = New DevExpress.XtraBars.BarSubItem
        Me.btnWindowImageInfo = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowHistogram = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowCategories = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowKeywords = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowPreview = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowSBS = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowFC = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowProjects = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowLightTable = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowEventLog = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowLoad = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowSave = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowSaveAsDefault = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowResetUser = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnWindowReset = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subHelp = New DevExpress.XtraBars.BarSubItem
        Me.btnHelpContents = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnHelpIndex = New DevExpress.XtraBars.BarLargeButtonItem
        Me.BarSubItem2 = New DevExpress.XtraBars.BarSubItem
        Me.btnOnlineHelpImageManagement = New DevExpress.XtraBars.BarLargeButtonItem
        Me.barImageVideosMenu = New DevExpress.XtraBars.BarSubItem
        Me.btnImageFilingVideo = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageKeywordingVideo = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageSubmissionVideo = New DevExpress.XtraBars.BarLargeButtonItem
        Me.barVideoMenu = New DevExpress.XtraBars.BarSubItem
        Me.btnVideosOptions = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnVideosCardLoading = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnVideosLayout = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnVideosEditingImages = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnVideosImageFiling = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnVideosPublish = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnVideosImageFinish = New DevExpress.XtraBars.BarLargeButtonItem
        Me.mnuGettingStartedPDF = New DevExpress.XtraBars.BarLargeButtonItem
        Me.mnuUserGuidePDF = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnHelpReadMe = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnIHAVELOSTIMAGESONMYCARD = New DevExpress.XtraBars.BarLargeButtonItem
        Me.NaturePhotoResources = New DevExpress.XtraBars.BarSubItem
        Me.btnBirdFilingGuidelines = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnHelpMammals = New DevExpress.XtraBars.BarLargeButtonItem
        Me.EditorialPhotoResources = New DevExpress.XtraBars.BarSubItem
        Me.EditorialResources = New DevExpress.XtraBars.BarListItem
        Me.EventPhotoResources = New DevExpress.XtraBars.BarSubItem
        Me.EventResources = New DevExpress.XtraBars.BarListItem
        Me.SportsPhotoResources = New DevExpress.XtraBars.BarSubItem
        Me.SportsResources = New DevExpress.XtraBars.BarListItem
        Me.btnHelpCheckUpdates = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnHelpPurchase = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnHelpAbout = New DevExpress.XtraBars.BarLargeButtonItem
        Me.barStatusBar = New DevExpress.XtraBars.Bar
        Me.LeftStatus = New DevExpress.XtraBars.BarStaticItem
        Me.StatusCenter = New DevExpress.XtraBars.BarStaticItem
        Me.StatusRight = New DevExpress.XtraBars.BarStaticItem
        Me.barDigitalPro = New DevExpress.XtraBars.Bar
        Me.btnLoadCardLarge = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnEXIFInfo = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subConvertImages = New DevExpress.XtraBars.BarSubItem
        Me.btnSubmitImagesLarge = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPrintProofSheetLarge = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnFindLarge = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnFileImagesLarge = New DevExpress.XtraBars.BarLargeButtonItem
        Me.listRecentFolders = New DevExpress.XtraBars.BarListItem
        Me.barDockingController = New DevExpress.XtraBars.DefaultBarAndDockingController(Me.components)
        Me.BarDockControl1 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl2 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl3 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl4 = New DevExpress.XtraBars.BarDockControl
        Me.dockManager = New DevExpress.XtraBars.Docking.DockManager(Me.components)
        Me.dockHistogram = New DevExpress.XtraBars.Docking.DockPanel
        Me.DockPanel8_Container = New DevExpress.XtraBars.Docking.ControlContainer
        Me.cHistoViewer = New Atalasoft.Imaging.WinControls.WorkspaceViewer
        Me.dockSBS = New DevExpress.XtraBars.Docking.DockPanel
        Me.DockPanel9_Container = New DevExpress.XtraBars.Docking.ControlContainer
        Me.cFloatViewerPicture = New Atalasoft.Imaging.WinControls.WorkspaceViewer
        Me.dockEventLog = New DevExpress.XtraBars.Docking.DockPanel
        Me.ControlContainer1 = New DevExpress.XtraBars.Docking.ControlContainer
        Me.editEventLog = New DevExpress.XtraEditors.MemoEdit
        Me.dockLightTable = New DevExpress.XtraBars.Docking.DockPanel
        Me.DockPanel1_Container = New DevExpress.XtraBars.Docking.ControlContainer
        Me.cLightTable = New DigitalPro.LightTable
        Me.dockFileCabinet = New DevExpress.XtraBars.Docking.DockPanel
        Me.DockPanel2_Container = New DevExpress.XtraBars.Docking.ControlContainer
        Me.KeywordReportTree = New DevExpress.XtraTreeList.TreeList
        Me.ctlFileImages = New DigitalPro.ctlFileCabinet
        Me.dockImagePreview = New DevExpress.XtraBars.Docking.DockPanel
        Me.DockPanel4_Container = New DevExpress.XtraBars.Docking.ControlContainer
        Me.comImagePreview = New Atalasoft.Imaging.WinControls.WorkspaceViewer
        Me.dockMiscPanel = New DevExpress.XtraBars.Docking.DockPanel
        Me.dockImageInfo = New DevExpress.XtraBars.Docking.DockPanel
        Me.DockPanel7_Container = New DevExpress.XtraBars.Docking.ControlContainer
        Me.CtlImageProperties1 = New DigitalPro.ctlImageProperties
        Me.dockCollections2 = New DevExpress.XtraBars.Docking.DockPanel
        Me.DockPanel5_Container = New DevExpress.XtraBars.Docking.ControlContainer
        Me.treeCategories = New DigitalPro.cSmartTree
        Me.dockKeywords = New DevExpress.XtraBars.Docking.DockPanel
        Me.DockPanel6_Container = New DevExpress.XtraBars.Docking.ControlContainer
        Me.btnHelp = New DevExpress.XtraEditors.SimpleButton
        Me.treeKeywords = New DigitalPro.cSmartTree
        Me.btnOpen = New DevExpress.XtraBars.BarLargeButtonItem
        Me.Sep1 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.Sep2 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnShowMarked = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subLightTableStyle = New DevExpress.XtraBars.BarSubItem
        Me.subLightTableLook = New DevExpress.XtraBars.BarSubItem
        Me.btnLightTableLookPlain = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLightTableLook3D = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLightTableLookSlides = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageRotateLeft = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageRotateRight = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImagePropertiesEXIF = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImagePropertiesIPTC = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImagePropertiesBatch = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLexarMedia = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnHelpSearch = New DevExpress.XtraBars.BarLargeButtonItem
        Me.Sep3 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnCascade1 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnTileHorizontal1 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnTileVertical1 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnArrangeIcons1 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.cmdDeleteProject = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subProjectMenu = New DevExpress.XtraBars.BarSubItem
        Me.btnQuickFind = New DevExpress.XtraBars.BarEditItem
        Me.repBtnQuickFind = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
        Me.btnGoto = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemLookUpEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        Me.btnDeleteLarge = New DevExpress.XtraBars.BarLargeButtonItem
        Me.listWindowLayouts = New DevExpress.XtraBars.BarListItem
        Me.btnBarPrevious = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnBarNext = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnHelpVideos = New DevExpress.XtraBars.BarSubItem
        Me.btnVideosViewingImages = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnVideosPriorityTags = New DevExpress.XtraBars.BarLargeButtonItem
        Me.mnuDBStats = New DevExpress.XtraBars.BarButtonItem
        Me.btnOpenWith = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSkinPlainBlack = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSkinPlainBlue = New DevExpress.XtraBars.BarLargeButtonItem
        Me.BarLargeButtonItem2 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.barImageLessonsMenu = New DevExpress.XtraBars.BarSubItem
        Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.RepositoryItemTextEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.RepositoryItemTextEdit4 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.RepositoryItemTextEdit5 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.tipConfroller = New DevExpress.Utils.ToolTipController(Me.components)
        Me.popupConvertMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.repGotoImage = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        Me.RepositoryItemButtonEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
        Me.RepositoryItemButtonEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.popupProjectMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.subLosslessJPEGtransforms1 = New DevExpress.XtraBars.BarSubItem
        Me.lstGlyphs = New System.Windows.Forms.ImageList(Me.components)
        Me.helpProvider = New System.Windows.Forms.HelpProvider
        Me.fsWatchImages = New System.IO.FileSystemWatcher
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.lafDefault = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.imagesMisc = New DevExpress.Utils.ImageCollection(Me.components)
        Me.dockProjects.SuspendLayout()
        Me.DockPanel3_Container.SuspendLayout()
        CType(Me.cProjects, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cProjects.SuspendLayout()
        Me.NavBarGroupControlContainer1.SuspendLayout()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popupImageMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barMGR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemDateEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemDateEdit1.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barDockingController.Controller, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dockManager, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dockHistogram.SuspendLayout()
        Me.DockPanel8_Container.SuspendLayout()
        Me.dockSBS.SuspendLayout()
        Me.DockPanel9_Container.SuspendLayout()
        Me.dockEventLog.SuspendLayout()
        Me.ControlContainer1.SuspendLayout()
        CType(Me.editEventLog.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dockLightTable.SuspendLayout()
        Me.DockPanel1_Container.SuspendLayout()
        Me.dockFileCabinet.SuspendLayout()
        Me.DockPanel2_Container.SuspendLayout()
        CType(Me.KeywordReportTree, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dockImagePreview.SuspendLayout()
        Me.DockPanel4_Container.SuspendLayout()
        Me.dockMiscPanel.SuspendLayout()
        Me.dockImageInfo.SuspendLayout()
        Me.DockPanel7_Container.SuspendLayout()
        Me.dockCollections2.SuspendLayout()
        Me.DockPanel5_Container.SuspendLayout()
        Me.dockKeywords.SuspendLayout()
        Me.DockPanel6_Container.SuspendLayout()
        CType(Me.repBtnQuickFind, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemLookUpEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popupConvertMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repGotoImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popupProjectMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fsWatchImages, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imagesMisc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dockProjects
        '
        Me.dockProjects.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.dockProjects.Appearance.Options.UseBackColor = True
        Me.dockProjects.Controls.Add(Me.DockPanel3_Container)
        Me.dockProjects.Dock = DevExpress.XtraBars.Docking.DockingStyle.Left
        Me.dockProjects.ID = New System.Guid("eb655a29-5eff-4c3b-a6cc-dd55c1b766fc")
        Me.dockProjects.Location = New System.Drawing.Point(0, 85)
        Me.dockProjects.Name = "dockProjects"
        Me.dockProjects.Options.ShowAutoHideButton = False
        Me.dockProjects.OriginalSize = New System.Drawing.Size(216, 200)
        Me.dockProjects.Size = New System.Drawing.Size(216, 408)
        Me.dockProjects.TabText = "Projects"
        Me.dockProjects.Text = "Projects"
        Me.tipTool.SetToolTip(Me.dockProjects, "Browse your Shoots, Submissions, Offline Archives, Backups, or portable storage d" & _
                "evice for images")
        '
        'DockPanel3_Container
        '
        Me.DockPanel3_Container.Controls.Add(Me.cProjects)
        Me.DockPanel3_Container.Location = New System.Drawing.Point(3, 25)
        Me.DockPanel3_Container.Name = "DockPanel3_Container"
        Me.DockPanel3_Container.Size = New System.Drawing.Size(210, 380)
        Me.DockPanel3_Container.TabIndex = 0
        '
        'cProjects
        '
        Me.cProjects.ActiveGroup = Me.gShoots
        Me.cProjects.AllowDrop = False
        Me.cProjects.AllowSelectedLink = True
        Me.cProjects.Appearance.Background.BackColor = System.Drawing.Color.DarkGray
        Me.cProjects.Appearance.Background.Options.UseBackColor = True
        Me.cProjects.BackColor = System.Drawing.Color.DarkGray
        Me.cProjects.ContentButtonHint = Nothing
        Me.cProjects.Controls.Add(Me.NavBarGroupControlContainer1)
        Me.cProjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cProjects.Groups.AddRange(New DevExpress.XtraNavBar.NavBarGroup() {Me.gShoots, Me.gSubmissions, Me.gSearches, Me.gBrowser, Me.gBackups, Me.gOffline})
        Me.cProjects.LargeImages = Me.cBarLargeImages
        Me.cProjects.Location = New System.Drawing.Point(0, 0)
        Me.cProjects.Name = "cProjects"
        Me.cProjects.OptionsNavPane.ExpandedWidth = 185
        Me.cProjects.Size = New System.Drawing.Size(210, 380)
        Me.cProjects.SkinExplorerBarViewScrollStyle = DevExpress.XtraNavBar.SkinExplorerBarViewScrollStyle.ScrollBar
        Me.cProjects.SmallImages = Me.cBarImages
        Me.cProjects.TabIndex = 0
        Me.cProjects.Text = "Projects"
        Me.cProjects.View = New DevExpress.XtraNavBar.ViewInfo.SkinNavigationPaneViewInfoRegistrator
        '
        'gShoots
        '
        Me.gShoots.Caption = "Shoots"
        Me.gShoots.Expanded = True
        Me.gShoots.GroupCaptionUseImage = DevExpress.XtraNavBar.NavBarImage.Large
        Me.gShoots.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.SmallIconsText
        Me.gShoots.Name = "gShoots"
        Me.gShoots.SmallImage = CType(resources.GetObject("gShoots.SmallImage"), System.Drawing.Image)
        '
        'NavBarGroupControlContainer1
        '
        Me.NavBarGroupControlContainer1.Controls.Add(Me.Panel1)
        Me.NavBarGroupControlContainer1.Name = "NavBarGroupControlContainer1"
        Me.NavBarGroupControlContainer1.Size = New System.Drawing.Size(150, 129)
        Me.NavBarGroupControlContainer1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ctlBrowseImages)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(150, 129)
        Me.Panel1.TabIndex = 0
        '
        'ctlBrowseImages
        '
        Me.ctlBrowseImages.Appearance.BackColor = System.Drawing.Color.LightGray
        Me.ctlBrowseImages.Appearance.Options.UseBackColor = True
        Me.ctlBrowseImages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlBrowseImages.Location = New System.Drawing.Point(2, 2)
        Me.ctlBrowseImages.LookAndFeel.SkinName = "Black"
        Me.ctlBrowseImages.Name = "ctlBrowseImages"
        Me.ctlBrowseImages.PreferencesName = "CustomFiling"
        Me.ctlBrowseImages.Size = New System.Drawing.Size(146, 125)
        Me.ctlBrowseImages.TabIndex = 0
        '
        'gSubmissions
        '
        Me.gSubmissions.Caption = "Submissions"
        Me.gSubmissions.GroupCaptionUseImage = DevExpress.XtraNavBar.NavBarImage.Large
        Me.gSubmissions.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.SmallIconsText
        Me.gSubmissions.Name = "gSubmissions"
        Me.gSubmissions.SmallImage = CType(resources.GetObject("gSubmissions.SmallImage"), System.Drawing.Image)
        '
        'gSearches
        '
        Me.gSearches.Caption = "Searches"
        Me.gSearches.GroupCaptionUseImage = DevExpress.XtraNavBar.NavBarImage.Large
        Me.gSearches.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.SmallIconsText
        Me.gSearches.Hint = "Pre-Defined and User-Defined Searches. Create Searches in the Find Image Dialog"
        Me.gSearches.LargeImageIndex = 3
        Me.gSearches.Name = "gSearches"
        Me.gSearches.SmallImageIndex = 6
        '
        'gBrowser
        '
        Me.gBrowser.Caption = "Browse Images"
        Me.gBrowser.ControlContainer = Me.NavBarGroupControlContainer1
        Me.gBrowser.GroupCaptionUseImage = DevExpress.XtraNavBar.NavBarImage.Large
        Me.gBrowser.GroupClientHeight = 129
        Me.gBrowser.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.ControlContainer
        Me.gBrowser.Name = "gBrowser"
        Me.gBrowser.SmallImage = CType(resources.GetObject("gBrowser.SmallImage"), System.Drawing.Image)
        '
        'gBackups
        '
        Me.gBackups.Caption = "Backups"
        Me.gBackups.GroupCaptionUseImage = DevExpress.XtraNavBar.NavBarImage.Large
        Me.gBackups.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.SmallIconsText
        Me.gBackups.Name = "gBackups"
        Me.gBackups.SmallImage = CType(resources.GetObject("gBackups.SmallImage"), System.Drawing.Image)
        '
        'gOffline
        '
        Me.gOffline.Caption = "Offline"
        Me.gOffline.GroupCaptionUseImage = DevExpress.XtraNavBar.NavBarImage.Large
        Me.gOffline.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.SmallIconsText
        Me.gOffline.Name = "gOffline"
        Me.gOffline.SmallImage = CType(resources.GetObject("gOffline.SmallImage"), System.Drawing.Image)
        '
        'cBarLargeImages
        '
        Me.cBarLargeImages.ImageStream = CType(resources.GetObject("cBarLargeImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.cBarLargeImages.TransparentColor = System.Drawing.Color.Transparent
        Me.cBarLargeImages.Images.SetKeyName(0, "")
        Me.cBarLargeImages.Images.SetKeyName(1, "")
        Me.cBarLargeImages.Images.SetKeyName(2, "")
        Me.cBarLargeImages.Images.SetKeyName(3, "")
        Me.cBarLargeImages.Images.SetKeyName(4, "")
        Me.cBarLargeImages.Images.SetKeyName(5, "")
        Me.cBarLargeImages.Images.SetKeyName(6, "")
        Me.cBarLargeImages.Images.SetKeyName(7, "")
        Me.cBarLargeImages.Images.SetKeyName(8, "")
        '
        'cBarImages
        '
        Me.cBarImages.ImageStream = CType(resources.GetObject("cBarImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.cBarImages.TransparentColor = System.Drawing.Color.Transparent
        Me.cBarImages.Images.SetKeyName(0, "")
        Me.cBarImages.Images.SetKeyName(1, "")
        Me.cBarImages.Images.SetKeyName(2, "")
        Me.cBarImages.Images.SetKeyName(3, "Camera_Load_16.png")
        Me.cBarImages.Images.SetKeyName(4, "")
        Me.cBarImages.Images.SetKeyName(5, "")
        Me.cBarImages.Images.SetKeyName(6, "")
        Me.cBarImages.Images.SetKeyName(7, "")
        Me.cBarImages.Images.SetKeyName(8, "")
        Me.cBarImages.Images.SetKeyName(9, "")
        Me.cBarImages.Images.SetKeyName(10, "")
        Me.cBarImages.Images.SetKeyName(11, "")
        Me.cBarImages.Images.SetKeyName(12, "")
        Me.cBarImages.Images.SetKeyName(13, "")
        Me.cBarImages.Images.SetKeyName(14, "")
        Me.cBarImages.Images.SetKeyName(15, "")
        Me.cBarImages.Images.SetKeyName(16, "")
        Me.cBarImages.Images.SetKeyName(17, "")
        Me.cBarImages.Images.SetKeyName(18, "")
        Me.cBarImages.Images.SetKeyName(19, "")
        Me.cBarImages.Images.SetKeyName(20, "")
        Me.cBarImages.Images.SetKeyName(21, "")
        Me.cBarImages.Images.SetKeyName(22, "")
        Me.cBarImages.Images.SetKeyName(23, "")
        Me.cBarImages.Images.SetKeyName(24, "")
        Me.cBarImages.Images.SetKeyName(25, "")
        Me.cBarImages.Images.SetKeyName(26, "")
        Me.cBarImages.Images.SetKeyName(27, "")
        Me.cBarImages.Images.SetKeyName(28, "")
        Me.cBarImages.Images.SetKeyName(29, "")
        Me.cBarImages.Images.SetKeyName(30, "")
        Me.cBarImages.Images.SetKeyName(31, "")
        Me.cBarImages.Images.SetKeyName(32, "")
        Me.cBarImages.Images.SetKeyName(33, "")
        Me.cBarImages.Images.SetKeyName(34, "")
        Me.cBarImages.Images.SetKeyName(35, "")
        Me.cBarImages.Images.SetKeyName(36, "")
        Me.cBarImages.Images.SetKeyName(37, "")
        Me.cBarImages.Images.SetKeyName(38, "")
        Me.cBarImages.Images.SetKeyName(39, "")
        Me.cBarImages.Images.SetKeyName(40, "")
        Me.cBarImages.Images.SetKeyName(41, "")
        Me.cBarImages.Images.SetKeyName(42, "")
        Me.cBarImages.Images.SetKeyName(43, "")
        Me.cBarImages.Images.SetKeyName(44, "")
        Me.cBarImages.Images.SetKeyName(45, "")
        Me.cBarImages.Images.SetKeyName(46, "")
        Me.cBarImages.Images.SetKeyName(47, "")
        Me.cBarImages.Images.SetKeyName(48, "")
        Me.cBarImages.Images.SetKeyName(49, "")
        Me.cBarImages.Images.SetKeyName(50, "")
        Me.cBarImages.Images.SetKeyName(51, "")
        Me.cBarImages.Images.SetKeyName(52, "")
        Me.cBarImages.Images.SetKeyName(53, "")
        Me.cBarImages.Images.SetKeyName(54, "")
        Me.cBarImages.Images.SetKeyName(55, "")
        Me.cBarImages.Images.SetKeyName(56, "")
        Me.cBarImages.Images.SetKeyName(57, "")
        Me.cBarImages.Images.SetKeyName(58, "")
        Me.cBarImages.Images.SetKeyName(59, "")
        Me.cBarImages.Images.SetKeyName(60, "")
        Me.cBarImages.Images.SetKeyName(61, "")
        Me.cBarImages.Images.SetKeyName(62, "")
        Me.cBarImages.Images.SetKeyName(63, "")
        Me.cBarImages.Images.SetKeyName(64, "")
        Me.cBarImages.Images.SetKeyName(65, "")
        Me.cBarImages.Images.SetKeyName(66, "")
        Me.cBarImages.Images.SetKeyName(67, "")
        Me.cBarImages.Images.SetKeyName(68, "")
        Me.cBarImages.Images.SetKeyName(69, "")
        Me.cBarImages.Images.SetKeyName(70, "")
        Me.cBarImages.Images.SetKeyName(71, "")
        Me.cBarImages.Images.SetKeyName(72, "")
        Me.cBarImages.Images.SetKeyName(73, "")
        Me.cBarImages.Images.SetKeyName(74, "")
        Me.cBarImages.Images.SetKeyName(75, "")
        Me.cBarImages.Images.SetKeyName(76, "")
        Me.cBarImages.Images.SetKeyName(77, "")
        Me.cBarImages.Images.SetKeyName(78, "")
        Me.cBarImages.Images.SetKeyName(79, "")
        '
        'menuCatContext
        '
        Me.menuCatContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuAddCategory, Me.menuDeleteCategory, Me.menuAddTopCategory, Me.menuCatRefresh})
        '
        'menuAddCategory
        '
        Me.menuAddCategory.Index = 0
        Me.menuAddCategory.Text = "Add Sub-Category"
        '
        'menuDeleteCategory
        '
        Me.menuDeleteCategory.Index = 1
        Me.menuDeleteCategory.Text = "Delete Category"
        '
        'menuAddTopCategory
        '
        Me.menuAddTopCategory.Index = 2
        Me.menuAddTopCategory.Text = "Add Top Level Category"
        '
        'menuCatRefresh
        '
        Me.menuCatRefresh.Index = 3
        Me.menuCatRefresh.Text = "Refresh"
        '
        'contextProjectMenu
        '
        Me.contextProjectMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmnuProjectDelete})
        '
        'cmnuProjectDelete
        '
        Me.cmnuProjectDelete.Index = 0
        Me.cmnuProjectDelete.Text = "Delete Project and Images to the Recycle Bin"
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AllowFocused = False
        Me.RepositoryItemTextEdit1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'popupImageMenu
        '
        Me.popupImageMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnRenameImage), New DevExpress.XtraBars.LinkPersistInfo(Me.subPriority, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSetAsWallpaper), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRecreateThumbnail)})
        Me.popupImageMenu.Manager = Me.barMGR
        Me.popupImageMenu.Name = "popupImageMenu"
        '
        'btnRenameImage
        '
        Me.btnRenameImage.Caption = "Manually Rename Image(s)..."
        Me.btnRenameImage.CategoryGuid = New System.Guid("889556a6-c2fd-43d4-817f-eda0c84d8990")
        Me.btnRenameImage.Id = 78
        Me.btnRenameImage.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.F3)
        Me.btnRenameImage.Name = "btnRenameImage"
        '
        'subPriority
        '
        Me.subPriority.Caption = "Set Priority"
        Me.subPriority.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subPriority.Glyph = CType(resources.GetObject("subPriority.Glyph"), System.Drawing.Image)
        Me.subPriority.Hint = "Assign a Priority Tag to the selected image(s)"
        Me.subPriority.Id = 66
        Me.subPriority.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority1), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority2), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority3), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority4), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority5), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority6), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority7), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority8), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority9), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority0, True)})
        Me.subPriority.Name = "subPriority"
        '
        'btnPriority1
        '
        Me.btnPriority1.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnPriority1.Caption = "1 - Urgent"
        Me.btnPriority1.CategoryGuid = New System.Guid("ace5d83b-e4e0-4d79-8e76-8b1d8820386a")
        Me.btnPriority1.GroupIndex = 1
        Me.btnPriority1.Id = 67
        Me.btnPriority1.ImageIndex = 33
        Me.btnPriority1.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Space) _
                        Or System.Windows.Forms.Keys.LButton) _
                        Or System.Windows.Forms.Keys.ShiftKey), System.Windows.Forms.Keys))
        Me.btnPriority1.Name = "btnPriority1"
        Me.btnPriority1.Tag = 1
        '
        'btnPriority2
        '
        Me.btnPriority2.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnPriority2.Caption = "2 - In Progress"
        Me.btnPriority2.CategoryGuid = New System.Guid("ace5d83b-e4e0-4d79-8e76-8b1d8820386a")
        Me.btnPriority2.GroupIndex = 1
        Me.btnPriority2.Id = 68
        Me.btnPriority2.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Space) _
                        Or System.Windows.Forms.Keys.RButton) _
                        Or System.Windows.Forms.Keys.ShiftKey), System.Windows.Forms.Keys))
        Me.btnPriority2.Name = "btnPriority2"
        Me.btnPriority2.Tag = 2
        '
        'btnPriority3
        '
        Me.btnPriority3.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnPriority3.Caption = "3 - Best Seller"
        Me.btnPriority3.CategoryGuid = New System.Guid("ace5d83b-e4e0-4d79-8e76-8b1d8820386a")
        Me.btnPriority3.GroupIndex = 1
        Me.btnPriority3.Id = 69
        Me.btnPriority3.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((((((System.Windows.Forms.Keys.LButton Or System.Windows.Forms.Keys.RButton) _
                        Or System.Windows.Forms.Keys.Control) _
                        Or System.Windows.Forms.Keys.Space) _
                        Or System.Windows.Forms.Keys.LButton) _
                        Or System.Windows.Forms.Keys.ShiftKey), System.Windows.Forms.Keys))
        Me.btnPriority3.Name = "btnPriority3"
        Me.btnPriority3.Tag = 3
        '
        'btnPriority4
        '
        Me.btnPriority4.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnPriority4.Caption = "4 - Published"
        Me.btnPriority4.CategoryGuid = New System.Guid("ace5d83b-e4e0-4d79-8e76-8b1d8820386a")
        Me.btnPriority4.Description = "Set Image Priority to 4"
        Me.btnPriority4.GroupIndex = 1
        Me.btnPriority4.Id = 70
        Me.btnPriority4.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Space) _
                        Or System.Windows.Forms.Keys.MButton) _
                        Or System.Windows.Forms.Keys.ShiftKey), System.Windows.Forms.Keys))
        Me.btnPriority4.Name = "btnPriority4"
        Me.btnPriority4.Tag = 4
        '
        'btnPriority5
        '
        Me.btnPriority5.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnPriority5.Caption = "5 - Printed"
        Me.btnPriority5.CategoryGuid = New System.Guid("ace5d83b-e4e0-4d79-8e76-8b1d8820386a")
        Me.btnPriority5.GroupIndex = 1
        Me.btnPriority5.Id = 71
        Me.btnPriority5.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType(((((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Space) _
                        Or System.Windows.Forms.Keys.LButton) _
                        Or System.Windows.Forms.Keys.MButton) _
                        Or System.Windows.Forms.Keys.ShiftKey), System.Windows.Forms.Keys))
        Me.btnPriority5.Name = "btnPriority5"
        Me.btnPriority5.Tag = 5
        '
        'btnPriority6
        '
        Me.btnPriority6.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnPriority6.Caption = "6 - Low"
        Me.btnPriority6.CategoryGuid = New System.Guid("ace5d83b-e4e0-4d79-8e76-8b1d8820386a")
        Me.btnPriority6.GroupIndex = 1
        Me.btnPriority6.Id = 214
        Me.btnPriority6.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType(((((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Space) _
                        Or System.Windows.Forms.Keys.MButton) _
                        Or System.Windows.Forms.Keys.RButton) _
                        Or System.Windows.Forms.Keys.ShiftKey), System.Windows.Forms.Keys))
        Me.btnPriority6.Name = "btnPriority6"
        Me.btnPriority6.Tag = 6
        '
        'btnPriority7
        '
        Me.btnPriority7.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnPriority7.Caption = "7 - "
        Me.btnPriority7.CategoryGuid = New System.Guid("ace5d83b-e4e0-4d79-8e76-8b1d8820386a")
        Me.btnPriority7.GroupIndex = 1
        Me.btnPriority7.Id = 215
        Me.btnPriority7.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((((((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Space) _
                        Or System.Windows.Forms.Keys.RButton) _
                        Or System.Windows.Forms.Keys.LButton) _
                        Or System.Windows.Forms.Keys.MButton) _
                        Or System.Windows.Forms.Keys.ShiftKey), System.Windows.Forms.Keys))
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
    End Sub
End Class
