' Holds the state of the program's main DevExpress window: menu and toolbar items under one
' BarManager, docking panels with their content containers, a navigation bar of groups, and a
' category tree backed by an XPO collection. References to the secondary forms it opens, such as
' options, delivery, submission and print dialogs, are kept as fields so they can be reused or
' reached from elsewhere in the assembly. Boolean, Integer and String fields carry the window's
' run-time state: preview readiness, initialization, browse position, mouse state and the path of
' the loaded image. The imports bring in the imaging, XMP, Photoshop, threading and management
' namespaces the class's code relies on.
Imports DevExpress.LookAndFeel
Imports System.Management 'used for windows 7 security warning
Imports DevExpress.XtraEditors
Imports Photoshop 'used to inspect list of actions during photoshop launch
Imports System.Threading 'used to run photoshop actions
Imports DevExpress.Xpo
Imports Atalasoft.Imaging.WinControls
Imports Atalasoft.Imaging
Imports System.IO
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraPrintingLinks
Imports System.ComponentModel
Imports CsXmpToolkit

Partial Friend Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Container type the Windows Forms designer pattern uses to track non-visual components, so
    ''' disposing it releases them together.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents cBarImages As System.Windows.Forms.ImageList
    Friend WithEvents popupImageMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents cBarLargeImages As System.Windows.Forms.ImageList
    Friend WithEvents popupProjectMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents contextProjectMenu As System.Windows.Forms.ContextMenu
    ''' <summary>
    ''' Navigation bar whose groups are the NavBarGroup fields that follow, together with gBrowser
    ''' further down; WithEvents lets handlers declared with Handles respond to any of them.
    ''' </summary>
    Friend WithEvents cProjects As DevExpress.XtraNavBar.NavBarControl
    Friend WithEvents gShoots As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents gSubmissions As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents gBackups As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents gOffline As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents subLosslessJPEGtransforms1 As DevExpress.XtraBars.BarSubItem
    ''' <summary>
    ''' All the BarSubItem and BarLargeButtonItem fields here are bar items, and bar items belong to
    ''' a BarManager; WithEvents allows its ItemClick event to be handled in one place for every
    ''' item.
    ''' </summary>
    Friend WithEvents barMGR As DevExpress.XtraBars.BarManager
    Friend WithEvents subFile As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnNewFilingFolder As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnFileOpenExternalFolder As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnOpen As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnFileSave As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnFileSaveAs As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnFileImages As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnSubmitImages As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPageSetup As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPrintPreview As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPrintProofSheets As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnExit As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subEdit As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnCut As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnCopy As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPaste As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditMooseMode As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditSelectAll As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditClearSelection As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subColorCorrection As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnColorMgmtOff As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnColorMgmtMonitor As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnColorMgmtProof As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnDigitalLoupe As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnUndo As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subView As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnShowMarked As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnStatisticsWindow As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnToolbar As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subSortedby As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnDateOldestFirst As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnProShootersLLC As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPriority7 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPriority8 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPriority9 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnCatalogUtilitiesOrphans As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnHelpCheckUpdates As DevExpress.XtraBars.BarLargeButtonItem
    ''' <summary>
    ''' Nine DockPanel fields and nine DockPanelN_Container fields are declared here, because a
    ''' DockPanel hosts its child controls inside a ControlContainer.
    ''' </summary>
    Friend WithEvents dockManager As DevExpress.XtraBars.Docking.DockManager
    Friend WithEvents dockLightTable As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents DockPanel1_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents dockFileCabinet As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents DockPanel2_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents dockProjects As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents DockPanel3_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents dockImagePreview As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents DockPanel4_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents DockPanel5_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents dockKeywords As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents DockPanel6_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents DockPanel7_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents DockPanel8_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents DockPanel9_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents dockCollections2 As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents dockImageInfo As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents dockHistogram As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents dockSBS As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents NavBarGroupControlContainer1 As DevExpress.XtraNavBar.NavBarGroupControlContainer
    Friend WithEvents Panel1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents gBrowser As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents RepositoryItemTextEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents RepositoryItemLookUpEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents tipConfroller As DevExpress.Utils.ToolTipController
    Friend WithEvents RepositoryItemTextEdit4 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents btnStyleAsphalt As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnStyleCarmel As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnStyleWindowsXP As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnStyleOfficeXP As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnStyleOffice2003 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subMenuStyle As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnStyleGlassOceans As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnStyleLiquidSky As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnStyleCoffee As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnStyleStardust As DevExpress.XtraBars.BarLargeButtonItem
    ''' <summary>
    ''' Custom control from the program's own namespace, declared WithEvents so its events can be
    ''' handled on this form.
    ''' </summary>
    Friend WithEvents cLightTable As DigitalPro.LightTable
    Friend WithEvents btnOpenWith As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnReportImageDesign As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subLaunchApplication As DevExpress.XtraBars.BarSubItem
    ''' <summary>
    ''' The launch buttons are declared in the order 1, 3, 4, 2; field order has no effect on
    ''' behaviour, so the numbers alone identify each button.
    ''' </summary>
    Friend WithEvents btnLaunchEditor1 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLaunchEditor3 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLaunchEditor4 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnLaunchEditor2 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents treeCategories As DigitalPro.cSmartTree

    ''' <summary>
    ''' Private XPO collection; an XPCollection fetches its objects from the data store when it is
    ''' first accessed, not when it is declared.
    ''' </summary>
    Private categories As XPCollection

    ''' <summary>
    ''' Boolean fields start as False, so this flag reads False until code sets it.
    ''' </summary>
    Friend bPreviewOkay As Boolean

    ''' <summary>
    ''' Friend, so other code in the assembly can read or set it; False by default.
    ''' </summary>
    Friend IsInitializingDP As Boolean
    ''' <summary>
    ''' The form references from here down are Nothing until a form instance is assigned, so any use
    ''' must first check for Nothing or create the form.
    ''' </summary>
    Friend fGetPhotos As frmLoadCard
    Private fPrintDialog As frmPrintDialog

    ''' <summary>
    ''' Declared Public, but the class itself is Friend, so in practice it can only be reached from
    ''' within the assembly.
    ''' </summary>
    Public fImagePreview As frmImagePreview
    Private fOptions As frmOptions
    Private fDelivery As frmDelivery
    Private fSubmission As frmSubmission
    Private fFileDialog As frmFileDialog
    Friend fBatchCaption As frmBatchCaption
    Private m_ImageProperties As frmImageProperties

    ''' <summary>
    ''' Private Boolean flag, False by default; only this class can change it.
    ''' </summary>
    Private pInItemClick As Boolean

    ''' <summary>
    ''' String fields default to Nothing, not an empty string, so code reading this before a file is
    ''' loaded must allow for Nothing.
    ''' </summary>
    Public sImageFileLoaded As String
    ''' <summary>
    ''' Holds a navigation-bar item link; Nothing until one is assigned.
    ''' </summary>
    Private selectedLink As NavBarItemLink


    ''' <summary>
    ''' Public browse state: the Boolean starts False and the Integer starts at 0, so index 0 is
    ''' also what reads back before any browsing has set it.
    ''' </summary>
    Public gBrowseQuit As Boolean
    Public gBrowseIndex As Integer
    Private gfMooseMode As Boolean 'used to claim that moose is secretlly in the program

    Friend mBox As XtraMessageBox

    ''' <summary>
    ''' Public, so any code in the assembly can set or clear it; False by default.
    ''' </summary>
    Public bMouseDown As Boolean
    ''' <summary>
    ''' Holds a Cursor object; Nothing until assigned, so it cannot be applied to a control before
    ''' then.
    ''' </summary>
    Private currentCursor As Cursor

    ''' <summary>
    ''' Declared Const, so the page address is fixed and cannot be reassigned at run time.
    ''' </summary>
    Private Const MOOSE_VIDEO_PAGE As String = "http://videos.example/blog/?page_id=14209"

End Class
