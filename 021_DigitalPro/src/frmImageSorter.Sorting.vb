' Shows a set of catalogued images for viewing or reordering, in one of three layouts picked by
' the style passed to Init. The database style fills a ribbon gallery with one thumbnail item per
' image, and the zoom slider resizes those items. The stack-view and default styles load each
' image, or its cached preview, into the LightTableView thumbnail strip, and in the default style
' the Apply button rebuilds a collection in the strip's current order and sends it to the main
' form. The grid views fill their image column on demand from a bitmap cache keyed by full path,
' through mvar_ImageCollection, which Init sets. Closing the form saves the grid layout and the
' window position that Init restored.
Imports DigitalPro
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports DevExpress.XtraBars.Ribbon
Imports Atalasoft.Imaging.Drawing
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.ImageProcessing.Color
Imports DevExpress.Utils
Imports DevExpress.XtraBars.Ribbon.ViewInfo

Namespace Global.DigitalPro
Partial Public Class frmImageSorter
    Inherits DevExpress.XtraEditors.XtraForm



#Region "Containment and Layout Code"
    ''' <summary>
    ''' Every layout item starts hidden and each style turns on only what it uses. bOK is set only
    ''' by the stack-view and default styles, and it controls whether the light-table thumbnails are
    ''' loaded after the Select.
    ''' </summary>
    Public Sub Init(ByVal ImageCollection As SortedList, ByVal useStyle As SorterStyle)
        FormState.LoadWindowPosition(Me, False)
        layoutGallery.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        layoutZoomSlider.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Dim bOK As Boolean = False
        Try
            Select Case useStyle
                Case SorterStyle.SORTER_USES_DATABASE
                    If True Then
                        AddHandler galImages.Gallery.CustomDrawItemImage, AddressOf DrawImage
                        layoutGallery.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        layoutZoomSlider.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        Me.Text = "Image Viewer for ..."
                        layoutImageGallery.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        LayoutThumbnailGallery.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        With Me.galImages.Gallery
                            .ItemImageLayout = DevExpress.Utils.Drawing.ImageLayoutMode.ZoomInside
                            .ImageSize = New Size(200, 200)
                            ' Hover images are twice the item size, so 200x200 items grow to
                            ' 400x400 under the mouse.
                            .HoverImageSize = New Size(.ImageSize.Width * 2, .ImageSize.Height * 2)
                            .ShowItemText = True
                            .AllowHoverImages = True
                            .FixedHoverImageSize = False
                            .UseOptimizedScrolling = True
                            .AllowMarqueeSelection = True
                            .AutoFitColumns = True
                            ' Several items can be checked at once, but only within one group.
                            .ItemCheckMode = DevExpress.XtraBars.Ribbon.Gallery.ItemCheckMode.MultipleInGroup
                            .ScrollMode = DevExpress.XtraBars.Ribbon.Gallery.GalleryScrollMode.Smooth
                            .ShowScrollBar = DevExpress.XtraBars.Ribbon.Gallery.ShowScrollBar.Auto
                            .AllowFilter = True

                        End With
                        '====================================
                        Dim gpGalGroup As New GalleryItemGroup
                        ' All images go into this single group, in the collection's sorted order.
                        gpGalGroup.Caption = "Selected Images"
                        Dim galgroup As GalleryItemGroup = gpGalGroup
                        galImages.Gallery.Groups.Add(galgroup)
                        '
                        For Each clImg As clImage In ImageCollection.Values
                            Try

                                ' The gallery item is built from ToBitmap inside the Using block,
                                ' before the workspace is disposed.
                                Using xImage As New dpWorkspace
                                    Dim LoadedRes As Boolean = False
                                    If True Then
                                        Dim bHi As Boolean = False
                                        Dim ldInfo As New dpImaging.DisplayInfo
                                        ldInfo.outputType = "Monitor"
                                        LoadedRes = clImg.LoadBestThumbnail(xImage, bHi, ldInfo, False, False, dpImaging.imageType.dp_image_thumb_any, False)
                                    Else
                                        LoadedRes = xImage.LoadThumbnail(clImg)
                                    End If
                                    ' An image whose thumbnail fails to load still gets an item
                                    ' with no picture, so every image in the collection appears in
                                    ' the gallery.
                                    If LoadedRes = True Then
                                        Dim gitem As New dpGalleryItem(xImage.Image.ToBitmap, clImg.sTitle, clImg.Meta.EXIF.Model)
                                        gitem.ourImage = clImg
                                        galgroup.Items.Add(gitem)
                                    Else
                                        Dim item As New dpGalleryItem(Nothing, clImg.sTitle, clImg.Meta.EXIF.Model)
                                        item.ourImage = clImg
                                        galgroup.Items.Add(item)
                                    End If
                                End Using
                            Catch ex As Exception
                                ' Errors are caught per image, so one bad file does not stop the
                                ' others from being added.
                                dpEx(ex, "Failed to display thumbnail for: " & clImg.sFullPath, False)
                            End Try
                        Next
                    Else
                        Me.btnApplySort.Text = "..."
                        Me.btnApplySort.Enabled = False
                        Me.btnApplySort.Visible = False
                        Me.Text = "Image Previewer..."
                        Me.Tag = "Stack"
                        layoutImageGallery.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        LayoutThumbnailGallery.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        Me.gridGallery.Dock = DockStyle.Fill
                        ' The grid's unbound-column handlers look up row images through this
                        ' field, so it must be set before the data source is bound.
                        mvar_ImageCollection = ImageCollection
                        gridGallery.MainView = viewGallery
                        ' The saved layout is restored before the data source is set.
                        LoadDefaultLayout()
                        gridGallery.DataSource = ImageCollection.Values
                        ourImages = New clImgView
                    End If
                ' Stack view is for viewing only: the Apply button is hidden, and the thumbnails
                ' are added below because bOK is set.
                Case SorterStyle.SORTER_USES_STACKVIEW
                    Me.LightTableView.Visible = True
                    Me.LightTableView.Dock = DockStyle.Fill
                    Me.Text = "Viewing Image Stack"
                    Me.Tag = "Stack"
                    '
                    Me.btnApplySort.Text = "..."
                    btnApplySort.Enabled = False
                    btnApplySort.Visible = False
                    Me.LayoutThumbnailGallery.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                    Me.layoutImageGallery.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                    With LightTableView.ImageThumbView
                        ' get rid of drag and drop
                        .DragDropMode = Atalasoft.Imaging.WinControls.DragDropMode.NoDrag
                        .AutoDragDrop = True
                        .Asynchronous = True
                        .EnableMouseWheel = True
                        ' Thumbnails load in the background on up to three worker threads.
                        .MaxWorkerThreads = 3
                    End With

                    bOK = True

                Case Else
                    ' dont use stack
                    ' Apply Arrangement finds each thumbnail's image here.
                    mvar_ImageCollection = ImageCollection
                    Me.LightTableView.Visible = True
                    Me.LightTableView.Dock = DockStyle.Fill
                    btnApplySort.Visible = True
                    btnApplySort.Enabled = True
                    Me.LayoutThumbnailGallery.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                    Me.layoutImageGallery.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

                    With LightTableView.ImageThumbView
                        ' get rid of drag and drop
                        .DragDropMode = Atalasoft.Imaging.WinControls.DragDropMode.NoDrag
                        .AutoDragDrop = True
                        .Asynchronous = True
                        .EnableMouseWheel = True
                        .MaxWorkerThreads = 3
                    End With

                    bOK = True

            End Select

            Try
                ' The thumbnail loop runs only for the two light-table styles. The database style
                ' leaves bOK False.
                If bOK = True Then
                    Cursor.Current = Cursors.WaitCursor
                    ' instead of bringing up the full Sized image of the raw... c'mon
                    ' we'll load the preview if we can find the Cache!
                    For Each clImg As clImage In ImageCollection.Values
                        ' Use the cache if we have it.
                        Dim strImg As String
                        ' A thumbnail is made from the cached preview when its file exists.
                        ' Otherwise it is made from the original file. btnApplySort_Click reverses
                        ' this mapping.
                        If System.IO.File.Exists(dpImaging.PreviewPath(clImg.sFullPath)) Then
                            strImg = dpImaging.PreviewPath(clImg.sFullPath)
                        Else
                            strImg = clImg.sFullPath
                        End If

                        ' The caption is the file name and the capture date on two lines, for
                        ' example the file name on the first line and its CaptureDate text on the
                        ' second.
                        Dim strTitle As String = String.Format("{0}{1}", System.IO.Path.GetFileName(clImg.sFullPath), vbCrLf & clImg.Meta.CaptureDate.ToString)
                        LightTableView.ImageThumbView.Items.Add(strImg, 0, strTitle)
                    Next
                End If
            Catch ex As Exception
                dpEx(ex, "Failed to initialize Image Sorter", False)
            Finally
                ' The cursor is reset even when adding thumbnails fails partway.
                Cursor.Current = Cursors.Default
            End Try
        Catch ex As Exception
            dpEx(ex, "Failed to initialize Grid", False)
        End Try
    End Sub
    Private Sub LoadDefaultLayout()
        ' Nothing comes back when no layout file exists, so the grid then keeps its designer
        ' layout.
        If DefaultLayoutFile() IsNot Nothing Then gridGallery.MainView.RestoreLayoutFromXml(DefaultLayoutFile)
    End Sub
    Private Sub SaveDefaultLayout()
        ' Nothing is saved unless the layout file already exists, so this never creates a new
        ' Layouts\Image_Browser.xml.
        If DefaultLayoutFile() IsNot Nothing Then gridGallery.MainView.SaveLayoutToXml(DefaultLayoutFile)
    End Sub
    ''' <summary>
    ''' Returns the full path of Image_Browser.xml in the working directory's Layouts folder only
    ''' when the folder and the file both exist. In every other case, and on any error, it returns
    ''' Nothing.
    ''' </summary>
    Private Function DefaultLayoutFile() As String
        Try
            If System.IO.Directory.Exists(dpAppSettings.sWorkingDir) Then
                If System.IO.Directory.Exists(System.IO.Path.Combine(dpAppSettings.sWorkingDir, "Layouts")) Then
                    Dim sFile = System.IO.Path.Combine(System.IO.Path.Combine(dpAppSettings.sWorkingDir, "Layouts"), "Image_Browser.xml")
                    If System.IO.File.Exists(sFile) Then Return sFile
                End If
            End If
            Return Nothing
        Catch ex As Exception
            dpEx(ex, "Failed to get default layout file", False)
            Return Nothing
        End Try
    End Function
