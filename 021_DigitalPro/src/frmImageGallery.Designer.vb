Imports System

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImageGallery
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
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
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.zoomSlider = New DevExpress.XtraEditors.ZoomTrackBarControl()
        Me.galImages = New DevExpress.XtraBars.Ribbon.GalleryControl()
        Me.GalleryControlClient1 = New DevExpress.XtraBars.Ribbon.GalleryControlClient()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.layoutGallery = New DevExpress.XtraLayout.LayoutControlItem()
        Me.layoutZoomSlider = New DevExpress.XtraLayout.LayoutControlItem()
        Me.collectionDesignTimeImages = New DevExpress.Xpo.XPCollection()
        Me.GalleryControlGallery1 = New DevExpress.XtraBars.Ribbon.Gallery.GalleryControlGallery()
        Me.GalleryControlGallery2 = New DevExpress.XtraBars.Ribbon.Gallery.GalleryControlGallery()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.zoomSlider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.zoomSlider.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.galImages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.galImages.SuspendLayout()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutGallery, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutZoomSlider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.collectionDesignTimeImages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.zoomSlider)
        Me.LayoutControl1.Controls.Add(Me.galImages)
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
        Me.zoomSlider.Location = New System.Drawing.Point(46, 12)
        Me.zoomSlider.Name = "zoomSlider"
        Me.zoomSlider.Properties.LargeChange = 50
        Me.zoomSlider.Properties.Maximum = 600
        Me.zoomSlider.Properties.Minimum = 100
        Me.zoomSlider.Properties.ScrollThumbStyle = DevExpress.XtraEditors.Repository.ScrollThumbStyle.ArrowDownRight
        Me.zoomSlider.Properties.SmallChange = 10
        Me.zoomSlider.Size = New System.Drawing.Size(673, 23)
        Me.zoomSlider.StyleController = Me.LayoutControl1
        Me.zoomSlider.TabIndex = 9
        Me.zoomSlider.Value = 200
        '
        'galImages
        '
        Me.galImages.Controls.Add(Me.GalleryControlClient1)
        Me.galImages.DesignGalleryGroupIndex = 0
        Me.galImages.DesignGalleryItemIndex = 0
        Me.galImages.Location = New System.Drawing.Point(12, 34)
        Me.galImages.Name = "galImages"
        Me.galImages.Size = New System.Drawing.Size(707, 396)
        Me.galImages.StyleController = Me.LayoutControl1
        Me.galImages.TabIndex = 8
        Me.galImages.Text = "Image Previewer"
        '
        'GalleryControlClient1
        '
        Me.GalleryControlClient1.GalleryControl = Me.galImages
        Me.GalleryControlClient1.Location = New System.Drawing.Point(2, 2)
        Me.GalleryControlClient1.Size = New System.Drawing.Size(686, 392)
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "Root"
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layoutGallery, Me.layoutZoomSlider})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(731, 442)
        Me.LayoutControlGroup1.Text = "Root"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'layoutGallery
        '
        Me.layoutGallery.Control = Me.galImages
        Me.layoutGallery.CustomizationFormText = "layoutGallery"
        Me.layoutGallery.Location = New System.Drawing.Point(0, 22)
        Me.layoutGallery.MinSize = New System.Drawing.Size(67, 36)
        Me.layoutGallery.Name = "layoutGallery"
        Me.layoutGallery.Size = New System.Drawing.Size(711, 400)
        Me.layoutGallery.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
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
        Me.layoutZoomSlider.Location = New System.Drawing.Point(0, 0)
        Me.layoutZoomSlider.Name = "layoutZoomSlider"
        Me.layoutZoomSlider.Size = New System.Drawing.Size(711, 22)
        Me.layoutZoomSlider.Text = "Zoom:"
        Me.layoutZoomSlider.TextSize = New System.Drawing.Size(30, 13)
        '
        'collectionDesignTimeImages
        '
        Me.collectionDesignTimeImages.ObjectType = GetType(DigitalPro.imageDB.ImageMetaData)
        '
        'frmImageGallery
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(731, 442)
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "frmImageGallery"
        Me.Text = "Image Sorter -- Drag Images to Re-Arrange"
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.zoomSlider.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.zoomSlider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.galImages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.galImages.ResumeLayout(False)
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutGallery, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutZoomSlider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.collectionDesignTimeImages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents collectionDesignTimeImages As DevExpress.Xpo.XPCollection
    Friend WithEvents galImages As DevExpress.XtraBars.Ribbon.GalleryControl
    Friend WithEvents GalleryControlClient1 As DevExpress.XtraBars.Ribbon.GalleryControlClient
    Friend WithEvents layoutGallery As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents GalleryControlGallery1 As DevExpress.XtraBars.Ribbon.Gallery.GalleryControlGallery
    Friend WithEvents zoomSlider As DevExpress.XtraEditors.ZoomTrackBarControl
    Friend WithEvents layoutZoomSlider As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents GalleryControlGallery2 As DevExpress.XtraBars.Ribbon.Gallery.GalleryControlGallery
End Class
