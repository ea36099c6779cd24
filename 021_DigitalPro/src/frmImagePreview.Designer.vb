Partial Class frmImagePreview
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents ctlImageTimer As System.Windows.Forms.Timer
    Friend WithEvents barMGR As DevExpress.XtraBars.BarManager
    Friend WithEvents BarDockControl1 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl2 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl3 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl4 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents sbImageNumber As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents sbImageInfo As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents btnStartSlideshow As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents sbStatus As DevExpress.XtraBars.Bar
    Friend WithEvents btnBarPrevious As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnBarNext As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnBarDelete As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnBarRotate As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnBarSelect As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents popupImageMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents btnPriority1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnPriority2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnPriority3 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnPriority4 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnPriority5 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnPriority0 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PriorityMenu As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnBarRotateRight As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents barButtons As DevExpress.XtraBars.Bar
    Friend WithEvents btnZoomActual As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditEditor1 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditEditor2 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditEditor3 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditEditor4 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subMenuEdit As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnEditRawEditor1 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditRawEditor2 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditRawEditor3 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditRawEditor4 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subEditRaw As DevExpress.XtraBars.BarSubItem
    Friend WithEvents btnCompare As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents ctlImageViewer As Atalasoft.Imaging.WinControls.WorkspaceViewer
    Friend WithEvents ctlCompareViewer As Atalasoft.Imaging.WinControls.WorkspaceViewer
    Friend WithEvents ctlSplitContainer As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents btnKeepImage As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents RepositoryItemImageEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemImageEdit
    Friend WithEvents sbPriorityColor As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemColorEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemColorEdit
    Friend WithEvents btnPriority6 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnPriority7 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnPriority8 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnEditEditor5 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditEditor6 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditRawEditor5 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnEditRawEditor6 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnPriority9 As DevExpress.XtraBars.BarButtonItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImagePreview))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ctlImageTimer = New System.Windows.Forms.Timer(Me.components)
        Me.barMGR = New DevExpress.XtraBars.BarManager(Me.components)
        Me.sbStatus = New DevExpress.XtraBars.Bar
        Me.sbImageNumber = New DevExpress.XtraBars.BarStaticItem
        Me.sbPriorityColor = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemColorEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemColorEdit
        Me.PriorityMenu = New DevExpress.XtraBars.BarSubItem
        Me.btnPriority1 = New DevExpress.XtraBars.BarButtonItem
        Me.btnPriority2 = New DevExpress.XtraBars.BarButtonItem
        Me.btnPriority3 = New DevExpress.XtraBars.BarButtonItem
        Me.btnPriority4 = New DevExpress.XtraBars.BarButtonItem
        Me.btnPriority5 = New DevExpress.XtraBars.BarButtonItem
        Me.btnPriority0 = New DevExpress.XtraBars.BarButtonItem
        Me.btnPriority6 = New DevExpress.XtraBars.BarButtonItem
        Me.btnPriority7 = New DevExpress.XtraBars.BarButtonItem
        Me.btnPriority8 = New DevExpress.XtraBars.BarButtonItem
        Me.btnPriority9 = New DevExpress.XtraBars.BarButtonItem
        Me.sbImageInfo = New DevExpress.XtraBars.BarStaticItem
        Me.btnStartSlideshow = New DevExpress.XtraBars.BarButtonItem
        Me.barButtons = New DevExpress.XtraBars.Bar
        Me.btnBarPrevious = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnBarNext = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnBarDelete = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnBarRotate = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnBarRotateRight = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnBarSelect = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnZoomActual = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnCompare = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnKeepImage = New DevExpress.XtraBars.BarLargeButtonItem
        Me.BarDockControl1 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl2 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl3 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl4 = New DevExpress.XtraBars.BarDockControl
        Me.btnEditEditor1 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnEditEditor2 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnEditEditor3 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnEditEditor4 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subMenuEdit = New DevExpress.XtraBars.BarSubItem
        Me.btnEditEditor5 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnEditEditor6 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnEditRawEditor1 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnEditRawEditor2 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnEditRawEditor3 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnEditRawEditor4 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subEditRaw = New DevExpress.XtraBars.BarSubItem
        Me.btnEditRawEditor5 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnEditRawEditor6 = New DevExpress.XtraBars.BarLargeButtonItem
        Me.RepositoryItemImageEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemImageEdit
        Me.popupImageMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.ctlSplitContainer = New DevExpress.XtraEditors.SplitContainerControl
        Me.ctlImageViewer = New Atalasoft.Imaging.WinControls.WorkspaceViewer
        Me.ctlCompareViewer = New Atalasoft.Imaging.WinControls.WorkspaceViewer
        CType(Me.barMGR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemColorEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemImageEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popupImageMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctlSplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctlSplitContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctlImageTimer
        '
        Me.ctlImageTimer.Interval = 1
        '
        'barMGR
        '
        Me.barMGR.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.sbStatus, Me.barButtons})
        Me.barMGR.Categories.AddRange(New DevExpress.XtraBars.BarManagerCategory() {New DevExpress.XtraBars.BarManagerCategory("Button Bar", New System.Guid("cb167d60-bb49-45f8-91e3-4a1444283de3")), New DevExpress.XtraBars.BarManagerCategory("StatusBar", New System.Guid("6d3578da-0a0a-42be-b7d3-741a0ac24d35")), New DevExpress.XtraBars.BarManagerCategory("Priorities", New System.Guid("7c7983f5-23df-4b68-8d40-fe0e7be96bbf")), New DevExpress.XtraBars.BarManagerCategory("Edit", New System.Guid("d89affe7-41d8-4288-8797-855f8f504a37")), New DevExpress.XtraBars.BarManagerCategory("Raw Edit", New System.Guid("b29ea0c0-b23d-42bb-8e19-5e073d32c19e"))})
        Me.barMGR.DockControls.Add(Me.BarDockControl1)
        Me.barMGR.DockControls.Add(Me.BarDockControl2)
        Me.barMGR.DockControls.Add(Me.BarDockControl3)
        Me.barMGR.DockControls.Add(Me.BarDockControl4)
        Me.barMGR.Form = Me
        Me.barMGR.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.sbImageNumber, Me.sbImageInfo, Me.btnStartSlideshow, Me.btnBarPrevious, Me.btnBarNext, Me.btnBarDelete, Me.btnBarRotate, Me.btnBarRotateRight, Me.btnBarSelect, Me.btnPriority1, Me.btnPriority2, Me.btnPriority3, Me.btnPriority4, Me.btnPriority5, Me.btnPriority0, Me.PriorityMenu, Me.btnZoomActual, Me.btnEditEditor1, Me.btnEditEditor2, Me.btnEditEditor3, Me.btnEditEditor4, Me.subMenuEdit, Me.btnEditRawEditor1, Me.btnEditRawEditor2, Me.btnEditRawEditor3, Me.btnEditRawEditor4, Me.subEditRaw, Me.btnCompare, Me.btnKeepImage, Me.sbPriorityColor, Me.btnPriority6, Me.btnPriority7, Me.btnPriority8, Me.btnPriority9, Me.btnEditEditor5, Me.btnEditEditor6, Me.btnEditRawEditor5, Me.btnEditRawEditor6})
        Me.barMGR.MainMenu = Me.barButtons
        Me.barMGR.MaxItemId = 39
        Me.barMGR.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemImageEdit1, Me.RepositoryItemColorEdit1})
        Me.barMGR.StatusBar = Me.sbStatus
        '
        'sbStatus
        '
        Me.sbStatus.BarName = "Status Bar"
        Me.sbStatus.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom
        Me.sbStatus.DockCol = 0
        Me.sbStatus.DockRow = 0
        Me.sbStatus.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.sbStatus.FloatLocation = New System.Drawing.Point(313, 627)
        Me.sbStatus.FloatSize = New System.Drawing.Size(341, 25)
        Me.sbStatus.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(CType(0, DevExpress.XtraBars.BarLinkUserDefines), False, Me.sbImageNumber, False), New DevExpress.XtraBars.LinkPersistInfo(Me.sbPriorityColor), New DevExpress.XtraBars.LinkPersistInfo(Me.PriorityMenu), New DevExpress.XtraBars.LinkPersistInfo(Me.sbImageInfo), New DevExpress.XtraBars.LinkPersistInfo(Me.btnStartSlideshow)})
        Me.sbStatus.OptionsBar.AllowQuickCustomization = False
        Me.sbStatus.OptionsBar.DisableClose = True
        Me.sbStatus.OptionsBar.DrawDragBorder = False
        Me.sbStatus.OptionsBar.RotateWhenVertical = False
        Me.sbStatus.OptionsBar.UseWholeRow = True
        Me.sbStatus.Text = "Status Bar"
        '
        'sbImageNumber
        '
        Me.sbImageNumber.Caption = "Image ## of ###"
        Me.sbImageNumber.CategoryGuid = New System.Guid("6d3578da-0a0a-42be-b7d3-741a0ac24d35")
        Me.sbImageNumber.Id = 0
        Me.sbImageNumber.Name = "sbImageNumber"
        Me.sbImageNumber.TextAlignment = System.Drawing.StringAlignment.Near
        Me.sbImageNumber.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'sbPriorityColor
        '
        Me.sbPriorityColor.CanOpenEdit = False
        Me.sbPriorityColor.Caption = "Priority"
        Me.sbPriorityColor.CategoryGuid = New System.Guid("6d3578da-0a0a-42be-b7d3-741a0ac24d35")
        Me.sbPriorityColor.Edit = Me.RepositoryItemColorEdit1
        Me.sbPriorityColor.Enabled = False
        Me.sbPriorityColor.Hint = "Image Priority"
        Me.sbPriorityColor.Id = 30
        Me.sbPriorityColor.Name = "sbPriorityColor"
        '
        'RepositoryItemColorEdit1
        '
        Me.RepositoryItemColorEdit1.AutoHeight = False
        Me.RepositoryItemColorEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemColorEdit1.ButtonsStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RepositoryItemColorEdit1.Name = "RepositoryItemColorEdit1"
        Me.RepositoryItemColorEdit1.ReadOnly = True
        Me.RepositoryItemColorEdit1.ShowColorDialog = False
        Me.RepositoryItemColorEdit1.ShowCustomColors = False
        Me.RepositoryItemColorEdit1.ShowDropDown = DevExpress.XtraEditors.Controls.ShowDropDown.Never
        Me.RepositoryItemColorEdit1.ShowPopupShadow = False
        '
        'PriorityMenu
        '
        Me.PriorityMenu.Caption = "Set Priority"
        Me.PriorityMenu.CategoryGuid = New System.Guid("7c7983f5-23df-4b68-8d40-fe0e7be96bbf")
        Me.PriorityMenu.Id = 14
        Me.PriorityMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority1), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority2), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority3), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority4), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority5), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority0, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority6, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority7), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority8), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPriority9)})
        Me.PriorityMenu.Name = "PriorityMenu"
        '
        'btnPriority1
        '
        Me.btnPriority1.Caption = "Priority 1"
        Me.btnPriority1.CategoryGuid = New System.Guid("7c7983f5-23df-4b68-8d40-fe0e7be96bbf")
        Me.btnPriority1.Id = 8
        Me.btnPriority1.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.LButton Or System.Windows.Forms.Keys.ShiftKey Or System.Windows.Forms.Keys.Space Or System.Windows.Forms.Keys.Control)
        Me.btnPriority1.Name = "btnPriority1"
        Me.btnPriority1.Tag = 1
        '
        'btnPriority2
        '
        Me.btnPriority2.Caption = "Priority 2"
        Me.btnPriority2.CategoryGuid = New System.Guid("7c7983f5-23df-4b68-8d40-fe0e7be96bbf")
        Me.btnPriority2.Id = 9
        Me.btnPriority2.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.RButton Or System.Windows.Forms.Keys.ShiftKey Or System.Windows.Forms.Keys.Space Or System.Windows.Forms.Keys.Control)
        Me.btnPriority2.Name = "btnPriority2"
        Me.btnPriority2.Tag = 2
        '
        'btnPriority3
        '
        Me.btnPriority3.Caption = "Priority 3"
        Me.btnPriority3.CategoryGuid = New System.Guid("7c7983f5-23df-4b68-8d40-fe0e7be96bbf")
        Me.btnPriority3.Id = 10
        Me.btnPriority3.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.LButton Or System.Windows.Forms.Keys.RButton Or System.Windows.Forms.Keys.ShiftKey Or System.Windows.Forms.Keys.Space Or System.Windows.Forms.Keys.Control)
        Me.btnPriority3.Name = "btnPriority3"
        Me.btnPriority3.Tag = 3
        '
        'btnPriority4
        '
        Me.btnPriority4.Caption = "Priority 4"
        Me.btnPriority4.CategoryGuid = New System.Guid("7c7983f5-23df-4b68-8d40-fe0e7be96bbf")
        Me.btnPriority4.Id = 11
        Me.btnPriority4.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.MButton Or System.Windows.Forms.Keys.ShiftKey Or System.Windows.Forms.Keys.Space Or System.Windows.Forms.Keys.Control)
        Me.btnPriority4.Name = "btnPriority4"
        Me.btnPriority4.Tag = 4
        '
        'btnPriority5
        '
        Me.btnPriority5.Caption = "Priority 5"
        Me.btnPriority5.CategoryGuid = New System.Guid("7c7983f5-23df-4b68-8d40-fe0e7be96bbf")
        Me.btnPriority5.Id = 12
        Me.btnPriority5.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.LButton Or System.Windows.Forms.Keys.MButton Or System.Windows.Forms.Keys.ShiftKey Or System.Windows.Forms.Keys.Space Or System.Windows.Forms.Keys.Control)
        Me.btnPriority5.Name = "btnPriority5"
        Me.btnPriority5.Tag = 5
        '
        'btnPriority0
        '
        Me.btnPriority0.Caption = "Clear Priority"
        Me.btnPriority0.CategoryGuid = New System.Guid("7c7983f5-23df-4b68-8d40-fe0e7be96bbf")
        Me.btnPriority0.Id = 13
        Me.btnPriority0.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.ShiftKey Or System.Windows.Forms.Keys.Space Or System.Windows.Forms.Keys.Control)
        Me.btnPriority0.Name = "btnPriority0"
        Me.btnPriority0.Tag = 0
        '
        'btnPriority6
        '
        Me.btnPriority6.Caption = "Priority 6"
        Me.btnPriority6.CategoryGuid = New System.Guid("7c7983f5-23df-4b68-8d40-fe0e7be96bbf")
        Me.btnPriority6.Id = 31
        Me.btnPriority6.Name = "btnPriority6"
        Me.btnPriority6.Tag = "6"
        '
        'btnPriority7
        '
        Me.btnPriority7.Caption = "Priority 7"
        Me.btnPriority7.Id = 32
        Me.btnPriority7.Name = "btnPriority7"
        Me.btnPriority7.Tag = "7"
        '
        'btnPriority8
        '
        Me.btnPriority8.Caption = "Priority 8"
        Me.btnPriority8.Id = 33
        Me.btnPriority8.Name = "btnPriority8"
        Me.btnPriority8.Tag = "8"
        '
        'btnPriority9
        '
        Me.btnPriority9.Caption = "Priority 9"
        Me.btnPriority9.Id = 34
        Me.btnPriority9.Name = "btnPriority9"
        Me.btnPriority9.Tag = "9"
        '
        'sbImageInfo
        '
        Me.sbImageInfo.AutoSize = DevExpress.XtraBars.BarStaticItemSize.Spring
        Me.sbImageInfo.Caption = "Image Info..."
        Me.sbImageInfo.CategoryGuid = New System.Guid("6d3578da-0a0a-42be-b7d3-741a0ac24d35")
        Me.sbImageInfo.Description = "Shooting Data"
        Me.sbImageInfo.Id = 1
        Me.sbImageInfo.Name = "sbImageInfo"
        Me.sbImageInfo.TextAlignment = System.Drawing.StringAlignment.Near
        Me.sbImageInfo.Width = 32
        '
        'btnStartSlideshow
        '
        Me.btnStartSlideshow.AllowAllUp = True
        Me.btnStartSlideshow.Caption = "Start Slideshow"
        Me.btnStartSlideshow.CategoryGuid = New System.Guid("6d3578da-0a0a-42be-b7d3-741a0ac24d35")
        Me.btnStartSlideshow.Id = 2
        Me.btnStartSlideshow.Name = "btnStartSlideshow"
        '
        'barButtons
        '
        Me.barButtons.BarName = "Buttons"
        Me.barButtons.DockCol = 0
        Me.barButtons.DockRow = 0
        Me.barButtons.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barButtons.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarPrevious, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarNext), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarDelete, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarRotate, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarRotateRight), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarSelect, True), New DevExpress.XtraBars.LinkPersistInfo(CType(4, DevExpress.XtraBars.BarLinkUserDefines), Me.btnZoomActual, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(CType(4, DevExpress.XtraBars.BarLinkUserDefines), Me.btnCompare, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.btnKeepImage)})
        Me.barButtons.OptionsBar.AllowQuickCustomization = False
        Me.barButtons.OptionsBar.DisableClose = True
        Me.barButtons.OptionsBar.MultiLine = True
        Me.barButtons.OptionsBar.RotateWhenVertical = False
        Me.barButtons.OptionsBar.UseWholeRow = True
        Me.barButtons.Text = "Buttons"
        '
        'btnBarPrevious
        '
        Me.btnBarPrevious.Caption = "Previous"
        Me.btnBarPrevious.CategoryGuid = New System.Guid("cb167d60-bb49-45f8-91e3-4a1444283de3")
        Me.btnBarPrevious.Glyph = CType(resources.GetObject("btnBarPrevious.Glyph"), System.Drawing.Image)
        Me.btnBarPrevious.Id = 3
        Me.btnBarPrevious.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.P Or System.Windows.Forms.Keys.Control)
        Me.btnBarPrevious.Name = "btnBarPrevious"
        Me.btnBarPrevious.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnBarNext
        '
        Me.btnBarNext.Caption = "Next"
        Me.btnBarNext.CategoryGuid = New System.Guid("cb167d60-bb49-45f8-91e3-4a1444283de3")
        Me.btnBarNext.Glyph = CType(resources.GetObject("btnBarNext.Glyph"), System.Drawing.Image)
        Me.btnBarNext.Id = 4
        Me.btnBarNext.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.N Or System.Windows.Forms.Keys.Control)
        Me.btnBarNext.Name = "btnBarNext"
        Me.btnBarNext.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnBarDelete
        '
        Me.btnBarDelete.Caption = "Delete"
        Me.btnBarDelete.CategoryGuid = New System.Guid("cb167d60-bb49-45f8-91e3-4a1444283de3")
        Me.btnBarDelete.Glyph = CType(resources.GetObject("btnBarDelete.Glyph"), System.Drawing.Image)
        Me.btnBarDelete.Id = 5
        Me.btnBarDelete.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Delete)
        Me.btnBarDelete.Name = "btnBarDelete"
        Me.btnBarDelete.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnBarRotate
        '
        Me.btnBarRotate.Caption = "Rotate"
        Me.btnBarRotate.CategoryGuid = New System.Guid("cb167d60-bb49-45f8-91e3-4a1444283de3")
        Me.btnBarRotate.Id = 6
        Me.btnBarRotate.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.R Or System.Windows.Forms.Keys.Control)
        Me.btnBarRotate.LargeGlyph = CType(resources.GetObject("btnBarRotate.LargeGlyph"), System.Drawing.Image)
        Me.btnBarRotate.Name = "btnBarRotate"
        Me.btnBarRotate.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnBarRotateRight
        '
        Me.btnBarRotateRight.Caption = "R. Right"
        Me.btnBarRotateRight.CategoryGuid = New System.Guid("cb167d60-bb49-45f8-91e3-4a1444283de3")
        Me.btnBarRotateRight.Id = 15
        Me.btnBarRotateRight.LargeGlyph = CType(resources.GetObject("btnBarRotateRight.LargeGlyph"), System.Drawing.Image)
        Me.btnBarRotateRight.Name = "btnBarRotateRight"
        Me.btnBarRotateRight.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnBarSelect
        '
        Me.btnBarSelect.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnBarSelect.Caption = "Select"
        Me.btnBarSelect.CategoryGuid = New System.Guid("cb167d60-bb49-45f8-91e3-4a1444283de3")
        Me.btnBarSelect.Glyph = CType(resources.GetObject("btnBarSelect.Glyph"), System.Drawing.Image)
        Me.btnBarSelect.Id = 7
        Me.btnBarSelect.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.S Or System.Windows.Forms.Keys.Control)
        Me.btnBarSelect.Name = "btnBarSelect"
        Me.btnBarSelect.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnZoomActual
        '
        Me.btnZoomActual.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnZoomActual.Caption = "Zoom"
        Me.btnZoomActual.Glyph = CType(resources.GetObject("btnZoomActual.Glyph"), System.Drawing.Image)
        Me.btnZoomActual.Hint = "Zoom to Actual Pixels"
        Me.btnZoomActual.Id = 16
        Me.btnZoomActual.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Z Or System.Windows.Forms.Keys.Control)
        Me.btnZoomActual.Name = "btnZoomActual"
        '
        'btnCompare
        '
        Me.btnCompare.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnCompare.Caption = "Compare"
        Me.btnCompare.CategoryGuid = New System.Guid("cb167d60-bb49-45f8-91e3-4a1444283de3")
        Me.btnCompare.Id = 27
        Me.btnCompare.LargeGlyph = CType(resources.GetObject("btnCompare.LargeGlyph"), System.Drawing.Image)
        Me.btnCompare.Name = "btnCompare"
        '
        'btnKeepImage
        '
        Me.btnKeepImage.Caption = "Keep ->"
        Me.btnKeepImage.CategoryGuid = New System.Guid("cb167d60-bb49-45f8-91e3-4a1444283de3")
        Me.btnKeepImage.Id = 28
        Me.btnKeepImage.LargeGlyph = CType(resources.GetObject("btnKeepImage.LargeGlyph"), System.Drawing.Image)
        Me.btnKeepImage.Name = "btnKeepImage"
        Me.btnKeepImage.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInCustomizing
        '
        'btnEditEditor1
        '
        Me.btnEditEditor1.Caption = "Editor 1"
        Me.btnEditEditor1.CategoryGuid = New System.Guid("d89affe7-41d8-4288-8797-855f8f504a37")
        Me.btnEditEditor1.Id = 17
        Me.btnEditEditor1.Name = "btnEditEditor1"
        Me.btnEditEditor1.Tag = "1"
        '
        'btnEditEditor2
        '
        Me.btnEditEditor2.Caption = "Editor 2"
        Me.btnEditEditor2.CategoryGuid = New System.Guid("d89affe7-41d8-4288-8797-855f8f504a37")
        Me.btnEditEditor2.Id = 18
        Me.btnEditEditor2.Name = "btnEditEditor2"
        Me.btnEditEditor2.Tag = "2"
        '
        'btnEditEditor3
        '
        Me.btnEditEditor3.Caption = "Editor 3"
        Me.btnEditEditor3.CategoryGuid = New System.Guid("d89affe7-41d8-4288-8797-855f8f504a37")
        Me.btnEditEditor3.Id = 19
        Me.btnEditEditor3.Name = "btnEditEditor3"
        Me.btnEditEditor3.Tag = "3"
        '
        'btnEditEditor4
        '
        Me.btnEditEditor4.Caption = "Editor 4"
        Me.btnEditEditor4.CategoryGuid = New System.Guid("d89affe7-41d8-4288-8797-855f8f504a37")
        Me.btnEditEditor4.Id = 20
        Me.btnEditEditor4.Name = "btnEditEditor4"
        Me.btnEditEditor4.Tag = "4"
        '
        'subMenuEdit
        '
        Me.subMenuEdit.Caption = "Edit with"
        Me.subMenuEdit.CategoryGuid = New System.Guid("d89affe7-41d8-4288-8797-855f8f504a37")
        Me.subMenuEdit.Id = 21
        Me.subMenuEdit.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnEditEditor1), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEditEditor2), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEditEditor3), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEditEditor4), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEditEditor5), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEditEditor6)})
        Me.subMenuEdit.Name = "subMenuEdit"
        '
        'btnEditEditor5
        '
        Me.btnEditEditor5.Caption = "Editor 5"
        Me.btnEditEditor5.Id = 35
        Me.btnEditEditor5.Name = "btnEditEditor5"
        Me.btnEditEditor5.Tag = "5"
        '
        'btnEditEditor6
        '
        Me.btnEditEditor6.Caption = "Editor 6"
        Me.btnEditEditor6.Id = 36
        Me.btnEditEditor6.Name = "btnEditEditor6"
        Me.btnEditEditor6.Tag = "6"
        '
        'btnEditRawEditor1
        '
        Me.btnEditRawEditor1.Caption = "Raw Editor 1"
        Me.btnEditRawEditor1.CategoryGuid = New System.Guid("b29ea0c0-b23d-42bb-8e19-5e073d32c19e")
        Me.btnEditRawEditor1.Id = 22
        Me.btnEditRawEditor1.Name = "btnEditRawEditor1"
        Me.btnEditRawEditor1.Tag = "11"
        '
        'btnEditRawEditor2
        '
        Me.btnEditRawEditor2.Caption = "Raw Editor 2"
        Me.btnEditRawEditor2.CategoryGuid = New System.Guid("b29ea0c0-b23d-42bb-8e19-5e073d32c19e")
        Me.btnEditRawEditor2.Id = 23
        Me.btnEditRawEditor2.Name = "btnEditRawEditor2"
        Me.btnEditRawEditor2.Tag = "12"
        '
        'btnEditRawEditor3
        '
        Me.btnEditRawEditor3.Caption = "Raw Editor 3"
        Me.btnEditRawEditor3.CategoryGuid = New System.Guid("b29ea0c0-b23d-42bb-8e19-5e073d32c19e")
        Me.btnEditRawEditor3.Id = 24
        Me.btnEditRawEditor3.Name = "btnEditRawEditor3"
        Me.btnEditRawEditor3.Tag = "13"
        '
        'btnEditRawEditor4
        '
        Me.btnEditRawEditor4.Caption = "Raw Editor 4"
        Me.btnEditRawEditor4.CategoryGuid = New System.Guid("b29ea0c0-b23d-42bb-8e19-5e073d32c19e")
        Me.btnEditRawEditor4.Id = 25
        Me.btnEditRawEditor4.Name = "btnEditRawEditor4"
        Me.btnEditRawEditor4.Tag = "14"
        '
        'subEditRaw
        '
        Me.subEditRaw.Caption = "Edit Raw with"
        Me.subEditRaw.CategoryGuid = New System.Guid("b29ea0c0-b23d-42bb-8e19-5e073d32c19e")
        Me.subEditRaw.Id = 26
        Me.subEditRaw.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnEditRawEditor1), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEditRawEditor2), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEditRawEditor3), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEditRawEditor4), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEditRawEditor5), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEditRawEditor6)})
        Me.subEditRaw.Name = "subEditRaw"
        '
        'btnEditRawEditor5
        '
        Me.btnEditRawEditor5.Caption = "Raw Editor 5"
        Me.btnEditRawEditor5.Id = 37
        Me.btnEditRawEditor5.Name = "btnEditRawEditor5"
        Me.btnEditRawEditor5.Tag = "15"
        '
        'btnEditRawEditor6
        '
        Me.btnEditRawEditor6.Caption = "Raw Editor 6"
        Me.btnEditRawEditor6.Id = 38
        Me.btnEditRawEditor6.Name = "btnEditRawEditor6"
        Me.btnEditRawEditor6.Tag = "16"
        '
        'RepositoryItemImageEdit1
        '
        Me.RepositoryItemImageEdit1.AutoHeight = False
        Me.RepositoryItemImageEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemImageEdit1.Name = "RepositoryItemImageEdit1"
        '
        'popupImageMenu
        '
        Me.popupImageMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.PriorityMenu, True), New DevExpress.XtraBars.LinkPersistInfo(Me.subMenuEdit), New DevExpress.XtraBars.LinkPersistInfo(Me.subEditRaw), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarRotate, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarSelect), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarDelete)})
        Me.popupImageMenu.Manager = Me.barMGR
        Me.popupImageMenu.Name = "popupImageMenu"
        '
        'ctlSplitContainer
        '
        Me.ctlSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlSplitContainer.Location = New System.Drawing.Point(58, 0)
        Me.ctlSplitContainer.Name = "ctlSplitContainer"
        '
        'ctlSplitContainer.Panel1
        '
        Me.ctlSplitContainer.Panel1.Controls.Add(Me.ctlImageViewer)
        Me.ctlSplitContainer.Panel1.MinSize = 150
        Me.ctlSplitContainer.Panel1.Text = "Slideshow Images"
        '
        'ctlSplitContainer.Panel2
        '
        Me.ctlSplitContainer.Panel2.Controls.Add(Me.ctlCompareViewer)
        Me.ctlSplitContainer.Panel2.MinSize = 150
        Me.ctlSplitContainer.Panel2.ShowCaption = True
        Me.ctlSplitContainer.Panel2.Text = "Comparison Image"
        Me.ctlSplitContainer.Size = New System.Drawing.Size(968, 718)
        Me.ctlSplitContainer.SplitterPosition = 400
        Me.ctlSplitContainer.TabIndex = 7
        Me.ctlSplitContainer.Text = "SplitContainerControl1"
        '
        'ctlImageViewer
        '
        Me.ctlImageViewer.AntialiasDisplay = Atalasoft.Imaging.WinControls.AntialiasDisplayMode.ScaleToGray
        Me.ctlImageViewer.Asynchronous = True
        Me.ctlImageViewer.AutoZoom = Atalasoft.Imaging.WinControls.AutoZoomMode.BestFit
        Me.ctlImageViewer.BackColor = System.Drawing.Color.Black
        Me.ctlImageViewer.Centered = True
        Me.ctlImageViewer.DisplayProfile = Nothing
        Me.ctlImageViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlImageViewer.Location = New System.Drawing.Point(0, 0)
        Me.ctlImageViewer.Magnifier.BackColor = System.Drawing.Color.White
        Me.ctlImageViewer.Magnifier.BorderColor = System.Drawing.Color.Black
        Me.ctlImageViewer.Magnifier.Size = New System.Drawing.Size(100, 100)
        Me.ctlImageViewer.Name = "ctlImageViewer"
        Me.ctlImageViewer.OutputProfile = Nothing
        Me.ctlImageViewer.ResolutionScaleMode = Atalasoft.Imaging.WinControls.ResolutionScaleMode.None
        Me.ctlImageViewer.Selection = Nothing
        Me.ctlImageViewer.Size = New System.Drawing.Size(400, 718)
        Me.ctlImageViewer.TabIndex = 5
        Me.ctlImageViewer.Text = "Image Previewer"
        '
        'ctlCompareViewer
        '
        Me.ctlCompareViewer.AllowDrop = True
        Me.ctlCompareViewer.AntialiasDisplay = Atalasoft.Imaging.WinControls.AntialiasDisplayMode.ScaleToGray
        Me.ctlCompareViewer.Asynchronous = True
        Me.ctlCompareViewer.AutoZoom = Atalasoft.Imaging.WinControls.AutoZoomMode.BestFit
        Me.ctlCompareViewer.BackColor = System.Drawing.Color.Black
        Me.ctlCompareViewer.Centered = True
        Me.ctlCompareViewer.DisplayProfile = Nothing
        Me.ctlCompareViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlCompareViewer.Location = New System.Drawing.Point(0, 0)
        Me.ctlCompareViewer.Magnifier.BackColor = System.Drawing.Color.White
        Me.ctlCompareViewer.Magnifier.BorderColor = System.Drawing.Color.Black
        Me.ctlCompareViewer.Magnifier.Size = New System.Drawing.Size(200, 200)
        Me.ctlCompareViewer.Name = "ctlCompareViewer"
        Me.ctlCompareViewer.OutputProfile = Nothing
        Me.ctlCompareViewer.Selection = Nothing
        Me.ctlCompareViewer.Size = New System.Drawing.Size(561, 718)
        Me.ctlCompareViewer.TabIndex = 7
        Me.ctlCompareViewer.Text = "Comparison Window"
        Me.ctlCompareViewer.MouseTool = Atalasoft.Imaging.WinControls.MouseToolType.Magnifier
        '
        'frmImagePreview
        '
        Me.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1026, 746)
        Me.Controls.Add(Me.ctlSplitContainer)
        Me.Controls.Add(Me.BarDockControl3)
        Me.Controls.Add(Me.BarDockControl4)
        Me.Controls.Add(Me.BarDockControl2)
        Me.Controls.Add(Me.BarDockControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmImagePreview"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Digital Pro Image Previewer"
        Me.TopMost = True
        CType(Me.barMGR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemColorEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemImageEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popupImageMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlSplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctlSplitContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
