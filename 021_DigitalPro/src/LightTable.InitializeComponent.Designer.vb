Partial Class LightTable
    Inherits DevExpress.XtraEditors.XtraUserControl

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LightTable))
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip
        Dim ToolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem
        Me.barLightTable = New DevExpress.XtraBars.Bar
        Me.barMgr = New DevExpress.XtraBars.BarManager(Me.components)
        Me.LTCommands = New DevExpress.XtraBars.Bar
        Me.subLayout = New DevExpress.XtraBars.BarSubItem
        Me.btnLayoutSlide5 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLayoutSlide4 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLayoutSlideVertical = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLayoutSlideVerticalWide = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLayoutSlide2x2 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLayoutThumbnails = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLayoutFixed200 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLayoutPanorama = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLayoutWindowsFolder = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnDisplayLightTable = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnLayoutRefresh = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subSortBy = New DevExpress.XtraBars.BarSubItem
        Me.btnSortAZ = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSortZA = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subSortDate = New DevExpress.XtraBars.BarSubItem
        Me.btnSortDateNewest = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSortOldestFirst = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSortCaptureDateNewest = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSortCaptureDateOldest = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSortPriority = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSortFileType = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSortCamera = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnShowPriority = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageDelete = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subPriorities = New DevExpress.XtraBars.BarSubItem
        Me.btnPriority01 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPriority02 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPriority03 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPriority04 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPriority05 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnPriority00 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnGoto = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemLookUpEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        Me.subRotate = New DevExpress.XtraBars.BarSubItem
        Me.btnRotateLeft = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnRotateRight = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subImageMenu = New DevExpress.XtraBars.BarSubItem
        Me.btnEditEditorDefault = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageEditRawDefault = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subEdit = New DevExpress.XtraBars.BarSubItem
        Me.btnEditEditor1 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnEditEditor2 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnEditEditor3 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnEditEditor4 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnEditEditor5 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnEditEditor6 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subEditRaw = New DevExpress.XtraBars.BarSubItem
        Me.btnImageEditRawEditor1 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageEditRawEditor2 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageEditRawEditor3 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageEditRawEditor4 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageEditRawEditor5 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageEditRawEditor6 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnSelectAll = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subImageProperties = New DevExpress.XtraBars.BarSubItem
        Me.btnImagePropertiesEXIF = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImagePropertiesIPTC = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImagePropertiesGPS = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImagePropertiesHistory = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageBatchCaption = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnConvertBatchPS = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageStack = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageApplyKeywords = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageAutoStackForHDR = New DevExpress.XtraBars.BarLargeButtonItem
        Me.BarEditItem1 = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemTrackBar1 = New DevExpress.XtraEditors.Repository.RepositoryItemTrackBar
        Me.Bar1 = New DevExpress.XtraBars.Bar
        Me.btnKeywordAdd = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemLookUpEditKeyword = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        Me.editCaption = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemCaptionEdit = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.BarAndDockingController1 = New DevExpress.XtraBars.BarAndDockingController(Me.components)
        Me.BarDockControl1 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl2 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl3 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl4 = New DevExpress.XtraBars.BarDockControl
        Me.cBarImages = New System.Windows.Forms.ImageList(Me.components)
        Me.btnShowSelected = New DevExpress.XtraBars.BarLargeButtonItem
        Me.BarSubItem1 = New DevExpress.XtraBars.BarSubItem
        Me.subImageFindDate = New DevExpress.XtraBars.BarSubItem
        Me.btnFindByDateMinute = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnFindByDateHour = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnFindByDateDay = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnFindByDateWeek = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnFindByDateMonth = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageFindAllVersions = New DevExpress.XtraBars.BarLargeButtonItem
        Me.BarLargeButtonItem1 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageStackSelected = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subEditBatch = New DevExpress.XtraBars.BarSubItem
        Me.btnImageEditBatch1 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageEditBatch2 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageEditBatch3 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageEditBatch4 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageEditBatch5 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageEditBatch6 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageShowInFolder = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnImageStackHDR = New DevExpress.XtraBars.BarListItem
        Me.listLargeImages = New System.Windows.Forms.ImageList(Me.components)
        Me.RepositoryItemColorEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemColorEdit
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.ImgList = New AxIMGLISTLib.AxImgList
        Me.subPriority = New DevExpress.XtraBars.BarSubItem
        Me.popupLTMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.PopupRawMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.toolTipControl = New DevExpress.Utils.ToolTipController(Me.components)
        Me.imagePopup = New LogicNP.ShellObjects.ShellPopupNotification(Me.components)
        CType(Me.barMgr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemLookUpEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemLookUpEditKeyword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCaptionEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemColorEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImgList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popupLTMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupRawMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'barLightTable
        '
        Me.barLightTable.BarName = "DigitalPro Toolbar"
        Me.barLightTable.DockCol = 0
        Me.barLightTable.DockRow = 1
        Me.barLightTable.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barLightTable.Text = "DigitalPro Toolbar"
        '
        'barMgr
        '
        Me.barMgr.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.LTCommands, Me.Bar1})
        Me.barMgr.Categories.AddRange(New DevExpress.XtraBars.BarManagerCategory() {New DevExpress.XtraBars.BarManagerCategory("Priority", New System.Guid("0bd527f6-daed-4701-b6fa-91c546993420")), New DevExpress.XtraBars.BarManagerCategory("Sort", New System.Guid("e45ca9c9-49a2-452b-94bc-3a7dd3e5d546")), New DevExpress.XtraBars.BarManagerCategory("Rotate", New System.Guid("39b422a3-1655-472f-97be-1e5311309289")), New DevExpress.XtraBars.BarManagerCategory("Layout", New System.Guid("c70388b8-79e0-4e25-a398-aebc0e0ea786")), New DevExpress.XtraBars.BarManagerCategory("Edit", New System.Guid("37fd761e-d7fb-4230-b65f-6b1cc3f70210")), New DevExpress.XtraBars.BarManagerCategory("Image", New System.Guid("83438c55-3f0d-486c-9f9d-d31e87cc7eff")), New DevExpress.XtraBars.BarManagerCategory("Edit Raw", New System.Guid("5c5cdc7e-76ad-4383-b84d-8dd0dbebbbca")), New DevExpress.XtraBars.BarManagerCategory("Properties", New System.Guid("4025a2e2-02ae-4767-950a-6d10f1834b0b")), New DevExpress.XtraBars.BarManagerCategory("View", New System.Guid("0015484a-8a30-4b76-ba4e-ca2c2a4f3e82")), New DevExpress.XtraBars.BarManagerCategory("Process", New System.Guid("4e6d8962-8f57-45ae-930f-f6d741d811b2")), New DevExpress.XtraBars.BarManagerCategory("Find Images", New System.Guid("6b131bea-a4e3-4779-b023-2c7a3fae46cf"))})
        Me.barMgr.Controller = Me.BarAndDockingController1
        Me.barMgr.DockControls.Add(Me.BarDockControl1)
        Me.barMgr.DockControls.Add(Me.BarDockControl2)
        Me.barMgr.DockControls.Add(Me.BarDockControl3)
        Me.barMgr.DockControls.Add(Me.BarDockControl4)
        Me.barMgr.Form = Me
        Me.barMgr.Images = Me.cBarImages
        Me.barMgr.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.btnShowSelected, Me.BarSubItem1, Me.btnPriority01, Me.btnPriority02, Me.btnPriority03, Me.btnPriority04, Me.btnPriority05, Me.btnPriority00, Me.btnSortAZ, Me.btnSortZA, Me.btnShowPriority, Me.subSortDate, Me.btnSortDateNewest, Me.btnSortOldestFirst, Me.btnSortPriority, Me.btnGoto, Me.subLayout, Me.btnLayoutSlide5, Me.subRotate, Me.btnRotateLeft, Me.btnRotateRight, Me.btnLayoutSlide4, Me.btnLayoutPanorama, Me.btnLayoutFixed200, Me.btnLayoutThumbnails, Me.btnLayoutSlideVerticalWide, Me.btnLayoutSlideVertical, Me.btnImageDelete, Me.btnEditEditor1, Me.btnEditEditor2, Me.btnEditEditor3, Me.btnEditEditor4, Me.subEdit, Me.btnEditEditorDefault, Me.subImageMenu, Me.btnImageEditRawDefault, Me.subEditRaw, Me.btnImageEditRawEditor1, Me.btnImageEditRawEditor2, Me.btnImageEditRawEditor3, Me.btnImageEditRawEditor4, Me.subImageProperties, Me.btnImagePropertiesEXIF, Me.btnLayoutWindowsFolder, Me.btnImagePropertiesIPTC, Me.btnImagePropertiesGPS, Me.btnImagePropertiesHistory, Me.btnImageBatchCaption, Me.btnConvertBatchPS, Me.btnLayoutSlide2x2, Me.subPriorities, Me.subSortBy, Me.btnSortFileType, Me.btnLayoutRefresh, Me.btnSelectAll, Me.btnKeywordAdd, Me.editCaption, Me.subImageFindDate, Me.btnFindByDateMinute, Me.btnFindByDateHour, Me.btnFindByDateDay, Me.btnFindByDateWeek, Me.btnFindByDateMonth, Me.btnImageFindAllVersions, Me.btnSortCamera, Me.BarLargeButtonItem1, Me.btnDisplayLightTable, Me.BarEditItem1, Me.btnImageStack, Me.btnImageStackSelected, Me.subEditBatch, Me.btnImageEditBatch1, Me.btnImageEditBatch2, Me.btnImageEditBatch3, Me.btnImageEditBatch4, Me.btnSortCaptureDateOldest, Me.btnSortCaptureDateNewest, Me.btnImageShowInFolder, Me.btnImageEditRawEditor5, Me.btnImageEditRawEditor6, Me.btnImageEditBatch5, Me.btnImageEditBatch6, Me.btnEditEditor5, Me.btnEditEditor6, Me.btnImageApplyKeywords, Me.btnImageStackHDR, Me.btnImageAutoStackForHDR})
        Me.barMgr.LargeImages = Me.listLargeImages
        Me.barMgr.LayoutVersion = "DP-50-01"
        Me.barMgr.MainMenu = Me.LTCommands
        Me.barMgr.MaxItemId = 92
        Me.barMgr.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemColorEdit1, Me.RepositoryItemTextEdit1, Me.RepositoryItemLookUpEdit1, Me.RepositoryItemLookUpEditKeyword, Me.RepositoryItemCaptionEdit, Me.RepositoryItemTrackBar1})
        '
        'LTCommands
        '
        Me.LTCommands.Appearance.BorderColor = System.Drawing.Color.Blue
        Me.LTCommands.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LTCommands.BarItemHorzIndent = 5
        Me.LTCommands.BarName = "barLightTableCommands"
        Me.LTCommands.DockCol = 0
        Me.LTCommands.DockRow = 0
        Me.LTCommands.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.LTCommands.FloatLocation = New System.Drawing.Point(58, 119)
        Me.LTCommands.FloatSize = New System.Drawing.Size(100, 100)
        Me.LTCommands.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.subLayout, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.subSortBy, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSortAZ), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSortZA), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSortPriority), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.subSortDate, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnShowPriority, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnImageDelete, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.subPriorities, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnGoto, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Caption), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.subRotate, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.subImageMenu, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.BarEditItem1)})
        Me.LTCommands.OptionsBar.DrawSizeGrip = True
        Me.LTCommands.OptionsBar.UseWholeRow = True
        Me.LTCommands.Text = "barLightTableCommands"
        '
        'subLayout
        '
        Me.subLayout.Caption = "Layout"
        Me.subLayout.CategoryGuid = New System.Guid("c70388b8-79e0-4e25-a398-aebc0e0ea786")
        Me.subLayout.Glyph = CType(resources.GetObject("subLayout.Glyph"), System.Drawing.Image)
        Me.subLayout.Hint = "Select Image Layout..."
        Me.subLayout.Id = 20
        Me.subLayout.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnLayoutSlide5), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLayoutSlide4), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLayoutSlideVertical, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLayoutSlideVerticalWide), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLayoutSlide2x2, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLayoutThumbnails, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLayoutFixed200), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLayoutPanorama), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnLayoutWindowsFolder, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(Me.btnDisplayLightTable), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLayoutRefresh, True)})
        Me.subLayout.MenuBarWidth = 20
        Me.subLayout.Name = "subLayout"
        '
        'btnLayoutSlide5
        '
        Me.btnLayoutSlide5.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLayoutSlide5.Caption = "5 wide slide view"
        Me.btnLayoutSlide5.CategoryGuid = New System.Guid("c70388b8-79e0-4e25-a398-aebc0e0ea786")
        Me.btnLayoutSlide5.GroupIndex = 10
        Me.btnLayoutSlide5.Id = 21
        Me.btnLayoutSlide5.Name = "btnLayoutSlide5"
        Me.btnLayoutSlide5.Tag = 0
        '
        'btnLayoutSlide4
        '
        Me.btnLayoutSlide4.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLayoutSlide4.Caption = "4 wide slide view"
        Me.btnLayoutSlide4.CategoryGuid = New System.Guid("c70388b8-79e0-4e25-a398-aebc0e0ea786")
        Me.btnLayoutSlide4.GroupIndex = 10
        Me.btnLayoutSlide4.Id = 26
        Me.btnLayoutSlide4.Name = "btnLayoutSlide4"
        Me.btnLayoutSlide4.Tag = "1"
        '
        'btnLayoutSlideVertical
        '
        Me.btnLayoutSlideVertical.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLayoutSlideVertical.Caption = "Vertical Slides"
        Me.btnLayoutSlideVertical.CategoryGuid = New System.Guid("c70388b8-79e0-4e25-a398-aebc0e0ea786")
        Me.btnLayoutSlideVertical.GroupIndex = 10
        Me.btnLayoutSlideVertical.Id = 31
        Me.btnLayoutSlideVertical.Name = "btnLayoutSlideVertical"
        Me.btnLayoutSlideVertical.Tag = "4"
        '
        'btnLayoutSlideVerticalWide
        '
        Me.btnLayoutSlideVerticalWide.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLayoutSlideVerticalWide.Caption = "Vertical Slides -- Wide"
        Me.btnLayoutSlideVerticalWide.CategoryGuid = New System.Guid("c70388b8-79e0-4e25-a398-aebc0e0ea786")
        Me.btnLayoutSlideVerticalWide.GroupIndex = 10
        Me.btnLayoutSlideVerticalWide.Id = 30
        Me.btnLayoutSlideVerticalWide.Name = "btnLayoutSlideVerticalWide"
        Me.btnLayoutSlideVerticalWide.Tag = "5"
        '
        'btnLayoutSlide2x2
        '
        Me.btnLayoutSlide2x2.Caption = "Large Previews (2 per Row)"
        Me.btnLayoutSlide2x2.CategoryGuid = New System.Guid("c70388b8-79e0-4e25-a398-aebc0e0ea786")
        Me.btnLayoutSlide2x2.Id = 54
        Me.btnLayoutSlide2x2.Name = "btnLayoutSlide2x2"
        Me.btnLayoutSlide2x2.Tag = "2"
        '
        'btnLayoutThumbnails
        '
        Me.btnLayoutThumbnails.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLayoutThumbnails.Caption = "Small Thumbnails"
        Me.btnLayoutThumbnails.CategoryGuid = New System.Guid("c70388b8-79e0-4e25-a398-aebc0e0ea786")
        Me.btnLayoutThumbnails.GroupIndex = 10
        Me.btnLayoutThumbnails.Id = 29
        Me.btnLayoutThumbnails.Name = "btnLayoutThumbnails"
        Me.btnLayoutThumbnails.Tag = "6"
        '
        'btnLayoutFixed200
        '
        Me.btnLayoutFixed200.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLayoutFixed200.Caption = "Fixed Width -- 200 pixels"
        Me.btnLayoutFixed200.CategoryGuid = New System.Guid("c70388b8-79e0-4e25-a398-aebc0e0ea786")
        Me.btnLayoutFixed200.GroupIndex = 10
        Me.btnLayoutFixed200.Id = 28
        Me.btnLayoutFixed200.Name = "btnLayoutFixed200"
        Me.btnLayoutFixed200.Tag = "8"
        '
        'btnLayoutPanorama
        '
        Me.btnLayoutPanorama.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLayoutPanorama.Caption = "Panorama"
        Me.btnLayoutPanorama.CategoryGuid = New System.Guid("c70388b8-79e0-4e25-a398-aebc0e0ea786")
        Me.btnLayoutPanorama.GroupIndex = 10
        Me.btnLayoutPanorama.Id = 27
        Me.btnLayoutPanorama.Name = "btnLayoutPanorama"
        Me.btnLayoutPanorama.Tag = "7"
        '
        'btnLayoutWindowsFolder
        '
        Me.btnLayoutWindowsFolder.Caption = "Explore Folder in Windows..."
        Me.btnLayoutWindowsFolder.CategoryGuid = New System.Guid("c70388b8-79e0-4e25-a398-aebc0e0ea786")
        Me.btnLayoutWindowsFolder.Id = 48
        Me.btnLayoutWindowsFolder.ImageIndex = 55
        Me.btnLayoutWindowsFolder.LargeImageIndex = 4
        Me.btnLayoutWindowsFolder.Name = "btnLayoutWindowsFolder"
        '
        'btnDisplayLightTable
        '
        Me.btnDisplayLightTable.Caption = "Explore in (Experimental) Image Browser"
        Me.btnDisplayLightTable.Id = 71
        Me.btnDisplayLightTable.Name = "btnDisplayLightTable"
        '
        'btnLayoutRefresh
        '
        Me.btnLayoutRefresh.Caption = "Refresh"
        Me.btnLayoutRefresh.CategoryGuid = New System.Guid("c70388b8-79e0-4e25-a398-aebc0e0ea786")
        Me.btnLayoutRefresh.Id = 58
        Me.btnLayoutRefresh.Name = "btnLayoutRefresh"
        '
        'subSortBy
        '
        Me.subSortBy.Caption = "Sort:"
        Me.subSortBy.CategoryGuid = New System.Guid("0015484a-8a30-4b76-ba4e-ca2c2a4f3e82")
        Me.subSortBy.Id = 56
        Me.subSortBy.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnSortAZ), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSortZA), New DevExpress.XtraBars.LinkPersistInfo(Me.subSortDate, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSortPriority, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSortFileType), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSortCamera)})
        Me.subSortBy.Name = "subSortBy"
        '
        'btnSortAZ
        '
        Me.btnSortAZ.Border = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.btnSortAZ.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnSortAZ.Caption = "A-Z"
        Me.btnSortAZ.CategoryGuid = New System.Guid("e45ca9c9-49a2-452b-94bc-3a7dd3e5d546")
        Me.btnSortAZ.GroupIndex = 2
        Me.btnSortAZ.Hint = "Sort Light Table by Image Filename A-Z"
        Me.btnSortAZ.Id = 11
        Me.btnSortAZ.ImageIndex = 74
        Me.btnSortAZ.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z))
        Me.btnSortAZ.Name = "btnSortAZ"
        Me.btnSortAZ.Tag = 2
        '
        'btnSortZA
        '
        Me.btnSortZA.Border = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.btnSortZA.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnSortZA.Caption = "Z-A"
        Me.btnSortZA.CategoryGuid = New System.Guid("e45ca9c9-49a2-452b-94bc-3a7dd3e5d546")
        Me.btnSortZA.GroupIndex = 2
        Me.btnSortZA.Hint = "Sort Light Table by Image Filename Z-A"
        Me.btnSortZA.Id = 12
        Me.btnSortZA.ImageIndex = 75
        Me.btnSortZA.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z))
        Me.btnSortZA.Name = "btnSortZA"
        Me.btnSortZA.Tag = 3
        '
        'subSortDate
        '
        Me.subSortDate.Border = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.subSortDate.Caption = "Date"
        Me.subSortDate.CategoryGuid = New System.Guid("e45ca9c9-49a2-452b-94bc-3a7dd3e5d546")
        Me.subSortDate.Hint = "Sort Light Table by Date ..."
        Me.subSortDate.Id = 14
        Me.subSortDate.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnSortDateNewest), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSortOldestFirst), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSortCaptureDateNewest), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSortCaptureDateOldest)})
        Me.subSortDate.Name = "subSortDate"
        '
        'btnSortDateNewest
        '
        Me.btnSortDateNewest.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnSortDateNewest.Caption = "Newest First"
        Me.btnSortDateNewest.CategoryGuid = New System.Guid("e45ca9c9-49a2-452b-94bc-3a7dd3e5d546")
        Me.btnSortDateNewest.GroupIndex = 2
        Me.btnSortDateNewest.Hint = "Sort Light Table by Date, Newest First"
        Me.btnSortDateNewest.Id = 15
        Me.btnSortDateNewest.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.D))
        Me.btnSortDateNewest.Name = "btnSortDateNewest"
        Me.btnSortDateNewest.Tag = 1
        '
        'btnSortOldestFirst
        '
        Me.btnSortOldestFirst.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnSortOldestFirst.Caption = "Oldest First"
        Me.btnSortOldestFirst.CategoryGuid = New System.Guid("e45ca9c9-49a2-452b-94bc-3a7dd3e5d546")
        Me.btnSortOldestFirst.GroupIndex = 2
        Me.btnSortOldestFirst.Hint = "Sort Light Table by Date, Oldest First"
        Me.btnSortOldestFirst.Id = 16
        Me.btnSortOldestFirst.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D))
        Me.btnSortOldestFirst.Name = "btnSortOldestFirst"
        Me.btnSortOldestFirst.Tag = 1
        '
        'btnSortCaptureDateNewest
        '
        Me.btnSortCaptureDateNewest.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnSortCaptureDateNewest.Caption = "Capture Date (Newest First)"
        Me.btnSortCaptureDateNewest.GroupIndex = 2
        Me.btnSortCaptureDateNewest.Id = 81
        Me.btnSortCaptureDateNewest.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.D))
        Me.btnSortCaptureDateNewest.Name = "btnSortCaptureDateNewest"
        Me.btnSortCaptureDateNewest.Tag = "NewestFirst"
        '
        'btnSortCaptureDateOldest
        '
        Me.btnSortCaptureDateOldest.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnSortCaptureDateOldest.Caption = "Capture Date (Oldest First)"
        Me.btnSortCaptureDateOldest.GroupIndex = 2
        Me.btnSortCaptureDateOldest.Id = 80
        Me.btnSortCaptureDateOldest.Name = "btnSortCaptureDateOldest"
        Me.btnSortCaptureDateOldest.Tag = "OldestFirst"
        '
        'btnSortPriority
        '
        Me.btnSortPriority.Border = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.btnSortPriority.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnSortPriority.Caption = "Priority"
        Me.btnSortPriority.CategoryGuid = New System.Guid("e45ca9c9-49a2-452b-94bc-3a7dd3e5d546")
        Me.btnSortPriority.Glyph = CType(resources.GetObject("btnSortPriority.Glyph"), System.Drawing.Image)
        Me.btnSortPriority.GroupIndex = 2
        Me.btnSortPriority.Hint = "Sort Light Table by Image Priority"
        Me.btnSortPriority.Id = 17
        Me.btnSortPriority.ImageIndex = 12
        Me.btnSortPriority.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P))
        Me.btnSortPriority.Name = "btnSortPriority"
        Me.btnSortPriority.Tag = 6
        '
        'btnSortFileType
        '
        Me.btnSortFileType.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnSortFileType.Caption = "Sort by File Type (Extension)"
        Me.btnSortFileType.CategoryGuid = New System.Guid("e45ca9c9-49a2-452b-94bc-3a7dd3e5d546")
        Me.btnSortFileType.GroupIndex = 2
        Me.btnSortFileType.Id = 57
        Me.btnSortFileType.Name = "btnSortFileType"
        '
        'btnSortCamera
        '
        Me.btnSortCamera.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnSortCamera.Caption = "Sort by Camera && Date"
        Me.btnSortCamera.CategoryGuid = New System.Guid("e45ca9c9-49a2-452b-94bc-3a7dd3e5d546")
        Me.btnSortCamera.GroupIndex = 2
        Me.btnSortCamera.Id = 69
        Me.btnSortCamera.Name = "btnSortCamera"
        '
        'btnShowPriority
        '
        Me.btnShowPriority.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnShowPriority.Caption = "Show Priority"
        Me.btnShowPriority.CategoryGuid = New System.Guid("0bd527f6-daed-4701-b6fa-91c546993420")
        Me.btnShowPriority.Glyph = CType(resources.GetObject("btnShowPriority.Glyph"), System.Drawing.Image)
        Me.btnShowPriority.Hint = "Show only Priority Images"
        Me.btnShowPriority.Id = 13
        Me.btnShowPriority.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T))
        Me.btnShowPriority.Name = "btnShowPriority"
        '
        'btnImageDelete
        '
        Me.btnImageDelete.Caption = "Delete"
        Me.btnImageDelete.CategoryGuid = New System.Guid("83438c55-3f0d-486c-9f9d-d31e87cc7eff")
        Me.btnImageDelete.Glyph = CType(resources.GetObject("btnImageDelete.Glyph"), System.Drawing.Image)
        Me.btnImageDelete.Hint = "Delete (or Recycle) Selected Images"
        Me.btnImageDelete.Id = 32
        Me.btnImageDelete.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Delete)
        Me.btnImageDelete.Name = "btnImageDelete"
        Me.btnImageDelete.ShowCaptionOnBar = False
        '
        'subPriorities
        '
        Me.subPriorities.Caption = "Rating"
        Me.subPriorities.CategoryGuid = New System.Guid("4025a2e2-02ae-4767-950a-6d10f1834b0b")
        Me.subPriorities.Glyph = CType(resources.GetObject("subPriorities.Glyph"), System.Drawing.Image)
        Me.subPriorities.Id = 55
        Me.subPriorities.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority01), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority02), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority03), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority04), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority05), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority00, True)})
        Me.subPriorities.Name = "subPriorities"
        '
        'btnPriority01
        '
        Me.btnPriority01.Border = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.btnPriority01.Caption = "1 -- *****"
        Me.btnPriority01.CategoryGuid = New System.Guid("0bd527f6-daed-4701-b6fa-91c546993420")
        Me.btnPriority01.Hint = "Set priority of selected image(s) to 1 [High]"
        Me.btnPriority01.Id = 2
        Me.btnPriority01.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D1))
        Me.btnPriority01.Name = "btnPriority01"
        Me.btnPriority01.Tag = 1
        '
        'btnPriority02
        '
        Me.btnPriority02.Border = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.btnPriority02.Caption = "2 -- **** "
        Me.btnPriority02.CategoryGuid = New System.Guid("0bd527f6-daed-4701-b6fa-91c546993420")
        Me.btnPriority02.Hint = "Set priority of selected image(s) to 2"
        Me.btnPriority02.Id = 3
        Me.btnPriority02.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D2))
        Me.btnPriority02.Name = "btnPriority02"
        Me.btnPriority02.Tag = 2
        '
        'btnPriority03
        '
        Me.btnPriority03.Border = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.btnPriority03.Caption = "3 -- ***  "
        Me.btnPriority03.CategoryGuid = New System.Guid("0bd527f6-daed-4701-b6fa-91c546993420")
        Me.btnPriority03.Hint = "Set priority of selected image(s) to 3"
        Me.btnPriority03.Id = 5
        Me.btnPriority03.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D3))
        Me.btnPriority03.Name = "btnPriority03"
        Me.btnPriority03.Tag = 3
        '
        'btnPriority04
        '
        Me.btnPriority04.Border = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.btnPriority04.Caption = "4 -- **   "
        Me.btnPriority04.CategoryGuid = New System.Guid("0bd527f6-daed-4701-b6fa-91c546993420")
        Me.btnPriority04.Hint = "Set priority of selected image(s) to 4"
        Me.btnPriority04.Id = 6
        Me.btnPriority04.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D4))
        Me.btnPriority04.Name = "btnPriority04"
        Me.btnPriority04.Tag = 4
        '
        'btnPriority05
        '
        Me.btnPriority05.Border = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.btnPriority05.Caption = "5 -- *    "
        Me.btnPriority05.CategoryGuid = New System.Guid("0bd527f6-daed-4701-b6fa-91c546993420")
        Me.btnPriority05.Hint = "Set priority of selected image(s) to 5"
        Me.btnPriority05.Id = 7
        Me.btnPriority05.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D5))
        Me.btnPriority05.Name = "btnPriority05"
        Me.btnPriority05.Tag = 5
        '
        'btnPriority00
        '
        Me.btnPriority00.Border = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.btnPriority00.Caption = "Clear"
        Me.btnPriority00.CategoryGuid = New System.Guid("0bd527f6-daed-4701-b6fa-91c546993420")
        Me.btnPriority00.Hint = "Clear priority of selected image(s)"
        Me.btnPriority00.Id = 8
        Me.btnPriority00.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D0))
        Me.btnPriority00.Name = "btnPriority00"
        Me.btnPriority00.Tag = 0
        '
        'btnGoto
        '
        Me.btnGoto.Caption = "Go:"
        Me.btnGoto.CategoryGuid = New System.Guid("0015484a-8a30-4b76-ba4e-ca2c2a4f3e82")
        Me.btnGoto.Description = "Instantly navigate to any image in your current folder"
        Me.btnGoto.Edit = Me.RepositoryItemLookUpEdit1
        Me.btnGoto.Hint = "Navigate to a specific image on the Light Table"
        Me.btnGoto.Id = 19
        Me.btnGoto.Name = "btnGoto"
        Me.btnGoto.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        Me.btnGoto.Width = 100
        '
        'RepositoryItemLookUpEdit1
        '
        Me.RepositoryItemLookUpEdit1.AutoHeight = False
        Me.RepositoryItemLookUpEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemLookUpEdit1.Name = "RepositoryItemLookUpEdit1"
        '
        'subRotate
        '
        Me.subRotate.Caption = "Rotate"
        Me.subRotate.CategoryGuid = New System.Guid("39b422a3-1655-472f-97be-1e5311309289")
        Me.subRotate.Glyph = CType(resources.GetObject("subRotate.Glyph"), System.Drawing.Image)
        Me.subRotate.Hint = "Rotate Selected Images (CCW by default, or use drop-down menu)"
        Me.subRotate.Id = 23
        Me.subRotate.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnRotateLeft), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRotateRight)})
        Me.subRotate.Name = "subRotate"
        Me.subRotate.Tag = 90
        '
        'btnRotateLeft
        '
        Me.btnRotateLeft.Caption = "Left (Counter-clockwise)"
        Me.btnRotateLeft.CategoryGuid = New System.Guid("39b422a3-1655-472f-97be-1e5311309289")
        Me.btnRotateLeft.Glyph = CType(resources.GetObject("btnRotateLeft.Glyph"), System.Drawing.Image)
        Me.btnRotateLeft.Id = 24
        Me.btnRotateLeft.ImageIndex = 76
        Me.btnRotateLeft.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R))
        Me.btnRotateLeft.Name = "btnRotateLeft"
        Me.btnRotateLeft.Tag = 90
        '
        'btnRotateRight
        '
        Me.btnRotateRight.Caption = "Right (Clockwise)"
        Me.btnRotateRight.CategoryGuid = New System.Guid("39b422a3-1655-472f-97be-1e5311309289")
        Me.btnRotateRight.Glyph = CType(resources.GetObject("btnRotateRight.Glyph"), System.Drawing.Image)
        Me.btnRotateRight.Id = 25
        Me.btnRotateRight.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.R))
        Me.btnRotateRight.Name = "btnRotateRight"
        Me.btnRotateRight.Tag = -90
        '
        'subImageMenu
        '
        Me.subImageMenu.Caption = "Commands"
        Me.subImageMenu.CategoryGuid = New System.Guid("83438c55-3f0d-486c-9f9d-d31e87cc7eff")
        Me.subImageMenu.Glyph = CType(resources.GetObject("subImageMenu.Glyph"), System.Drawing.Image)
        Me.subImageMenu.Id = 39
        Me.subImageMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnEditEditorDefault), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageEditRawDefault), New DevExpress.XtraBars.LinkPersistInfo(Me.subEdit), New DevExpress.XtraBars.LinkPersistInfo(Me.subEditRaw), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSelectAll, True), New DevExpress.XtraBars.LinkPersistInfo(Me.subImageProperties, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageBatchCaption), New DevExpress.XtraBars.LinkPersistInfo(Me.btnConvertBatchPS, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageStack), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.btnImageApplyKeywords, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "CONTROL-K ADDS ANY PREVIOUSLY COPIED KEYWORDS TO THE SELECTED IMAGES", ""), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageAutoStackForHDR)})
        Me.subImageMenu.Name = "subImageMenu"
        '
        'btnEditEditorDefault
        '
        Me.btnEditEditorDefault.Caption = "Edit"
        Me.btnEditEditorDefault.CategoryGuid = New System.Guid("37fd761e-d7fb-4230-b65f-6b1cc3f70210")
        Me.btnEditEditorDefault.Glyph = CType(resources.GetObject("btnEditEditorDefault.Glyph"), System.Drawing.Image)
        Me.btnEditEditorDefault.Hint = "Edit with the Default Editor"
        Me.btnEditEditorDefault.Id = 38
        Me.btnEditEditorDefault.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E))
        Me.btnEditEditorDefault.Name = "btnEditEditorDefault"
        Me.btnEditEditorDefault.Tag = "0"
        '
        'btnImageEditRawDefault
        '
        Me.btnImageEditRawDefault.Caption = "Edit Raw"
        Me.btnImageEditRawDefault.CategoryGuid = New System.Guid("5c5cdc7e-76ad-4383-b84d-8dd0dbebbbca")
        Me.btnImageEditRawDefault.Id = 40
        Me.btnImageEditRawDefault.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or (System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.E)))
        Me.btnImageEditRawDefault.Name = "btnImageEditRawDefault"
        Me.btnImageEditRawDefault.Tag = "10"
        '
        'subEdit
        '
        Me.subEdit.Caption = "Edit with"
        Me.subEdit.CategoryGuid = New System.Guid("37fd761e-d7fb-4230-b65f-6b1cc3f70210")
        Me.subEdit.Id = 37
        Me.subEdit.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnEditEditor1), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEditEditor2), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEditEditor3), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEditEditor4), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEditEditor5), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEditEditor6)})
        Me.subEdit.Name = "subEdit"
        '
        'btnEditEditor1
        '
        Me.btnEditEditor1.Caption = "Editor 1"
        Me.btnEditEditor1.CategoryGuid = New System.Guid("37fd761e-d7fb-4230-b65f-6b1cc3f70210")
        Me.btnEditEditor1.Id = 33
        Me.btnEditEditor1.ItemShortcut = DevExpress.XtraBars.BarShortcut.Empty
        Me.btnEditEditor1.Name = "btnEditEditor1"
        Me.btnEditEditor1.Tag = "1"
        '
        'btnEditEditor2
        '
        Me.btnEditEditor2.Caption = "Editor 2"
        Me.btnEditEditor2.CategoryGuid = New System.Guid("37fd761e-d7fb-4230-b65f-6b1cc3f70210")
        Me.btnEditEditor2.Id = 34
        Me.btnEditEditor2.ItemShortcut = DevExpress.XtraBars.BarShortcut.Empty
        Me.btnEditEditor2.Name = "btnEditEditor2"
        Me.btnEditEditor2.Tag = "2"
        '
        'btnEditEditor3
        '
        Me.btnEditEditor3.Caption = "Editor 3"
        Me.btnEditEditor3.CategoryGuid = New System.Guid("37fd761e-d7fb-4230-b65f-6b1cc3f70210")
        Me.btnEditEditor3.Id = 35
        Me.btnEditEditor3.ItemShortcut = New DevExpress.XtraBars.BarShortcut(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
            Or System.Windows.Forms.Keys.E))
        Me.btnEditEditor3.Name = "btnEditEditor3"
        Me.btnEditEditor3.Tag = "3"
        '
        'btnEditEditor4
        '
        Me.btnEditEditor4.Caption = "Editor 4"
        Me.btnEditEditor4.CategoryGuid = New System.Guid("37fd761e-d7fb-4230-b65f-6b1cc3f70210")
        Me.btnEditEditor4.Id = 36
        Me.btnEditEditor4.Name = "btnEditEditor4"
        Me.btnEditEditor4.Tag = "4"
        '
        'btnEditEditor5
        '
        Me.btnEditEditor5.Caption = "Editor 5"
        Me.btnEditEditor5.Id = 87
        Me.btnEditEditor5.Name = "btnEditEditor5"
        Me.btnEditEditor5.Tag = "5"
        '
        'btnEditEditor6
        '
        Me.btnEditEditor6.Caption = "Editor 6"
        Me.btnEditEditor6.Id = 88
        Me.btnEditEditor6.Name = "btnEditEditor6"
        Me.btnEditEditor6.Tag = "6"
        '
        'subEditRaw
        '
        Me.subEditRaw.Caption = "Edit Raw With"
        Me.subEditRaw.CategoryGuid = New System.Guid("5c5cdc7e-76ad-4383-b84d-8dd0dbebbbca")
        Me.subEditRaw.Id = 41
        Me.subEditRaw.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageEditRawEditor1), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageEditRawEditor2), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageEditRawEditor3), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageEditRawEditor4), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageEditRawEditor5), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageEditRawEditor6)})
        Me.subEditRaw.Name = "subEditRaw"
        '
        'btnImageEditRawEditor1
        '
        Me.btnImageEditRawEditor1.Caption = "Editor 1"
        Me.btnImageEditRawEditor1.CategoryGuid = New System.Guid("5c5cdc7e-76ad-4383-b84d-8dd0dbebbbca")
        Me.btnImageEditRawEditor1.Id = 42
        Me.btnImageEditRawEditor1.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.E))
        Me.btnImageEditRawEditor1.Name = "btnImageEditRawEditor1"
        Me.btnImageEditRawEditor1.Tag = "11"
        '
        'btnImageEditRawEditor2
        '
        Me.btnImageEditRawEditor2.Caption = "Editor 2"
        Me.btnImageEditRawEditor2.CategoryGuid = New System.Guid("5c5cdc7e-76ad-4383-b84d-8dd0dbebbbca")
        Me.btnImageEditRawEditor2.Id = 43
        Me.btnImageEditRawEditor2.Name = "btnImageEditRawEditor2"
        Me.btnImageEditRawEditor2.Tag = "12"
        '
        'btnImageEditRawEditor3
        '
        Me.btnImageEditRawEditor3.Caption = "Editor 3"
        Me.btnImageEditRawEditor3.CategoryGuid = New System.Guid("5c5cdc7e-76ad-4383-b84d-8dd0dbebbbca")
        Me.btnImageEditRawEditor3.Id = 44
        Me.btnImageEditRawEditor3.Name = "btnImageEditRawEditor3"
        Me.btnImageEditRawEditor3.Tag = "13"
        '
        'btnImageEditRawEditor4
        '
        Me.btnImageEditRawEditor4.Caption = "Editor 4"
        Me.btnImageEditRawEditor4.CategoryGuid = New System.Guid("5c5cdc7e-76ad-4383-b84d-8dd0dbebbbca")
        Me.btnImageEditRawEditor4.Id = 45
        Me.btnImageEditRawEditor4.Name = "btnImageEditRawEditor4"
        Me.btnImageEditRawEditor4.Tag = "14"
        '
        'btnImageEditRawEditor5
        '
        Me.btnImageEditRawEditor5.Caption = "Editor 5"
        Me.btnImageEditRawEditor5.Id = 83
        Me.btnImageEditRawEditor5.Name = "btnImageEditRawEditor5"
        Me.btnImageEditRawEditor5.Tag = "21"
        '
        'btnImageEditRawEditor6
        '
        Me.btnImageEditRawEditor6.Caption = "Editor 6"
        Me.btnImageEditRawEditor6.Id = 84
        Me.btnImageEditRawEditor6.Name = "btnImageEditRawEditor6"
        Me.btnImageEditRawEditor6.Tag = "22"
        '
        'btnSelectAll
        '
        Me.btnSelectAll.Caption = "Select All"
        Me.btnSelectAll.CategoryGuid = New System.Guid("83438c55-3f0d-486c-9f9d-d31e87cc7eff")
        Me.btnSelectAll.Id = 59
        Me.btnSelectAll.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A))
        Me.btnSelectAll.Name = "btnSelectAll"
        '
        'subImageProperties
        '
        Me.subImageProperties.Caption = "Properties"
        Me.subImageProperties.CategoryGuid = New System.Guid("4025a2e2-02ae-4767-950a-6d10f1834b0b")
        Me.subImageProperties.Id = 46
        Me.subImageProperties.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnImagePropertiesEXIF), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImagePropertiesIPTC), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImagePropertiesGPS), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImagePropertiesHistory)})
        Me.subImageProperties.Name = "subImageProperties"
        '
        'btnImagePropertiesEXIF
        '
        Me.btnImagePropertiesEXIF.Caption = "EXIF (Shooting) Data"
        Me.btnImagePropertiesEXIF.CategoryGuid = New System.Guid("4025a2e2-02ae-4767-950a-6d10f1834b0b")
        Me.btnImagePropertiesEXIF.Glyph = CType(resources.GetObject("btnImagePropertiesEXIF.Glyph"), System.Drawing.Image)
        Me.btnImagePropertiesEXIF.Id = 47
        Me.btnImagePropertiesEXIF.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I))
        Me.btnImagePropertiesEXIF.Name = "btnImagePropertiesEXIF"
        Me.btnImagePropertiesEXIF.Tag = "0"
        '
        'btnImagePropertiesIPTC
        '
        Me.btnImagePropertiesIPTC.Caption = "IPTC (Captioning) Data"
        Me.btnImagePropertiesIPTC.CategoryGuid = New System.Guid("4025a2e2-02ae-4767-950a-6d10f1834b0b")
        Me.btnImagePropertiesIPTC.Glyph = CType(resources.GetObject("btnImagePropertiesIPTC.Glyph"), System.Drawing.Image)
        Me.btnImagePropertiesIPTC.Id = 49
        Me.btnImagePropertiesIPTC.Name = "btnImagePropertiesIPTC"
        Me.btnImagePropertiesIPTC.Tag = "1"
        '
        'btnImagePropertiesGPS
        '
        Me.btnImagePropertiesGPS.Caption = "GPS (Location) Data"
        Me.btnImagePropertiesGPS.CategoryGuid = New System.Guid("4025a2e2-02ae-4767-950a-6d10f1834b0b")
        Me.btnImagePropertiesGPS.Glyph = CType(resources.GetObject("btnImagePropertiesGPS.Glyph"), System.Drawing.Image)
        Me.btnImagePropertiesGPS.Id = 50
        Me.btnImagePropertiesGPS.Name = "btnImagePropertiesGPS"
        Me.btnImagePropertiesGPS.Tag = "2"
        '
        'btnImagePropertiesHistory
        '
        Me.btnImagePropertiesHistory.Caption = "Image History"
        Me.btnImagePropertiesHistory.CategoryGuid = New System.Guid("4025a2e2-02ae-4767-950a-6d10f1834b0b")
        Me.btnImagePropertiesHistory.Glyph = CType(resources.GetObject("btnImagePropertiesHistory.Glyph"), System.Drawing.Image)
        Me.btnImagePropertiesHistory.Id = 51
        Me.btnImagePropertiesHistory.Name = "btnImagePropertiesHistory"
        Me.btnImagePropertiesHistory.Tag = "5"
        '
        'btnImageBatchCaption
        '
        Me.btnImageBatchCaption.Caption = "Batch Caption..."
        Me.btnImageBatchCaption.CategoryGuid = New System.Guid("4e6d8962-8f57-45ae-930f-f6d741d811b2")
        Me.btnImageBatchCaption.Id = 52
        Me.btnImageBatchCaption.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B))
        Me.btnImageBatchCaption.Name = "btnImageBatchCaption"
        '
        'btnConvertBatchPS
        '
        Me.btnConvertBatchPS.Caption = "Batch Convert (using Photoshop ACR)..."
        Me.btnConvertBatchPS.CategoryGuid = New System.Guid("4e6d8962-8f57-45ae-930f-f6d741d811b2")
        Me.btnConvertBatchPS.Hint = "Batch convert selected images using Photoshop ACR Scripting--requires a properly " & _
            "installed version of Photoshop with Adobe Camera Raw."
        Me.btnConvertBatchPS.Id = 53
        Me.btnConvertBatchPS.Name = "btnConvertBatchPS"
        '
        'btnImageStack
        '
        Me.btnImageStack.Caption = "Stack Images"
        Me.btnImageStack.Id = 73
        Me.btnImageStack.Name = "btnImageStack"
        '
        'btnImageApplyKeywords
        '
        Me.btnImageApplyKeywords.Caption = "Add Copied Keywords"
        Me.btnImageApplyKeywords.Id = 89
        Me.btnImageApplyKeywords.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.K))
        Me.btnImageApplyKeywords.Name = "btnImageApplyKeywords"
        '
        'btnImageAutoStackForHDR
        '
        Me.btnImageAutoStackForHDR.Caption = "Auto-Stack HDR Images"
        Me.btnImageAutoStackForHDR.Id = 91
        Me.btnImageAutoStackForHDR.Name = "btnImageAutoStackForHDR"
        '
        'BarEditItem1
        '
        Me.BarEditItem1.Caption = "Rating"
        Me.BarEditItem1.Edit = Me.RepositoryItemTrackBar1
        Me.BarEditItem1.Hint = "Click to change rating from 0 Stars to 5 Stars"
        Me.BarEditItem1.Id = 72
        Me.BarEditItem1.Name = "BarEditItem1"
        Me.BarEditItem1.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        Me.BarEditItem1.Width = 80
        '
        'RepositoryItemTrackBar1
        '
        Me.RepositoryItemTrackBar1.Maximum = 5
        Me.RepositoryItemTrackBar1.Name = "RepositoryItemTrackBar1"
        '
        'Bar1
        '
        Me.Bar1.BarName = "MetaDataEditors"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 1
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.Width, Me.btnKeywordAdd, "", False, True, True, 177), New DevExpress.XtraBars.LinkPersistInfo(Me.editCaption)})
        Me.Bar1.OptionsBar.AllowRename = True
        Me.Bar1.Text = "MetaDataEditors"
        '
        'btnKeywordAdd
        '
        Me.btnKeywordAdd.AutoHideEdit = False
        Me.btnKeywordAdd.Caption = "Keyword:"
        Me.btnKeywordAdd.CategoryGuid = New System.Guid("4025a2e2-02ae-4767-950a-6d10f1834b0b")
        Me.btnKeywordAdd.Description = "Add Keyword"
        Me.btnKeywordAdd.Edit = Me.RepositoryItemLookUpEditKeyword
        Me.btnKeywordAdd.Hint = "Add Keyword to selected Images, press Enter to Save. To add multiple Keywords sep" & _
            "arate with commas"
        Me.btnKeywordAdd.Id = 60
        Me.btnKeywordAdd.Name = "btnKeywordAdd"
        Me.btnKeywordAdd.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        ToolTipTitleItem1.Text = "Quick Keyword Add Field"
        ToolTipItem1.LeftIndent = 6
        ToolTipItem1.Text = "Add Keyword to selected Images, press Enter to Save"
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        SuperToolTip1.Items.Add(ToolTipItem1)
        Me.btnKeywordAdd.SuperTip = SuperToolTip1
        Me.btnKeywordAdd.Width = 100
        '
        'RepositoryItemLookUpEditKeyword
        '
        Me.RepositoryItemLookUpEditKeyword.ActionButtonIndex = 1
        Me.RepositoryItemLookUpEditKeyword.AutoHeight = False
        Me.RepositoryItemLookUpEditKeyword.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Plus), New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemLookUpEditKeyword.Name = "RepositoryItemLookUpEditKeyword"
        Me.RepositoryItemLookUpEditKeyword.ShowFooter = False
        Me.RepositoryItemLookUpEditKeyword.ShowHeader = False
        '
        'editCaption
        '
        Me.editCaption.AutoFillWidth = True
        Me.editCaption.Caption = "Caption:"
        Me.editCaption.CategoryGuid = New System.Guid("4025a2e2-02ae-4767-950a-6d10f1834b0b")
        Me.editCaption.Description = "Image Caption, used by IPTC & XMP MetaData"
        Me.editCaption.Edit = Me.RepositoryItemCaptionEdit
        Me.editCaption.Hint = "View and Edit the Caption for the currently selected image(s)"
        Me.editCaption.Id = 61
        Me.editCaption.Name = "editCaption"
        Me.editCaption.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.Caption
        Me.editCaption.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        Me.editCaption.Width = 600
        '
        'RepositoryItemCaptionEdit
        '
        Me.RepositoryItemCaptionEdit.AutoHeight = False
        Me.RepositoryItemCaptionEdit.Name = "RepositoryItemCaptionEdit"
        '
        'BarAndDockingController1
        '
        Me.BarAndDockingController1.PropertiesBar.AllowLinkLighting = False
        '
        'BarDockControl1
        '
        Me.BarDockControl1.CausesValidation = False
        Me.BarDockControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.BarDockControl1.Location = New System.Drawing.Point(0, 0)
        Me.BarDockControl1.Size = New System.Drawing.Size(1024, 53)
        '
        'BarDockControl2
        '
        Me.BarDockControl2.CausesValidation = False
        Me.BarDockControl2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BarDockControl2.Location = New System.Drawing.Point(0, 184)
        Me.BarDockControl2.Size = New System.Drawing.Size(1024, 0)
        '
        'BarDockControl3
        '
        Me.BarDockControl3.CausesValidation = False
        Me.BarDockControl3.Dock = System.Windows.Forms.DockStyle.Left
        Me.BarDockControl3.Location = New System.Drawing.Point(0, 53)
        Me.BarDockControl3.Size = New System.Drawing.Size(0, 131)
        '
        'BarDockControl4
        '
        Me.BarDockControl4.CausesValidation = False
        Me.BarDockControl4.Dock = System.Windows.Forms.DockStyle.Right
        Me.BarDockControl4.Location = New System.Drawing.Point(1024, 53)
        Me.BarDockControl4.Size = New System.Drawing.Size(0, 131)
        '
        'cBarImages
        '
        Me.cBarImages.ImageStream = CType(resources.GetObject("cBarImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.cBarImages.TransparentColor = System.Drawing.Color.Transparent
        Me.cBarImages.Images.SetKeyName(0, "")
        Me.cBarImages.Images.SetKeyName(1, "")
        Me.cBarImages.Images.SetKeyName(2, "")
        Me.cBarImages.Images.SetKeyName(3, "")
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
        'btnShowSelected
        '
        Me.btnShowSelected.Caption = "Filter"
        Me.btnShowSelected.CategoryGuid = New System.Guid("0015484a-8a30-4b76-ba4e-ca2c2a4f3e82")
        Me.btnShowSelected.Id = 0
        Me.btnShowSelected.Name = "btnShowSelected"
        '
        'BarSubItem1
        '
        Me.BarSubItem1.Caption = "Priority"
        Me.BarSubItem1.CategoryGuid = New System.Guid("0bd527f6-daed-4701-b6fa-91c546993420")
        Me.BarSubItem1.Id = 1
        Me.BarSubItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority01), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority02), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority03), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority04), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority05), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority00), New DevExpress.XtraBars.LinkPersistInfo(Me.btnShowPriority, True)})
        Me.BarSubItem1.Name = "BarSubItem1"
        '
        'subImageFindDate
        '
        Me.subImageFindDate.Caption = "Find Images Taken"
        Me.subImageFindDate.Id = 62
        Me.subImageFindDate.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnFindByDateMinute), New DevExpress.XtraBars.LinkPersistInfo(Me.btnFindByDateHour), New DevExpress.XtraBars.LinkPersistInfo(Me.btnFindByDateDay), New DevExpress.XtraBars.LinkPersistInfo(Me.btnFindByDateWeek), New DevExpress.XtraBars.LinkPersistInfo(Me.btnFindByDateMonth)})
        Me.subImageFindDate.Name = "subImageFindDate"
        '
        'btnFindByDateMinute
        '
        Me.btnFindByDateMinute.Caption = "the Same Minute"
        Me.btnFindByDateMinute.Id = 63
        Me.btnFindByDateMinute.Name = "btnFindByDateMinute"
        Me.btnFindByDateMinute.Tag = "SameMinute"
        '
        'btnFindByDateHour
        '
        Me.btnFindByDateHour.Caption = "the Same Hour"
        Me.btnFindByDateHour.Id = 64
        Me.btnFindByDateHour.Name = "btnFindByDateHour"
        Me.btnFindByDateHour.Tag = "SameHour"
        '
        'btnFindByDateDay
        '
        Me.btnFindByDateDay.Caption = "the Same Day"
        Me.btnFindByDateDay.Id = 65
        Me.btnFindByDateDay.Name = "btnFindByDateDay"
        Me.btnFindByDateDay.Tag = "SameDay"
        '
        'btnFindByDateWeek
        '
        Me.btnFindByDateWeek.Caption = "the Same Week"
        Me.btnFindByDateWeek.Id = 66
        Me.btnFindByDateWeek.Name = "btnFindByDateWeek"
        Me.btnFindByDateWeek.Tag = "SameWeek"
        '
        'btnFindByDateMonth
        '
        Me.btnFindByDateMonth.Caption = "the Same Month"
        Me.btnFindByDateMonth.Id = 67
        Me.btnFindByDateMonth.Name = "btnFindByDateMonth"
        Me.btnFindByDateMonth.Tag = "SameMonth"
        '
        'btnImageFindAllVersions
        '
        Me.btnImageFindAllVersions.Caption = "Find All Versions of this Image"
        Me.btnImageFindAllVersions.Id = 68
        Me.btnImageFindAllVersions.Name = "btnImageFindAllVersions"
        '
        'BarLargeButtonItem1
        '
        Me.BarLargeButtonItem1.Caption = "BarLargeButtonItem1"
        Me.BarLargeButtonItem1.Id = 70
        Me.BarLargeButtonItem1.Name = "BarLargeButtonItem1"
        '
        'btnImageStackSelected
        '
        Me.btnImageStackSelected.Caption = "Stack Selected"
        Me.btnImageStackSelected.Id = 74
        Me.btnImageStackSelected.Name = "btnImageStackSelected"
        '
        'subEditBatch
        '
        Me.subEditBatch.Caption = "Batch Edit With"
        Me.subEditBatch.Id = 75
        Me.subEditBatch.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageEditBatch1), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageEditBatch2), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageEditBatch3), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageEditBatch4), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageEditBatch5), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageEditBatch6)})
        Me.subEditBatch.Name = "subEditBatch"
        '
        'btnImageEditBatch1
        '
        Me.btnImageEditBatch1.Caption = "Editor 1"
        Me.btnImageEditBatch1.Id = 76
        Me.btnImageEditBatch1.Name = "btnImageEditBatch1"
        Me.btnImageEditBatch1.Tag = "15"
        '
        'btnImageEditBatch2
        '
        Me.btnImageEditBatch2.Caption = "Editor 2"
        Me.btnImageEditBatch2.Id = 77
        Me.btnImageEditBatch2.Name = "btnImageEditBatch2"
        Me.btnImageEditBatch2.Tag = "16"
        '
        'btnImageEditBatch3
        '
        Me.btnImageEditBatch3.Caption = "Editor 3"
        Me.btnImageEditBatch3.Id = 78
        Me.btnImageEditBatch3.Name = "btnImageEditBatch3"
        Me.btnImageEditBatch3.Tag = "17"
        '
        'btnImageEditBatch4
        '
        Me.btnImageEditBatch4.Caption = "Editor 4"
        Me.btnImageEditBatch4.Id = 79
        Me.btnImageEditBatch4.Name = "btnImageEditBatch4"
        Me.btnImageEditBatch4.Tag = "18"
        '
        'btnImageEditBatch5
        '
        Me.btnImageEditBatch5.Caption = "Editor 5"
        Me.btnImageEditBatch5.Id = 85
        Me.btnImageEditBatch5.Name = "btnImageEditBatch5"
        Me.btnImageEditBatch5.Tag = "19"
        '
        'btnImageEditBatch6
        '
        Me.btnImageEditBatch6.Caption = "Editor 6"
        Me.btnImageEditBatch6.Id = 86
        Me.btnImageEditBatch6.Name = "btnImageEditBatch6"
        Me.btnImageEditBatch6.Tag = "20"
        '
        'btnImageShowInFolder
        '
        Me.btnImageShowInFolder.Caption = "Show Image in its Folder"
        Me.btnImageShowInFolder.Id = 82
        Me.btnImageShowInFolder.Name = "btnImageShowInFolder"
        '
        'btnImageStackHDR
        '
        Me.btnImageStackHDR.Caption = "Auto-Stack Images for HDR"
        Me.btnImageStackHDR.Id = 90
        Me.btnImageStackHDR.Name = "btnImageStackHDR"
        '
        'listLargeImages
        '
        Me.listLargeImages.ImageStream = CType(resources.GetObject("listLargeImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.listLargeImages.TransparentColor = System.Drawing.Color.Transparent
        Me.listLargeImages.Images.SetKeyName(0, "")
        Me.listLargeImages.Images.SetKeyName(1, "")
        Me.listLargeImages.Images.SetKeyName(2, "")
        Me.listLargeImages.Images.SetKeyName(3, "")
        Me.listLargeImages.Images.SetKeyName(4, "")
        Me.listLargeImages.Images.SetKeyName(5, "")
        '
        'RepositoryItemColorEdit1
        '
        Me.RepositoryItemColorEdit1.AutoHeight = False
        Me.RepositoryItemColorEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemColorEdit1.Name = "RepositoryItemColorEdit1"
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AutoHeight = False
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'ImgList
        '
        Me.ImgList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImgList.Enabled = True
        Me.ImgList.Location = New System.Drawing.Point(0, 53)
        Me.ImgList.Name = "ImgList"
        Me.ImgList.OcxState = CType(resources.GetObject("ImgList.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ImgList.Size = New System.Drawing.Size(1024, 131)
        Me.ImgList.TabIndex = 4
        '
        'subPriority
        '
        Me.subPriority.Caption = "Set Priority"
        Me.subPriority.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subPriority.Glyph = CType(resources.GetObject("subPriority.Glyph"), System.Drawing.Image)
        Me.subPriority.Hint = "Assign a Priority Tag to the selected image(s)"
        Me.subPriority.Id = 66
        Me.subPriority.Name = "subPriority"
        '
        'popupLTMenu
        '
        Me.popupLTMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.subEdit), New DevExpress.XtraBars.LinkPersistInfo(Me.subEditRaw), New DevExpress.XtraBars.LinkPersistInfo(Me.subEditBatch), New DevExpress.XtraBars.LinkPersistInfo(Me.subRotate), New DevExpress.XtraBars.LinkPersistInfo(Me.BarSubItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.subImageProperties, True), New DevExpress.XtraBars.LinkPersistInfo(Me.subImageFindDate), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageFindAllVersions), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageShowInFolder), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageStackSelected, True)})
        Me.popupLTMenu.Manager = Me.barMgr
        Me.popupLTMenu.Name = "popupLTMenu"
        '
        'PopupRawMenu
        '
        Me.PopupRawMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageEditRawEditor1), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageEditRawEditor2), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageEditRawEditor3), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImageEditRawEditor4)})
        Me.PopupRawMenu.Manager = Me.barMgr
        Me.PopupRawMenu.Name = "PopupRawMenu"
        '
        'imagePopup
        '
        Me.imagePopup.CustomPopupHeight = 300
        Me.imagePopup.CustomPopupWidth = 300
        Me.imagePopup.PositioningStyle = LogicNP.ShellObjects.PositioningStyles.BottomRight
        Me.imagePopup.SoundFile = ""
        Me.imagePopup.VisualStyle = LogicNP.ShellObjects.VisualStyles.Custom
        '
        'LightTable
        '
        Me.Controls.Add(Me.ImgList)
        Me.Controls.Add(Me.BarDockControl3)
        Me.Controls.Add(Me.BarDockControl4)
        Me.Controls.Add(Me.BarDockControl2)
        Me.Controls.Add(Me.BarDockControl1)
        Me.Name = "LightTable"
        Me.Size = New System.Drawing.Size(1024, 184)
        CType(Me.barMgr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemLookUpEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemLookUpEditKeyword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCaptionEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemColorEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImgList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popupLTMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupRawMenu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
