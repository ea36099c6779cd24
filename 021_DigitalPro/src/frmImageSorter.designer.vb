Partial Class frmImageSorter
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl
        Me.zoomSlider = New DevExpress.XtraEditors.ZoomTrackBarControl
        Me.galImages = New DevExpress.XtraBars.Ribbon.GalleryControl
        Me.GalleryControlClient1 = New DevExpress.XtraBars.Ribbon.GalleryControlClient
        Me.gridGallery = New DevExpress.XtraGrid.GridControl
        Me.collectionDesignTimeImages = New DevExpress.Xpo.XPCollection
        Me.viewGallery = New DevExpress.XtraGrid.Views.Layout.LayoutView
        Me.colFullPath = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.Item3 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.colFileTitle = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.Item10 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.colCaptureDate = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.Item7 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.colHeight = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_colHeight = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.colWidth = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_colWidth = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.colFileLength = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.Item11 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn3 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn3 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn22 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn22 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn23 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.Item13 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn27 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn27 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn30 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn30 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn33 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn33 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn36 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn36 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn39 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn39 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn40 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn40 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn43 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn43 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn46 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn46 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn47 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn47 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn48 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn48 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn49 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn49 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn54 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn54 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn55 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn55 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn57 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn57 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn68 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn68 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn69 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn69 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn72 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn72 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn73 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn73 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn74 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn74 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn77 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn77 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn80 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn80 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn83 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn83 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn86 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn86 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn87 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn87 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn88 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn88 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewColumn130 = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_LayoutViewColumn130 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.colPriority = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_colPriority = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.colFileModifiedLocal = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.layoutViewField_colFileModifiedLocal = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.colFileCreated = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.Item5 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.colRating = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.Item8 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.colImage = New DevExpress.XtraGrid.Columns.LayoutViewColumn
        Me.RepositoryItemPictureEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
        Me.Item9 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.layoutViewField_colVersion = New DevExpress.XtraGrid.Views.Layout.LayoutViewField
        Me.LayoutViewCard2 = New DevExpress.XtraGrid.Views.Layout.LayoutViewCard
        Me.RepositoryItemImageEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemImageEdit
        Me.viewImageGrid = New DevExpress.XtraGrid.Views.Card.CardView
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colGridFileTitle = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colGridCaptureDate = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn9 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn10 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn11 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn12 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn13 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn14 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn15 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn16 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn17 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn18 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn19 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn20 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn21 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn22 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn23 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn24 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn25 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn26 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn27 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn28 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn29 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn30 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn31 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn32 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn33 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn34 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn35 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn36 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn37 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn38 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn39 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colGridImage = New DevExpress.XtraGrid.Columns.GridColumn
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnApplySort = New System.Windows.Forms.Button
        Me.LightTableView = New DigitalPro.ctlThumbView
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutThumbnailGallery = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem
        Me.layoutImageGallery = New DevExpress.XtraLayout.LayoutControlItem
        Me.layoutGallery = New DevExpress.XtraLayout.LayoutControlItem
        Me.layoutZoomSlider = New DevExpress.XtraLayout.LayoutControlItem
        Me.GalleryControlGallery1 = New DevExpress.XtraBars.Ribbon.Gallery.GalleryControlGallery
        Me.GalleryControlGallery2 = New DevExpress.XtraBars.Ribbon.Gallery.GalleryControlGallery
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.zoomSlider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.zoomSlider.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.galImages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.galImages.SuspendLayout()
        CType(Me.gridGallery, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.collectionDesignTimeImages, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.viewGallery, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Item3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Item10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Item7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_colHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_colWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Item11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Item13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn27, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn30, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn36, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn39, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn40, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn43, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn46, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn47, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn48, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn49, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn54, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn55, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn57, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn68, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn69, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn72, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn73, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn74, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn77, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn80, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn83, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn86, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn87, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn88, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn130, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_colPriority, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_colFileModifiedLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Item5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Item8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemPictureEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Item9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_colVersion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutViewCard2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemImageEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.viewImageGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutThumbnailGallery, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutImageGallery, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutGallery, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutZoomSlider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.zoomSlider)
        Me.LayoutControl1.Controls.Add(Me.galImages)
        Me.LayoutControl1.Controls.Add(Me.gridGallery)
        Me.LayoutControl1.Controls.Add(Me.btnCancel)
        Me.LayoutControl1.Controls.Add(Me.btnApplySort)
        Me.LayoutControl1.Controls.Add(Me.LightTableView)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(731, 442)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "Layout"
        '
        'zoomSlider
        '
        Me.zoomSlider.EditValue = 200
        Me.zoomSlider.Location = New System.Drawing.Point(340, 110)
        Me.zoomSlider.Name = "zoomSlider"
        Me.zoomSlider.Properties.LargeChange = 50
        Me.zoomSlider.Properties.Maximum = 600
        Me.zoomSlider.Properties.Minimum = 100
        Me.zoomSlider.Properties.ScrollThumbStyle = DevExpress.XtraEditors.Repository.ScrollThumbStyle.ArrowDownRight
        Me.zoomSlider.Properties.SmallChange = 10
        Me.zoomSlider.Size = New System.Drawing.Size(225, 23)
        Me.zoomSlider.StyleController = Me.LayoutControl1
        Me.zoomSlider.TabIndex = 9
        Me.zoomSlider.Value = 200
        '
        'galImages
        '
        Me.galImages.Controls.Add(Me.GalleryControlClient1)
        Me.galImages.DesignGalleryGroupIndex = 0
        Me.galImages.DesignGalleryItemIndex = 0
        Me.galImages.Location = New System.Drawing.Point(281, 132)
        Me.galImages.Name = "galImages"
        Me.galImages.Size = New System.Drawing.Size(284, 298)
        Me.galImages.StyleController = Me.LayoutControl1
        Me.galImages.TabIndex = 8
        Me.galImages.Text = "Image Previewer"
        '
        'GalleryControlClient1
        '
        Me.GalleryControlClient1.GalleryControl = Me.galImages
        Me.GalleryControlClient1.Location = New System.Drawing.Point(2, 2)
        Me.GalleryControlClient1.Size = New System.Drawing.Size(263, 294)
        '
        'gridGallery
        '
        Me.gridGallery.DataSource = Me.collectionDesignTimeImages
        Me.gridGallery.Location = New System.Drawing.Point(12, 28)
        Me.gridGallery.MainView = Me.viewGallery
        Me.gridGallery.Name = "gridGallery"
        Me.gridGallery.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemImageEdit1, Me.RepositoryItemPictureEdit1})
        Me.gridGallery.Size = New System.Drawing.Size(265, 402)
        Me.gridGallery.TabIndex = 7
        Me.gridGallery.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.viewGallery, Me.viewImageGrid})
        '
        'collectionDesignTimeImages
        '
        Me.collectionDesignTimeImages.ObjectType = GetType(DigitalPro.imageDB.ImageMetaData)
        '
        'viewGallery
        '
        Me.viewGallery.CardMinSize = New System.Drawing.Size(231, 267)
        Me.viewGallery.Columns.AddRange(New DevExpress.XtraGrid.Columns.LayoutViewColumn() {Me.colFullPath, Me.colFileTitle, Me.colCaptureDate, Me.colHeight, Me.colWidth, Me.colFileLength, Me.LayoutViewColumn3, Me.LayoutViewColumn22, Me.LayoutViewColumn23, Me.LayoutViewColumn27, Me.LayoutViewColumn30, Me.LayoutViewColumn33, Me.LayoutViewColumn36, Me.LayoutViewColumn39, Me.LayoutViewColumn40, Me.LayoutViewColumn43, Me.LayoutViewColumn46, Me.LayoutViewColumn47, Me.LayoutViewColumn48, Me.LayoutViewColumn49, Me.LayoutViewColumn54, Me.LayoutViewColumn55, Me.LayoutViewColumn57, Me.LayoutViewColumn68, Me.LayoutViewColumn69, Me.LayoutViewColumn72, Me.LayoutViewColumn73, Me.LayoutViewColumn74, Me.LayoutViewColumn77, Me.LayoutViewColumn80, Me.LayoutViewColumn83, Me.LayoutViewColumn86, Me.LayoutViewColumn87, Me.LayoutViewColumn88, Me.LayoutViewColumn130, Me.colPriority, Me.colFileModifiedLocal, Me.colFileCreated, Me.colRating, Me.colImage})
        Me.viewGallery.GridControl = Me.gridGallery
        Me.viewGallery.HiddenItems.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layoutViewField_colFileModifiedLocal, Me.layoutViewField_colHeight, Me.layoutViewField_colWidth, Me.layoutViewField_LayoutViewColumn3, Me.layoutViewField_LayoutViewColumn22, Me.layoutViewField_LayoutViewColumn27, Me.layoutViewField_LayoutViewColumn30, Me.layoutViewField_LayoutViewColumn33, Me.layoutViewField_LayoutViewColumn36, Me.layoutViewField_LayoutViewColumn39, Me.layoutViewField_LayoutViewColumn40, Me.layoutViewField_LayoutViewColumn43, Me.layoutViewField_LayoutViewColumn46, Me.layoutViewField_LayoutViewColumn47, Me.layoutViewField_LayoutViewColumn48, Me.layoutViewField_LayoutViewColumn49, Me.layoutViewField_LayoutViewColumn54, Me.layoutViewField_LayoutViewColumn55, Me.layoutViewField_LayoutViewColumn57, Me.layoutViewField_LayoutViewColumn68, Me.layoutViewField_LayoutViewColumn69, Me.layoutViewField_LayoutViewColumn72, Me.layoutViewField_LayoutViewColumn73, Me.layoutViewField_LayoutViewColumn74, Me.layoutViewField_LayoutViewColumn77, Me.layoutViewField_LayoutViewColumn80, Me.layoutViewField_LayoutViewColumn83, Me.layoutViewField_LayoutViewColumn86, Me.layoutViewField_LayoutViewColumn87, Me.layoutViewField_LayoutViewColumn88, Me.layoutViewField_LayoutViewColumn130, Me.layoutViewField_colPriority, Me.layoutViewField_colVersion, Me.Item5, Me.Item3, Me.Item13})
        Me.viewGallery.Name = "viewGallery"
        Me.viewGallery.OptionsBehavior.ScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Auto
        Me.viewGallery.OptionsMultiRecordMode.MultiRowScrollBarOrientation = DevExpress.XtraGrid.Views.Layout.ScrollBarOrientation.Vertical
        Me.viewGallery.OptionsSelection.MultiSelect = True
        Me.viewGallery.OptionsView.ViewMode = DevExpress.XtraGrid.Views.Layout.LayoutViewMode.MultiRow
        Me.viewGallery.TemplateCard = Me.LayoutViewCard2
        '
        'colFullPath
        '
        Me.colFullPath.Caption = "Path:"
        Me.colFullPath.FieldName = "Meta.FullPath"
        Me.colFullPath.LayoutViewField = Me.Item3
        Me.colFullPath.Name = "colFullPath"
        '
        'Item3
        '
        Me.Item3.EditorPreferredWidth = 20
        Me.Item3.Location = New System.Drawing.Point(0, 0)
        Me.Item3.Name = "Item3"
        Me.Item3.Size = New System.Drawing.Size(229, 159)
        Me.Item3.TextSize = New System.Drawing.Size(105, 13)
        Me.Item3.TextToControlDistance = 5
        '
        'colFileTitle
        '
        Me.colFileTitle.Caption = "Filename:"
        Me.colFileTitle.FieldName = "Meta.FileTitle"
        Me.colFileTitle.LayoutViewField = Me.Item10
        Me.colFileTitle.Name = "colFileTitle"
        '
        'Item10
        '
        Me.Item10.EditorPreferredWidth = 140
        Me.Item10.Location = New System.Drawing.Point(0, 0)
        Me.Item10.Name = "Item10"
        Me.Item10.Size = New System.Drawing.Size(229, 27)
        Me.Item10.TextSize = New System.Drawing.Size(73, 13)
        '
        'colCaptureDate
        '
        Me.colCaptureDate.Caption = "Capture Date:"
        Me.colCaptureDate.FieldName = "Meta.CaptureDate"
        Me.colCaptureDate.LayoutViewField = Me.Item7
        Me.colCaptureDate.Name = "colCaptureDate"
        '
        'Item7
        '
        Me.Item7.EditorPreferredWidth = 140
        Me.Item7.Location = New System.Drawing.Point(0, 27)
        Me.Item7.Name = "Item7"
        Me.Item7.Size = New System.Drawing.Size(229, 27)
        Me.Item7.TextSize = New System.Drawing.Size(73, 13)
        '
        'colHeight
        '
        Me.colHeight.Caption = "Height:"
        Me.colHeight.FieldName = "Height"
        Me.colHeight.LayoutViewField = Me.layoutViewField_colHeight
        Me.colHeight.Name = "colHeight"
        '
        'layoutViewField_colHeight
        '
        Me.layoutViewField_colHeight.EditorPreferredWidth = 18
        Me.layoutViewField_colHeight.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_colHeight.Name = "layoutViewField_colHeight"
        Me.layoutViewField_colHeight.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_colHeight.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_colHeight.TextToControlDistance = 5
        '
        'colWidth
        '
        Me.colWidth.Caption = "Width:"
        Me.colWidth.FieldName = "Width"
        Me.colWidth.LayoutViewField = Me.layoutViewField_colWidth
        Me.colWidth.Name = "colWidth"
        '
        'layoutViewField_colWidth
        '
        Me.layoutViewField_colWidth.EditorPreferredWidth = 18
        Me.layoutViewField_colWidth.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_colWidth.Name = "layoutViewField_colWidth"
        Me.layoutViewField_colWidth.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_colWidth.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_colWidth.TextToControlDistance = 5
        '
        'colFileLength
        '
        Me.colFileLength.Caption = "File Size:"
        Me.colFileLength.DisplayFormat.FormatString = "###,###,###,###"
        Me.colFileLength.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.colFileLength.FieldName = "Meta.FileLength"
        Me.colFileLength.LayoutViewField = Me.Item11
        Me.colFileLength.Name = "colFileLength"
        '
        'Item11
        '
        Me.Item11.EditorPreferredWidth = 140
        Me.Item11.Location = New System.Drawing.Point(0, 132)
        Me.Item11.Name = "Item11"
        Me.Item11.Size = New System.Drawing.Size(229, 27)
        Me.Item11.TextSize = New System.Drawing.Size(73, 13)
        '
        'LayoutViewColumn3
        '
        Me.LayoutViewColumn3.FieldName = "Meta.EXIF.EComp"
        Me.LayoutViewColumn3.LayoutViewField = Me.layoutViewField_LayoutViewColumn3
        Me.LayoutViewColumn3.Name = "LayoutViewColumn3"
        '
        'layoutViewField_LayoutViewColumn3
        '
        Me.layoutViewField_LayoutViewColumn3.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn3.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn3.Name = "layoutViewField_LayoutViewColumn3"
        Me.layoutViewField_LayoutViewColumn3.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn3.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn3.TextToControlDistance = 5
        '
        'LayoutViewColumn22
        '
        Me.LayoutViewColumn22.FieldName = "Meta.EXIF.ISO"
        Me.LayoutViewColumn22.LayoutViewField = Me.layoutViewField_LayoutViewColumn22
        Me.LayoutViewColumn22.Name = "LayoutViewColumn22"
        '
        'layoutViewField_LayoutViewColumn22
        '
        Me.layoutViewField_LayoutViewColumn22.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn22.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn22.Name = "layoutViewField_LayoutViewColumn22"
        Me.layoutViewField_LayoutViewColumn22.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn22.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn22.TextToControlDistance = 5
        '
        'LayoutViewColumn23
        '
        Me.LayoutViewColumn23.FieldName = "Meta.EXIF.NikonISO"
        Me.LayoutViewColumn23.LayoutViewField = Me.Item13
        Me.LayoutViewColumn23.Name = "LayoutViewColumn23"
        '
        'Item13
        '
        Me.Item13.EditorPreferredWidth = 20
        Me.Item13.Location = New System.Drawing.Point(0, 0)
        Me.Item13.Name = "Item13"
        Me.Item13.Size = New System.Drawing.Size(229, 159)
        Me.Item13.TextSize = New System.Drawing.Size(105, 13)
        Me.Item13.TextToControlDistance = 5
        '
        'LayoutViewColumn27
        '
        Me.LayoutViewColumn27.FieldName = "EXIF.FStop"
        Me.LayoutViewColumn27.LayoutViewField = Me.layoutViewField_LayoutViewColumn27
        Me.LayoutViewColumn27.Name = "LayoutViewColumn27"
        '
        'layoutViewField_LayoutViewColumn27
        '
        Me.layoutViewField_LayoutViewColumn27.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn27.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn27.Name = "layoutViewField_LayoutViewColumn27"
        Me.layoutViewField_LayoutViewColumn27.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn27.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn27.TextToControlDistance = 5
        '
        'LayoutViewColumn30
        '
        Me.LayoutViewColumn30.FieldName = "EXIF.ShutterSpeed"
        Me.LayoutViewColumn30.LayoutViewField = Me.layoutViewField_LayoutViewColumn30
        Me.LayoutViewColumn30.Name = "LayoutViewColumn30"
        '
        'layoutViewField_LayoutViewColumn30
        '
        Me.layoutViewField_LayoutViewColumn30.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn30.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn30.Name = "layoutViewField_LayoutViewColumn30"
        Me.layoutViewField_LayoutViewColumn30.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn30.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn30.TextToControlDistance = 5
        '
        'LayoutViewColumn33
        '
        Me.LayoutViewColumn33.FieldName = "EXIF.FocalLength"
        Me.LayoutViewColumn33.LayoutViewField = Me.layoutViewField_LayoutViewColumn33
        Me.LayoutViewColumn33.Name = "LayoutViewColumn33"
        '
        'layoutViewField_LayoutViewColumn33
        '
        Me.layoutViewField_LayoutViewColumn33.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn33.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn33.Name = "layoutViewField_LayoutViewColumn33"
        Me.layoutViewField_LayoutViewColumn33.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn33.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn33.TextToControlDistance = 5
        '
        'LayoutViewColumn36
        '
        Me.LayoutViewColumn36.FieldName = "EXIF.DPI"
        Me.LayoutViewColumn36.LayoutViewField = Me.layoutViewField_LayoutViewColumn36
        Me.LayoutViewColumn36.Name = "LayoutViewColumn36"
        '
        'layoutViewField_LayoutViewColumn36
        '
        Me.layoutViewField_LayoutViewColumn36.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn36.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn36.Name = "layoutViewField_LayoutViewColumn36"
        Me.layoutViewField_LayoutViewColumn36.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn36.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn36.TextToControlDistance = 5
        '
        'LayoutViewColumn39
        '
        Me.LayoutViewColumn39.FieldName = "EXIF.Flash"
        Me.LayoutViewColumn39.LayoutViewField = Me.layoutViewField_LayoutViewColumn39
        Me.LayoutViewColumn39.Name = "LayoutViewColumn39"
        '
        'layoutViewField_LayoutViewColumn39
        '
        Me.layoutViewField_LayoutViewColumn39.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn39.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn39.Name = "layoutViewField_LayoutViewColumn39"
        Me.layoutViewField_LayoutViewColumn39.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn39.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn39.TextToControlDistance = 5
        '
        'LayoutViewColumn40
        '
        Me.LayoutViewColumn40.FieldName = "EXIF.lFComp"
        Me.LayoutViewColumn40.LayoutViewField = Me.layoutViewField_LayoutViewColumn40
        Me.LayoutViewColumn40.Name = "LayoutViewColumn40"
        '
        'layoutViewField_LayoutViewColumn40
        '
        Me.layoutViewField_LayoutViewColumn40.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn40.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn40.Name = "layoutViewField_LayoutViewColumn40"
        Me.layoutViewField_LayoutViewColumn40.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn40.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn40.TextToControlDistance = 5
        '
        'LayoutViewColumn43
        '
        Me.LayoutViewColumn43.FieldName = "EXIF.MaxAperture"
        Me.LayoutViewColumn43.LayoutViewField = Me.layoutViewField_LayoutViewColumn43
        Me.LayoutViewColumn43.Name = "LayoutViewColumn43"
        '
        'layoutViewField_LayoutViewColumn43
        '
        Me.layoutViewField_LayoutViewColumn43.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn43.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn43.Name = "layoutViewField_LayoutViewColumn43"
        Me.layoutViewField_LayoutViewColumn43.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn43.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn43.TextToControlDistance = 5
        '
        'LayoutViewColumn46
        '
        Me.LayoutViewColumn46.FieldName = "EXIF.MeteringMode"
        Me.LayoutViewColumn46.LayoutViewField = Me.layoutViewField_LayoutViewColumn46
        Me.LayoutViewColumn46.Name = "LayoutViewColumn46"
        '
        'layoutViewField_LayoutViewColumn46
        '
        Me.layoutViewField_LayoutViewColumn46.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn46.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn46.Name = "layoutViewField_LayoutViewColumn46"
        Me.layoutViewField_LayoutViewColumn46.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn46.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn46.TextToControlDistance = 5
        '
        'LayoutViewColumn47
        '
        Me.LayoutViewColumn47.FieldName = "EXIF.WB"
        Me.LayoutViewColumn47.LayoutViewField = Me.layoutViewField_LayoutViewColumn47
        Me.LayoutViewColumn47.Name = "LayoutViewColumn47"
        '
        'layoutViewField_LayoutViewColumn47
        '
        Me.layoutViewField_LayoutViewColumn47.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn47.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn47.Name = "layoutViewField_LayoutViewColumn47"
        Me.layoutViewField_LayoutViewColumn47.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn47.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn47.TextToControlDistance = 5
        '
        'LayoutViewColumn48
        '
        Me.LayoutViewColumn48.FieldName = "EXIF.WBAdj"
        Me.LayoutViewColumn48.LayoutViewField = Me.layoutViewField_LayoutViewColumn48
        Me.LayoutViewColumn48.Name = "LayoutViewColumn48"
        '
        'layoutViewField_LayoutViewColumn48
        '
        Me.layoutViewField_LayoutViewColumn48.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn48.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn48.Name = "layoutViewField_LayoutViewColumn48"
        Me.layoutViewField_LayoutViewColumn48.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn48.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn48.TextToControlDistance = 5
        '
        'LayoutViewColumn49
        '
        Me.LayoutViewColumn49.FieldName = "EXIF.Quality"
        Me.LayoutViewColumn49.LayoutViewField = Me.layoutViewField_LayoutViewColumn49
        Me.LayoutViewColumn49.Name = "LayoutViewColumn49"
        '
        'layoutViewField_LayoutViewColumn49
        '
        Me.layoutViewField_LayoutViewColumn49.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn49.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn49.Name = "layoutViewField_LayoutViewColumn49"
        Me.layoutViewField_LayoutViewColumn49.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn49.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn49.TextToControlDistance = 5
        '
        'LayoutViewColumn54
        '
        Me.LayoutViewColumn54.FieldName = "EXIF.Make"
        Me.LayoutViewColumn54.LayoutViewField = Me.layoutViewField_LayoutViewColumn54
        Me.LayoutViewColumn54.Name = "LayoutViewColumn54"
        '
        'layoutViewField_LayoutViewColumn54
        '
        Me.layoutViewField_LayoutViewColumn54.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn54.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn54.Name = "layoutViewField_LayoutViewColumn54"
        Me.layoutViewField_LayoutViewColumn54.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn54.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn54.TextToControlDistance = 5
        '
        'LayoutViewColumn55
        '
        Me.LayoutViewColumn55.FieldName = "EXIF.Model"
        Me.LayoutViewColumn55.LayoutViewField = Me.layoutViewField_LayoutViewColumn55
        Me.LayoutViewColumn55.Name = "LayoutViewColumn55"
        '
        'layoutViewField_LayoutViewColumn55
        '
        Me.layoutViewField_LayoutViewColumn55.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn55.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn55.Name = "layoutViewField_LayoutViewColumn55"
        Me.layoutViewField_LayoutViewColumn55.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn55.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn55.TextToControlDistance = 5
        '
        'LayoutViewColumn57
        '
        Me.LayoutViewColumn57.FieldName = "EXIF.AFPos"
        Me.LayoutViewColumn57.LayoutViewField = Me.layoutViewField_LayoutViewColumn57
        Me.LayoutViewColumn57.Name = "LayoutViewColumn57"
        '
        'layoutViewField_LayoutViewColumn57
        '
        Me.layoutViewField_LayoutViewColumn57.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn57.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn57.Name = "layoutViewField_LayoutViewColumn57"
        Me.layoutViewField_LayoutViewColumn57.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn57.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn57.TextToControlDistance = 5
        '
        'LayoutViewColumn68
        '
        Me.LayoutViewColumn68.FieldName = "EXIF.Hue"
        Me.LayoutViewColumn68.LayoutViewField = Me.layoutViewField_LayoutViewColumn68
        Me.LayoutViewColumn68.Name = "LayoutViewColumn68"
        '
        'layoutViewField_LayoutViewColumn68
        '
        Me.layoutViewField_LayoutViewColumn68.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn68.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn68.Name = "layoutViewField_LayoutViewColumn68"
        Me.layoutViewField_LayoutViewColumn68.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn68.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn68.TextToControlDistance = 5
        '
        'LayoutViewColumn69
        '
        Me.LayoutViewColumn69.FieldName = "EXIF.ExposureDiff"
        Me.LayoutViewColumn69.LayoutViewField = Me.layoutViewField_LayoutViewColumn69
        Me.LayoutViewColumn69.Name = "LayoutViewColumn69"
        '
        'layoutViewField_LayoutViewColumn69
        '
        Me.layoutViewField_LayoutViewColumn69.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn69.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn69.Name = "layoutViewField_LayoutViewColumn69"
        Me.layoutViewField_LayoutViewColumn69.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn69.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn69.TextToControlDistance = 5
        '
        'LayoutViewColumn72
        '
        Me.LayoutViewColumn72.FieldName = "EXIF.SerialNumber"
        Me.LayoutViewColumn72.LayoutViewField = Me.layoutViewField_LayoutViewColumn72
        Me.LayoutViewColumn72.Name = "LayoutViewColumn72"
        '
        'layoutViewField_LayoutViewColumn72
        '
        Me.layoutViewField_LayoutViewColumn72.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn72.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn72.Name = "layoutViewField_LayoutViewColumn72"
        Me.layoutViewField_LayoutViewColumn72.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn72.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn72.TextToControlDistance = 5
        '
        'LayoutViewColumn73
        '
        Me.LayoutViewColumn73.FieldName = "EXIF.SerialNumberString"
        Me.LayoutViewColumn73.LayoutViewField = Me.layoutViewField_LayoutViewColumn73
        Me.LayoutViewColumn73.Name = "LayoutViewColumn73"
        '
        'layoutViewField_LayoutViewColumn73
        '
        Me.layoutViewField_LayoutViewColumn73.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn73.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn73.Name = "layoutViewField_LayoutViewColumn73"
        Me.layoutViewField_LayoutViewColumn73.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn73.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn73.TextToControlDistance = 5
        '
        'LayoutViewColumn74
        '
        Me.LayoutViewColumn74.FieldName = "EXIF.FocalMin"
        Me.LayoutViewColumn74.LayoutViewField = Me.layoutViewField_LayoutViewColumn74
        Me.LayoutViewColumn74.Name = "LayoutViewColumn74"
        '
        'layoutViewField_LayoutViewColumn74
        '
        Me.layoutViewField_LayoutViewColumn74.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn74.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn74.Name = "layoutViewField_LayoutViewColumn74"
        Me.layoutViewField_LayoutViewColumn74.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn74.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn74.TextToControlDistance = 5
        '
        'LayoutViewColumn77
        '
        Me.LayoutViewColumn77.FieldName = "EXIF.FocalMax"
        Me.LayoutViewColumn77.LayoutViewField = Me.layoutViewField_LayoutViewColumn77
        Me.LayoutViewColumn77.Name = "LayoutViewColumn77"
        '
        'layoutViewField_LayoutViewColumn77
        '
        Me.layoutViewField_LayoutViewColumn77.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn77.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn77.Name = "layoutViewField_LayoutViewColumn77"
        Me.layoutViewField_LayoutViewColumn77.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn77.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn77.TextToControlDistance = 5
        '
        'LayoutViewColumn80
        '
        Me.LayoutViewColumn80.FieldName = "EXIF.ApMaxWide"
        Me.LayoutViewColumn80.LayoutViewField = Me.layoutViewField_LayoutViewColumn80
        Me.LayoutViewColumn80.Name = "LayoutViewColumn80"
        '
        'layoutViewField_LayoutViewColumn80
        '
        Me.layoutViewField_LayoutViewColumn80.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn80.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn80.Name = "layoutViewField_LayoutViewColumn80"
        Me.layoutViewField_LayoutViewColumn80.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn80.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn80.TextToControlDistance = 5
        '
        'LayoutViewColumn83
        '
        Me.LayoutViewColumn83.FieldName = "EXIF.ApMaxLong"
        Me.LayoutViewColumn83.LayoutViewField = Me.layoutViewField_LayoutViewColumn83
        Me.LayoutViewColumn83.Name = "LayoutViewColumn83"
        '
        'layoutViewField_LayoutViewColumn83
        '
        Me.layoutViewField_LayoutViewColumn83.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn83.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn83.Name = "layoutViewField_LayoutViewColumn83"
        Me.layoutViewField_LayoutViewColumn83.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn83.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn83.TextToControlDistance = 5
        '
        'LayoutViewColumn86
        '
        Me.LayoutViewColumn86.FieldName = "EXIF.HiSpeedCrop"
        Me.LayoutViewColumn86.LayoutViewField = Me.layoutViewField_LayoutViewColumn86
        Me.LayoutViewColumn86.Name = "LayoutViewColumn86"
        '
        'layoutViewField_LayoutViewColumn86
        '
        Me.layoutViewField_LayoutViewColumn86.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn86.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn86.Name = "layoutViewField_LayoutViewColumn86"
        Me.layoutViewField_LayoutViewColumn86.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn86.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn86.TextToControlDistance = 5
        '
        'LayoutViewColumn87
        '
        Me.LayoutViewColumn87.FieldName = "EXIF.VRInfo"
        Me.LayoutViewColumn87.LayoutViewField = Me.layoutViewField_LayoutViewColumn87
        Me.LayoutViewColumn87.Name = "LayoutViewColumn87"
        '
        'layoutViewField_LayoutViewColumn87
        '
        Me.layoutViewField_LayoutViewColumn87.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn87.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn87.Name = "layoutViewField_LayoutViewColumn87"
        Me.layoutViewField_LayoutViewColumn87.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn87.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn87.TextToControlDistance = 5
        '
        'LayoutViewColumn88
        '
        Me.LayoutViewColumn88.FieldName = "EXIF.HighISONR"
        Me.LayoutViewColumn88.LayoutViewField = Me.layoutViewField_LayoutViewColumn88
        Me.LayoutViewColumn88.Name = "LayoutViewColumn88"
        '
        'layoutViewField_LayoutViewColumn88
        '
        Me.layoutViewField_LayoutViewColumn88.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn88.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn88.Name = "layoutViewField_LayoutViewColumn88"
        Me.layoutViewField_LayoutViewColumn88.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn88.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn88.TextToControlDistance = 5
        '
        'LayoutViewColumn130
        '
        Me.LayoutViewColumn130.FieldName = "IPTC.Caption"
        Me.LayoutViewColumn130.LayoutViewField = Me.layoutViewField_LayoutViewColumn130
        Me.LayoutViewColumn130.Name = "LayoutViewColumn130"
        '
        'layoutViewField_LayoutViewColumn130
        '
        Me.layoutViewField_LayoutViewColumn130.EditorPreferredWidth = 18
        Me.layoutViewField_LayoutViewColumn130.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn130.Name = "layoutViewField_LayoutViewColumn130"
        Me.layoutViewField_LayoutViewColumn130.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_LayoutViewColumn130.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_LayoutViewColumn130.TextToControlDistance = 5
        '
        'colPriority
        '
        Me.colPriority.FieldName = "Priority"
        Me.colPriority.LayoutViewField = Me.layoutViewField_colPriority
        Me.colPriority.Name = "colPriority"
        '
        'layoutViewField_colPriority
        '
        Me.layoutViewField_colPriority.EditorPreferredWidth = 18
        Me.layoutViewField_colPriority.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_colPriority.Name = "layoutViewField_colPriority"
        Me.layoutViewField_colPriority.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_colPriority.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_colPriority.TextToControlDistance = 5
        '
        'colFileModifiedLocal
        '
        Me.colFileModifiedLocal.FieldName = "FileModifiedLocal"
        Me.colFileModifiedLocal.LayoutViewField = Me.layoutViewField_colFileModifiedLocal
        Me.colFileModifiedLocal.Name = "colFileModifiedLocal"
        '
        'layoutViewField_colFileModifiedLocal
        '
        Me.layoutViewField_colFileModifiedLocal.EditorPreferredWidth = -3
        Me.layoutViewField_colFileModifiedLocal.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_colFileModifiedLocal.Name = "layoutViewField_colFileModifiedLocal"
        Me.layoutViewField_colFileModifiedLocal.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_colFileModifiedLocal.TextSize = New System.Drawing.Size(164, 13)
        Me.layoutViewField_colFileModifiedLocal.TextToControlDistance = 5
        '
        'colFileCreated
        '
        Me.colFileCreated.FieldName = "FileCreated"
        Me.colFileCreated.LayoutViewField = Me.Item5
        Me.colFileCreated.Name = "colFileCreated"
        '
        'Item5
        '
        Me.Item5.EditorPreferredWidth = 20
        Me.Item5.Location = New System.Drawing.Point(0, 0)
        Me.Item5.Name = "Item5"
        Me.Item5.Size = New System.Drawing.Size(229, 159)
        Me.Item5.TextSize = New System.Drawing.Size(105, 13)
        Me.Item5.TextToControlDistance = 5
        '
        'colRating
        '
        Me.colRating.Caption = "Rating:"
        Me.colRating.FieldName = "Meta.Rating"
        Me.colRating.LayoutViewField = Me.Item8
        Me.colRating.Name = "colRating"
        '
        'Item8
        '
        Me.Item8.EditorPreferredWidth = 140
        Me.Item8.Location = New System.Drawing.Point(0, 54)
        Me.Item8.Name = "Item8"
        Me.Item8.Size = New System.Drawing.Size(229, 27)
        Me.Item8.TextSize = New System.Drawing.Size(73, 13)
        '
        'colImage
        '
        Me.colImage.Caption = "Image"
        Me.colImage.ColumnEdit = Me.RepositoryItemPictureEdit1
        Me.colImage.FieldName = "colImage"
        Me.colImage.LayoutViewField = Me.Item9
        Me.colImage.Name = "colImage"
        Me.colImage.OptionsColumn.AllowEdit = False
        Me.colImage.UnboundType = DevExpress.Data.UnboundColumnType.Object
        '
        'RepositoryItemPictureEdit1
        '
        Me.RepositoryItemPictureEdit1.Name = "RepositoryItemPictureEdit1"
        Me.RepositoryItemPictureEdit1.ReadOnly = True
        Me.RepositoryItemPictureEdit1.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        '
        'Item9
        '
        Me.Item9.EditorPreferredWidth = 218
        Me.Item9.Location = New System.Drawing.Point(0, 81)
        Me.Item9.Name = "Item9"
        Me.Item9.Size = New System.Drawing.Size(229, 51)
        Me.Item9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.Item9.TextLocation = DevExpress.Utils.Locations.Top
        Me.Item9.TextSize = New System.Drawing.Size(73, 13)
        '
        'layoutViewField_colVersion
        '
        Me.layoutViewField_colVersion.EditorPreferredWidth = 18
        Me.layoutViewField_colVersion.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_colVersion.Name = "layoutViewField_colVersion"
        Me.layoutViewField_colVersion.Size = New System.Drawing.Size(229, 159)
        Me.layoutViewField_colVersion.TextSize = New System.Drawing.Size(127, 13)
        Me.layoutViewField_colVersion.TextToControlDistance = 5
        '
        'LayoutViewCard2
        '
        Me.LayoutViewCard2.CustomizationFormText = "layoutViewTemplateCard"
        Me.LayoutViewCard2.ExpandButtonLocation = DevExpress.Utils.GroupElementLocation.AfterText
        Me.LayoutViewCard2.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.Item7, Me.Item8, Me.Item9, Me.Item10, Me.Item11})
        Me.LayoutViewCard2.Name = "layoutViewTemplateCard"
        Me.LayoutViewCard2.Text = "TemplateCard"
        '
        'RepositoryItemImageEdit1
        '
        Me.RepositoryItemImageEdit1.AutoHeight = False
        Me.RepositoryItemImageEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemImageEdit1.Name = "RepositoryItemImageEdit1"
        '
        'viewImageGrid
        '
        Me.viewImageGrid.Appearance.CardCaption.BackColor = System.Drawing.Color.DarkGray
        Me.viewImageGrid.Appearance.CardCaption.BorderColor = System.Drawing.Color.DarkGray
        Me.viewImageGrid.Appearance.CardCaption.Options.UseBackColor = True
        Me.viewImageGrid.Appearance.CardCaption.Options.UseBorderColor = True
        Me.viewImageGrid.Appearance.EmptySpace.BackColor = System.Drawing.Color.DimGray
        Me.viewImageGrid.Appearance.EmptySpace.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.BackwardDiagonal
        Me.viewImageGrid.Appearance.EmptySpace.Options.UseBackColor = True
        Me.viewImageGrid.Appearance.FieldCaption.BackColor = System.Drawing.Color.White
        Me.viewImageGrid.Appearance.FieldCaption.Options.UseBackColor = True
        Me.viewImageGrid.Appearance.FieldValue.BackColor = System.Drawing.Color.White
        Me.viewImageGrid.Appearance.FieldValue.Options.UseBackColor = True
        Me.viewImageGrid.Appearance.FilterCloseButton.BackColor = System.Drawing.Color.Gray
        Me.viewImageGrid.Appearance.FilterCloseButton.BorderColor = System.Drawing.Color.Gray
        Me.viewImageGrid.Appearance.FilterCloseButton.Options.UseBackColor = True
        Me.viewImageGrid.Appearance.FilterCloseButton.Options.UseBorderColor = True
        Me.viewImageGrid.Appearance.FilterPanel.BackColor = System.Drawing.Color.Gray
        Me.viewImageGrid.Appearance.FilterPanel.ForeColor = System.Drawing.Color.Black
        Me.viewImageGrid.Appearance.FilterPanel.Options.UseBackColor = True
        Me.viewImageGrid.Appearance.FilterPanel.Options.UseForeColor = True
        Me.viewImageGrid.Appearance.FocusedCardCaption.BackColor = System.Drawing.Color.Black
        Me.viewImageGrid.Appearance.FocusedCardCaption.BorderColor = System.Drawing.Color.Black
        Me.viewImageGrid.Appearance.FocusedCardCaption.ForeColor = System.Drawing.Color.White
        Me.viewImageGrid.Appearance.FocusedCardCaption.Options.UseBackColor = True
        Me.viewImageGrid.Appearance.FocusedCardCaption.Options.UseBorderColor = True
        Me.viewImageGrid.Appearance.FocusedCardCaption.Options.UseForeColor = True
        Me.viewImageGrid.Appearance.HideSelectionCardCaption.BackColor = System.Drawing.Color.LightSlateGray
        Me.viewImageGrid.Appearance.HideSelectionCardCaption.BorderColor = System.Drawing.Color.LightSlateGray
        Me.viewImageGrid.Appearance.HideSelectionCardCaption.Options.UseBackColor = True
        Me.viewImageGrid.Appearance.HideSelectionCardCaption.Options.UseBorderColor = True
        Me.viewImageGrid.Appearance.SelectedCardCaption.BackColor = System.Drawing.Color.DimGray
        Me.viewImageGrid.Appearance.SelectedCardCaption.Options.UseBackColor = True
        Me.viewImageGrid.Appearance.SeparatorLine.BackColor = System.Drawing.Color.LightGray
        Me.viewImageGrid.Appearance.SeparatorLine.Options.UseBackColor = True
        Me.viewImageGrid.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn1, Me.colGridFileTitle, Me.colGridCaptureDate, Me.GridColumn4, Me.GridColumn5, Me.GridColumn6, Me.GridColumn7, Me.GridColumn8, Me.GridColumn9, Me.GridColumn10, Me.GridColumn11, Me.GridColumn12, Me.GridColumn13, Me.GridColumn14, Me.GridColumn15, Me.GridColumn16, Me.GridColumn17, Me.GridColumn18, Me.GridColumn19, Me.GridColumn20, Me.GridColumn21, Me.GridColumn22, Me.GridColumn23, Me.GridColumn24, Me.GridColumn25, Me.GridColumn26, Me.GridColumn27, Me.GridColumn28, Me.GridColumn29, Me.GridColumn30, Me.GridColumn31, Me.GridColumn32, Me.GridColumn33, Me.GridColumn34, Me.GridColumn35, Me.GridColumn36, Me.GridColumn37, Me.GridColumn38, Me.GridColumn39, Me.colGridImage})
        Me.viewImageGrid.DetailHeight = 500
        Me.viewImageGrid.FocusedCardTopFieldIndex = 0
        Me.viewImageGrid.GridControl = Me.gridGallery
        Me.viewImageGrid.Name = "viewImageGrid"
        Me.viewImageGrid.OptionsBehavior.FieldAutoHeight = True
        Me.viewImageGrid.OptionsSelection.MultiSelect = True
        Me.viewImageGrid.VertScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Auto
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "Path:"
        Me.GridColumn1.FieldName = "Meta.FullPath"
        Me.GridColumn1.Name = "GridColumn1"
        '
        'colGridFileTitle
        '
        Me.colGridFileTitle.Caption = "Filename:"
        Me.colGridFileTitle.FieldName = "Meta.FileTitle"
        Me.colGridFileTitle.Name = "colGridFileTitle"
        Me.colGridFileTitle.Visible = True
        Me.colGridFileTitle.VisibleIndex = 0
        '
        'colGridCaptureDate
        '
        Me.colGridCaptureDate.Caption = "Capture Date:"
        Me.colGridCaptureDate.FieldName = "Meta.CaptureDate"
        Me.colGridCaptureDate.Name = "colGridCaptureDate"
        Me.colGridCaptureDate.Visible = True
        Me.colGridCaptureDate.VisibleIndex = 1
        '
        'GridColumn4
        '
        Me.GridColumn4.Caption = "Height:"
        Me.GridColumn4.FieldName = "Height"
        Me.GridColumn4.Name = "GridColumn4"
        '
        'GridColumn5
        '
        Me.GridColumn5.Caption = "Width:"
        Me.GridColumn5.FieldName = "Width"
        Me.GridColumn5.Name = "GridColumn5"
        '
        'GridColumn6
        '
        Me.GridColumn6.Caption = "File Size:"
        Me.GridColumn6.DisplayFormat.FormatString = "###,###,###,###"
        Me.GridColumn6.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.GridColumn6.FieldName = "Meta.FileLength"
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.Visible = True
        Me.GridColumn6.VisibleIndex = 2
        '
        'GridColumn7
        '
        Me.GridColumn7.FieldName = "Meta.EXIF.EComp"
        Me.GridColumn7.Name = "GridColumn7"
        '
        'GridColumn8
        '
        Me.GridColumn8.FieldName = "Meta.EXIF.ISO"
        Me.GridColumn8.Name = "GridColumn8"
        '
        'GridColumn9
        '
        Me.GridColumn9.FieldName = "Meta.EXIF.NikonISO"
        Me.GridColumn9.Name = "GridColumn9"
        '
        'GridColumn10
        '
        Me.GridColumn10.FieldName = "EXIF.FStop"
        Me.GridColumn10.Name = "GridColumn10"
        '
        'GridColumn11
        '
        Me.GridColumn11.FieldName = "EXIF.ShutterSpeed"
        Me.GridColumn11.Name = "GridColumn11"
        '
        'GridColumn12
        '
        Me.GridColumn12.FieldName = "EXIF.FocalLength"
        Me.GridColumn12.Name = "GridColumn12"
        '
        'GridColumn13
        '
        Me.GridColumn13.FieldName = "EXIF.DPI"
        Me.GridColumn13.Name = "GridColumn13"
        '
        'GridColumn14
        '
        Me.GridColumn14.FieldName = "EXIF.Flash"
        Me.GridColumn14.Name = "GridColumn14"
        '
        'GridColumn15
        '
        Me.GridColumn15.FieldName = "EXIF.lFComp"
        Me.GridColumn15.Name = "GridColumn15"
        '
        'GridColumn16
        '
        Me.GridColumn16.FieldName = "EXIF.MaxAperture"
        Me.GridColumn16.Name = "GridColumn16"
        '
        'GridColumn17
        '
        Me.GridColumn17.FieldName = "EXIF.MeteringMode"
        Me.GridColumn17.Name = "GridColumn17"
        '
        'GridColumn18
        '
        Me.GridColumn18.FieldName = "EXIF.WB"
        Me.GridColumn18.Name = "GridColumn18"
        '
        'GridColumn19
        '
        Me.GridColumn19.FieldName = "EXIF.WBAdj"
        Me.GridColumn19.Name = "GridColumn19"
        '
        'GridColumn20
        '
        Me.GridColumn20.FieldName = "EXIF.Quality"
        Me.GridColumn20.Name = "GridColumn20"
        '
        'GridColumn21
        '
        Me.GridColumn21.FieldName = "EXIF.Make"
        Me.GridColumn21.Name = "GridColumn21"
        '
        'GridColumn22
        '
        Me.GridColumn22.FieldName = "EXIF.Model"
        Me.GridColumn22.Name = "GridColumn22"
        '
        'GridColumn23
        '
        Me.GridColumn23.FieldName = "EXIF.AFPos"
        Me.GridColumn23.Name = "GridColumn23"
        '
        'GridColumn24
        '
        Me.GridColumn24.FieldName = "EXIF.Hue"
        Me.GridColumn24.Name = "GridColumn24"
        '
        'GridColumn25
        '
        Me.GridColumn25.FieldName = "EXIF.ExposureDiff"
        Me.GridColumn25.Name = "GridColumn25"
        '
        'GridColumn26
        '
        Me.GridColumn26.FieldName = "EXIF.SerialNumber"
        Me.GridColumn26.Name = "GridColumn26"
        '
        'GridColumn27
        '
        Me.GridColumn27.FieldName = "EXIF.SerialNumberString"
        Me.GridColumn27.Name = "GridColumn27"
        '
        'GridColumn28
        '
        Me.GridColumn28.FieldName = "EXIF.FocalMin"
        Me.GridColumn28.Name = "GridColumn28"
        '
        'GridColumn29
        '
        Me.GridColumn29.FieldName = "EXIF.FocalMax"
        Me.GridColumn29.Name = "GridColumn29"
        '
        'GridColumn30
        '
        Me.GridColumn30.FieldName = "EXIF.ApMaxWide"
        Me.GridColumn30.Name = "GridColumn30"
        '
        'GridColumn31
        '
        Me.GridColumn31.FieldName = "EXIF.ApMaxLong"
        Me.GridColumn31.Name = "GridColumn31"
        '
        'GridColumn32
        '
        Me.GridColumn32.FieldName = "EXIF.HiSpeedCrop"
        Me.GridColumn32.Name = "GridColumn32"
        '
        'GridColumn33
        '
        Me.GridColumn33.FieldName = "EXIF.VRInfo"
        Me.GridColumn33.Name = "GridColumn33"
        '
        'GridColumn34
        '
        Me.GridColumn34.FieldName = "EXIF.HighISONR"
        Me.GridColumn34.Name = "GridColumn34"
        '
        'GridColumn35
        '
        Me.GridColumn35.FieldName = "IPTC.Caption"
        Me.GridColumn35.Name = "GridColumn35"
        '
        'GridColumn36
        '
        Me.GridColumn36.FieldName = "Priority"
        Me.GridColumn36.Name = "GridColumn36"
        '
        'GridColumn37
        '
        Me.GridColumn37.FieldName = "FileModifiedLocal"
        Me.GridColumn37.Name = "GridColumn37"
        '
        'GridColumn38
        '
        Me.GridColumn38.FieldName = "FileCreated"
        Me.GridColumn38.Name = "GridColumn38"
        '
        'GridColumn39
        '
        Me.GridColumn39.Caption = "Rating:"
        Me.GridColumn39.FieldName = "Meta.Rating"
        Me.GridColumn39.Name = "GridColumn39"
        Me.GridColumn39.Visible = True
        Me.GridColumn39.VisibleIndex = 3
        '
        'colGridImage
        '
        Me.colGridImage.Caption = "Image"
        Me.colGridImage.ColumnEdit = Me.RepositoryItemPictureEdit1
        Me.colGridImage.FieldName = "colImage"
        Me.colGridImage.Name = "colGridImage"
        Me.colGridImage.OptionsColumn.AllowEdit = False
        Me.colGridImage.UnboundType = DevExpress.Data.UnboundColumnType.Object
        Me.colGridImage.Visible = True
        Me.colGridImage.VisibleIndex = 4
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(569, 44)
        Me.btnCancel.MaximumSize = New System.Drawing.Size(150, 0)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(150, 28)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnApplySort
        '
        Me.btnApplySort.Location = New System.Drawing.Point(569, 12)
        Me.btnApplySort.MaximumSize = New System.Drawing.Size(150, 0)
        Me.btnApplySort.Name = "btnApplySort"
        Me.btnApplySort.Size = New System.Drawing.Size(150, 28)
        Me.btnApplySort.TabIndex = 5
        Me.btnApplySort.Text = "Apply Arrangement"
        Me.btnApplySort.UseVisualStyleBackColor = True
        '
        'LightTableView
        '
        Me.LightTableView.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.LightTableView.Location = New System.Drawing.Point(281, 28)
        Me.LightTableView.Name = "LightTableView"
        Me.LightTableView.Size = New System.Drawing.Size(284, 78)
        Me.LightTableView.TabIndex = 4
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "Root"
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutThumbnailGallery, Me.EmptySpaceItem1, Me.LayoutControlItem2, Me.LayoutControlItem3, Me.layoutImageGallery, Me.layoutGallery, Me.layoutZoomSlider})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(731, 442)
        Me.LayoutControlGroup1.Text = "Root"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutThumbnailGallery
        '
        Me.LayoutThumbnailGallery.Control = Me.LightTableView
        Me.LayoutThumbnailGallery.CustomizationFormText = "Image View"
        Me.LayoutThumbnailGallery.Location = New System.Drawing.Point(269, 0)
        Me.LayoutThumbnailGallery.Name = "LayoutThumbnailGallery"
        Me.LayoutThumbnailGallery.Size = New System.Drawing.Size(288, 98)
        Me.LayoutThumbnailGallery.Text = "Image View"
        Me.LayoutThumbnailGallery.TextLocation = DevExpress.Utils.Locations.Top
        Me.LayoutThumbnailGallery.TextSize = New System.Drawing.Size(55, 13)
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(557, 64)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(154, 358)
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.AllowHide = False
        Me.LayoutControlItem2.Control = Me.btnApplySort
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(557, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(154, 32)
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.btnCancel
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(557, 32)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(154, 32)
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'layoutImageGallery
        '
        Me.layoutImageGallery.Control = Me.gridGallery
        Me.layoutImageGallery.CustomizationFormText = "Gallery"
        Me.layoutImageGallery.Location = New System.Drawing.Point(0, 0)
        Me.layoutImageGallery.Name = "layoutImageGallery"
        Me.layoutImageGallery.Size = New System.Drawing.Size(269, 422)
        Me.layoutImageGallery.Text = "Gallery"
        Me.layoutImageGallery.TextLocation = DevExpress.Utils.Locations.Top
        Me.layoutImageGallery.TextSize = New System.Drawing.Size(55, 13)
        '
        'layoutGallery
        '
        Me.layoutGallery.Control = Me.galImages
        Me.layoutGallery.CustomizationFormText = "layoutGallery"
        Me.layoutGallery.Location = New System.Drawing.Point(269, 120)
        Me.layoutGallery.MinSize = New System.Drawing.Size(67, 36)
        Me.layoutGallery.Name = "layoutGallery"
        Me.layoutGallery.Size = New System.Drawing.Size(288, 302)
        Me.layoutGallery.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.SupportHorzAlignment
        Me.layoutGallery.Text = "layoutGallery"
        Me.layoutGallery.TextLocation = DevExpress.Utils.Locations.Top
        Me.layoutGallery.TextSize = New System.Drawing.Size(0, 0)
        Me.layoutGallery.TextToControlDistance = 0
        Me.layoutGallery.TextVisible = False
        '
        'layoutZoomSlider
        '
        Me.layoutZoomSlider.Control = Me.zoomSlider
        Me.layoutZoomSlider.CustomizationFormText = "Zoom:"
        Me.layoutZoomSlider.Location = New System.Drawing.Point(269, 98)
        Me.layoutZoomSlider.Name = "layoutZoomSlider"
        Me.layoutZoomSlider.Size = New System.Drawing.Size(288, 22)
        Me.layoutZoomSlider.Text = "Zoom:"
        Me.layoutZoomSlider.TextSize = New System.Drawing.Size(55, 13)
        '
        'frmImageSorter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(731, 442)
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "frmImageSorter"
        Me.Text = "Image Sorter -- Drag Images to Re-Arrange"
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.zoomSlider.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.zoomSlider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.galImages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.galImages.ResumeLayout(False)
        CType(Me.gridGallery, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.collectionDesignTimeImages, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.viewGallery, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Item3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Item10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Item7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_colHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_colWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Item11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Item13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn36, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn39, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn40, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn43, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn46, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn47, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn48, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn49, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn54, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn55, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn57, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn68, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn69, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn72, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn73, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn74, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn77, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn80, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn83, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn86, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn87, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn88, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn130, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_colPriority, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_colFileModifiedLocal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Item5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Item8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemPictureEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Item9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_colVersion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutViewCard2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemImageEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.viewImageGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutThumbnailGallery, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutImageGallery, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutGallery, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutZoomSlider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
