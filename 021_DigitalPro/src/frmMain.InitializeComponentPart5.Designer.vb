Partial Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem3 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem3 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Me.StatusCenter.AutoSize = DevExpress.XtraBars.BarStaticItemSize.Spring
        Me.StatusCenter.CategoryGuid = New System.Guid("afc34e58-0b6b-4dfe-95ba-707c6a9d6d03")
        Me.StatusCenter.Id = 142
        Me.StatusCenter.LeftIndent = 10
        Me.StatusCenter.Name = "StatusCenter"
        Me.StatusCenter.RightIndent = 10
        Me.StatusCenter.TextAlignment = System.Drawing.StringAlignment.Near
        Me.StatusCenter.Width = 32
        Me.StatusRight.Caption = "Eyedropper"
        Me.StatusRight.CategoryGuid = New System.Guid("afc34e58-0b6b-4dfe-95ba-707c6a9d6d03")
        Me.StatusRight.Id = 143
        Me.StatusRight.LeftIndent = 10
        Me.StatusRight.Name = "StatusRight"
        Me.StatusRight.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.Caption
        Me.StatusRight.RightIndent = 10
        Me.StatusRight.TextAlignment = System.Drawing.StringAlignment.Far
        Me.barDigitalPro.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.barDigitalPro.BarName = "DigitalPro Toolbar"
        Me.barDigitalPro.DockCol = 0
        Me.barDigitalPro.DockRow = 1
        Me.barDigitalPro.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barDigitalPro.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnLoadCardLarge, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEXIFInfo, True), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnViewSlideshow, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.subConvertImages, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPrintProofSheetLarge, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnFindLarge, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnFileImagesLarge, True), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.listRecentFolders, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
        Me.barDigitalPro.OptionsBar.DrawSizeGrip = True
        Me.barDigitalPro.OptionsBar.UseWholeRow = True
        Me.barDigitalPro.Text = "DigitalPro Toolbar"
        Me.btnLoadCardLarge.Caption = "Load Card..."
        Me.btnLoadCardLarge.CategoryGuid = New System.Guid("a655456d-b214-4366-b304-9d1f2a319506")
        Me.btnLoadCardLarge.Description = "Load images from your digital film card or portable storage device"
        Me.btnLoadCardLarge.Glyph = CType(resources.GetObject("btnLoadCardLarge.Glyph"), System.Drawing.Image)
        Me.btnLoadCardLarge.Hint = "Load images from a digital film card or portable storage device"
        Me.btnLoadCardLarge.Id = 174
        Me.btnLoadCardLarge.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys))
        Me.btnLoadCardLarge.Name = "btnLoadCardLarge"
        Me.btnLoadCardLarge.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        Me.btnEXIFInfo.Caption = "Properties"
        Me.btnEXIFInfo.CategoryGuid = New System.Guid("a655456d-b214-4366-b304-9d1f2a319506")
        Me.btnEXIFInfo.Description = "Examine Shooting properties for your images"
        Me.btnEXIFInfo.Glyph = CType(resources.GetObject("btnEXIFInfo.Glyph"), System.Drawing.Image)
        Me.btnEXIFInfo.Hint = "View image properties and/or add IPTC Captions"
        Me.btnEXIFInfo.Id = 179
        Me.btnEXIFInfo.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.F4)
        Me.btnEXIFInfo.Name = "btnEXIFInfo"
        Me.btnEXIFInfo.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        Me.subConvertImages.Caption = "Convert..."
        Me.subConvertImages.CategoryGuid = New System.Guid("8cdc189d-f1b8-4abb-a055-381f6969f949")
        Me.subConvertImages.Description = "Convert Images for Submission or Publication using either  DigitalPro image engi" & _
            "ne or your existing copy of Photoshop"
        Me.subConvertImages.Glyph = CType(resources.GetObject("subConvertImages.Glyph"), System.Drawing.Image)
        Me.subConvertImages.Id = 309
        Me.subConvertImages.LargeGlyph = CType(resources.GetObject("subConvertImages.LargeGlyph"), System.Drawing.Image)
        Me.subConvertImages.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnSubmitImagesLarge), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSubmitWizard), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCreateWebGallery, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCreateContactSheet), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRunPhotoshopScript, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRunPhotoshopAction)})
        Me.subConvertImages.MenuAppearance.Menu.Options.UseTextOptions = True
        Me.subConvertImages.MenuAppearance.Menu.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.subConvertImages.MenuAppearance.MenuBar.Options.UseTextOptions = True
        Me.subConvertImages.MenuAppearance.MenuBar.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.subConvertImages.MenuAppearance.MenuCaption.Options.UseTextOptions = True
        Me.subConvertImages.MenuAppearance.MenuCaption.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.subConvertImages.Name = "subConvertImages"
        Me.subConvertImages.ShowMenuCaption = True
        ToolTipTitleItem3.Text = "DigitalPro Batch Image Conversion Commands..."
        ToolTipItem3.LeftIndent = 6
        ToolTipItem3.Text = "Convert Images for Submission or Publication using either  DigitalPro image engin" & _
            "e or your existing copy of Photoshop"
        SuperToolTip1.Items.Add(ToolTipTitleItem3)
        SuperToolTip1.Items.Add(ToolTipItem3)
        Me.subConvertImages.SuperTip = SuperToolTip1
        Me.btnSubmitImagesLarge.AllowAllUp = True
        Me.btnSubmitImagesLarge.Caption = "Convert Image(s) ..."
        Me.btnSubmitImagesLarge.CategoryGuid = New System.Guid("a655456d-b214-4366-b304-9d1f2a319506")
        Me.btnSubmitImagesLarge.Description = "Convert your images to different formats, or publish them to web format or submi" & _
            "t them to editors or clients"
        Me.btnSubmitImagesLarge.Glyph = CType(resources.GetObject("btnSubmitImagesLarge.Glyph"), System.Drawing.Image)
        Me.btnSubmitImagesLarge.Hint = "Convert images for submission, publication, web, email, etc."
        Me.btnSubmitImagesLarge.Id = 173
        Me.btnSubmitImagesLarge.Name = "btnSubmitImagesLarge"
        Me.btnSubmitImagesLarge.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        Me.btnPrintProofSheetLarge.Caption = " Print ... "
        Me.btnPrintProofSheetLarge.CategoryGuid = New System.Guid("a655456d-b214-4366-b304-9d1f2a319506")
        Me.btnPrintProofSheetLarge.Description = "Print contact sheets for your images"
        Me.btnPrintProofSheetLarge.Glyph = CType(resources.GetObject("btnPrintProofSheetLarge.Glyph"), System.Drawing.Image)
        Me.btnPrintProofSheetLarge.Hint = "Print index prints of selected images"
        Me.btnPrintProofSheetLarge.Id = 175
        Me.btnPrintProofSheetLarge.Name = "btnPrintProofSheetLarge"
        Me.btnPrintProofSheetLarge.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        Me.btnFindLarge.Caption = "Find ..."
        Me.btnFindLarge.CategoryGuid = New System.Guid("a655456d-b214-4366-b304-9d1f2a319506")
        Me.btnFindLarge.Description = "Find images based on name, date, or EXIF & IPTC data"
        Me.btnFindLarge.Glyph = CType(resources.GetObject("btnFindLarge.Glyph"), System.Drawing.Image)
        Me.btnFindLarge.Id = 177
        Me.btnFindLarge.Name = "btnFindLarge"
        Me.btnFindLarge.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        Me.btnFileImagesLarge.Caption = " File ... "
        Me.btnFileImagesLarge.CategoryGuid = New System.Guid("a655456d-b214-4366-b304-9d1f2a319506")
        Me.btnFileImagesLarge.Description = "File your images in a selected folder"
        Me.btnFileImagesLarge.Glyph = CType(resources.GetObject("btnFileImagesLarge.Glyph"), System.Drawing.Image)
        Me.btnFileImagesLarge.Hint = "File selected image(s)"
        Me.btnFileImagesLarge.Id = 172
        Me.btnFileImagesLarge.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys))
        Me.btnFileImagesLarge.Name = "btnFileImagesLarge"
        Me.btnFileImagesLarge.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        Me.listRecentFolders.Caption = "Quick File"
        Me.listRecentFolders.CategoryGuid = New System.Guid("a655456d-b214-4366-b304-9d1f2a319506")
        Me.listRecentFolders.Description = "Recently used Filing locations for rapid filing"
        Me.listRecentFolders.Glyph = CType(resources.GetObject("listRecentFolders.Glyph"), System.Drawing.Image)
        Me.listRecentFolders.Hint = "File images into a recently used location"
        Me.listRecentFolders.Id = 180
        Me.listRecentFolders.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys))
        Me.listRecentFolders.MenuAppearance.Menu.Options.UseTextOptions = True
        Me.listRecentFolders.MenuAppearance.Menu.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.listRecentFolders.MenuAppearance.MenuBar.Options.UseTextOptions = True
        Me.listRecentFolders.MenuAppearance.MenuBar.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.listRecentFolders.Name = "listRecentFolders"
        Me.listRecentFolders.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'barDockingController
        '
        Me.barDockingController.Controller.LookAndFeel.SkinName = "The Asphalt World"
        '
        'BarDockControl1
        '
        Me.BarDockControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BarDockControl1.Appearance.Options.UseBackColor = True
        Me.BarDockControl1.CausesValidation = False
        Me.BarDockControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.BarDockControl1.Location = New System.Drawing.Point(0, 0)
        Me.BarDockControl1.Size = New System.Drawing.Size(1042, 85)
        '
        'BarDockControl2
        '
        Me.BarDockControl2.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BarDockControl2.Appearance.Options.UseBackColor = True
        Me.BarDockControl2.CausesValidation = False
        Me.BarDockControl2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BarDockControl2.Location = New System.Drawing.Point(0, 693)
        Me.BarDockControl2.Size = New System.Drawing.Size(1042, 28)
        '
        'BarDockControl3
        '
        Me.BarDockControl3.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BarDockControl3.Appearance.Options.UseBackColor = True
        Me.BarDockControl3.CausesValidation = False
        Me.BarDockControl3.Dock = System.Windows.Forms.DockStyle.Left
        Me.BarDockControl3.Location = New System.Drawing.Point(0, 85)
        Me.BarDockControl3.Size = New System.Drawing.Size(0, 608)
        '
        'BarDockControl4
        '
        Me.BarDockControl4.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BarDockControl4.Appearance.Options.UseBackColor = True
        Me.BarDockControl4.CausesValidation = False
        Me.BarDockControl4.Dock = System.Windows.Forms.DockStyle.Right
        Me.BarDockControl4.Location = New System.Drawing.Point(1042, 85)
        Me.BarDockControl4.Size = New System.Drawing.Size(0, 608)
        '
        'dockManager
        '
        Me.dockManager.Form = Me
        Me.dockManager.HiddenPanels.AddRange(New DevExpress.XtraBars.Docking.DockPanel() {Me.dockHistogram, Me.dockSBS, Me.dockEventLog})
        Me.dockManager.Images = Me.cBarImages
        Me.dockManager.RootPanels.AddRange(New DevExpress.XtraBars.Docking.DockPanel() {Me.dockLightTable, Me.dockProjects, Me.dockFileCabinet, Me.dockImagePreview, Me.dockMiscPanel})
        Me.dockManager.TopZIndexControls.AddRange(New String() {"DevExpress.XtraBars.BarDockControl", "System.Windows.Forms.StatusBar"})
        '
        'dockHistogram
        '
        Me.dockHistogram.Controls.Add(Me.DockPanel8_Container)
        Me.dockHistogram.Dock = DevExpress.XtraBars.Docking.DockingStyle.Float
        Me.dockHistogram.FloatLocation = New System.Drawing.Point(585, 59)
        Me.dockHistogram.FloatSize = New System.Drawing.Size(200, 300)
        Me.dockHistogram.ID = New System.Guid("225db4db-4753-412f-bb89-d410c51862a3")
        Me.dockHistogram.Location = New System.Drawing.Point(0, 0)
        Me.dockHistogram.Name = "dockHistogram"
        Me.dockHistogram.OriginalSize = New System.Drawing.Size(0, 0)
        Me.dockHistogram.SavedIndex = 5
        Me.dockHistogram.Size = New System.Drawing.Size(200, 300)
        Me.dockHistogram.TabText = "Histogram"
        Me.dockHistogram.Text = "Histogram"
        Me.dockHistogram.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
        '
        'DockPanel8_Container
        '
        Me.DockPanel8_Container.Controls.Add(Me.cHistoViewer)
        Me.DockPanel8_Container.Location = New System.Drawing.Point(3, 22)
        Me.DockPanel8_Container.Name = "DockPanel8_Container"
        Me.DockPanel8_Container.Size = New System.Drawing.Size(194, 275)
        Me.DockPanel8_Container.TabIndex = 0
        '
        'cHistoViewer
        '
        Me.cHistoViewer.AntialiasDisplay = CType(1, Atalasoft.Imaging.WinControls.AntialiasDisplayMode)
        Me.cHistoViewer.AutoUpdate = False
        Me.cHistoViewer.DisplayProfile = Nothing
        Me.cHistoViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cHistoViewer.Location = New System.Drawing.Point(0, 0)
        Me.cHistoViewer.Magnifier.BackColor = System.Drawing.Color.White
        Me.cHistoViewer.Magnifier.BorderColor = System.Drawing.Color.Black
        Me.cHistoViewer.Magnifier.Size = New System.Drawing.Size(100, 100)
        Me.cHistoViewer.Name = "cHistoViewer"
        Me.cHistoViewer.OutputProfile = Nothing
        Me.cHistoViewer.Selection = Nothing
        Me.cHistoViewer.Size = New System.Drawing.Size(194, 275)
        Me.cHistoViewer.TabIndex = 0
        Me.cHistoViewer.Text = "Histogram View"
        '
        'dockSBS
        '
        Me.dockSBS.Controls.Add(Me.DockPanel9_Container)
        Me.dockSBS.Dock = DevExpress.XtraBars.Docking.DockingStyle.Float
        Me.dockSBS.FloatLocation = New System.Drawing.Point(14, 387)
        Me.dockSBS.FloatSize = New System.Drawing.Size(500, 300)
        Me.dockSBS.ID = New System.Guid("48df154e-772a-48b2-9191-92475ccb60a9")
        Me.dockSBS.Location = New System.Drawing.Point(0, 0)
        Me.dockSBS.Name = "dockSBS"
        Me.dockSBS.OriginalSize = New System.Drawing.Size(0, 0)
        Me.dockSBS.SavedIndex = 5
        Me.dockSBS.Size = New System.Drawing.Size(500, 300)
        Me.dockSBS.TabText = "Side by Side Viewer"
        Me.dockSBS.Text = "Image Viewer"
        Me.dockSBS.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
        '
        'DockPanel9_Container
        '
        Me.DockPanel9_Container.Controls.Add(Me.cFloatViewerPicture)
        Me.DockPanel9_Container.Location = New System.Drawing.Point(3, 22)
        Me.DockPanel9_Container.Name = "DockPanel9_Container"
        Me.DockPanel9_Container.Size = New System.Drawing.Size(494, 275)
        Me.DockPanel9_Container.TabIndex = 0
        '
        'cFloatViewerPicture
        '
        Me.cFloatViewerPicture.AllowDrop = True
        Me.cFloatViewerPicture.AntialiasDisplay = CType(1, Atalasoft.Imaging.WinControls.AntialiasDisplayMode)
        Me.cFloatViewerPicture.DisplayProfile = Nothing
        Me.cFloatViewerPicture.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cFloatViewerPicture.Location = New System.Drawing.Point(0, 0)
        Me.cFloatViewerPicture.Magnifier.BackColor = System.Drawing.Color.White
        Me.cFloatViewerPicture.Magnifier.BorderColor = System.Drawing.Color.Black
        Me.cFloatViewerPicture.Magnifier.Size = New System.Drawing.Size(100, 100)
        Me.cFloatViewerPicture.Name = "cFloatViewerPicture"
        Me.cFloatViewerPicture.OutputProfile = Nothing
        Me.cFloatViewerPicture.Selection = Nothing
        Me.cFloatViewerPicture.Size = New System.Drawing.Size(494, 275)
        Me.cFloatViewerPicture.TabIndex = 0
        Me.cFloatViewerPicture.Text = "Image Drop"
        '
        'dockEventLog
        '
        Me.dockEventLog.Controls.Add(Me.ControlContainer1)
        Me.dockEventLog.Dock = DevExpress.XtraBars.Docking.DockingStyle.Float
        Me.dockEventLog.FloatLocation = New System.Drawing.Point(820, 486)
        Me.dockEventLog.FloatSize = New System.Drawing.Size(411, 265)
        Me.dockEventLog.ID = New System.Guid("3009b67c-f9c6-414d-9590-6b38fbd499cb")
        Me.dockEventLog.Location = New System.Drawing.Point(-32768, -32768)
        Me.dockEventLog.Name = "dockEventLog"
        Me.dockEventLog.OriginalSize = New System.Drawing.Size(617, 550)
        Me.dockEventLog.SavedIndex = 5
        Me.dockEventLog.Size = New System.Drawing.Size(411, 265)
        Me.dockEventLog.Text = "Background Event Log"
        Me.dockEventLog.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
        '
        'ControlContainer1
        '
        Me.ControlContainer1.Controls.Add(Me.editEventLog)
        Me.ControlContainer1.Location = New System.Drawing.Point(2, 24)
        Me.ControlContainer1.Name = "ControlContainer1"
        Me.ControlContainer1.Size = New System.Drawing.Size(407, 239)
        Me.ControlContainer1.TabIndex = 0
        '
        'editEventLog
        '
        Me.editEventLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.editEventLog.Location = New System.Drawing.Point(0, 0)
        Me.editEventLog.MenuManager = Me.barMGR
        Me.editEventLog.Name = "editEventLog"
        Me.editEventLog.Size = New System.Drawing.Size(407, 239)
        Me.editEventLog.TabIndex = 0
        '
        'dockLightTable
        '
        Me.dockLightTable.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.dockLightTable.Appearance.Options.UseBackColor = True
        Me.dockLightTable.Controls.Add(Me.DockPanel1_Container)
        Me.dockLightTable.Dock = DevExpress.XtraBars.Docking.DockingStyle.Bottom
        Me.dockLightTable.FloatSize = New System.Drawing.Size(600, 200)
        Me.dockLightTable.FloatVertical = True
        Me.dockLightTable.ID = New System.Guid("6135b72d-5e98-4fd1-8bd0-fd4bc1c2c0b1")
        Me.dockLightTable.Location = New System.Drawing.Point(0, 493)
        Me.dockLightTable.Name = "dockLightTable"
        Me.dockLightTable.Options.ShowAutoHideButton = False
        Me.dockLightTable.OriginalSize = New System.Drawing.Size(200, 200)
        Me.dockLightTable.Size = New System.Drawing.Size(1042, 200)
        Me.dockLightTable.TabText = "Light Table"
        Me.dockLightTable.Text = "Light Table"
        '
        'DockPanel1_Container
        '
        Me.DockPanel1_Container.Controls.Add(Me.cLightTable)
        Me.DockPanel1_Container.Location = New System.Drawing.Point(3, 25)
        Me.DockPanel1_Container.Name = "DockPanel1_Container"
        Me.DockPanel1_Container.Size = New System.Drawing.Size(1036, 172)
        Me.DockPanel1_Container.TabIndex = 0
        '
        'cLightTable
        '
        Me.cLightTable.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cLightTable.Appearance.Options.UseBackColor = True
        Me.cLightTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cLightTable.Location = New System.Drawing.Point(0, 0)
        Me.cLightTable.Name = "cLightTable"
        Me.cLightTable.Size = New System.Drawing.Size(1036, 172)
        Me.cLightTable.TabIndex = 0
        '
        'dockFileCabinet
        '
        Me.dockFileCabinet.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.dockFileCabinet.Appearance.Options.UseBackColor = True
        Me.dockFileCabinet.Controls.Add(Me.DockPanel2_Container)
        Me.dockFileCabinet.Dock = DevExpress.XtraBars.Docking.DockingStyle.Right
        Me.dockFileCabinet.ID = New System.Guid("4fce82ec-6fe0-4b7b-b09a-735a8145cb4b")
        Me.dockFileCabinet.Location = New System.Drawing.Point(842, 85)
        Me.dockFileCabinet.Name = "dockFileCabinet"
        Me.dockFileCabinet.Options.ShowAutoHideButton = False
        Me.dockFileCabinet.OriginalSize = New System.Drawing.Size(200, 200)
        Me.dockFileCabinet.Size = New System.Drawing.Size(200, 408)
        Me.dockFileCabinet.TabText = "Filing"
        Me.dockFileCabinet.Text = "File Cabinet"
        '
        'DockPanel2_Container
        '
        Me.DockPanel2_Container.Controls.Add(Me.KeywordReportTree)
        Me.DockPanel2_Container.Controls.Add(Me.ctlFileImages)
        Me.DockPanel2_Container.Location = New System.Drawing.Point(3, 25)
        Me.DockPanel2_Container.Name = "DockPanel2_Container"
        Me.DockPanel2_Container.Size = New System.Drawing.Size(194, 380)
        Me.DockPanel2_Container.TabIndex = 0
        '
        'KeywordReportTree
        '
        Me.KeywordReportTree.Location = New System.Drawing.Point(41, 323)
        Me.KeywordReportTree.Name = "KeywordReportTree"
        Me.KeywordReportTree.Size = New System.Drawing.Size(400, 200)
        Me.KeywordReportTree.TabIndex = 1
        Me.KeywordReportTree.Visible = False
        '
        'ctlFileImages
        '
        Me.ctlFileImages.Appearance.BackColor = System.Drawing.Color.LightGray
        Me.ctlFileImages.Appearance.Options.UseBackColor = True
        Me.ctlFileImages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlFileImages.Location = New System.Drawing.Point(0, 0)
        Me.ctlFileImages.LookAndFeel.SkinName = "Black"
        Me.ctlFileImages.Name = "ctlFileImages"
        Me.ctlFileImages.PreferencesName = "CustomFiling"
        Me.ctlFileImages.Size = New System.Drawing.Size(194, 380)
        Me.ctlFileImages.TabIndex = 25
        '
        'dockImagePreview
        '
        Me.dockImagePreview.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.dockImagePreview.Appearance.Options.UseBackColor = True
        Me.dockImagePreview.Controls.Add(Me.DockPanel4_Container)
        Me.dockImagePreview.Dock = DevExpress.XtraBars.Docking.DockingStyle.Left
        Me.dockImagePreview.ID = New System.Guid("47ca3eca-d18e-4b57-8d8a-f1006ce71aa6")
        Me.dockImagePreview.Location = New System.Drawing.Point(216, 85)
        Me.dockImagePreview.Name = "dockImagePreview"
        Me.dockImagePreview.Options.ShowAutoHideButton = False
        Me.dockImagePreview.OriginalSize = New System.Drawing.Size(442, 200)
        Me.dockImagePreview.Size = New System.Drawing.Size(442, 408)
        Me.dockImagePreview.TabText = "Preview"
        Me.dockImagePreview.Text = "Image Preview"
        '
        'DockPanel4_Container
        '
        Me.DockPanel4_Container.Controls.Add(Me.comImagePreview)
        Me.DockPanel4_Container.Location = New System.Drawing.Point(3, 25)
        Me.DockPanel4_Container.Name = "DockPanel4_Container"
        Me.DockPanel4_Container.Size = New System.Drawing.Size(436, 380)
        Me.DockPanel4_Container.TabIndex = 0
        '
        'comImagePreview
        '
        Me.comImagePreview.AllowDrop = True
        Me.comImagePreview.AntialiasDisplay = CType(1, Atalasoft.Imaging.WinControls.AntialiasDisplayMode)
        Me.comImagePreview.AutoZoom = CType(1, Atalasoft.Imaging.WinControls.AutoZoomMode)
        Me.comImagePreview.BackColor = System.Drawing.Color.Gray
        Me.comImagePreview.Centered = True
        Me.comImagePreview.DisplayProfile = Nothing
        Me.comImagePreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.comImagePreview.Location = New System.Drawing.Point(0, 0)
        Me.comImagePreview.Magnifier.BackColor = System.Drawing.Color.RosyBrown
        Me.comImagePreview.Magnifier.BorderColor = System.Drawing.Color.Black
        Me.comImagePreview.Magnifier.Size = New System.Drawing.Size(200, 200)
        Me.comImagePreview.Name = "comImagePreview"
        Me.comImagePreview.OutputProfile = Nothing
        Me.comImagePreview.Selection = Nothing
        Me.comImagePreview.Size = New System.Drawing.Size(436, 380)
        Me.comImagePreview.SmoothScroll = False
        Me.comImagePreview.TabIndex = 0
        Me.comImagePreview.Text = "Image Preview"
        '
        'dockMiscPanel
        '
        Me.dockMiscPanel.ActiveChild = Me.dockKeywords
        Me.dockMiscPanel.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.dockMiscPanel.Appearance.Options.UseBackColor = True
        Me.dockMiscPanel.Controls.Add(Me.dockCollections2)
        Me.dockMiscPanel.Controls.Add(Me.dockKeywords)
        Me.dockMiscPanel.Controls.Add(Me.dockImageInfo)
        Me.dockMiscPanel.Dock = DevExpress.XtraBars.Docking.DockingStyle.Right
        Me.dockMiscPanel.ID = New System.Guid("8b57b201-d191-446a-92dd-e6574f2bf5fb")
        Me.dockMiscPanel.Location = New System.Drawing.Point(658, 85)
        Me.dockMiscPanel.Name = "dockMiscPanel"
        Me.dockMiscPanel.Options.ShowAutoHideButton = False
        Me.dockMiscPanel.OriginalSize = New System.Drawing.Size(184, 200)
        Me.dockMiscPanel.Size = New System.Drawing.Size(184, 408)
        Me.dockMiscPanel.Tabbed = True
        Me.dockMiscPanel.Text = "panelContainer1"
        '
        'dockImageInfo
        '
        Me.dockImageInfo.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.dockImageInfo.Appearance.Options.UseBackColor = True
        Me.dockImageInfo.Controls.Add(Me.DockPanel7_Container)
        Me.dockImageInfo.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.dockImageInfo.FloatVertical = True
        Me.dockImageInfo.ID = New System.Guid("7a0ea7aa-0aab-4806-8be1-fec3b5452b10")
        Me.dockImageInfo.Location = New System.Drawing.Point(3, 25)
        Me.dockImageInfo.Name = "dockImageInfo"
        Me.dockImageInfo.OriginalSize = New System.Drawing.Size(63, 377)
        Me.dockImageInfo.Size = New System.Drawing.Size(178, 356)
        Me.dockImageInfo.TabText = "Info"
        Me.dockImageInfo.Text = "Image Info Window"
        '
        'DockPanel7_Container
        '
        Me.DockPanel7_Container.Controls.Add(Me.CtlImageProperties1)
        Me.DockPanel7_Container.Location = New System.Drawing.Point(0, 0)
        Me.DockPanel7_Container.Name = "DockPanel7_Container"
        Me.DockPanel7_Container.Size = New System.Drawing.Size(178, 356)
        Me.DockPanel7_Container.TabIndex = 0
        '
        'CtlImageProperties1
        '
        Me.CtlImageProperties1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlImageProperties1.Location = New System.Drawing.Point(0, 0)
        Me.CtlImageProperties1.Name = "CtlImageProperties1"
        Me.CtlImageProperties1.Size = New System.Drawing.Size(178, 356)
        Me.CtlImageProperties1.TabIndex = 0
        '
        'dockCollections2
        '
        Me.dockCollections2.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.dockCollections2.Appearance.Options.UseBackColor = True
        Me.dockCollections2.Controls.Add(Me.DockPanel5_Container)
        Me.dockCollections2.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.dockCollections2.FloatVertical = True
        Me.dockCollections2.ID = New System.Guid("3c9c7a10-47b1-4651-adfb-2f8b9d21820a")
        Me.dockCollections2.Location = New System.Drawing.Point(3, 25)
        Me.dockCollections2.Name = "dockCollections2"
        Me.dockCollections2.OriginalSize = New System.Drawing.Size(63, 377)
        Me.dockCollections2.Size = New System.Drawing.Size(178, 356)
        Me.dockCollections2.Text = "Collections & Categories"
        '
        'DockPanel5_Container
        '
        Me.DockPanel5_Container.Controls.Add(Me.treeCategories)
        Me.DockPanel5_Container.Location = New System.Drawing.Point(0, 0)
        Me.DockPanel5_Container.Name = "DockPanel5_Container"
        Me.DockPanel5_Container.Size = New System.Drawing.Size(178, 356)
        Me.DockPanel5_Container.TabIndex = 0
        '
        'treeCategories
        '
        Me.treeCategories.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeCategories.Location = New System.Drawing.Point(0, 0)
        Me.treeCategories.LookAndFeel.SkinName = "London Liquid Sky"
        Me.treeCategories.Name = "treeCategories"
        Me.treeCategories.Size = New System.Drawing.Size(178, 356)
        Me.treeCategories.TabIndex = 1
        '
        'dockKeywords
        '
        Me.dockKeywords.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.dockKeywords.Appearance.Options.UseBackColor = True
        Me.dockKeywords.Controls.Add(Me.DockPanel6_Container)
        Me.dockKeywords.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.dockKeywords.FloatVertical = True
        Me.dockKeywords.ID = New System.Guid("96349177-699b-41a4-b71b-f8a95b6648ff")
        Me.dockKeywords.Location = New System.Drawing.Point(3, 25)
        Me.dockKeywords.Name = "dockKeywords"
        Me.dockKeywords.OriginalSize = New System.Drawing.Size(63, 377)
        Me.dockKeywords.Size = New System.Drawing.Size(178, 356)
        Me.dockKeywords.Text = "Keywords"
        '
        'DockPanel6_Container
        '
        Me.DockPanel6_Container.Controls.Add(Me.btnHelp)
        Me.DockPanel6_Container.Controls.Add(Me.treeKeywords)
        Me.DockPanel6_Container.Location = New System.Drawing.Point(0, 0)
        Me.DockPanel6_Container.Name = "DockPanel6_Container"
        Me.DockPanel6_Container.Size = New System.Drawing.Size(178, 356)
        Me.DockPanel6_Container.TabIndex = 0
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(168, 152)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 22)
        Me.btnHelp.TabIndex = 23
        Me.btnHelp.Text = "Invisible Help"
        Me.btnHelp.Visible = False
        '
        'treeKeywords
        '
        Me.treeKeywords.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.treeKeywords.Appearance.Options.UseBackColor = True
        Me.treeKeywords.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeKeywords.Location = New System.Drawing.Point(0, 0)
        Me.treeKeywords.LookAndFeel.SkinName = "London Liquid Sky"
        Me.treeKeywords.Name = "treeKeywords"
        Me.treeKeywords.Size = New System.Drawing.Size(178, 356)
        Me.treeKeywords.TabIndex = 0
        '
        'btnOpen
        '
        Me.btnOpen.Caption = "&Open..."
        Me.btnOpen.CategoryGuid = New System.Guid("0fc250d9-b4d2-4082-96a5-acaf9723b213")
        Me.btnOpen.Id = 4
        Me.btnOpen.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys))
        Me.btnOpen.Name = "btnOpen"
        '
        'Sep1
        '
        Me.Sep1.Caption = "-"
        Me.Sep1.CategoryGuid = New System.Guid("0fc250d9-b4d2-4082-96a5-acaf9723b213")
        Me.Sep1.Id = 146
        Me.Sep1.Name = "Sep1"
        '
        'Sep2
        '
        Me.Sep2.Caption = "-"
        Me.Sep2.CategoryGuid = New System.Guid("0fc250d9-b4d2-4082-96a5-acaf9723b213")
        Me.Sep2.Id = 147
        Me.Sep2.Name = "Sep2"
        '
        'btnShowMarked
        '
        Me.btnShowMarked.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnShowMarked.Caption = "Priority"
        Me.btnShowMarked.CategoryGuid = New System.Guid("856f2304-ee38-464e-9310-ef75e254bade")
        Me.btnShowMarked.Glyph = CType(resources.GetObject("btnShowMarked.Glyph"), System.Drawing.Image)
        Me.btnShowMarked.Hint = "Show only prioritized images"
        Me.btnShowMarked.Id = 33
        Me.btnShowMarked.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys))
        Me.btnShowMarked.Name = "btnShowMarked"
        '
        'subLightTableStyle
        '
        Me.subLightTableStyle.Caption = "Light Table Style"
        Me.subLightTableStyle.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subLightTableStyle.Id = 41
        Me.subLightTableStyle.Name = "subLightTableStyle"
        '
        'subLightTableLook
        '
        Me.subLightTableLook.Caption = "Light Table Look"
        Me.subLightTableLook.CategoryGuid = New System.Guid("e8d13d66-449c-419a-94aa-9b986e2d0eec")
        Me.subLightTableLook.Id = 60
        Me.subLightTableLook.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableLookPlain), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableLook3D), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLightTableLookSlides)})
        Me.subLightTableLook.Name = "subLightTableLook"
        '
        'btnLightTableLookPlain
        '
        Me.btnLightTableLookPlain.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLightTableLookPlain.Caption = "Plain"
        Me.btnLightTableLookPlain.CategoryGuid = New System.Guid("ae7fba17-03b7-4098-8c23-6701bc2154b2")
        Me.btnLightTableLookPlain.GroupIndex = 7
        Me.btnLightTableLookPlain.Id = 61
        Me.btnLightTableLookPlain.Name = "btnLightTableLookPlain"
        Me.btnLightTableLookPlain.Tag = 0
        '
        'btnLightTableLook3D
        '
        Me.btnLightTableLook3D.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLightTableLook3D.Caption = "3-d "
        Me.btnLightTableLook3D.CategoryGuid = New System.Guid("ae7fba17-03b7-4098-8c23-6701bc2154b2")
        Me.btnLightTableLook3D.Down = True
        Me.btnLightTableLook3D.GroupIndex = 7
        Me.btnLightTableLook3D.Id = 62
        Me.btnLightTableLook3D.Name = "btnLightTableLook3D"
        Me.btnLightTableLook3D.Tag = 1
        '
        'btnLightTableLookSlides
        '
        Me.btnLightTableLookSlides.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnLightTableLookSlides.Caption = "Slides"
        Me.btnLightTableLookSlides.CategoryGuid = New System.Guid("ae7fba17-03b7-4098-8c23-6701bc2154b2")
        Me.btnLightTableLookSlides.GroupIndex = 7
        Me.btnLightTableLookSlides.Id = 63
        Me.btnLightTableLookSlides.Name = "btnLightTableLookSlides"
        Me.btnLightTableLookSlides.Tag = 2
        '
        'btnImageRotateLeft
        '
        Me.btnImageRotateLeft.Caption = "Counter-Clockwise (Left)"
        Me.btnImageRotateLeft.CategoryGuid = New System.Guid("1785062e-9878-4133-ad40-2c8cfc1ea8b2")
        Me.btnImageRotateLeft.Id = 81
        Me.btnImageRotateLeft.ImageIndex = 23
        Me.btnImageRotateLeft.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys))
        Me.btnImageRotateLeft.Name = "btnImageRotateLeft"
        Me.btnImageRotateLeft.Tag = 90
        '
        'btnImageRotateRight
        '
        Me.btnImageRotateRight.Caption = "Clockwise (Right)"
        Me.btnImageRotateRight.CategoryGuid = New System.Guid("1785062e-9878-4133-ad40-2c8cfc1ea8b2")
        Me.btnImageRotateRight.Hint = "Rotates image Clock-wise"
        Me.btnImageRotateRight.Id = 82
        Me.btnImageRotateRight.ImageIndex = 20
        Me.btnImageRotateRight.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys))
        Me.btnImageRotateRight.Name = "btnImageRotateRight"
        Me.btnImageRotateRight.Tag = -90
        '
        'btnImagePropertiesEXIF
        '
        Me.btnImagePropertiesEXIF.Caption = "Shooting data (EXIF) ..."
    End Sub
End Class