#End Region

#Region "Button Clicks and saves"
    ''' <summary>
    ''' Builds a new collection in the light table's current thumbnail order and shows it in the
    ''' main form. The form closes afterwards, even if building the collection failed.
    ''' </summary>
    Private Sub btnApplySort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApplySort.Click
        If Me.LightTableView.ImageThumbView.Items.Count > 0 Then
            ' lIndex is 1-based: the first thumbnail gets 1, the second 2, and so on.
            Dim iIndex As Integer = 1
            Dim toReturn As New DP.dpImages
            Try
                For Each thmb As Atalasoft.Imaging.WinControls.Thumbnail In Me.LightTableView.ImageThumbView.Items
                    Dim clImg As New clImage
                    ' A thumbnail shows the image's preview where one exists: the image is the one it was made for.
                    Dim sSource As String = thmb.FilePath
                    ' The loop does not stop at the first match, so the last image whose preview
                    ' path equals the thumbnail path wins. When none matches, the thumbnail
                    ' already points at the original file and that path is used.
                    For Each src As clImage In mvar_ImageCollection.Values
                        If dpImaging.PreviewPath(src.sFullPath) = thmb.FilePath Then sSource = src.sFullPath
                    Next
                    ' A fresh clImage is initialised from the source path, and the file name
                    ' serves as its title.
                    clImg.Init(sSource, IO.Path.GetFileName(sSource), True)
                    clImg.lIndex = iIndex
                    toReturn.Add(clImg)
                    iIndex = iIndex + 1
                Next
                ' The warning dialog appears only when its bShow flag is set, and it is owned by
                ' the main form.
                Using msgToast As New frmWarning("ArrangementsNotSaved")
                    If msgToast IsNot Nothing Then
                        If msgToast.bShow = True Then msgToast.ShowDialog(resCode.fMain)
                    End If
                End Using
            Catch ex As Exception

                dpEx(ex, "Failed to Apply Sort", True)
            Finally
                ' This runs in Finally, so whatever images were added before an error are still
                ' displayed, and the form always closes.
                resCode.fMain.pubImages.DisplayCollection(toReturn, 0, False)
                Me.Close()

            End Try
        End If
    End Sub

    Private Sub frmImageSorter_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Saves the layout and window position, the counterpart of LoadDefaultLayout and
        ' LoadWindowPosition.
        SaveDefaultLayout()
        FormState.SaveWindowPosition(Me)
    End Sub
