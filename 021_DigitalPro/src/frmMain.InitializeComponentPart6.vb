#Region " Imports Statements "

Imports System.Drawing.Imaging
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic
Imports System.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Math
Imports System.Convert
Imports System.Threading
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.Compatibility
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraBars
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes
Imports ActiproSoftware.Wizard
Imports System.Text.RegularExpressions.Regex

#End Region

Partial Friend Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Windows Form Designer generated code "
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.btnImagePropertiesEXIF.CategoryGuid = New System.Guid("235be1df-41b4-4e57-a50e-562c51a91eaf")
        Me.btnImagePropertiesEXIF.Glyph = CType(resources.GetObject("btnImagePropertiesEXIF.Glyph"), System.Drawing.Image)
        Me.btnImagePropertiesEXIF.Id = 90
        Me.btnImagePropertiesEXIF.ImageIndex = 3
        Me.btnImagePropertiesEXIF.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.F4)
        Me.btnImagePropertiesEXIF.Name = "btnImagePropertiesEXIF"
        Me.btnImagePropertiesEXIF.Tag = 0
        Me.btnImagePropertiesIPTC.Caption = "Captioning Editor (IPTC)..."
        Me.btnImagePropertiesIPTC.CategoryGuid = New System.Guid("235be1df-41b4-4e57-a50e-562c51a91eaf")
        Me.btnImagePropertiesIPTC.Id = 91
        Me.btnImagePropertiesIPTC.ImageIndex = 2
        Me.btnImagePropertiesIPTC.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys))
        Me.btnImagePropertiesIPTC.Name = "btnImagePropertiesIPTC"
        Me.btnImagePropertiesIPTC.Tag = 1
        Me.btnImagePropertiesBatch.Caption = "Batch Caption Images..."
        Me.btnImagePropertiesBatch.CategoryGuid = New System.Guid("235be1df-41b4-4e57-a50e-562c51a91eaf")
        Me.btnImagePropertiesBatch.Id = 92
        Me.btnImagePropertiesBatch.ImageIndex = 46
        Me.btnImagePropertiesBatch.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys))
        Me.btnImagePropertiesBatch.Name = "btnImagePropertiesBatch"
        Me.btnLexarMedia.Caption = "Lexar Media"
        Me.btnLexarMedia.CategoryGuid = New System.Guid("9a6ef3e5-e363-4d38-98f2-953e1f83f73e")
        Me.btnLexarMedia.Id = 115
        Me.btnLexarMedia.Name = "btnLexarMedia"
        Me.btnLexarMedia.Tag = "http://www.lexarmedia.com"
        Me.btnHelpSearch.Caption = "Search for help on..."
        Me.btnHelpSearch.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.btnHelpSearch.Glyph = CType(resources.GetObject("btnHelpSearch.Glyph"), System.Drawing.Image)
        Me.btnHelpSearch.Id = 261
        Me.btnHelpSearch.Name = "btnHelpSearch"
        Me.Sep3.Caption = "-"
        Me.Sep3.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.Sep3.Id = 148
        Me.Sep3.Name = "Sep3"
        Me.btnCascade1.Caption = "Cascade"
        Me.btnCascade1.CategoryGuid = New System.Guid("9b2eb818-f330-4c4d-884c-91fcb4e3095b")
        Me.btnCascade1.Id = 255
        Me.btnCascade1.Name = "btnCascade1"
        Me.btnCascade1.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        Me.btnTileHorizontal1.Caption = "Tile Horizontal"
        Me.btnTileHorizontal1.CategoryGuid = New System.Guid("9b2eb818-f330-4c4d-884c-91fcb4e3095b")
        Me.btnTileHorizontal1.Id = 256
        Me.btnTileHorizontal1.Name = "btnTileHorizontal1"
        Me.btnTileHorizontal1.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        Me.btnTileVertical1.Caption = "Tile Vertical"
        Me.btnTileVertical1.CategoryGuid = New System.Guid("9b2eb818-f330-4c4d-884c-91fcb4e3095b")
        Me.btnTileVertical1.Id = 257
        Me.btnTileVertical1.Name = "btnTileVertical1"
        Me.btnTileVertical1.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        Me.btnArrangeIcons1.Caption = "Arrange Icons"
        Me.btnArrangeIcons1.CategoryGuid = New System.Guid("9b2eb818-f330-4c4d-884c-91fcb4e3095b")
        Me.btnArrangeIcons1.Id = 258
        Me.btnArrangeIcons1.Name = "btnArrangeIcons1"
        Me.btnArrangeIcons1.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        Me.cmdDeleteProject.Caption = "Delete Project and Images"
        Me.cmdDeleteProject.CategoryGuid = New System.Guid("cbce281a-c89b-4681-bdfd-03e2224e41dc")
        Me.cmdDeleteProject.Id = 149
        Me.cmdDeleteProject.ImageIndex = 35
        Me.cmdDeleteProject.Name = "cmdDeleteProject"
        Me.subProjectMenu.Caption = "Project Menu"
        Me.subProjectMenu.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subProjectMenu.Id = 150
        Me.subProjectMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.cmdDeleteProject)})
        Me.subProjectMenu.Name = "subProjectMenu"
        Me.btnQuickFind.Caption = "Find:"
        Me.btnQuickFind.CategoryGuid = New System.Guid("adba3d09-5f5d-4fc9-afd0-1c7b804e48b0")
        Me.btnQuickFind.Edit = Me.repBtnQuickFind
        Me.btnQuickFind.Id = 167
        Me.btnQuickFind.Name = "btnQuickFind"
        Me.btnQuickFind.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.Caption
        Me.repBtnQuickFind.AllowFocused = False
        Me.repBtnQuickFind.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.repBtnQuickFind.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Close)})
        Me.repBtnQuickFind.Name = "repBtnQuickFind"
        Me.btnGoto.Caption = "Goto:"
        Me.btnGoto.CategoryGuid = New System.Guid("adba3d09-5f5d-4fc9-afd0-1c7b804e48b0")
        Me.btnGoto.Description = "Instantly navigate to any image in your current folder"
        Me.btnGoto.Edit = Me.RepositoryItemLookUpEdit1
        Me.btnGoto.Hint = "Navigate to a specific image on the Light Table"
        Me.btnGoto.Id = 168
        Me.btnGoto.Name = "btnGoto"
        Me.btnGoto.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        Me.RepositoryItemLookUpEdit1.AutoHeight = False
        Me.RepositoryItemLookUpEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Close)})
        Me.RepositoryItemLookUpEdit1.Name = "RepositoryItemLookUpEdit1"
        Me.btnDeleteLarge.Caption = " Delete "
        Me.btnDeleteLarge.CategoryGuid = New System.Guid("a655456d-b214-4366-b304-9d1f2a319506")
        Me.btnDeleteLarge.Description = "Delete selected images to the Recycle Bin"
        Me.btnDeleteLarge.Glyph = CType(resources.GetObject("btnDeleteLarge.Glyph"), System.Drawing.Image)
        Me.btnDeleteLarge.Id = 176
        Me.btnDeleteLarge.Name = "btnDeleteLarge"
        Me.btnDeleteLarge.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        Me.listWindowLayouts.Caption = "Window Layouts"
        Me.listWindowLayouts.CategoryGuid = New System.Guid("9b2eb818-f330-4c4d-884c-91fcb4e3095b")
        Me.listWindowLayouts.Id = 185
        Me.listWindowLayouts.Name = "listWindowLayouts"
        Me.listWindowLayouts.ShowNumbers = True
        Me.listWindowLayouts.Strings.AddRange(New Object() {"DigitalPro Classic Layout", "Power Editing Layout", "Riley's Layout", "Jordan's Layout", "Two Monitor Example Layout"})
        Me.btnBarPrevious.Caption = "Previous"
        Me.btnBarPrevious.CategoryGuid = New System.Guid("a655456d-b214-4366-b304-9d1f2a319506")
        Me.btnBarPrevious.Glyph = CType(resources.GetObject("btnBarPrevious.Glyph"), System.Drawing.Image)
        Me.btnBarPrevious.Id = 186
        Me.btnBarPrevious.Name = "btnBarPrevious"
        Me.btnBarPrevious.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        Me.btnBarNext.Caption = "Next"
        Me.btnBarNext.CategoryGuid = New System.Guid("a655456d-b214-4366-b304-9d1f2a319506")
        Me.btnBarNext.Glyph = CType(resources.GetObject("btnBarNext.Glyph"), System.Drawing.Image)
        Me.btnBarNext.Id = 187
        Me.btnBarNext.Name = "btnBarNext"
        Me.btnBarNext.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        Me.btnHelpVideos.Caption = "Online Training Videos"
        Me.btnHelpVideos.CategoryGuid = New System.Guid("7b94475c-a6ea-4b87-b630-7a5ecdd415f5")
        Me.btnHelpVideos.Id = 190
        Me.btnHelpVideos.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosLayout), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosOptions), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosCardLoading), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosViewingImages), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosEditingImages), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosImageFiling), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosImageFinish), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosPriorityTags), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVideosPublish)})
        Me.btnHelpVideos.Name = "btnHelpVideos"
        Me.btnVideosViewingImages.Caption = "Viewing Images..."
        Me.btnVideosViewingImages.CategoryGuid = New System.Guid("26edc70c-ecf4-459f-9782-04683b663e6f")
        Me.btnVideosViewingImages.Id = 194
        Me.btnVideosViewingImages.Name = "btnVideosViewingImages"
        Me.btnVideosPriorityTags.Caption = "Using Priority Tags..."
        Me.btnVideosPriorityTags.CategoryGuid = New System.Guid("26edc70c-ecf4-459f-9782-04683b663e6f")
        Me.btnVideosPriorityTags.Id = 198
        Me.btnVideosPriorityTags.Name = "btnVideosPriorityTags"
        Me.mnuDBStats.Caption = "Show Statistics"
        Me.mnuDBStats.CategoryGuid = New System.Guid("8c6b14c9-00eb-499a-bfc0-463e7c869dc0")
        Me.mnuDBStats.Id = 229
        Me.mnuDBStats.Name = "mnuDBStats"
        Me.btnOpenWith.Caption = "Edit With ..."
        Me.btnOpenWith.CategoryGuid = New System.Guid("adba3d09-5f5d-4fc9-afd0-1c7b804e48b0")
        Me.btnOpenWith.Id = 263
        Me.btnOpenWith.Name = "btnOpenWith"
        Me.btnSkinPlainBlack.Caption = "Skin -- Black"
        Me.btnSkinPlainBlack.CategoryGuid = New System.Guid("ab8acbbb-a416-4fce-b77f-6e297393145a")
        Me.btnSkinPlainBlack.Id = 305
        Me.btnSkinPlainBlack.Name = "btnSkinPlainBlack"
        Me.btnSkinPlainBlue.Caption = "Skin -- Blue"
        Me.btnSkinPlainBlue.CategoryGuid = New System.Guid("ab8acbbb-a416-4fce-b77f-6e297393145a")
        Me.btnSkinPlainBlue.Id = 306
        Me.btnSkinPlainBlue.Name = "btnSkinPlainBlue"
        Me.BarLargeButtonItem2.Caption = "BarLargeButtonItem2"
        Me.BarLargeButtonItem2.Id = 314
        Me.BarLargeButtonItem2.Name = "BarLargeButtonItem2"
        Me.barImageLessonsMenu.Caption = "Image Management for Photographers Lessons"
        Me.barImageLessonsMenu.Id = 333
        Me.barImageLessonsMenu.Name = "barImageLessonsMenu"
        Me.RepositoryItemTextEdit2.AutoHeight = False
        Me.RepositoryItemTextEdit2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RepositoryItemTextEdit2.Name = "RepositoryItemTextEdit2"
        Me.RepositoryItemTextEdit3.AutoHeight = False
        Me.RepositoryItemTextEdit3.Name = "RepositoryItemTextEdit3"
        Me.RepositoryItemTextEdit4.AutoHeight = False
        Me.RepositoryItemTextEdit4.Name = "RepositoryItemTextEdit4"
        Me.RepositoryItemTextEdit5.AutoHeight = False
        Me.RepositoryItemTextEdit5.Name = "RepositoryItemTextEdit5"
        Me.popupConvertMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnSubmitImagesLarge), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSubmitWizard), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCreateContactSheet), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCreateWebGallery), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRunPhotoshopScript, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRunPhotoshopAction)})
        Me.popupConvertMenu.Manager = Me.barMGR
        Me.popupConvertMenu.Name = "popupConvertMenu"
        Me.repGotoImage.AllowFocused = False
        Me.repGotoImage.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.repGotoImage.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Close)})
        Me.repGotoImage.Name = "repGotoImage"
        Me.repGotoImage.NullText = ""
        Me.RepositoryItemButtonEdit1.AllowFocused = False
        Me.RepositoryItemButtonEdit1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.RepositoryItemButtonEdit1.Name = "RepositoryItemButtonEdit1"
        Me.RepositoryItemButtonEdit2.AllowFocused = False
        Me.RepositoryItemButtonEdit2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.RepositoryItemButtonEdit2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositoryItemButtonEdit2.Name = "RepositoryItemButtonEdit2"
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "Camera_Load_16.png")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "")
        Me.ImageList1.Images.SetKeyName(9, "")
        Me.ImageList1.Images.SetKeyName(10, "")
        Me.ImageList1.Images.SetKeyName(11, "")
        Me.ImageList1.Images.SetKeyName(12, "")
        Me.ImageList1.Images.SetKeyName(13, "")
        Me.ImageList1.Images.SetKeyName(14, "")
        Me.ImageList1.Images.SetKeyName(15, "")
        Me.ImageList1.Images.SetKeyName(16, "")
        Me.ImageList1.Images.SetKeyName(17, "")
        Me.ImageList1.Images.SetKeyName(18, "")
        Me.ImageList1.Images.SetKeyName(19, "")
        Me.ImageList1.Images.SetKeyName(20, "")
        Me.ImageList1.Images.SetKeyName(21, "")
        Me.ImageList1.Images.SetKeyName(22, "")
        Me.ImageList1.Images.SetKeyName(23, "")
        Me.ImageList1.Images.SetKeyName(24, "")
        Me.ImageList1.Images.SetKeyName(25, "")
        Me.ImageList1.Images.SetKeyName(26, "")
        Me.ImageList1.Images.SetKeyName(27, "")
        Me.ImageList1.Images.SetKeyName(28, "")
        Me.ImageList1.Images.SetKeyName(29, "")
        Me.ImageList1.Images.SetKeyName(30, "")
        Me.ImageList1.Images.SetKeyName(31, "")
        Me.ImageList1.Images.SetKeyName(32, "")
        Me.ImageList1.Images.SetKeyName(33, "")
        Me.ImageList1.Images.SetKeyName(34, "")
        Me.ImageList1.Images.SetKeyName(35, "")
        Me.ImageList1.Images.SetKeyName(36, "")
        Me.ImageList1.Images.SetKeyName(37, "")
        Me.ImageList1.Images.SetKeyName(38, "")
        Me.ImageList1.Images.SetKeyName(39, "")
        Me.ImageList1.Images.SetKeyName(40, "")
        Me.ImageList1.Images.SetKeyName(41, "")
        Me.ImageList1.Images.SetKeyName(42, "")
        Me.ImageList1.Images.SetKeyName(43, "")
        Me.ImageList1.Images.SetKeyName(44, "")
        Me.ImageList1.Images.SetKeyName(45, "")
        Me.ImageList1.Images.SetKeyName(46, "")
        Me.ImageList1.Images.SetKeyName(47, "")
        Me.ImageList1.Images.SetKeyName(48, "")
        Me.ImageList1.Images.SetKeyName(49, "")
        Me.ImageList1.Images.SetKeyName(50, "")
        Me.ImageList1.Images.SetKeyName(51, "")
        Me.ImageList1.Images.SetKeyName(52, "")
        Me.ImageList1.Images.SetKeyName(53, "")
        Me.ImageList1.Images.SetKeyName(54, "")
        Me.ImageList1.Images.SetKeyName(55, "")
        Me.ImageList1.Images.SetKeyName(56, "")
        Me.ImageList1.Images.SetKeyName(57, "")
        Me.ImageList1.Images.SetKeyName(58, "")
        Me.ImageList1.Images.SetKeyName(59, "")
        Me.ImageList1.Images.SetKeyName(60, "")
        Me.ImageList1.Images.SetKeyName(61, "")
        Me.ImageList1.Images.SetKeyName(62, "")
        Me.ImageList1.Images.SetKeyName(63, "")
        Me.ImageList1.Images.SetKeyName(64, "")
        Me.ImageList1.Images.SetKeyName(65, "")
        Me.ImageList1.Images.SetKeyName(66, "")
        Me.ImageList1.Images.SetKeyName(67, "")
        Me.ImageList1.Images.SetKeyName(68, "")
        Me.ImageList1.Images.SetKeyName(69, "")
        Me.ImageList1.Images.SetKeyName(70, "")
        Me.ImageList1.Images.SetKeyName(71, "")
        Me.ImageList1.Images.SetKeyName(72, "")
        Me.ImageList1.Images.SetKeyName(73, "")
        Me.ImageList1.Images.SetKeyName(74, "")
        Me.ImageList1.Images.SetKeyName(75, "")
        Me.ImageList1.Images.SetKeyName(76, "")
        Me.ImageList1.Images.SetKeyName(77, "")
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "")
        Me.ImageList2.Images.SetKeyName(1, "")
        Me.ImageList2.Images.SetKeyName(2, "")
        Me.ImageList2.Images.SetKeyName(3, "")
        Me.ImageList2.Images.SetKeyName(4, "")
        Me.ImageList2.Images.SetKeyName(5, "")
        Me.ImageList2.Images.SetKeyName(6, "")
        Me.popupProjectMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.cmdDeleteProject)})
        Me.popupProjectMenu.Manager = Me.barMGR
        Me.popupProjectMenu.Name = "popupProjectMenu"
        Me.subLosslessJPEGtransforms1.Caption = "Lossless JPEG transforms"
        Me.subLosslessJPEGtransforms1.Id = 219
        Me.subLosslessJPEGtransforms1.Name = "subLosslessJPEGtransforms1"
        Me.lstGlyphs.ImageStream = CType(resources.GetObject("lstGlyphs.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.lstGlyphs.TransparentColor = System.Drawing.Color.Transparent
        Me.lstGlyphs.Images.SetKeyName(0, "")
        Me.lstGlyphs.Images.SetKeyName(1, "")
        Me.lstGlyphs.Images.SetKeyName(2, "stack.gif")
        Me.lstGlyphs.Images.SetKeyName(3, "")
        Me.lstGlyphs.Images.SetKeyName(4, "")
        Me.lstGlyphs.Images.SetKeyName(5, "")
        Me.lstGlyphs.Images.SetKeyName(6, "Cross.bmp")
        Me.lstGlyphs.Images.SetKeyName(7, "")
        Me.lstGlyphs.Images.SetKeyName(8, "")
        Me.lstGlyphs.Images.SetKeyName(9, "")
        Me.lstGlyphs.Images.SetKeyName(10, "")
        Me.lstGlyphs.Images.SetKeyName(11, "")
        Me.lstGlyphs.Images.SetKeyName(12, "XMP_16_32bpp.png")
        Me.lstGlyphs.Images.SetKeyName(13, "")
        Me.lstGlyphs.Images.SetKeyName(14, "")
        Me.lstGlyphs.Images.SetKeyName(15, "")
        Me.lstGlyphs.Images.SetKeyName(16, "ps-cs.jpg")
        Me.lstGlyphs.Images.SetKeyName(17, "")
        Me.lstGlyphs.Images.SetKeyName(18, "")
        Me.lstGlyphs.Images.SetKeyName(19, "")
        Me.lstGlyphs.Images.SetKeyName(20, "")
        Me.lstGlyphs.Images.SetKeyName(21, "")
        Me.lstGlyphs.Images.SetKeyName(22, "")
        Me.lstGlyphs.Images.SetKeyName(23, "")
        Me.lstGlyphs.Images.SetKeyName(24, "Info_Bubble_16.png")
        Me.lstGlyphs.Images.SetKeyName(25, "")
        Me.lstGlyphs.Images.SetKeyName(26, "")
        Me.lstGlyphs.Images.SetKeyName(27, "")
        Me.lstGlyphs.Images.SetKeyName(28, "")
        Me.lstGlyphs.Images.SetKeyName(29, "")
        Me.lstGlyphs.Images.SetKeyName(30, "")
        Me.lstGlyphs.Images.SetKeyName(31, "")
        Me.lstGlyphs.Images.SetKeyName(32, "")
        Me.lstGlyphs.Images.SetKeyName(33, "")
        Me.lstGlyphs.Images.SetKeyName(34, "")
        Me.lstGlyphs.Images.SetKeyName(35, "")
        Me.lstGlyphs.Images.SetKeyName(36, "")
        Me.helpProvider.HelpNamespace = "help\DigitalPro4.chm"
        Me.fsWatchImages.EnableRaisingEvents = True
        Me.fsWatchImages.SynchronizingObject = Me
        Me.lafDefault.LookAndFeel.SkinName = "London Liquid Sky"
        Me.imagesMisc.ImageSize = New System.Drawing.Size(64, 64)
        Me.imagesMisc.ImageStream = CType(resources.GetObject("imagesMisc.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.AllowDrop = True
        Me.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(1042, 721)
        Me.Controls.Add(Me.dockMiscPanel)
        Me.Controls.Add(Me.dockImagePreview)
        Me.Controls.Add(Me.dockFileCabinet)
        Me.Controls.Add(Me.dockProjects)
        Me.Controls.Add(Me.dockLightTable)
        Me.Controls.Add(Me.BarDockControl3)
        Me.Controls.Add(Me.BarDockControl4)
        Me.Controls.Add(Me.BarDockControl2)
        Me.Controls.Add(Me.BarDockControl1)
        Me.HelpButton = True
        Me.helpProvider.SetHelpKeyword(Me, "Getting Started")
        Me.helpProvider.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(9, 55)
        Me.LookAndFeel.SkinName = "London Liquid Sky"
        Me.Menu = Me.menuMain
        Me.Name = "frmMain"
        Me.helpProvider.SetShowHelp(Me, True)
        Me.Text = "DigitalPro 6 Image Management for Windows"
        Me.dockProjects.ResumeLayout(False)
        Me.DockPanel3_Container.ResumeLayout(False)
        CType(Me.cProjects, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cProjects.ResumeLayout(False)
        Me.NavBarGroupControlContainer1.ResumeLayout(False)
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popupImageMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barMGR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemDateEdit1.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemDateEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barDockingController.Controller, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dockManager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dockHistogram.ResumeLayout(False)
        Me.DockPanel8_Container.ResumeLayout(False)
        Me.dockSBS.ResumeLayout(False)
        Me.DockPanel9_Container.ResumeLayout(False)
        Me.dockEventLog.ResumeLayout(False)
        Me.ControlContainer1.ResumeLayout(False)
        CType(Me.editEventLog.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dockLightTable.ResumeLayout(False)
        Me.DockPanel1_Container.ResumeLayout(False)
        Me.dockFileCabinet.ResumeLayout(False)
        Me.DockPanel2_Container.ResumeLayout(False)
        CType(Me.KeywordReportTree, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dockImagePreview.ResumeLayout(False)
        Me.DockPanel4_Container.ResumeLayout(False)
        Me.dockMiscPanel.ResumeLayout(False)
        Me.dockImageInfo.ResumeLayout(False)
        Me.DockPanel7_Container.ResumeLayout(False)
        Me.dockCollections2.ResumeLayout(False)
        Me.DockPanel5_Container.ResumeLayout(False)
        Me.dockKeywords.ResumeLayout(False)
        Me.DockPanel6_Container.ResumeLayout(False)
        CType(Me.repBtnQuickFind, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemLookUpEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popupConvertMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repGotoImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popupProjectMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fsWatchImages, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imagesMisc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
