' Declares the image-sorting window's controls and working fields, and manages their creation and
' release. The form is built on the DevExpress XtraForm. It holds a thumbnail view, a grid shown
' through a card-style LayoutView, a zoom track bar and two buttons, with a LayoutControl that
' sizes and positions items through its groups and items. Field initializers create the image list
' and the cache before the constructor calls InitializeComponent, so both exist from the start.
' The sorted collection stays Nothing until something assigns it. Dispose releases the component
' container before handing off to the base form.
Imports DevExpress.XtraEditors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmImageSorter
    Inherits DevExpress.XtraEditors.XtraForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Every control here is declared WithEvents so that methods can attach to it with Handles
    ''' clauses. Assigning a new object to one of these fields moves those handlers to the new
    ''' object and detaches them from the old one.
    ''' </summary>
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    ''' <summary>
    ''' LightTableView is typed as ctlThumbView rather than a library control, so its behaviour
    ''' comes from that class and not from DevExpress.
    ''' </summary>
    Friend WithEvents LightTableView As ctlThumbView
    Friend WithEvents LayoutThumbnailGallery As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnApplySort As System.Windows.Forms.Button
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents gridGallery As DevExpress.XtraGrid.GridControl
    Friend WithEvents layoutImageGallery As DevExpress.XtraLayout.LayoutControlItem
    ''' <summary>
    ''' An XPCollection is an XPO collection that can act as a data source for a bound control such
    ''' as a grid.
    ''' </summary>
    Friend WithEvents collectionDesignTimeImages As DevExpress.Xpo.XPCollection
    ''' <summary>
    ''' A LayoutView draws each record as a card instead of a row. Each LayoutViewColumn below is
    ''' one field of the record, and each LayoutViewField is the cell in the card template that
    ''' places one column on the card.
    ''' </summary>
    Friend WithEvents viewGallery As DevExpress.XtraGrid.Views.Layout.LayoutView
    Friend WithEvents colFullPath As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents colFileTitle As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents colCaptureDate As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents colHeight As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents colWidth As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents colFileLength As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn3 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn22 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn23 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn27 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn30 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn33 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn36 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn39 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn40 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn43 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn46 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn47 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn48 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn49 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn54 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn55 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn57 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn68 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn69 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn72 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn73 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn74 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn77 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn80 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn83 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn86 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn87 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn88 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents LayoutViewColumn130 As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents colPriority As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents colFileModifiedLocal As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents colFileCreated As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents colRating As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents colImage As DevExpress.XtraGrid.Columns.LayoutViewColumn
    ''' <summary>
    ''' Repository items hold editor settings that columns reference rather than own. One item can
    ''' therefore serve several columns, and a change to its properties affects every column that
    ''' uses it.
    ''' </summary>
    Friend WithEvents RepositoryItemImageEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemImageEdit
    Friend WithEvents RepositoryItemPictureEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    Friend WithEvents Item3 As DevExpress.XtraGrid.Views.Layout.LayoutViewField
    Friend WithEvents Item10 As DevExpress.XtraGrid.Views.Layout.LayoutViewField
    Friend WithEvents Item7 As DevExpress.XtraGrid.Views.Layout.LayoutViewField
    Friend WithEvents layoutViewField_colHeight As DevExpress.XtraGrid.Views.Layout.LayoutViewField
    Friend WithEvents layoutViewField_colWidth As DevExpress.XtraGrid.Views.Layout.LayoutViewField
    Friend WithEvents Item11 As DevExpress.XtraGrid.Views.Layout.LayoutViewField
    Friend WithEvents layoutViewField_LayoutViewColumn3 As DevExpress.XtraGrid.Views.Layout.LayoutViewField
    Friend WithEvents layoutViewField_LayoutViewColumn22 As DevExpress.XtraGrid.Views.Layout.LayoutViewField
    Friend WithEvents Item13 As DevExpress.XtraGrid.Views.Layout.LayoutViewField
    Friend WithEvents layoutViewField_LayoutViewColumn27 As DevExpress.XtraGrid.Views.Layout.LayoutViewField
    Friend WithEvents layoutViewField_LayoutViewColumn30 As DevExpress.XtraGrid.Views.Layout.LayoutViewField
    Friend WithEvents layoutViewField_LayoutViewColumn33 As DevExpress.XtraGrid.Views.Layout.LayoutViewField
    Friend WithEvents layoutViewField_LayoutViewColumn36 As DevExpress.XtraGrid.Views.Layout.LayoutViewField
    Friend WithEvents layoutViewField_LayoutViewColumn39 As DevExpress.XtraGrid.Views.Layout.LayoutViewField
    Friend WithEvents layoutViewField_LayoutViewColumn40 As DevExpress.XtraGrid.Views.Layout.LayoutViewField
    Friend WithEvents GalleryControlGallery1 As DevExpress.XtraBars.Ribbon.Gallery.GalleryControlGallery
    ''' <summary>
    ''' A ZoomTrackBarControl is a track bar whose value is picked by sliding.
    ''' </summary>
    Friend WithEvents zoomSlider As DevExpress.XtraEditors.ZoomTrackBarControl
    Friend WithEvents layoutZoomSlider As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents GalleryControlGallery2 As DevExpress.XtraBars.Ribbon.Gallery.GalleryControlGallery

    ''' <summary>
    ''' This list starts empty rather than Nothing, so callers can add to it or enumerate it
    ''' straight after construction without a null check.
    ''' </summary>
    Friend DummyImages As New List(Of clImage)
    ''' <summary>
    ''' This field has no New, so it is Nothing until assigned. Any code reading it must assign it
    ''' first or check for Nothing. A SortedList keeps its entries ordered by key and rejects a
    ''' duplicate key passed to Add.
    ''' </summary>
    Private mvar_ImageCollection As SortedList

#Region "Images Gallery"
    '=======================================================================================================
    '
    '               This Section Contains Details for the Image Gallery
    '
    '           Friend Declartions
    '           Public Functions
    '           Private Functions
    '           Form Events
    '           Control Events
    '           Command Button Events
    '
    '=======================================================================================================
    Dim ourImages As clImgView
    ''' <summary>
    ''' Width and height both start at 250, so cells are square until one of them is changed.
    ''' </summary>
    Private mvar_CellWidth As Integer = 250
    Private mvar_CellHeight As Integer = 250
    ''' <summary>
    ''' This Hashtable is created with the form, so it is never Nothing. It is untyped, so keys and
    ''' values are Object and reads need a cast. A lookup of a missing key returns Nothing rather
    ''' than throwing.
    ''' </summary>
    Private mvar_ImageCache As New Hashtable()
#End Region

    ''' <summary>
    ''' The field initializers above run before this body. The list and the cache already exist when
    ''' InitializeComponent runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only on an explicit Dispose, where disposing is True, and only
        ' if it was created. On the finalizer path, other managed objects may already be finalized
        ' and must not be touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths and after the container, so the XtraForm still releases
        ' its own resources even when there is no container.
        MyBase.Dispose(disposing)
    End Sub

End Class