#End Region

#Region "Bind Functions to populate the grid"

    ''' <summary>
    ''' Supplies the bitmap for the unbound image column. Each image is loaded and scaled once, then
    ''' served from mvar_ImageCache on later requests.
    ''' </summary>
    Private Sub viewGallery_CustomUnboundColumnData(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles viewGallery.CustomUnboundColumnData
        Try
            ' The handler only answers get-data requests for the image column that do not already
            ' have a value.
            If e.Column IsNot colImage OrElse Not e.IsGetData OrElse e.Value IsNot Nothing Then Return
            If mvar_ImageCollection Is Nothing Then
                Return
            End If

            ' The grid is bound to the collection's Values, so the list-source row index is the
            ' same position in the SortedList.
            Dim ourImage As clImage = DirectCast(mvar_ImageCollection.GetByIndex(e.ListSourceRowIndex), clImage)


            If mvar_ImageCache.ContainsKey(ourImage.sFullPath) = False Then
                Try
                    Dim LoadInfo As New dpImaging.DisplayInfo
                    LoadInfo.outputType = "Monitor"
                    Using TBimage As New dpWorkspace
                        If ourImage.LoadBestThumbnail(TBimage, False, LoadInfo, False, False, dpImaging.imageType.dp_image_thumb_any, False) Then

                            ' When ICC colour correction is configured, the thumbnail is converted
                            ' to the monitor profile before it is scaled.
                            If DP.dpAppSettings.sColorCorrect = "ICC" Then
                                TBimage.ConvertToMonitor()
                            End If
                            If dpImaging.IsValid(TBimage.Image) Then
                                ' The thumbnail is scaled to fit the grid cell size held in
                                ' mvar_CellWidth and mvar_CellHeight.
                                dpImaging.BitmapSizeToFit(TBimage, mvar_CellWidth, mvar_CellHeight, True, True, dpImaging.imageType.dp_image_half, "Thumbnail")
                                Dim newBitmap As Bitmap = TBimage.Image.ToBitmap
                                Me.mvar_ImageCache.Add(ourImage.sFullPath, newBitmap)
                                e.Value = Me.mvar_ImageCache(ourImage.sFullPath)
                            Else
                                ' Bogus
                                dpLog(String.Format("Invalid bitmap in DLT for cell: {0}", e.ListSourceRowIndex), "", False)
                                Using tmp As New Bitmap(150, 150, Imaging.PixelFormat.Format24bppRgb)
                                    e.Value = tmp
                                    Me.mvar_ImageCache(e.ListSourceRowIndex) = tmp
                                End Using
                            End If
                        Else
                            ' Bogus
                            dpLog(String.Format("Invalid bitmap in DLT for cell: {0}", e.ListSourceRowIndex), "", False)
                            ' When loading fails, a blank 150x150 bitmap is cached under the
                            ' image's path, so later requests reuse it and do not try the load
                            ' again.
                            Dim newBitmap As New Bitmap(150, 150, Imaging.PixelFormat.Format24bppRgb)
                            Me.mvar_ImageCache.Add(ourImage.sFullPath, newBitmap)
                        End If
                    End Using
                Catch ex As Exception
                    dpEx(ex, "Failed to initialize image array", False)
                End Try
            End If

            ' Every path ends by reading the cache. If loading threw before any entry was added,
            ' this lookup throws and the outer handler reports it.
            e.Value = mvar_ImageCache(ourImage.sFullPath)
        Catch ex As Exception
            dpEx(ex, "General exception in setting image data into grid", False)
        End Try

    End Sub
    ''' <summary>
    ''' Works like viewGallery_CustomUnboundColumnData, but for colGridImage in viewImageGrid. It
    ''' shares the same cache, so an image loaded by either view is reused by the other.
    ''' </summary>
    Private Sub viewImageGrid_CustomUnboundColumnData(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles viewImageGrid.CustomUnboundColumnData
        Try
            If e.Column IsNot colGridImage OrElse Not e.IsGetData OrElse e.Value IsNot Nothing Then Return
            If mvar_ImageCollection Is Nothing Then
                Return
            End If

            Dim ourImage As clImage = DirectCast(mvar_ImageCollection.GetByIndex(e.ListSourceRowIndex), clImage)


            If mvar_ImageCache.ContainsKey(ourImage.sFullPath) = False Then
                Try
                    Dim LoadInfo As New dpImaging.DisplayInfo
                    LoadInfo.outputType = "Monitor"
                    Using TBimage As New dpWorkspace
                        If ourImage.LoadBestThumbnail(TBimage, False, LoadInfo, False, False, dpImaging.imageType.dp_image_thumb_any, False) Then
                            If DP.dpAppSettings.sColorCorrect = "ICC" Then
                                TBimage.ConvertToMonitor()
                            End If
                            If dpImaging.IsValid(TBimage.Image) Then
                                dpImaging.BitmapSizeToFit(TBimage, mvar_CellWidth, mvar_CellHeight, True, True, dpImaging.imageType.dp_image_half, "Thumbnail")
                                Dim newBitmap As Bitmap = TBimage.Image.ToBitmap
                                Me.mvar_ImageCache.Add(ourImage.sFullPath, newBitmap)
                                e.Value = Me.mvar_ImageCache(ourImage.sFullPath)
                            Else
                                ' Bogus
                                dpLog(String.Format("Invalid bitmap in DLT for cell: {0}", e.ListSourceRowIndex), "", False)
                                Using tmp As New Bitmap(150, 150, Imaging.PixelFormat.Format24bppRgb)
                                    e.Value = tmp
                                    Me.mvar_ImageCache(e.ListSourceRowIndex) = tmp
                                End Using

                            End If
                        Else
                            ' Bogus
                            dpLog(String.Format("Invalid bitmap in DLT for cell: {0}", e.ListSourceRowIndex), "", False)
                            Dim newBitmap As New Bitmap(150, 150, Imaging.PixelFormat.Format24bppRgb)
                            Me.mvar_ImageCache.Add(ourImage.sFullPath, newBitmap)
                        End If
                    End Using
                Catch ex As Exception
                    dpEx(ex, "Failed to initialize image array", False)
                End Try
            End If

            e.Value = mvar_ImageCache(ourImage.sFullPath)
        Catch ex As Exception
            dpEx(ex, "General exception in setting image data into grid", False)
        End Try
    End Sub

    ''' <summary>
    ''' The Delete key passes the rows selected in viewGallery to ourImages.DeleteCollection, and
    ''' all other keys are ignored.
    ''' </summary>
    Private Sub gridGallery_KeyDown(ByVal sender As system.Object, ByVal e As system.Windows.Forms.KeyEventArgs) Handles gridGallery.KeyDown
        Select Case e.KeyCode
            Case Keys.Delete
                Dim myList As DP.dpImages = GetSelectedImages()
                ourImages.DeleteCollection(myList, True, False)
            Case Else

        End Select

    End Sub
    ''' <summary>
    ''' Collects the clImage behind each selected row handle, in selection order. A handle whose
    ''' GetRow returns Nothing is skipped.
    ''' </summary>
    Private Function GetSelectedImages() As DP.dpImages
        Dim gridView As DevExpress.XtraGrid.Views.Base.ColumnView = viewGallery
        Dim toReturn As New DP.dpImages()
        Dim selectedRows As Integer() = gridView.GetSelectedRows()

        For i As Integer = 0 To selectedRows.Length - 1
            Dim savedRowHandle As Integer = selectedRows(i)
            Dim selClImage As clImage = DirectCast(gridView.GetRow(savedRowHandle), clImage)
            If selClImage IsNot Nothing Then toReturn.Add(selClImage)

        Next
        Return toReturn

    End Function
#End Region

#Region "Hack Controls"
    ''' <summary>
    ''' Sets the gallery item size to the slider value in both dimensions and keeps hover images at
    ''' double that size. A value of 150 gives 150x150 items and 300x300 hover images.
    ''' </summary>
    Private Sub zoomSlider_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles zoomSlider.EditValueChanged
        Try
            With Me.galImages.Gallery
                .ImageSize = New Size(zoomSlider.Value, zoomSlider.Value)
                .HoverImageSize = New Size(.ImageSize.Width * 2, .ImageSize.Height * 2)
            End With
        Catch ex As Exception
            dpEx(ex, "Failed to set Zoom", False)
        End Try
    End Sub

#End Region
End Class
End Namespace
