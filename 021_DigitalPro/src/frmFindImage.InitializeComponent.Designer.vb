Partial Class frmFindImage
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.btnFind = New DevExpress.XtraEditors.SimpleButton
        Me.frmFindImageConvertedLayout = New DevExpress.XtraLayout.LayoutControl
        Me.btnSaveQuery = New DevExpress.XtraEditors.SimpleButton
        Me.btnViewSQL = New DevExpress.XtraEditors.SimpleButton
        Me.spinSize = New DevExpress.XtraEditors.SpinEdit
        Me.chkKeywordAny = New DevExpress.XtraEditors.CheckEdit
        Me.chkCategoryAny = New DevExpress.XtraEditors.CheckEdit
        Me.chkGPSOnly = New DevExpress.XtraEditors.CheckEdit
        Me.txtInFileName = New System.Windows.Forms.TextBox
        Me.SearchFolder = New LogicNP.FolderViewControl.FolderView
        Me.lstKeywords = New DevExpress.XtraTreeList.TreeList
        Me.chkPriority = New DevExpress.XtraEditors.CheckEdit
        Me.btnClearCategories = New DevExpress.XtraEditors.SimpleButton
        Me.chkDateBefore = New DevExpress.XtraEditors.CheckEdit
        Me.btnReportLoad = New DevExpress.XtraEditors.SimpleButton
        Me.txtInCityState = New System.Windows.Forms.TextBox
        Me.txtInCaption = New System.Windows.Forms.TextBox
        Me.btnExportPDF = New DevExpress.XtraEditors.SimpleButton
        Me.gridImagesControl = New DevExpress.XtraGrid.GridControl
        Me.gridImages = New DevExpress.XtraGrid.Views.BandedGrid.AdvBandedGridView
        Me.bandImage = New DevExpress.XtraGrid.Views.BandedGrid.GridBand
        Me.bandEXIF = New DevExpress.XtraGrid.Views.BandedGrid.GridBand
        Me.bandIPTC = New DevExpress.XtraGrid.Views.BandedGrid.GridBand
        Me.bandGPS = New DevExpress.XtraGrid.Views.BandedGrid.GridBand
        Me.bandAdditional = New DevExpress.XtraGrid.Views.BandedGrid.GridBand
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.btnHelp = New DevExpress.XtraEditors.SimpleButton
        Me.btnClearKeywords = New DevExpress.XtraEditors.SimpleButton
        Me.chkDateAfter = New DevExpress.XtraEditors.CheckEdit
        Me.ctlDateTo = New DevExpress.XtraEditors.DateEdit
        Me.ctlDateFrom = New DevExpress.XtraEditors.DateEdit
        Me.chkSearchFolder = New System.Windows.Forms.CheckBox
        Me.btnExportText = New DevExpress.XtraEditors.SimpleButton
        Me.btnExportXLS = New DevExpress.XtraEditors.SimpleButton
        Me.chkCategories = New System.Windows.Forms.CheckBox
        Me.boxPreview = New Atalasoft.Imaging.WinControls.WorkspaceViewer
        Me.btnViewCaptions = New DevExpress.XtraEditors.SimpleButton
        Me.treeCategories = New DevExpress.XtraTreeList.TreeList
        Me.btnHTML = New DevExpress.XtraEditors.SimpleButton
        Me.btnPrintReport = New DevExpress.XtraEditors.SimpleButton
        Me.chkKeywords = New System.Windows.Forms.CheckBox
        Me.btnClear = New DevExpress.XtraEditors.SimpleButton
        Me.ctlCalendarTo = New System.Windows.Forms.DateTimePicker
        Me.btnDisplay = New DevExpress.XtraEditors.SimpleButton
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton
        Me.LayoutControlItem32 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem27 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem24 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem23 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem18 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem17 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem26 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem25 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem19 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem22 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem20 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem21 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem15 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem29 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem28 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem30 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem31 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem33 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem34 = New DevExpress.XtraLayout.LayoutControlItem
        Me.layoutSize = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem35 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem36 = New DevExpress.XtraLayout.LayoutControlItem
        Me.barMgr = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barStatus = New DevExpress.XtraBars.Bar
        Me.lblStatus = New DevExpress.XtraBars.BarStaticItem
        Me.BarDockControl1 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl2 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl3 = New DevExpress.XtraBars.BarDockControl
        Me.BarDockControl4 = New DevExpress.XtraBars.BarDockControl
        Me.LayoutConverter1 = New DevExpress.XtraLayout.Converter.LayoutConverter(Me.components)
        CType(Me.frmFindImageConvertedLayout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmFindImageConvertedLayout.SuspendLayout()
        CType(Me.spinSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkKeywordAny.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCategoryAny.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkGPSOnly.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstKeywords, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkPriority.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkDateBefore.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridImagesControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridImages, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkDateAfter.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctlDateTo.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctlDateTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctlDateFrom.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctlDateFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.treeCategories, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem27, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem29, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem30, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem31, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem34, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem35, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem36, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barMgr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnFind
        '
        Me.btnFind.Location = New System.Drawing.Point(856, 12)
        Me.btnFind.MaximumSize = New System.Drawing.Size(85, 25)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(66, 25)
        Me.btnFind.StyleController = Me.frmFindImageConvertedLayout
        Me.btnFind.TabIndex = 3
        Me.btnFind.Text = "Find"
        '
        'frmFindImageConvertedLayout
        '
        Me.frmFindImageConvertedLayout.Controls.Add(Me.btnSaveQuery)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.btnViewSQL)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.spinSize)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.chkKeywordAny)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.chkCategoryAny)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.chkGPSOnly)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.txtInFileName)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.SearchFolder)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.lstKeywords)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.chkPriority)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.btnClearCategories)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.chkDateBefore)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.btnFind)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.btnReportLoad)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.txtInCityState)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.txtInCaption)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.btnExportPDF)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.gridImagesControl)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.btnHelp)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.btnClearKeywords)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.chkDateAfter)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.ctlDateTo)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.ctlDateFrom)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.chkSearchFolder)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.btnExportText)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.btnExportXLS)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.chkCategories)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.boxPreview)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.btnViewCaptions)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.treeCategories)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.btnHTML)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.btnPrintReport)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.chkKeywords)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.btnClear)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.ctlCalendarTo)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.btnDisplay)
        Me.frmFindImageConvertedLayout.Controls.Add(Me.btnCancel)
        Me.frmFindImageConvertedLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmFindImageConvertedLayout.HiddenItems.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem32})
        Me.frmFindImageConvertedLayout.Location = New System.Drawing.Point(0, 0)
        Me.frmFindImageConvertedLayout.Name = "frmFindImageConvertedLayout"
        Me.frmFindImageConvertedLayout.Root = Me.LayoutControlGroup1
        Me.frmFindImageConvertedLayout.Size = New System.Drawing.Size(934, 601)
        Me.frmFindImageConvertedLayout.TabIndex = 60
        '
        'btnSaveQuery
        '
        Me.btnSaveQuery.Location = New System.Drawing.Point(856, 194)
        Me.btnSaveQuery.Name = "btnSaveQuery"
        Me.btnSaveQuery.Size = New System.Drawing.Size(66, 22)
        Me.btnSaveQuery.StyleController = Me.frmFindImageConvertedLayout
        Me.btnSaveQuery.TabIndex = 65
        Me.btnSaveQuery.Text = "Save..."
        '
        'btnViewSQL
        '
        Me.btnViewSQL.Location = New System.Drawing.Point(856, 168)
        Me.btnViewSQL.Name = "btnViewSQL"
        Me.btnViewSQL.Size = New System.Drawing.Size(66, 22)
        Me.btnViewSQL.StyleController = Me.frmFindImageConvertedLayout
        Me.btnViewSQL.TabIndex = 64
        Me.btnViewSQL.Text = "View Query"
        '
        'spinSize
        '
        Me.spinSize.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.spinSize.Location = New System.Drawing.Point(856, 142)
        Me.spinSize.MaximumSize = New System.Drawing.Size(85, 22)
        Me.spinSize.Name = "spinSize"
        Me.spinSize.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.spinSize.Size = New System.Drawing.Size(66, 20)
        Me.spinSize.StyleController = Me.frmFindImageConvertedLayout
        Me.spinSize.TabIndex = 63
        '
        'chkKeywordAny
        '
        Me.chkKeywordAny.Location = New System.Drawing.Point(174, 36)
        Me.chkKeywordAny.MaximumSize = New System.Drawing.Size(0, 20)
        Me.chkKeywordAny.MinimumSize = New System.Drawing.Size(74, 20)
        Me.chkKeywordAny.Name = "chkKeywordAny"
        Me.chkKeywordAny.Properties.Caption = "Any"
        Me.chkKeywordAny.Size = New System.Drawing.Size(100, 20)
        Me.chkKeywordAny.StyleController = Me.frmFindImageConvertedLayout
        Me.chkKeywordAny.TabIndex = 62
        Me.chkKeywordAny.ToolTip = "Return images with Any of the checked keywords (e.g. an ""Or"" operation)"
        '
        'chkCategoryAny
        '
        Me.chkCategoryAny.Location = New System.Drawing.Point(12, 36)
        Me.chkCategoryAny.MaximumSize = New System.Drawing.Size(0, 20)
        Me.chkCategoryAny.MinimumSize = New System.Drawing.Size(74, 20)
        Me.chkCategoryAny.Name = "chkCategoryAny"
        Me.chkCategoryAny.Properties.Caption = "Any"
        Me.chkCategoryAny.Size = New System.Drawing.Size(100, 20)
        Me.chkCategoryAny.StyleController = Me.frmFindImageConvertedLayout
        Me.chkCategoryAny.TabIndex = 61
        Me.chkCategoryAny.ToolTip = "Return images with Any of the checked categories (e.g. an ""Or"" operation)"
        '
        'chkGPSOnly
        '
        Me.chkGPSOnly.Location = New System.Drawing.Point(586, 78)
        Me.chkGPSOnly.Name = "chkGPSOnly"
        Me.chkGPSOnly.Properties.Caption = "GPS"
        Me.chkGPSOnly.Size = New System.Drawing.Size(61, 19)
        Me.chkGPSOnly.StyleController = Me.frmFindImageConvertedLayout
        Me.chkGPSOnly.TabIndex = 60
        Me.chkGPSOnly.ToolTip = "Only find Images with GPS Data"
        '
        'txtInFileName
        '
        Me.txtInFileName.Location = New System.Drawing.Point(503, 118)
        Me.txtInFileName.Name = "txtInFileName"
        Me.txtInFileName.Size = New System.Drawing.Size(174, 20)
        Me.txtInFileName.TabIndex = 49
        '
        'SearchFolder
        '
        Me.SearchFolder.Location = New System.Drawing.Point(336, 36)
        Me.SearchFolder.MaximumSize = New System.Drawing.Size(250, 0)
        Me.SearchFolder.MinimumSize = New System.Drawing.Size(150, 0)
        Me.SearchFolder.Name = "SearchFolder"
        Me.SearchFolder.NodeHeight = 16
        Me.SearchFolder.Size = New System.Drawing.Size(163, 180)
        Me.SearchFolder.TabIndex = 56
        Me.SearchFolder.Text = "Search Only Folder:"
        '
        'lstKeywords
        '
        Me.lstKeywords.Appearance.Empty.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.lstKeywords.Appearance.Empty.Options.UseBackColor = True
        Me.lstKeywords.Appearance.EvenRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.lstKeywords.Appearance.EvenRow.BackColor2 = System.Drawing.Color.GhostWhite
        Me.lstKeywords.Appearance.EvenRow.ForeColor = System.Drawing.Color.Black
        Me.lstKeywords.Appearance.EvenRow.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal
        Me.lstKeywords.Appearance.EvenRow.Options.UseBackColor = True
        Me.lstKeywords.Appearance.EvenRow.Options.UseForeColor = True
        Me.lstKeywords.Appearance.FocusedCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.lstKeywords.Appearance.FocusedCell.ForeColor = System.Drawing.Color.Black
        Me.lstKeywords.Appearance.FocusedCell.Options.UseBackColor = True
        Me.lstKeywords.Appearance.FocusedCell.Options.UseForeColor = True
        Me.lstKeywords.Appearance.FocusedRow.BackColor = System.Drawing.Color.Navy
        Me.lstKeywords.Appearance.FocusedRow.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.lstKeywords.Appearance.FocusedRow.ForeColor = System.Drawing.Color.White
        Me.lstKeywords.Appearance.FocusedRow.Options.UseBackColor = True
        Me.lstKeywords.Appearance.FocusedRow.Options.UseForeColor = True
        Me.lstKeywords.Appearance.FooterPanel.BackColor = System.Drawing.Color.Silver
        Me.lstKeywords.Appearance.FooterPanel.BorderColor = System.Drawing.Color.Silver
        Me.lstKeywords.Appearance.FooterPanel.ForeColor = System.Drawing.Color.Black
        Me.lstKeywords.Appearance.FooterPanel.Options.UseBackColor = True
        Me.lstKeywords.Appearance.FooterPanel.Options.UseBorderColor = True
        Me.lstKeywords.Appearance.FooterPanel.Options.UseForeColor = True
        Me.lstKeywords.Appearance.GroupButton.BackColor = System.Drawing.Color.Silver
        Me.lstKeywords.Appearance.GroupButton.BorderColor = System.Drawing.Color.Silver
        Me.lstKeywords.Appearance.GroupButton.ForeColor = System.Drawing.Color.Black
        Me.lstKeywords.Appearance.GroupButton.Options.UseBackColor = True
        Me.lstKeywords.Appearance.GroupButton.Options.UseBorderColor = True
        Me.lstKeywords.Appearance.GroupButton.Options.UseForeColor = True
        Me.lstKeywords.Appearance.GroupFooter.BackColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(202, Byte), Integer), CType(CType(202, Byte), Integer))
        Me.lstKeywords.Appearance.GroupFooter.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(202, Byte), Integer), CType(CType(202, Byte), Integer))
        Me.lstKeywords.Appearance.GroupFooter.ForeColor = System.Drawing.Color.Black
        Me.lstKeywords.Appearance.GroupFooter.Options.UseBackColor = True
        Me.lstKeywords.Appearance.GroupFooter.Options.UseBorderColor = True
        Me.lstKeywords.Appearance.GroupFooter.Options.UseForeColor = True
        Me.lstKeywords.Appearance.HeaderPanel.BackColor = System.Drawing.Color.Silver
        Me.lstKeywords.Appearance.HeaderPanel.BorderColor = System.Drawing.Color.Silver
        Me.lstKeywords.Appearance.HeaderPanel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lstKeywords.Appearance.HeaderPanel.ForeColor = System.Drawing.Color.Black
        Me.lstKeywords.Appearance.HeaderPanel.Options.UseBackColor = True
        Me.lstKeywords.Appearance.HeaderPanel.Options.UseBorderColor = True
        Me.lstKeywords.Appearance.HeaderPanel.Options.UseFont = True
        Me.lstKeywords.Appearance.HeaderPanel.Options.UseForeColor = True
        Me.lstKeywords.Appearance.HideSelectionRow.BackColor = System.Drawing.Color.Gray
        Me.lstKeywords.Appearance.HideSelectionRow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.lstKeywords.Appearance.HideSelectionRow.Options.UseBackColor = True
        Me.lstKeywords.Appearance.HideSelectionRow.Options.UseForeColor = True
        Me.lstKeywords.Appearance.HorzLine.BackColor = System.Drawing.Color.Silver
        Me.lstKeywords.Appearance.HorzLine.Options.UseBackColor = True
        Me.lstKeywords.Appearance.OddRow.BackColor = System.Drawing.Color.White
        Me.lstKeywords.Appearance.OddRow.BackColor2 = System.Drawing.Color.White
        Me.lstKeywords.Appearance.OddRow.ForeColor = System.Drawing.Color.Black
        Me.lstKeywords.Appearance.OddRow.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.BackwardDiagonal
        Me.lstKeywords.Appearance.OddRow.Options.UseBackColor = True
        Me.lstKeywords.Appearance.OddRow.Options.UseForeColor = True
        Me.lstKeywords.Appearance.Preview.BackColor = System.Drawing.Color.White
        Me.lstKeywords.Appearance.Preview.ForeColor = System.Drawing.Color.Navy
        Me.lstKeywords.Appearance.Preview.Options.UseBackColor = True
        Me.lstKeywords.Appearance.Preview.Options.UseForeColor = True
        Me.lstKeywords.Appearance.Row.BackColor = System.Drawing.Color.White
        Me.lstKeywords.Appearance.Row.ForeColor = System.Drawing.Color.Black
        Me.lstKeywords.Appearance.Row.Options.UseBackColor = True
        Me.lstKeywords.Appearance.Row.Options.UseForeColor = True
        Me.lstKeywords.Appearance.SelectedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.lstKeywords.Appearance.SelectedRow.ForeColor = System.Drawing.Color.White
        Me.lstKeywords.Appearance.SelectedRow.Options.UseBackColor = True
        Me.lstKeywords.Appearance.SelectedRow.Options.UseForeColor = True
        Me.lstKeywords.Appearance.TreeLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(58, Byte), Integer), CType(CType(58, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.lstKeywords.Appearance.TreeLine.Options.UseBackColor = True
        Me.lstKeywords.Appearance.VertLine.BackColor = System.Drawing.Color.Silver
        Me.lstKeywords.Appearance.VertLine.Options.UseBackColor = True
        Me.lstKeywords.Location = New System.Drawing.Point(174, 60)
        Me.lstKeywords.MaximumSize = New System.Drawing.Size(350, 0)
        Me.lstKeywords.MinimumSize = New System.Drawing.Size(135, 0)
        Me.lstKeywords.Name = "lstKeywords"
        Me.lstKeywords.OptionsView.EnableAppearanceEvenRow = True
        Me.lstKeywords.OptionsView.EnableAppearanceOddRow = True
        Me.lstKeywords.PreviewFieldName = "KeywordName"
        Me.lstKeywords.Size = New System.Drawing.Size(158, 156)
        Me.lstKeywords.TabIndex = 54
        Me.lstKeywords.TreeLevelWidth = 12
        '
        'chkPriority
        '
        Me.chkPriority.Location = New System.Drawing.Point(503, 78)
        Me.chkPriority.Name = "chkPriority"
        Me.chkPriority.Properties.Caption = "Priority"
        Me.chkPriority.Size = New System.Drawing.Size(79, 19)
        Me.chkPriority.StyleController = Me.frmFindImageConvertedLayout
        Me.chkPriority.TabIndex = 53
        Me.chkPriority.ToolTip = "Find Only Priority Images"
        '
        'btnClearCategories
        '
        Me.btnClearCategories.Location = New System.Drawing.Point(116, 12)
        Me.btnClearCategories.MaximumSize = New System.Drawing.Size(54, 22)
        Me.btnClearCategories.MinimumSize = New System.Drawing.Size(54, 22)
        Me.btnClearCategories.Name = "btnClearCategories"
        Me.btnClearCategories.Size = New System.Drawing.Size(54, 22)
        Me.btnClearCategories.StyleController = Me.frmFindImageConvertedLayout
        Me.btnClearCategories.TabIndex = 46
        Me.btnClearCategories.Text = "Clear"
        '
        'chkDateBefore
        '
        Me.chkDateBefore.Location = New System.Drawing.Point(629, 12)
        Me.chkDateBefore.Name = "chkDateBefore"
        Me.chkDateBefore.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.chkDateBefore.Properties.Appearance.Options.UseFont = True
        Me.chkDateBefore.Properties.Caption = "Before:"
        Me.chkDateBefore.Size = New System.Drawing.Size(115, 19)
        Me.chkDateBefore.StyleController = Me.frmFindImageConvertedLayout
        Me.chkDateBefore.TabIndex = 42
        '
        'btnReportLoad
        '
        Me.btnReportLoad.Appearance.Options.UseTextOptions = True
        Me.btnReportLoad.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btnReportLoad.Location = New System.Drawing.Point(503, 142)
        Me.btnReportLoad.Name = "btnReportLoad"
        Me.btnReportLoad.Size = New System.Drawing.Size(112, 22)
        Me.btnReportLoad.StyleController = Me.frmFindImageConvertedLayout
        Me.btnReportLoad.TabIndex = 57
        Me.btnReportLoad.Text = "Load Report..."
        '
        'txtInCityState
        '
        Me.txtInCityState.Location = New System.Drawing.Point(681, 118)
        Me.txtInCityState.Name = "txtInCityState"
        Me.txtInCityState.Size = New System.Drawing.Size(171, 20)
        Me.txtInCityState.TabIndex = 59
        Me.txtInCityState.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtInCaption
        '
        Me.txtInCaption.Location = New System.Drawing.Point(727, 78)
        Me.txtInCaption.MinimumSize = New System.Drawing.Size(80, 20)
        Me.txtInCaption.Name = "txtInCaption"
        Me.txtInCaption.Size = New System.Drawing.Size(125, 20)
        Me.txtInCaption.TabIndex = 52
        '
        'btnExportPDF
        '
        Me.btnExportPDF.Location = New System.Drawing.Point(503, 168)
        Me.btnExportPDF.Name = "btnExportPDF"
        Me.btnExportPDF.Size = New System.Drawing.Size(114, 22)
        Me.btnExportPDF.StyleController = Me.frmFindImageConvertedLayout
        Me.btnExportPDF.TabIndex = 55
        Me.btnExportPDF.Text = "Export PDF"
        '
        'gridImagesControl
        '
        Me.gridImagesControl.Location = New System.Drawing.Point(12, 236)
        Me.gridImagesControl.MainView = Me.gridImages
        Me.gridImagesControl.Name = "gridImagesControl"
        Me.gridImagesControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEdit1, Me.RepositoryItemTextEdit2})
        Me.gridImagesControl.Size = New System.Drawing.Size(910, 353)
        Me.gridImagesControl.TabIndex = 25
        Me.gridImagesControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridImages})
        '
        'gridImages
        '
        Me.gridImages.Appearance.ColumnFilterButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridImages.Appearance.ColumnFilterButton.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.gridImages.Appearance.ColumnFilterButton.BorderColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridImages.Appearance.ColumnFilterButton.ForeColor = System.Drawing.Color.Gray
        Me.gridImages.Appearance.ColumnFilterButton.Options.UseBackColor = True
        Me.gridImages.Appearance.ColumnFilterButton.Options.UseBorderColor = True
        Me.gridImages.Appearance.ColumnFilterButton.Options.UseForeColor = True
        Me.gridImages.Appearance.ColumnFilterButtonActive.BackColor = System.Drawing.Color.LightGray
        Me.gridImages.Appearance.ColumnFilterButtonActive.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.gridImages.Appearance.ColumnFilterButtonActive.BorderColor = System.Drawing.Color.LightGray
        Me.gridImages.Appearance.ColumnFilterButtonActive.Options.UseBackColor = True
        Me.gridImages.Appearance.ColumnFilterButtonActive.Options.UseBorderColor = True
        Me.gridImages.Appearance.DetailTip.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.gridImages.Appearance.DetailTip.ForeColor = System.Drawing.Color.Black
        Me.gridImages.Appearance.DetailTip.Options.UseBackColor = True
        Me.gridImages.Appearance.DetailTip.Options.UseForeColor = True
        Me.gridImages.Appearance.Empty.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.gridImages.Appearance.Empty.ForeColor = System.Drawing.Color.White
        Me.gridImages.Appearance.Empty.Options.UseBackColor = True
        Me.gridImages.Appearance.Empty.Options.UseForeColor = True
        Me.gridImages.Appearance.EvenRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridImages.Appearance.EvenRow.BackColor2 = System.Drawing.Color.GhostWhite
        Me.gridImages.Appearance.EvenRow.ForeColor = System.Drawing.Color.Black
        Me.gridImages.Appearance.EvenRow.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal
        Me.gridImages.Appearance.EvenRow.Options.UseBackColor = True
        Me.gridImages.Appearance.EvenRow.Options.UseForeColor = True
        Me.gridImages.Appearance.FilterCloseButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.gridImages.Appearance.FilterCloseButton.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(164, Byte), Integer))
        Me.gridImages.Appearance.FilterCloseButton.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.gridImages.Appearance.FilterCloseButton.ForeColor = System.Drawing.Color.Black
        Me.gridImages.Appearance.FilterCloseButton.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal
        Me.gridImages.Appearance.FilterCloseButton.Options.UseBackColor = True
        Me.gridImages.Appearance.FilterCloseButton.Options.UseBorderColor = True
        Me.gridImages.Appearance.FilterCloseButton.Options.UseForeColor = True
        Me.gridImages.Appearance.FilterPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.gridImages.Appearance.FilterPanel.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.gridImages.Appearance.FilterPanel.ForeColor = System.Drawing.Color.White
        Me.gridImages.Appearance.FilterPanel.Options.UseBackColor = True
        Me.gridImages.Appearance.FilterPanel.Options.UseForeColor = True
        Me.gridImages.Appearance.FixedLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(34, Byte), Integer))
        Me.gridImages.Appearance.FixedLine.ForeColor = System.Drawing.Color.Black
        Me.gridImages.Appearance.FixedLine.Options.UseBackColor = True
        Me.gridImages.Appearance.FixedLine.Options.UseForeColor = True
        Me.gridImages.Appearance.FocusedCell.BackColor = System.Drawing.Color.White
        Me.gridImages.Appearance.FocusedCell.ForeColor = System.Drawing.Color.Black
        Me.gridImages.Appearance.FocusedCell.Options.UseBackColor = True
        Me.gridImages.Appearance.FocusedCell.Options.UseForeColor = True
        Me.gridImages.Appearance.FocusedRow.BackColor = System.Drawing.Color.Teal
        Me.gridImages.Appearance.FocusedRow.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.gridImages.Appearance.FocusedRow.ForeColor = System.Drawing.Color.White
        Me.gridImages.Appearance.FocusedRow.Options.UseBackColor = True
        Me.gridImages.Appearance.FocusedRow.Options.UseForeColor = True
        Me.gridImages.Appearance.FooterPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridImages.Appearance.FooterPanel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridImages.Appearance.FooterPanel.ForeColor = System.Drawing.Color.Black
        Me.gridImages.Appearance.FooterPanel.Options.UseBackColor = True
        Me.gridImages.Appearance.FooterPanel.Options.UseBorderColor = True
        Me.gridImages.Appearance.FooterPanel.Options.UseForeColor = True
        Me.gridImages.Appearance.GroupButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridImages.Appearance.GroupButton.BorderColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridImages.Appearance.GroupButton.ForeColor = System.Drawing.Color.Black
        Me.gridImages.Appearance.GroupButton.Options.UseBackColor = True
        Me.gridImages.Appearance.GroupButton.Options.UseBorderColor = True
        Me.gridImages.Appearance.GroupButton.Options.UseForeColor = True
        Me.gridImages.Appearance.GroupFooter.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.gridImages.Appearance.GroupFooter.BorderColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.gridImages.Appearance.GroupFooter.ForeColor = System.Drawing.Color.Black
        Me.gridImages.Appearance.GroupFooter.Options.UseBackColor = True
        Me.gridImages.Appearance.GroupFooter.Options.UseBorderColor = True
        Me.gridImages.Appearance.GroupFooter.Options.UseForeColor = True
        Me.gridImages.Appearance.GroupPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(104, Byte), Integer))
        Me.gridImages.Appearance.GroupPanel.BackColor2 = System.Drawing.Color.White
        Me.gridImages.Appearance.GroupPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.gridImages.Appearance.GroupPanel.ForeColor = System.Drawing.Color.White
        Me.gridImages.Appearance.GroupPanel.Options.UseBackColor = True
        Me.gridImages.Appearance.GroupPanel.Options.UseFont = True
        Me.gridImages.Appearance.GroupPanel.Options.UseForeColor = True
        Me.gridImages.Appearance.GroupRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(104, Byte), Integer))
        Me.gridImages.Appearance.GroupRow.ForeColor = System.Drawing.Color.White
        Me.gridImages.Appearance.GroupRow.Options.UseBackColor = True
        Me.gridImages.Appearance.GroupRow.Options.UseForeColor = True
        Me.gridImages.Appearance.HeaderPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridImages.Appearance.HeaderPanel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridImages.Appearance.HeaderPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.gridImages.Appearance.HeaderPanel.ForeColor = System.Drawing.Color.Black
        Me.gridImages.Appearance.HeaderPanel.Options.UseBackColor = True
        Me.gridImages.Appearance.HeaderPanel.Options.UseBorderColor = True
        Me.gridImages.Appearance.HeaderPanel.Options.UseFont = True
        Me.gridImages.Appearance.HeaderPanel.Options.UseForeColor = True
        Me.gridImages.Appearance.HideSelectionRow.BackColor = System.Drawing.Color.Gray
        Me.gridImages.Appearance.HideSelectionRow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.gridImages.Appearance.HideSelectionRow.Options.UseBackColor = True
        Me.gridImages.Appearance.HideSelectionRow.Options.UseForeColor = True
        Me.gridImages.Appearance.HorzLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridImages.Appearance.HorzLine.ForeColor = System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(104, Byte), Integer))
        Me.gridImages.Appearance.HorzLine.Options.UseBackColor = True
        Me.gridImages.Appearance.HorzLine.Options.UseForeColor = True
        Me.gridImages.Appearance.OddRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.gridImages.Appearance.OddRow.BackColor2 = System.Drawing.Color.White
        Me.gridImages.Appearance.OddRow.ForeColor = System.Drawing.Color.Black
        Me.gridImages.Appearance.OddRow.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.BackwardDiagonal
        Me.gridImages.Appearance.OddRow.Options.UseBackColor = True
        Me.gridImages.Appearance.OddRow.Options.UseForeColor = True
        Me.gridImages.Appearance.Preview.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.gridImages.Appearance.Preview.BackColor2 = System.Drawing.Color.White
        Me.gridImages.Appearance.Preview.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.gridImages.Appearance.Preview.ForeColor = System.Drawing.Color.Teal
        Me.gridImages.Appearance.Preview.Options.UseBackColor = True
        Me.gridImages.Appearance.Preview.Options.UseFont = True
        Me.gridImages.Appearance.Preview.Options.UseForeColor = True
        Me.gridImages.Appearance.Row.BackColor = System.Drawing.Color.White
        Me.gridImages.Appearance.Row.ForeColor = System.Drawing.Color.Black
        Me.gridImages.Appearance.Row.Options.UseBackColor = True
        Me.gridImages.Appearance.Row.Options.UseForeColor = True
        Me.gridImages.Appearance.RowSeparator.BackColor = System.Drawing.Color.White
        Me.gridImages.Appearance.RowSeparator.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.gridImages.Appearance.RowSeparator.ForeColor = System.Drawing.Color.Gray
        Me.gridImages.Appearance.RowSeparator.Options.UseBackColor = True
        Me.gridImages.Appearance.RowSeparator.Options.UseForeColor = True
        Me.gridImages.Appearance.SelectedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.gridImages.Appearance.SelectedRow.ForeColor = System.Drawing.Color.White
        Me.gridImages.Appearance.SelectedRow.Options.UseBackColor = True
        Me.gridImages.Appearance.SelectedRow.Options.UseForeColor = True
        Me.gridImages.Appearance.VertLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.gridImages.Appearance.VertLine.ForeColor = System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(104, Byte), Integer))
        Me.gridImages.Appearance.VertLine.Options.UseBackColor = True
        Me.gridImages.Appearance.VertLine.Options.UseForeColor = True
        Me.gridImages.Bands.AddRange(New DevExpress.XtraGrid.Views.BandedGrid.GridBand() {Me.bandImage, Me.bandEXIF, Me.bandIPTC, Me.bandGPS, Me.bandAdditional})
        Me.gridImages.DetailHeight = 50
        Me.gridImages.GridControl = Me.gridImagesControl
        Me.gridImages.Name = "gridImages"
        Me.gridImages.OptionsPrint.PrintDetails = True
        '
        'bandImage
        '
        Me.bandImage.Caption = "Image"
        Me.bandImage.Name = "bandImage"
        Me.bandImage.Width = 235
        '
        'bandEXIF
        '
        Me.bandEXIF.Caption = "Shooting (EXIF) Data"
        Me.bandEXIF.Name = "bandEXIF"
        Me.bandEXIF.Width = 209
        '
        'bandIPTC
        '
        Me.bandIPTC.Caption = "Caption (IPTC) Data"
        Me.bandIPTC.Name = "bandIPTC"
        Me.bandIPTC.Width = 87
        '
        'bandGPS
        '
        Me.bandGPS.Caption = "Location (GPS) Data"
        Me.bandGPS.Name = "bandGPS"
        Me.bandGPS.Width = 87
        '
        'bandAdditional
        '
        Me.bandAdditional.Caption = "Additional Info"
        Me.bandAdditional.Name = "bandAdditional"
        Me.bandAdditional.Width = 91
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AllowFocused = False
        Me.RepositoryItemTextEdit1.AutoHeight = False
        Me.RepositoryItemTextEdit1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'RepositoryItemTextEdit2
        '
        Me.RepositoryItemTextEdit2.AllowFocused = False
        Me.RepositoryItemTextEdit2.AutoHeight = False
        Me.RepositoryItemTextEdit2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RepositoryItemTextEdit2.Name = "RepositoryItemTextEdit2"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(856, 104)
        Me.btnHelp.MaximumSize = New System.Drawing.Size(85, 22)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(66, 22)
        Me.btnHelp.StyleController = Me.frmFindImageConvertedLayout
        Me.btnHelp.TabIndex = 50
        Me.btnHelp.Text = "Help"
        '
        'btnClearKeywords
        '
        Me.btnClearKeywords.Location = New System.Drawing.Point(278, 12)
        Me.btnClearKeywords.MaximumSize = New System.Drawing.Size(54, 22)
        Me.btnClearKeywords.MinimumSize = New System.Drawing.Size(54, 22)
        Me.btnClearKeywords.Name = "btnClearKeywords"
        Me.btnClearKeywords.Size = New System.Drawing.Size(54, 22)
        Me.btnClearKeywords.StyleController = Me.frmFindImageConvertedLayout
        Me.btnClearKeywords.TabIndex = 47
        Me.btnClearKeywords.Text = "Clear"
        '
        'chkDateAfter
        '
        Me.chkDateAfter.Location = New System.Drawing.Point(503, 12)
        Me.chkDateAfter.Name = "chkDateAfter"
        Me.chkDateAfter.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.chkDateAfter.Properties.Appearance.Options.UseFont = True
        Me.chkDateAfter.Properties.Caption = "After:"
        Me.chkDateAfter.Size = New System.Drawing.Size(122, 19)
        Me.chkDateAfter.StyleController = Me.frmFindImageConvertedLayout
        Me.chkDateAfter.TabIndex = 41
        '
        'ctlDateTo
        '
        Me.ctlDateTo.EditValue = New Date(2003, 12, 8, 0, 0, 0, 0)
        Me.ctlDateTo.Location = New System.Drawing.Point(630, 42)
        Me.ctlDateTo.Name = "ctlDateTo"
        Me.ctlDateTo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ctlDateTo.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.ctlDateTo.Size = New System.Drawing.Size(114, 20)
        Me.ctlDateTo.StyleController = Me.frmFindImageConvertedLayout
        Me.ctlDateTo.TabIndex = 40
        '
        'ctlDateFrom
        '
        Me.ctlDateFrom.EditValue = New Date(2003, 12, 8, 0, 0, 0, 0)
        Me.ctlDateFrom.Location = New System.Drawing.Point(503, 42)
        Me.ctlDateFrom.Name = "ctlDateFrom"
        Me.ctlDateFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ctlDateFrom.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.ctlDateFrom.Size = New System.Drawing.Size(123, 20)
        Me.ctlDateFrom.StyleController = Me.frmFindImageConvertedLayout
        Me.ctlDateFrom.TabIndex = 39
        '
        'chkSearchFolder
        '
        Me.chkSearchFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSearchFolder.Location = New System.Drawing.Point(336, 12)
        Me.chkSearchFolder.Name = "chkSearchFolder"
        Me.chkSearchFolder.Size = New System.Drawing.Size(163, 20)
        Me.chkSearchFolder.TabIndex = 38
        Me.chkSearchFolder.Text = "Limit to Folder:"
        '
        'btnExportText
        '
        Me.btnExportText.Location = New System.Drawing.Point(621, 168)
        Me.btnExportText.Name = "btnExportText"
        Me.btnExportText.Size = New System.Drawing.Size(96, 22)
        Me.btnExportText.StyleController = Me.frmFindImageConvertedLayout
        Me.btnExportText.TabIndex = 36
        Me.btnExportText.Text = "Export Text"
        '
        'btnExportXLS
        '
        Me.btnExportXLS.Location = New System.Drawing.Point(503, 194)
        Me.btnExportXLS.Name = "btnExportXLS"
        Me.btnExportXLS.Size = New System.Drawing.Size(114, 22)
        Me.btnExportXLS.StyleController = Me.frmFindImageConvertedLayout
        Me.btnExportXLS.TabIndex = 35
        Me.btnExportXLS.Text = "Export Excel"
        '
        'chkCategories
        '
        Me.chkCategories.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCategories.Location = New System.Drawing.Point(12, 12)
        Me.chkCategories.MaximumSize = New System.Drawing.Size(0, 20)
        Me.chkCategories.MinimumSize = New System.Drawing.Size(74, 20)
        Me.chkCategories.Name = "chkCategories"
        Me.chkCategories.Size = New System.Drawing.Size(100, 20)
        Me.chkCategories.TabIndex = 31
        Me.chkCategories.Text = "Categories"
        Me.chkCategories.Visible = False
        '
        'boxPreview
        '
        Me.boxPreview.AntialiasDisplay = Atalasoft.Imaging.WinControls.AntialiasDisplayMode.ReductionOnly
        Me.boxPreview.AutoZoom = Atalasoft.Imaging.WinControls.AutoZoomMode.BestFit
        Me.boxPreview.DisplayProfile = Nothing
        Me.boxPreview.Location = New System.Drawing.Point(721, 142)
        Me.boxPreview.Magnifier.BackColor = System.Drawing.Color.White
        Me.boxPreview.Magnifier.BorderColor = System.Drawing.Color.Black
        Me.boxPreview.Magnifier.Size = New System.Drawing.Size(100, 100)
        Me.boxPreview.Name = "boxPreview"
        Me.boxPreview.OutputProfile = Nothing
        Me.boxPreview.Selection = Nothing
        Me.boxPreview.Size = New System.Drawing.Size(131, 74)
        Me.boxPreview.TabIndex = 28
        Me.boxPreview.Text = "PictureBox1"
        '
        'btnViewCaptions
        '
        Me.btnViewCaptions.Location = New System.Drawing.Point(748, 12)
        Me.btnViewCaptions.MaximumSize = New System.Drawing.Size(115, 30)
        Me.btnViewCaptions.Name = "btnViewCaptions"
        Me.btnViewCaptions.Size = New System.Drawing.Size(104, 25)
        Me.btnViewCaptions.StyleController = Me.frmFindImageConvertedLayout
        Me.btnViewCaptions.TabIndex = 27
        Me.btnViewCaptions.Text = "View Captions"
        '
        'treeCategories
        '
        Me.treeCategories.Appearance.Empty.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.treeCategories.Appearance.Empty.Options.UseBackColor = True
        Me.treeCategories.Appearance.EvenRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.treeCategories.Appearance.EvenRow.BackColor2 = System.Drawing.Color.GhostWhite
        Me.treeCategories.Appearance.EvenRow.ForeColor = System.Drawing.Color.Black
        Me.treeCategories.Appearance.EvenRow.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal
        Me.treeCategories.Appearance.EvenRow.Options.UseBackColor = True
        Me.treeCategories.Appearance.EvenRow.Options.UseForeColor = True
        Me.treeCategories.Appearance.FocusedCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.treeCategories.Appearance.FocusedCell.ForeColor = System.Drawing.Color.Black
        Me.treeCategories.Appearance.FocusedCell.Options.UseBackColor = True
        Me.treeCategories.Appearance.FocusedCell.Options.UseForeColor = True
        Me.treeCategories.Appearance.FocusedRow.BackColor = System.Drawing.Color.Navy
        Me.treeCategories.Appearance.FocusedRow.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.treeCategories.Appearance.FocusedRow.ForeColor = System.Drawing.Color.White
        Me.treeCategories.Appearance.FocusedRow.Options.UseBackColor = True
        Me.treeCategories.Appearance.FocusedRow.Options.UseForeColor = True
        Me.treeCategories.Appearance.FooterPanel.BackColor = System.Drawing.Color.Silver
        Me.treeCategories.Appearance.FooterPanel.BorderColor = System.Drawing.Color.Silver
        Me.treeCategories.Appearance.FooterPanel.ForeColor = System.Drawing.Color.Black
        Me.treeCategories.Appearance.FooterPanel.Options.UseBackColor = True
        Me.treeCategories.Appearance.FooterPanel.Options.UseBorderColor = True
        Me.treeCategories.Appearance.FooterPanel.Options.UseForeColor = True
        Me.treeCategories.Appearance.GroupButton.BackColor = System.Drawing.Color.Silver
        Me.treeCategories.Appearance.GroupButton.BorderColor = System.Drawing.Color.Silver
        Me.treeCategories.Appearance.GroupButton.ForeColor = System.Drawing.Color.Black
        Me.treeCategories.Appearance.GroupButton.Options.UseBackColor = True
        Me.treeCategories.Appearance.GroupButton.Options.UseBorderColor = True
        Me.treeCategories.Appearance.GroupButton.Options.UseForeColor = True
        Me.treeCategories.Appearance.GroupFooter.BackColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(202, Byte), Integer), CType(CType(202, Byte), Integer))
        Me.treeCategories.Appearance.GroupFooter.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(202, Byte), Integer), CType(CType(202, Byte), Integer))
        Me.treeCategories.Appearance.GroupFooter.ForeColor = System.Drawing.Color.Black
        Me.treeCategories.Appearance.GroupFooter.Options.UseBackColor = True
        Me.treeCategories.Appearance.GroupFooter.Options.UseBorderColor = True
        Me.treeCategories.Appearance.GroupFooter.Options.UseForeColor = True
        Me.treeCategories.Appearance.HeaderPanel.BackColor = System.Drawing.Color.Silver
        Me.treeCategories.Appearance.HeaderPanel.BorderColor = System.Drawing.Color.Silver
        Me.treeCategories.Appearance.HeaderPanel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.treeCategories.Appearance.HeaderPanel.ForeColor = System.Drawing.Color.Black
        Me.treeCategories.Appearance.HeaderPanel.Options.UseBackColor = True
        Me.treeCategories.Appearance.HeaderPanel.Options.UseBorderColor = True
        Me.treeCategories.Appearance.HeaderPanel.Options.UseFont = True
        Me.treeCategories.Appearance.HeaderPanel.Options.UseForeColor = True
        Me.treeCategories.Appearance.HideSelectionRow.BackColor = System.Drawing.Color.Gray
        Me.treeCategories.Appearance.HideSelectionRow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.treeCategories.Appearance.HideSelectionRow.Options.UseBackColor = True
        Me.treeCategories.Appearance.HideSelectionRow.Options.UseForeColor = True
        Me.treeCategories.Appearance.HorzLine.BackColor = System.Drawing.Color.Silver
        Me.treeCategories.Appearance.HorzLine.Options.UseBackColor = True
        Me.treeCategories.Appearance.OddRow.BackColor = System.Drawing.Color.White
        Me.treeCategories.Appearance.OddRow.BackColor2 = System.Drawing.Color.White
        Me.treeCategories.Appearance.OddRow.ForeColor = System.Drawing.Color.Black
        Me.treeCategories.Appearance.OddRow.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.BackwardDiagonal
        Me.treeCategories.Appearance.OddRow.Options.UseBackColor = True
        Me.treeCategories.Appearance.OddRow.Options.UseForeColor = True
        Me.treeCategories.Appearance.Preview.BackColor = System.Drawing.Color.White
        Me.treeCategories.Appearance.Preview.ForeColor = System.Drawing.Color.Navy
        Me.treeCategories.Appearance.Preview.Options.UseBackColor = True
        Me.treeCategories.Appearance.Preview.Options.UseForeColor = True
        Me.treeCategories.Appearance.Row.BackColor = System.Drawing.Color.White
        Me.treeCategories.Appearance.Row.ForeColor = System.Drawing.Color.Black
        Me.treeCategories.Appearance.Row.Options.UseBackColor = True
        Me.treeCategories.Appearance.Row.Options.UseForeColor = True
        Me.treeCategories.Appearance.SelectedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.treeCategories.Appearance.SelectedRow.ForeColor = System.Drawing.Color.White
        Me.treeCategories.Appearance.SelectedRow.Options.UseBackColor = True
        Me.treeCategories.Appearance.SelectedRow.Options.UseForeColor = True
        Me.treeCategories.Appearance.TreeLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(58, Byte), Integer), CType(CType(58, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.treeCategories.Appearance.TreeLine.Options.UseBackColor = True
        Me.treeCategories.Appearance.VertLine.BackColor = System.Drawing.Color.Silver
        Me.treeCategories.Appearance.VertLine.Options.UseBackColor = True
        Me.treeCategories.BestFitVisibleOnly = True
        Me.treeCategories.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.treeCategories.KeyFieldName = ""
        Me.treeCategories.Location = New System.Drawing.Point(12, 60)
        Me.treeCategories.MaximumSize = New System.Drawing.Size(350, 0)
        Me.treeCategories.MinimumSize = New System.Drawing.Size(135, 0)
        Me.treeCategories.Name = "treeCategories"
        Me.treeCategories.OptionsView.EnableAppearanceEvenRow = True
        Me.treeCategories.OptionsView.EnableAppearanceOddRow = True
        Me.treeCategories.ParentFieldName = ""
        Me.treeCategories.PreviewFieldName = "CategoryName"
        Me.treeCategories.Size = New System.Drawing.Size(158, 156)
        Me.treeCategories.TabIndex = 24
        Me.treeCategories.TreeLevelWidth = 12
        '
        'btnHTML
        '
        Me.btnHTML.Location = New System.Drawing.Point(621, 194)
        Me.btnHTML.Name = "btnHTML"
        Me.btnHTML.Size = New System.Drawing.Size(96, 22)
        Me.btnHTML.StyleController = Me.frmFindImageConvertedLayout
        Me.btnHTML.TabIndex = 34
        Me.btnHTML.Text = "Create HTML"
        '
        'btnPrintReport
        '
        Me.btnPrintReport.Location = New System.Drawing.Point(619, 142)
        Me.btnPrintReport.Name = "btnPrintReport"
        Me.btnPrintReport.Size = New System.Drawing.Size(98, 22)
        Me.btnPrintReport.StyleController = Me.frmFindImageConvertedLayout
        Me.btnPrintReport.TabIndex = 33
        Me.btnPrintReport.Text = "Print Report"
        '
        'chkKeywords
        '
        Me.chkKeywords.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkKeywords.Location = New System.Drawing.Point(174, 12)
        Me.chkKeywords.MaximumSize = New System.Drawing.Size(0, 20)
        Me.chkKeywords.MinimumSize = New System.Drawing.Size(74, 20)
        Me.chkKeywords.Name = "chkKeywords"
        Me.chkKeywords.Size = New System.Drawing.Size(100, 20)
        Me.chkKeywords.TabIndex = 32
        Me.chkKeywords.Text = "Keywords"
        Me.chkKeywords.Visible = False
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(748, 41)
        Me.btnClear.MaximumSize = New System.Drawing.Size(115, 30)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(104, 30)
        Me.btnClear.StyleController = Me.frmFindImageConvertedLayout
        Me.btnClear.TabIndex = 21
        Me.btnClear.Text = "Clear Search Terms"
        '
        'ctlCalendarTo
        '
        Me.ctlCalendarTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.ctlCalendarTo.Location = New System.Drawing.Point(578, 7)
        Me.ctlCalendarTo.Name = "ctlCalendarTo"
        Me.ctlCalendarTo.Size = New System.Drawing.Size(21, 21)
        Me.ctlCalendarTo.TabIndex = 0
        '
        'btnDisplay
        '
        Me.btnDisplay.Location = New System.Drawing.Point(856, 41)
        Me.btnDisplay.MaximumSize = New System.Drawing.Size(85, 22)
        Me.btnDisplay.Name = "btnDisplay"
        Me.btnDisplay.Size = New System.Drawing.Size(66, 22)
        Me.btnDisplay.StyleController = Me.frmFindImageConvertedLayout
        Me.btnDisplay.TabIndex = 5
        Me.btnDisplay.Text = "Display"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(856, 78)
        Me.btnCancel.MaximumSize = New System.Drawing.Size(85, 22)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(66, 22)
        Me.btnCancel.StyleController = Me.frmFindImageConvertedLayout
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Close"
        '
        'LayoutControlItem32
        '
        Me.LayoutControlItem32.Control = Me.ctlCalendarTo
        Me.LayoutControlItem32.CustomizationFormText = "ctlCalendarToitem"
        Me.LayoutControlItem32.Location = New System.Drawing.Point(571, 0)
        Me.LayoutControlItem32.Name = "ctlCalendarToitem"
        Me.LayoutControlItem32.Size = New System.Drawing.Size(32, 99)
        Me.LayoutControlItem32.Text = "ctlCalendarToitem"
        Me.LayoutControlItem32.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem32.TextToControlDistance = 0
        Me.LayoutControlItem32.TextVisible = False
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem3, Me.LayoutControlItem4, Me.LayoutControlItem12, Me.LayoutControlItem27, Me.LayoutControlItem24, Me.LayoutControlItem23, Me.LayoutControlItem7, Me.LayoutControlItem18, Me.LayoutControlItem9, Me.LayoutControlItem17, Me.LayoutControlItem16, Me.LayoutControlItem6, Me.LayoutControlItem14, Me.LayoutControlItem26, Me.LayoutControlItem5, Me.LayoutControlItem2, Me.LayoutControlItem1, Me.LayoutControlItem25, Me.LayoutControlItem19, Me.LayoutControlItem22, Me.LayoutControlItem11, Me.LayoutControlItem20, Me.LayoutControlItem21, Me.LayoutControlItem15, Me.LayoutControlItem29, Me.LayoutControlItem13, Me.LayoutControlItem8, Me.LayoutControlItem28, Me.LayoutControlItem30, Me.LayoutControlItem10, Me.LayoutControlItem31, Me.LayoutControlItem33, Me.LayoutControlItem34, Me.layoutSize, Me.LayoutControlItem35, Me.LayoutControlItem36})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(934, 601)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.SearchFolder
        Me.LayoutControlItem3.CustomizationFormText = "Limit Search To:"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(324, 24)
        Me.LayoutControlItem3.Name = "SearchFolderitem"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(167, 184)
        Me.LayoutControlItem3.Text = "Limit Search To:"
        Me.LayoutControlItem3.TextLocation = DevExpress.Utils.Locations.Top
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.lstKeywords
        Me.LayoutControlItem4.CustomizationFormText = "With Keywords:"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(162, 48)
        Me.LayoutControlItem4.Name = "lstKeywordsitem"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(162, 160)
        Me.LayoutControlItem4.Text = "With Keywords:"
        Me.LayoutControlItem4.TextLocation = DevExpress.Utils.Locations.Top
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextToControlDistance = 0
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.gridImagesControl
        Me.LayoutControlItem12.ControlAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.LayoutControlItem12.CustomizationFormText = "gridImagesControlitem"
        Me.LayoutControlItem12.Location = New System.Drawing.Point(0, 208)
        Me.LayoutControlItem12.Name = "gridImagesControlitem"
        Me.LayoutControlItem12.Size = New System.Drawing.Size(914, 373)
        Me.LayoutControlItem12.Text = "Found Images:"
        Me.LayoutControlItem12.TextLocation = DevExpress.Utils.Locations.Top
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(72, 13)
        '
        'LayoutControlItem27
        '
        Me.LayoutControlItem27.Control = Me.treeCategories
        Me.LayoutControlItem27.CustomizationFormText = "With Categories:"
        Me.LayoutControlItem27.Location = New System.Drawing.Point(0, 48)
        Me.LayoutControlItem27.Name = "treeCategoriesitem"
        Me.LayoutControlItem27.Size = New System.Drawing.Size(162, 160)
        Me.LayoutControlItem27.Text = "With Categories:"
        Me.LayoutControlItem27.TextLocation = DevExpress.Utils.Locations.Top
        Me.LayoutControlItem27.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem27.TextToControlDistance = 0
        Me.LayoutControlItem27.TextVisible = False
        '
        'LayoutControlItem24
        '
        Me.LayoutControlItem24.Control = Me.chkCategories
        Me.LayoutControlItem24.CustomizationFormText = "chkCategoriesitem"
        Me.LayoutControlItem24.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem24.Name = "chkCategoriesitem"
        Me.LayoutControlItem24.Size = New System.Drawing.Size(104, 24)
        Me.LayoutControlItem24.Text = "chkCategoriesitem"
        Me.LayoutControlItem24.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem24.TextToControlDistance = 0
        Me.LayoutControlItem24.TextVisible = False
        '
        'LayoutControlItem23
        '
        Me.LayoutControlItem23.Control = Me.chkKeywords
        Me.LayoutControlItem23.CustomizationFormText = "chkKeywordsitem"
        Me.LayoutControlItem23.Location = New System.Drawing.Point(162, 0)
        Me.LayoutControlItem23.Name = "chkKeywordsitem"
        Me.LayoutControlItem23.Size = New System.Drawing.Size(104, 24)
        Me.LayoutControlItem23.Text = "chkKeywordsitem"
        Me.LayoutControlItem23.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem23.TextToControlDistance = 0
        Me.LayoutControlItem23.TextVisible = False
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.chkDateBefore
        Me.LayoutControlItem7.CustomizationFormText = "Select one or more categories && Keywords to search for, then press Find..."
        Me.LayoutControlItem7.Location = New System.Drawing.Point(617, 0)
        Me.LayoutControlItem7.MaxSize = New System.Drawing.Size(119, 30)
        Me.LayoutControlItem7.MinSize = New System.Drawing.Size(119, 30)
        Me.LayoutControlItem7.Name = "chkDateBeforeitem"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(119, 30)
        Me.LayoutControlItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem7.Text = "Select one or more categories && Keywords to search for, then press Find..."
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextToControlDistance = 0
        Me.LayoutControlItem7.TextVisible = False
        '
        'LayoutControlItem18
        '
        Me.LayoutControlItem18.Control = Me.chkSearchFolder
        Me.LayoutControlItem18.CustomizationFormText = "chkSearchFolderitem"
        Me.LayoutControlItem18.Location = New System.Drawing.Point(324, 0)
        Me.LayoutControlItem18.Name = "chkSearchFolderitem"
        Me.LayoutControlItem18.Size = New System.Drawing.Size(167, 24)
        Me.LayoutControlItem18.Text = "chkSearchFolderitem"
        Me.LayoutControlItem18.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem18.TextToControlDistance = 0
        Me.LayoutControlItem18.TextVisible = False
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.Control = Me.btnReportLoad
        Me.LayoutControlItem9.CustomizationFormText = "btnReportLoaditem"
        Me.LayoutControlItem9.Location = New System.Drawing.Point(491, 130)
        Me.LayoutControlItem9.Name = "btnReportLoaditem"
        Me.LayoutControlItem9.Size = New System.Drawing.Size(116, 26)
        Me.LayoutControlItem9.Text = "btnReportLoaditem"
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem9.TextToControlDistance = 0
        Me.LayoutControlItem9.TextVisible = False
        '
        'LayoutControlItem17
        '
        Me.LayoutControlItem17.Control = Me.ctlDateFrom
        Me.LayoutControlItem17.CustomizationFormText = "ctlDateFromitem"
        Me.LayoutControlItem17.Location = New System.Drawing.Point(491, 30)
        Me.LayoutControlItem17.MaxSize = New System.Drawing.Size(127, 36)
        Me.LayoutControlItem17.MinSize = New System.Drawing.Size(127, 36)
        Me.LayoutControlItem17.Name = "ctlDateFromitem"
        Me.LayoutControlItem17.Size = New System.Drawing.Size(127, 36)
        Me.LayoutControlItem17.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem17.Text = "ctlDateFromitem"
        Me.LayoutControlItem17.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem17.TextToControlDistance = 0
        Me.LayoutControlItem17.TextVisible = False
        '
        'LayoutControlItem16
        '
        Me.LayoutControlItem16.Control = Me.ctlDateTo
        Me.LayoutControlItem16.CustomizationFormText = "ctlDateToitem"
        Me.LayoutControlItem16.Location = New System.Drawing.Point(618, 30)
        Me.LayoutControlItem16.MaxSize = New System.Drawing.Size(118, 36)
        Me.LayoutControlItem16.MinSize = New System.Drawing.Size(118, 36)
        Me.LayoutControlItem16.Name = "ctlDateToitem"
        Me.LayoutControlItem16.Size = New System.Drawing.Size(118, 36)
        Me.LayoutControlItem16.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem16.Text = "ctlDateToitem"
        Me.LayoutControlItem16.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem16.TextToControlDistance = 0
        Me.LayoutControlItem16.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.btnClearCategories
        Me.LayoutControlItem6.CustomizationFormText = "In Collections:"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(104, 0)
        Me.LayoutControlItem6.Name = "btnClearCategoriesitem"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(58, 48)
        Me.LayoutControlItem6.Text = "In Collections:"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextToControlDistance = 0
        Me.LayoutControlItem6.TextVisible = False
        '
        'LayoutControlItem14
        '
        Me.LayoutControlItem14.Control = Me.btnClearKeywords
        Me.LayoutControlItem14.CustomizationFormText = "btnClearKeywordsitem"
        Me.LayoutControlItem14.Location = New System.Drawing.Point(266, 0)
        Me.LayoutControlItem14.Name = "btnClearKeywordsitem"
        Me.LayoutControlItem14.Size = New System.Drawing.Size(58, 48)
        Me.LayoutControlItem14.Text = "btnClearKeywordsitem"
        Me.LayoutControlItem14.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem14.TextToControlDistance = 0
        Me.LayoutControlItem14.TextVisible = False
        '
        'LayoutControlItem26
        '
        Me.LayoutControlItem26.Control = Me.btnViewCaptions
        Me.LayoutControlItem26.CustomizationFormText = "btnViewCaptionsitem"
        Me.LayoutControlItem26.Location = New System.Drawing.Point(736, 0)
        Me.LayoutControlItem26.Name = "btnViewCaptionsitem"
        Me.LayoutControlItem26.Size = New System.Drawing.Size(108, 29)
        Me.LayoutControlItem26.Text = "btnViewCaptionsitem"
        Me.LayoutControlItem26.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem26.TextToControlDistance = 0
        Me.LayoutControlItem26.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.chkPriority
        Me.LayoutControlItem5.CustomizationFormText = "In Caption:"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(491, 66)
        Me.LayoutControlItem5.Name = "chkPriorityitem"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(83, 24)
        Me.LayoutControlItem5.Text = "Priority"
        Me.LayoutControlItem5.TextLocation = DevExpress.Utils.Locations.Top
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextToControlDistance = 0
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.txtInFileName
        Me.LayoutControlItem2.CustomizationFormText = "In Filename:"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(491, 90)
        Me.LayoutControlItem2.Name = "txtInFileNameitem"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(178, 40)
        Me.LayoutControlItem2.Text = "In Filename:"
        Me.LayoutControlItem2.TextLocation = DevExpress.Utils.Locations.Top
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(72, 13)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.txtInCityState
        Me.LayoutControlItem1.CustomizationFormText = "In City/State:"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(669, 90)
        Me.LayoutControlItem1.Name = "txtInCityStateitem"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(175, 40)
        Me.LayoutControlItem1.Text = "In City/State:"
        Me.LayoutControlItem1.TextLocation = DevExpress.Utils.Locations.Top
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(72, 13)
        '
        'LayoutControlItem25
        '
        Me.LayoutControlItem25.Control = Me.boxPreview
        Me.LayoutControlItem25.CustomizationFormText = "boxPreviewitem"
        Me.LayoutControlItem25.Location = New System.Drawing.Point(709, 130)
        Me.LayoutControlItem25.Name = "boxPreviewitem"
        Me.LayoutControlItem25.Size = New System.Drawing.Size(135, 78)
        Me.LayoutControlItem25.Text = "boxPreviewitem"
        Me.LayoutControlItem25.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem25.TextToControlDistance = 0
        Me.LayoutControlItem25.TextVisible = False
        '
        'LayoutControlItem19
        '
        Me.LayoutControlItem19.Control = Me.btnExportText
        Me.LayoutControlItem19.CustomizationFormText = "btnExportTextitem"
        Me.LayoutControlItem19.Location = New System.Drawing.Point(609, 156)
        Me.LayoutControlItem19.Name = "btnExportTextitem"
        Me.LayoutControlItem19.Size = New System.Drawing.Size(100, 26)
        Me.LayoutControlItem19.Text = "btnExportTextitem"
        Me.LayoutControlItem19.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem19.TextToControlDistance = 0
        Me.LayoutControlItem19.TextVisible = False
        '
        'LayoutControlItem22
        '
        Me.LayoutControlItem22.Control = Me.btnPrintReport
        Me.LayoutControlItem22.CustomizationFormText = "btnPrintReportitem"
        Me.LayoutControlItem22.Location = New System.Drawing.Point(607, 130)
        Me.LayoutControlItem22.Name = "btnPrintReportitem"
        Me.LayoutControlItem22.Size = New System.Drawing.Size(102, 26)
        Me.LayoutControlItem22.Text = "btnPrintReportitem"
        Me.LayoutControlItem22.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem22.TextToControlDistance = 0
        Me.LayoutControlItem22.TextVisible = False
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.Control = Me.btnExportPDF
        Me.LayoutControlItem11.CustomizationFormText = "btnExportPDFitem"
        Me.LayoutControlItem11.Location = New System.Drawing.Point(491, 156)
        Me.LayoutControlItem11.Name = "btnExportPDFitem"
        Me.LayoutControlItem11.Size = New System.Drawing.Size(118, 26)
        Me.LayoutControlItem11.Text = "btnExportPDFitem"
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem11.TextToControlDistance = 0
        Me.LayoutControlItem11.TextVisible = False
        '
        'LayoutControlItem20
        '
        Me.LayoutControlItem20.Control = Me.btnExportXLS
        Me.LayoutControlItem20.CustomizationFormText = "btnExportXLSitem"
        Me.LayoutControlItem20.Location = New System.Drawing.Point(491, 182)
        Me.LayoutControlItem20.Name = "btnExportXLSitem"
        Me.LayoutControlItem20.Size = New System.Drawing.Size(118, 26)
        Me.LayoutControlItem20.Text = "btnExportXLSitem"
        Me.LayoutControlItem20.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem20.TextToControlDistance = 0
        Me.LayoutControlItem20.TextVisible = False
        '
        'LayoutControlItem21
        '
        Me.LayoutControlItem21.Control = Me.btnHTML
        Me.LayoutControlItem21.CustomizationFormText = "btnHTMLitem"
        Me.LayoutControlItem21.Location = New System.Drawing.Point(609, 182)
        Me.LayoutControlItem21.Name = "btnHTMLitem"
        Me.LayoutControlItem21.Size = New System.Drawing.Size(100, 26)
        Me.LayoutControlItem21.Text = "btnHTMLitem"
        Me.LayoutControlItem21.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem21.TextToControlDistance = 0
        Me.LayoutControlItem21.TextVisible = False
        '
        'LayoutControlItem15
        '
        Me.LayoutControlItem15.Control = Me.chkDateAfter
        Me.LayoutControlItem15.CustomizationFormText = "chkDateAfteritem"
        Me.LayoutControlItem15.Location = New System.Drawing.Point(491, 0)
        Me.LayoutControlItem15.MaxSize = New System.Drawing.Size(126, 30)
        Me.LayoutControlItem15.MinSize = New System.Drawing.Size(126, 30)
        Me.LayoutControlItem15.Name = "chkDateAfteritem"
        Me.LayoutControlItem15.Size = New System.Drawing.Size(126, 30)
        Me.LayoutControlItem15.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem15.Text = "chkDateAfteritem"
        Me.LayoutControlItem15.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem15.TextToControlDistance = 0
        Me.LayoutControlItem15.TextVisible = False
        '
        'LayoutControlItem29
        '
        Me.LayoutControlItem29.Control = Me.btnDisplay
        Me.LayoutControlItem29.CustomizationFormText = "btnDisplayitem"
        Me.LayoutControlItem29.Location = New System.Drawing.Point(844, 29)
        Me.LayoutControlItem29.Name = "btnDisplayitem"
        Me.LayoutControlItem29.Size = New System.Drawing.Size(70, 37)
        Me.LayoutControlItem29.Text = "btnDisplayitem"
        Me.LayoutControlItem29.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem29.TextToControlDistance = 0
        Me.LayoutControlItem29.TextVisible = False
        '
        'LayoutControlItem13
        '
        Me.LayoutControlItem13.Control = Me.btnHelp
        Me.LayoutControlItem13.CustomizationFormText = "btnHelpitem"
        Me.LayoutControlItem13.Location = New System.Drawing.Point(844, 92)
        Me.LayoutControlItem13.Name = "btnHelpitem"
        Me.LayoutControlItem13.Size = New System.Drawing.Size(70, 38)
        Me.LayoutControlItem13.Text = "btnHelpitem"
        Me.LayoutControlItem13.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem13.TextToControlDistance = 0
        Me.LayoutControlItem13.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.btnFind
        Me.LayoutControlItem8.CustomizationFormText = "Date Captured:"
        Me.LayoutControlItem8.Location = New System.Drawing.Point(844, 0)
        Me.LayoutControlItem8.Name = "btnFinditem"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(70, 29)
        Me.LayoutControlItem8.Text = "Date Captured:"
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextToControlDistance = 0
        Me.LayoutControlItem8.TextVisible = False
        '
        'LayoutControlItem28
        '
        Me.LayoutControlItem28.Control = Me.btnClear
        Me.LayoutControlItem28.CustomizationFormText = "btnClearitem"
        Me.LayoutControlItem28.Location = New System.Drawing.Point(736, 29)
        Me.LayoutControlItem28.Name = "btnClearitem"
        Me.LayoutControlItem28.Size = New System.Drawing.Size(108, 37)
        Me.LayoutControlItem28.Text = "btnClearitem"
        Me.LayoutControlItem28.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem28.TextToControlDistance = 0
        Me.LayoutControlItem28.TextVisible = False
        '
        'LayoutControlItem30
        '
        Me.LayoutControlItem30.Control = Me.btnCancel
        Me.LayoutControlItem30.CustomizationFormText = "btnCancelitem"
        Me.LayoutControlItem30.Location = New System.Drawing.Point(844, 66)
        Me.LayoutControlItem30.Name = "btnCancelitem"
        Me.LayoutControlItem30.Size = New System.Drawing.Size(70, 26)
        Me.LayoutControlItem30.Text = "btnCancelitem"
        Me.LayoutControlItem30.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem30.TextToControlDistance = 0
        Me.LayoutControlItem30.TextVisible = False
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.Control = Me.txtInCaption
        Me.LayoutControlItem10.CustomizationFormText = "In Caption:"
        Me.LayoutControlItem10.Location = New System.Drawing.Point(639, 66)
        Me.LayoutControlItem10.Name = "txtInCaptionitem"
        Me.LayoutControlItem10.Size = New System.Drawing.Size(205, 24)
        Me.LayoutControlItem10.Text = "In Caption:"
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(72, 13)
        '
        'LayoutControlItem31
        '
        Me.LayoutControlItem31.Control = Me.chkGPSOnly
        Me.LayoutControlItem31.CustomizationFormText = "LayoutControlItem31"
        Me.LayoutControlItem31.Location = New System.Drawing.Point(574, 66)
        Me.LayoutControlItem31.Name = "LayoutControlItem31"
        Me.LayoutControlItem31.Size = New System.Drawing.Size(65, 24)
        Me.LayoutControlItem31.Text = "LayoutControlItem31"
        Me.LayoutControlItem31.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem31.TextToControlDistance = 0
        Me.LayoutControlItem31.TextVisible = False
        '
        'LayoutControlItem33
        '
        Me.LayoutControlItem33.Control = Me.chkCategoryAny
        Me.LayoutControlItem33.CustomizationFormText = "LayoutControlItem33"
        Me.LayoutControlItem33.Location = New System.Drawing.Point(0, 24)
        Me.LayoutControlItem33.Name = "LayoutControlItem33"
        Me.LayoutControlItem33.Size = New System.Drawing.Size(104, 24)
        Me.LayoutControlItem33.Text = "LayoutControlItem33"
        Me.LayoutControlItem33.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem33.TextToControlDistance = 0
        Me.LayoutControlItem33.TextVisible = False
        '
        'LayoutControlItem34
        '
        Me.LayoutControlItem34.Control = Me.chkKeywordAny
        Me.LayoutControlItem34.CustomizationFormText = "LayoutControlItem34"
        Me.LayoutControlItem34.Location = New System.Drawing.Point(162, 24)
        Me.LayoutControlItem34.Name = "LayoutControlItem34"
        Me.LayoutControlItem34.Size = New System.Drawing.Size(104, 24)
        Me.LayoutControlItem34.Text = "LayoutControlItem34"
        Me.LayoutControlItem34.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem34.TextToControlDistance = 0
        Me.LayoutControlItem34.TextVisible = False
        '
        'layoutSize
        '
        Me.layoutSize.Control = Me.spinSize
        Me.layoutSize.CustomizationFormText = "Size:"
        Me.layoutSize.Location = New System.Drawing.Point(844, 130)
        Me.layoutSize.Name = "layoutSize"
        Me.layoutSize.Size = New System.Drawing.Size(70, 26)
        Me.layoutSize.Text = "Size:"
        Me.layoutSize.TextLocation = DevExpress.Utils.Locations.Top
        Me.layoutSize.TextSize = New System.Drawing.Size(0, 0)
        Me.layoutSize.TextToControlDistance = 0
        Me.layoutSize.TextVisible = False
        '
        'LayoutControlItem35
        '
        Me.LayoutControlItem35.Control = Me.btnViewSQL
        Me.LayoutControlItem35.CustomizationFormText = "LayoutControlItem35"
        Me.LayoutControlItem35.Location = New System.Drawing.Point(844, 156)
        Me.LayoutControlItem35.Name = "LayoutControlItem35"
        Me.LayoutControlItem35.Size = New System.Drawing.Size(70, 26)
        Me.LayoutControlItem35.Text = "LayoutControlItem35"
        Me.LayoutControlItem35.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem35.TextToControlDistance = 0
        Me.LayoutControlItem35.TextVisible = False
        '
        'LayoutControlItem36
        '
        Me.LayoutControlItem36.Control = Me.btnSaveQuery
        Me.LayoutControlItem36.CustomizationFormText = "LayoutControlItem36"
        Me.LayoutControlItem36.Location = New System.Drawing.Point(844, 182)
        Me.LayoutControlItem36.Name = "LayoutControlItem36"
        Me.LayoutControlItem36.Size = New System.Drawing.Size(70, 26)
        Me.LayoutControlItem36.Text = "LayoutControlItem36"
        Me.LayoutControlItem36.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem36.TextToControlDistance = 0
        Me.LayoutControlItem36.TextVisible = False
        '
        'barMgr
        '
        Me.barMgr.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.barStatus})
        Me.barMgr.DockControls.Add(Me.BarDockControl1)
        Me.barMgr.DockControls.Add(Me.BarDockControl2)
        Me.barMgr.DockControls.Add(Me.BarDockControl3)
        Me.barMgr.DockControls.Add(Me.BarDockControl4)
        Me.barMgr.Form = Me
        Me.barMgr.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.lblStatus})
        Me.barMgr.MaxItemId = 1
        '
        'barStatus
        '
        Me.barStatus.BarName = "Status Bar"
        Me.barStatus.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom
        Me.barStatus.DockCol = 0
        Me.barStatus.DockRow = 0
        Me.barStatus.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.barStatus.FloatLocation = New System.Drawing.Point(181, 823)
        Me.barStatus.FloatSize = New System.Drawing.Size(46, 22)
        Me.barStatus.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.lblStatus)})
        Me.barStatus.Offset = 5
        Me.barStatus.Text = "Status Bar"
        '
        'lblStatus
        '
        Me.lblStatus.Caption = "Status Information"
        Me.lblStatus.Id = 0
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'BarDockControl1
        '
        Me.BarDockControl1.CausesValidation = False
        Me.BarDockControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.BarDockControl1.Location = New System.Drawing.Point(0, 0)
        Me.BarDockControl1.Size = New System.Drawing.Size(934, 0)
        '
        'BarDockControl2
        '
        Me.BarDockControl2.CausesValidation = False
        Me.BarDockControl2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BarDockControl2.Location = New System.Drawing.Point(0, 601)
        Me.BarDockControl2.Size = New System.Drawing.Size(934, 30)
        '
        'BarDockControl3
        '
        Me.BarDockControl3.CausesValidation = False
        Me.BarDockControl3.Dock = System.Windows.Forms.DockStyle.Left
        Me.BarDockControl3.Location = New System.Drawing.Point(0, 0)
        Me.BarDockControl3.Size = New System.Drawing.Size(0, 601)
        '
        'BarDockControl4
        '
        Me.BarDockControl4.CausesValidation = False
        Me.BarDockControl4.Dock = System.Windows.Forms.DockStyle.Right
        Me.BarDockControl4.Location = New System.Drawing.Point(934, 0)
        Me.BarDockControl4.Size = New System.Drawing.Size(0, 601)
        '
        'frmFindImage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(934, 631)
        Me.Controls.Add(Me.frmFindImageConvertedLayout)
        Me.Controls.Add(Me.BarDockControl3)
        Me.Controls.Add(Me.BarDockControl4)
        Me.Controls.Add(Me.BarDockControl2)
        Me.Controls.Add(Me.BarDockControl1)
        Me.Name = "frmFindImage"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Image Finder: Select Categories, Keywords, or Search Terms"
        CType(Me.frmFindImageConvertedLayout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmFindImageConvertedLayout.ResumeLayout(False)
        CType(Me.spinSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkKeywordAny.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCategoryAny.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkGPSOnly.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstKeywords, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkPriority.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkDateBefore.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridImagesControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridImages, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkDateAfter.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlDateTo.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlDateTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlDateFrom.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctlDateFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.treeCategories, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem29, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem34, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem36, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barMgr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
