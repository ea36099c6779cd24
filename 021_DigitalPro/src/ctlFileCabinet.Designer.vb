Imports DigitalPro
Namespace Global.DigitalPro
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlFileCabinet
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlFileCabinet))
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip
        Dim ToolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem
        Me.barManager = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barView = New DevExpress.XtraBars.Bar
        Me.btnShowDesktop = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnShowDrives = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnShowFC = New DevExpress.XtraBars.BarLargeButtonItem
        Me.subFavoritesMenu = New DevExpress.XtraBars.BarSubItem
        Me.btnShowFavorites = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnCustomize = New DevExpress.XtraBars.BarLargeButtonItem
        Me.btnHistoryList = New DevExpress.XtraBars.BarListItem
        Me.btnRefresh = New DevExpress.XtraBars.BarLargeButtonItem
        Me.barStatus = New DevExpress.XtraBars.Bar
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl
        Me.BarImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.tipController = New DevExpress.Utils.ToolTipController(Me.components)
        Me.folderTree = New LogicNP.FolderViewControl.FolderView
        CType(Me.barManager, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'barManager
        '
        Me.barManager.AllowCustomization = False
        Me.barManager.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.barView, Me.barStatus})
        Me.barManager.Categories.AddRange(New DevExpress.XtraBars.BarManagerCategory() {New DevExpress.XtraBars.BarManagerCategory("Views", New System.Guid("3c19247e-d05d-467f-be9a-660a5c61ab8a")), New DevExpress.XtraBars.BarManagerCategory("Favorites", New System.Guid("fa61c8b9-47cc-40cd-be12-4239723ff668"))})
        Me.barManager.DockControls.Add(Me.barDockControlTop)
        Me.barManager.DockControls.Add(Me.barDockControlBottom)
        Me.barManager.DockControls.Add(Me.barDockControlLeft)
        Me.barManager.DockControls.Add(Me.barDockControlRight)
        Me.barManager.Form = Me
        Me.barManager.Images = Me.BarImageList
        Me.barManager.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.btnShowDesktop, Me.btnShowDrives, Me.btnShowFC, Me.btnCustomize, Me.btnHistoryList, Me.btnShowFavorites, Me.subFavoritesMenu, Me.btnRefresh})
        Me.barManager.LargeImages = Me.BarImageList
        Me.barManager.MaxItemId = 15
        Me.barManager.StatusBar = Me.barStatus
        Me.barManager.ToolTipController = Me.tipController
        '
        'barView
        '
        Me.barView.BarName = "barFileCabinet"
        Me.barView.DockCol = 0
        Me.barView.DockRow = 0
        Me.barView.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barView.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnShowDesktop), New DevExpress.XtraBars.LinkPersistInfo(Me.btnShowDrives), New DevExpress.XtraBars.LinkPersistInfo(Me.btnShowFC), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.subFavoritesMenu, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnHistoryList, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRefresh)})
        Me.barView.OptionsBar.AllowQuickCustomization = False
        Me.barView.OptionsBar.DisableClose = True
        Me.barView.OptionsBar.DisableCustomization = True
        Me.barView.OptionsBar.DrawDragBorder = False
        Me.barView.OptionsBar.UseWholeRow = True
        Me.barView.Text = "View Options"
        '
        'btnShowDesktop
        '
        Me.btnShowDesktop.Caption = "Desktop"
        Me.btnShowDesktop.Description = "Show entire Desktop in Tree"
        Me.btnShowDesktop.Hint = "Show entire Desktop in Tree"
        Me.btnShowDesktop.Id = 3
        Me.btnShowDesktop.LargeImageIndex = 0
        Me.btnShowDesktop.Name = "btnShowDesktop"
        Me.btnShowDesktop.ShowCaptionOnBar = False
        '
        'btnShowDrives
        '
        Me.btnShowDrives.Caption = "Drives"
        Me.btnShowDrives.Hint = "Show all drives in Tree"
        Me.btnShowDrives.Id = 4
        Me.btnShowDrives.LargeImageIndex = 1
        Me.btnShowDrives.Name = "btnShowDrives"
        Me.btnShowDrives.ShowCaptionOnBar = False
        '
        'btnShowFC
        '
        Me.btnShowFC.Caption = "Cabinet"
        Me.btnShowFC.Hint = "Show only your File Cabinet Folders in Tree"
        Me.btnShowFC.Id = 5
        Me.btnShowFC.LargeImageIndex = 2
        Me.btnShowFC.Name = "btnShowFC"
        Me.btnShowFC.ShowCaptionOnBar = False
        '
        'subFavoritesMenu
        '
        Me.subFavoritesMenu.CategoryGuid = New System.Guid("fa61c8b9-47cc-40cd-be12-4239723ff668")
        Me.subFavoritesMenu.Glyph = CType(resources.GetObject("subFavoritesMenu.Glyph"), System.Drawing.Image)
        Me.subFavoritesMenu.Hint = "Show or Configure Favorite Locations"
        Me.subFavoritesMenu.Id = 13
        Me.subFavoritesMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnShowFavorites), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCustomize)})
        Me.subFavoritesMenu.Name = "subFavoritesMenu"
        '
        'btnShowFavorites
        '
        Me.btnShowFavorites.Caption = "Show Favorites"
        Me.btnShowFavorites.CategoryGuid = New System.Guid("fa61c8b9-47cc-40cd-be12-4239723ff668")
        Me.btnShowFavorites.Glyph = CType(resources.GetObject("btnShowFavorites.Glyph"), System.Drawing.Image)
        Me.btnShowFavorites.Hint = "Show Favorite Folders"
        Me.btnShowFavorites.Id = 12
        Me.btnShowFavorites.Name = "btnShowFavorites"
        Me.btnShowFavorites.ShowCaptionOnBar = False
        '
        'btnCustomize
        '
        Me.btnCustomize.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnCustomize.Caption = "Customize..."
        Me.btnCustomize.CategoryGuid = New System.Guid("fa61c8b9-47cc-40cd-be12-4239723ff668")
        Me.btnCustomize.Glyph = CType(resources.GetObject("btnCustomize.Glyph"), System.Drawing.Image)
        Me.btnCustomize.Hint = "Customize which Drives and Folders to show in tree"
        Me.btnCustomize.Id = 6
        Me.btnCustomize.LargeImageIndex = 3
        Me.btnCustomize.Name = "btnCustomize"
        Me.btnCustomize.ShowCaptionOnBar = False
        '
        'btnHistoryList
        '
        Me.btnHistoryList.Glyph = CType(resources.GetObject("btnHistoryList.Glyph"), System.Drawing.Image)
        Me.btnHistoryList.Id = 11
        Me.btnHistoryList.ImageIndex = 5
        Me.btnHistoryList.Name = "btnHistoryList"
        '
        'btnRefresh
        '
        Me.btnRefresh.Caption = "Refresh"
        Me.btnRefresh.Description = "Refresh Folder Tree"
        Me.btnRefresh.Hint = "Refresh Folder Tree to show new Sub-Folders"
        Me.btnRefresh.Id = 14
        Me.btnRefresh.ImageIndex = 7
        Me.btnRefresh.Name = "btnRefresh"
        ToolTipTitleItem1.Text = "Refresh Button Tip"
        ToolTipItem1.LeftIndent = 6
        ToolTipItem1.Text = "Refresh Folder Tree to show new Sub-Folders"
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        SuperToolTip1.Items.Add(ToolTipItem1)
        Me.btnRefresh.SuperTip = SuperToolTip1
        '
        'barStatus
        '
        Me.barStatus.BarName = "Custom 2"
        Me.barStatus.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom
        Me.barStatus.DockCol = 0
        Me.barStatus.DockRow = 0
        Me.barStatus.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.barStatus.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnCustomize)})
        Me.barStatus.OptionsBar.AllowQuickCustomization = False
        Me.barStatus.OptionsBar.DrawDragBorder = False
        Me.barStatus.OptionsBar.UseWholeRow = True
        Me.barStatus.Text = "Customize"
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Size = New System.Drawing.Size(304, 26)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 166)
        Me.barDockControlBottom.Size = New System.Drawing.Size(304, 26)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 26)
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 140)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(304, 26)
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 140)
        '
        'BarImageList
        '
        Me.BarImageList.ImageStream = CType(resources.GetObject("BarImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.BarImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.BarImageList.Images.SetKeyName(0, "")
        Me.BarImageList.Images.SetKeyName(1, "")
        Me.BarImageList.Images.SetKeyName(2, "")
        Me.BarImageList.Images.SetKeyName(3, "")
        Me.BarImageList.Images.SetKeyName(4, "")
        Me.BarImageList.Images.SetKeyName(5, "")
        Me.BarImageList.Images.SetKeyName(6, "")
        Me.BarImageList.Images.SetKeyName(7, "")
        '
        'folderTree
        '
        Me.folderTree.AllowZipFolders = True
        Me.folderTree.BackColor = System.Drawing.Color.LightGray
        Me.folderTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.folderTree.Location = New System.Drawing.Point(0, 26)
        Me.folderTree.Name = "folderTree"
        Me.folderTree.NodeHeight = 16
        Me.folderTree.Size = New System.Drawing.Size(304, 140)
        Me.folderTree.TabIndex = 4
        Me.folderTree.Text = "Folder View"
        '
        'ctlFileCabinet
        '
        Me.Appearance.BackColor = System.Drawing.Color.LightGray
        Me.Appearance.Options.UseBackColor = True
        Me.Controls.Add(Me.folderTree)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.LookAndFeel.SkinName = "Black"
        Me.Name = "ctlFileCabinet"
        Me.Size = New System.Drawing.Size(304, 192)
        CType(Me.barManager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents barManager As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barView As DevExpress.XtraBars.Bar
    Friend WithEvents btnShowDrives As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnShowFC As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnCustomize As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnShowDesktop As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents BarImageList As System.Windows.Forms.ImageList
    Friend WithEvents tipController As DevExpress.Utils.ToolTipController
    Friend WithEvents btnHistoryList As DevExpress.XtraBars.BarListItem
    Friend WithEvents btnShowFavorites As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subFavoritesMenu As DevExpress.XtraBars.BarSubItem
    Friend WithEvents barStatus As DevExpress.XtraBars.Bar
    Friend WithEvents folderTree As LogicNP.FolderViewControl.FolderView
    Friend WithEvents btnRefresh As DevExpress.XtraBars.BarLargeButtonItem

End Class
End Namespace
