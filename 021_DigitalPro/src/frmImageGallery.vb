' Shows a collection of images as thumbnails in a DevExpress gallery with a zoom slider. Init adds
' one item per image to a single group, using the best stored thumbnail or no picture, and keeps
' the image object on each item. DrawImage runs when an item image is custom-drawn. It loads a
' preview or generates a thumbnail, sets it as the item image and flags the item as drawn so later
' paints skip the work. It also writes star ratings into the item description. Window position is
' restored in Init and saved on close.
Imports System
Imports DevExpress.XtraEditors
Imports System.ComponentModel
Imports DevExpress.Xpo


Public Class frmImageGallery


    Public Enum SorterStyle
        SORTER_USES_IMAGES
        SORTER_USES_DATABASE
        SORTER_USES_STACKVIEW
    End Enum
    Friend DummyImages As New List(Of clImage)

    Private mvar_ImageCollection As SortedList
    Private ourImages As clImgView

    ''' <summary>
    ''' Must run before the form is used, because it creates the gallery's only group and all of its
    ''' items. Each value of the SortedList must be a clImage, and items follow the list's key
    ''' order.
    ''' </summary>
    Sub Init(ByVal ImageCollection As SortedList)
        ''load window
        LoadWindowPosition(Me, False)
        Dim bHasBrain As Boolean = False

        ' Both layout items stay hidden unless attaching the draw handler succeeds. If that step
        ' throws, control jumps to the outer Catch and the gallery is never shown.
        layoutGallery.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        layoutZoomSlider.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        Try

            ' Routes custom image drawing to DrawImage, which fills in item images lazily from
            ' each item's stored clImage.
            AddHandler galImages.Gallery.CustomDrawItemImage, AddressOf DrawImage

            Me.layoutGallery.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            Me.layoutZoomSlider.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

            Me.Text = "Image Viewer for ..."
            With galImages.Gallery
                .ItemImageLayout = DevExpress.Utils.Drawing.ImageLayoutMode.ZoomInside
                .ImageSize = New System.Drawing.Size(200, 200)
                ' Hover images are twice the cell size, so the 200x200 start gives 400x400.
                ' zoomSlider_EditValueChanged keeps the same ratio.
                .HoverImageSize = New System.Drawing.Size(.ImageSize.Width * 2, .ImageSize.Height * 2)
                .ShowItemText = True
                .AllowHoverImages = True
                .FixedHoverImageSize = False
                .UseOptimizedScrolling = True
                .AllowMarqueeSelection = True
                .AutoFitColumns = True
                ' Lets the user check several items at once within the group.
                .ItemCheckMode = DevExpress.XtraBars.Ribbon.Gallery.ItemCheckMode.MultipleInGroup
                .ScrollMode = DevExpress.XtraBars.Ribbon.Gallery.GalleryScrollMode.Smooth
                .ShowScrollBar = DevExpress.XtraBars.Ribbon.Gallery.ShowScrollBar.Auto
                .AllowFilter = True


            End With


            Dim g1 As New DevExpress.XtraBars.Ribbon.GalleryItemGroup
            g1.Caption = "Selected Images"
            galImages.Gallery.Groups.Add(g1)

            For Each i As clImage In ImageCollection.Values
                Try

                    ' Each image gets its own workspace, and the Finally disposes it whether
                    ' loading succeeded or threw. The gallery item's bitmap is taken with ToBitmap
                    ' before that disposal.
                    Dim NewImage As New dpWorkspace
                    Try
                        Dim bOkay As Boolean = False
                        Dim dispInfo As New dpImaging.DisplayInfo
                        dispInfo.outputType = "Monitor"
                        bOkay = i.LoadBestThumbnail( _
                            NewImage, False, _
                            dispInfo, False, False, dpImaging.imageType.dp_image_thumb_any, False)

                        If bOkay Then
                            Dim newItem As New dpGalleryItem( _
                            NewImage.Image.ToBitmap(), i.sTitle, If(i.Meta IsNot Nothing, i.Meta.EXIF.Model, ""))
                            newItem.ourImage = i
                            g1.Items.Add(newItem)

                        Else
                            ' When no thumbnail loads, the item is still added with no picture and
                            ' with its clImage attached, so DrawImage can try again later.
                            Dim newItem As New dpGalleryItem( _
                            Nothing, i.sTitle, If(i.Meta IsNot Nothing, i.Meta.EXIF.Model, ""))
                            newItem.ourImage = i
                            g1.Items.Add(newItem)

                        End If

                    Finally
                        If NewImage IsNot Nothing Then
                            NewImage.Dispose()
                        End If

                    End Try
                Catch ex As Exception
                    ' A failure on one image is logged, and the loop moves on so the remaining
                    ' images still get items.
                    DP.dpEx(ex, "Failed to display thumbnail for: " + i.sFullPath, False)
                    Continue For
                End Try
            Next
            Try
                If bHasBrain Then
                    Cursor.Current = Cursors.WaitCursor
                    For Each ima As clImage In ImageCollection.Values

                        Dim imgPreview As String = PreviewPath(ima.sFullPath)
                        If IO.File.Exists(imgPreview) Then
                            imgPreview = PreviewPath(ima.sFullPath)
                        Else
                            imgPreview = ima.sFullPath
                        End If

                        Dim SForm As String = _
                            System.IO.Path.GetFileName(ima.sFullPath) + vbCrLf + ima.Meta.CaptureDate.ToString
                    Next
                End If

            Catch ex As Exception
                DP.dpEx(ex, "Failed to initialize Image Gallery", False)

            Finally
                Cursor.Current = Cursors.Default

            End Try
        Catch ex As Exception
            DP.dpEx(ex, "Failed to initialize Grid", False)
        End Try
    End Sub

   
    Private Sub LoadDefaultLayout()
        Dim sDir As String = DefaultLayoutFile()
        If sDir IsNot Nothing Then
        End If
    End Sub

    Private Sub SaveDefaultLayout()
        Dim sDir As String = DefaultLayoutFile()
        If sDir IsNot Nothing Then
        End If
    End Sub

    ''' <summary>
    ''' Returns the full path of Layouts\Image_Browser.xml under the working directory only when the
    ''' directory, the Layouts subfolder and the file all exist. Otherwise, or on any exception
    ''' (which is logged), it returns Nothing, which the layout callers test for.
    ''' </summary>
    Private Function DefaultLayoutFile() As String
        Try
            If IO.Directory.Exists(DP.dpAppSettings.sWorkingDir) Then
                If IO.Directory.Exists(IO.Path.Combine(DP.dpAppSettings.sWorkingDir, "Layouts")) Then
                    Dim sPath As String = IO.Path.Combine( _
                    IO.Path.Combine(DP.dpAppSettings.sWorkingDir, "Layouts"), "Image_Browser.xml")

                    If IO.File.Exists(sPath) Then
                        Return sPath
                    End If
                End If

            End If

            Return Nothing

        Catch ex As Exception
            DP.dpEx(ex, "Failed to get default layout file", False)
            Return Nothing
        End Try


    End Function

    ''' <summary>
    ''' Saves the layout first and then the window position, which LoadWindowPosition restores on
    ''' the next Init.
    ''' </summary>
    Private Sub frmImageSorter_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveDefaultLayout()
        SaveWindowPosition(Me)
    End Sub


    Private Sub zoomSlider_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles zoomSlider.EditValueChanged
        Try
            ' The slider value becomes both width and height. A value of 120 gives 120x120 cells
            ' and 240x240 hover images on the next line.
            galImages.Gallery.ImageSize = New System.Drawing.Size(zoomSlider.Value, zoomSlider.Value)
            galImages.Gallery.HoverImageSize = New System.Drawing.Size(galImages.Gallery.ImageSize.Width * 2, galImages.Gallery.ImageSize.Height * 2)

        Catch ex As Exception
            DP.dpEx(ex, "Failed to set Zoom", False)
        End Try
    End Sub

    ''' <summary>
    ''' Loading runs once per item. The Drawn flag is set only after a valid image has been
    ''' assigned, so items whose load failed are retried on every paint.
    ''' </summary>
    Private Sub DrawImage(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.Ribbon.GalleryItemCustomDrawEventArgs) Handles GalleryControlGallery1.CustomDrawItemImage, GalleryControlGallery2.CustomDrawItemImage
        Dim nCellWidth As Integer
        Dim nCellHeight As Integer
        ' Keeps the main form's current cursor so the Finally below can restore it after the wait
        ' cursor is shown.
        Dim cOK As Cursor = resCode.fMain.Cursor
        Dim bIgnorePIV As Boolean = False
        Dim pivImage As dpWorkspace = Nothing
        Dim bTooLateNotDrawn As Boolean = False
        If CType(e.Item, dpGalleryItem).Drawn = True Then
            Return
        End If
        ''bring your own bitmap?
        Dim NewImage As New dpWorkspace

        Dim ImgGal As clImage
        Try
            ImgGal = CType(e.Item, dpGalleryItem).ourImage
            If ImgGal Is Nothing Then
                Return
            End If
            DP.dpLog("Custom Image Drawing BEGIN: ", ImgGal.sFullPath, False)
            ' Metadata is loaded on demand here unless the image is marked as not cataloged
            ' ("No").
            If ImgGal.Meta Is Nothing AndAlso Not ImgGal.Cataloged = "No" Then
                ''remains unchecked but allow us to check
                ''it now
                ImgGal.MetaLoad(DP.DPDB.dbSession, False, True, False, False)

            End If
            ' True means no usable image is in NewImage yet. Only a successful load below sets it
            ' back to False.
            bIgnorePIV = True
            Dim RequiresRedraw As Boolean = False
            Try
                Dim blankImage As Boolean = False
                If blankImage = True Then
                    Return
                End If

                DP.dpLog("SETCELL BEFORE CHECK PREVIEW: ", ImgGal.sFullPath, False)
                ' First choice is an existing preview file. An empty preview path or a non-zero
                ' result from Load counts as a failure and leads to the fallback below.
                If dpImaging.PreviewOkay(ImgGal.sFullPath, Nothing) = True Then

                    'get the preview
                    Try
                        Dim pivPath As String
                        pivPath = PreviewPath(ImgGal.sFullPath)
                        If pivPath = "" OrElse NewImage.Load(pivPath, Atalasoft.Imaging.Codec.JpegScaleFactor.Full) <> 0 Then
                            DP.dpLog("Race condition in Setcell! for image: ", ImgGal.sFullPath, True)
                            DP.dpLog("SETCELL FAILED BITMAP LOAD!: ", ImgGal.sFullPath, False)
                        Else
                            bIgnorePIV = False
                            DP.dpLog("SETCELL AFTER BITMAP LOAD: ", ImgGal.sFullPath, False)
                        End If

                    Catch ex As Exception
                        bIgnorePIV = True
                        DP.dpEx(ex, String.Format("Loading thumbnail for: {0}", ImgGal.sTitle), False)
                    End Try
                End If

                ' Fallback: a thumbnail is generated from the source file, but only when that file
                ' exists and is classed as dp_image.
                If bIgnorePIV = True Then
                    Dim bPivGen As Boolean = False
                    If (IO.File.Exists(ImgGal.sFullPath) AndAlso dpImaging.IsImageFile(ImgGal.sFullPath) = dpImaging.eImageType.dp_image) Then
                        bPivGen = True
                    End If
                    If bPivGen Then
                        Try
                            cOK = resCode.fMain.Cursor
                            resCode.fMain.Cursor = Cursors.WaitCursor
                            If bTooLateNotDrawn Then
                                backSetStatus("", "", "Creating thumbnail for: " + ImgGal.sTitle, True, False)
                            End If

                            Dim code As Integer
                            Try
                                If NewImage.LoadThumbnail(ImgGal) Then
                                    ''loaded a thumbnail
                                    bIgnorePIV = False
                                    RequiresRedraw = True
                                    code = 0
                                Else
                                    ' Result codes: 0 means a thumbnail loaded, -104 means
                                    ' LoadThumbnail returned False, and -102 means it threw.
                                    code = -104

                                End If
                            Catch ex As Exception
                                DP.dpEx(ex, "Failed in SetCell", False)
                                bIgnorePIV = True
                                code = -102
                            End Try
                            Try
                                If DP.dpAppSettings.UseJPEGStamps = False Or bIgnorePIV = True Then
                                End If
                            Catch ex As Exception
                                DP.dpEx(ex, "Error starting preview generation for: " + ImgGal.sFullPath, True)
                            End Try

                            If bIgnorePIV = False And code = 0 Then
                                If IsValid(NewImage.Image) Then
                                    If RequiresRedraw = False Then
                                        ImgGal.RotateBitmap(NewImage, True, Nothing, True)
                                    End If
                                    ' The loaded bitmap is scaled to fit the item's drawing bounds
                                    ' passed in the event arguments.
                                    nCellWidth = e.Bounds.Width
                                    nCellHeight = e.Bounds.Height
                                    dpImaging.BitmapSizeToFit(NewImage, nCellWidth, nCellHeight, True, True, dpImaging.imageType.dp_image_thumb_any, "")
                                    bIgnorePIV = False
                                Else
                                    DP.dpLog("Invalid Image ERROR displaying cell for: " + ImgGal.sFullPath, "", False)

                                End If
                            End If

                        Catch ex As Exception
                            DP.dpEx(ex, "Failed to draw image", False)

                        End Try
                    Else
                        ''no backup preview
                    End If

                End If
            Catch ex As Exception

            Finally
                ' Restores the cursor saved before the wait cursor, on both the success and
                ' failure paths.
                resCode.fMain.Cursor = cOK
            End Try

            ' Files classed as dp_show always go through LoadThumbnail here. Its outcome replaces
            ' whatever the preview steps above decided.
            If IsImageFile(ImgGal.sFullPath) = dpImaging.eImageType.dp_show Then
                Try
                    If NewImage.LoadThumbnail(ImgGal) Then
                        ''loaded a thumbnail
                        bIgnorePIV = False
                    Else
                        bIgnorePIV = True
                    End If
                Catch ex As Exception
                    bIgnorePIV = True
                    DP.dpEx(ex, "Error setting cell for: " + ImgGal.sFullPath + " to new image.", False)
                End Try
            End If

            If bIgnorePIV = False Then
                If IsValid(NewImage.Image) Then
                    ' Marking the item Drawn makes later paints return at the top. The workspace
                    ' is then disposed and set to Nothing so the Finally below does not dispose it
                    ' a second time.
                    e.Item.Image = NewImage.Image.ToBitmap()
                    CType(e.Item, dpGalleryItem).Drawn = True
                    NewImage.Image.Dispose()
                    NewImage.Dispose()
                    NewImage = Nothing
                End If
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Getting bitmap handle", False)
            Return
        Finally
            ' Covers every path that did not assign an image, including the early Return when the
            ' item has no clImage.
            If NewImage IsNot Nothing Then
                NewImage.Dispose()
            End If
        End Try

        ' Reached whether or not an image was assigned, so the rating text is still refreshed. It
        ' is skipped only when the outer Catch returned.
        DP.dpLog("SETCELL AFTER GOT HBITMAP: ", ImgGal.sFullPath, False)
        Dim nIcon As Integer = 0
        ''if no meta data, we add it
        Try
            Dim sPriority As New System.Text.StringBuilder
            Dim nPriority As Integer
            Dim nPriv As Integer
            ' The priority comes from loaded metadata or, failing that, from tag 1 read as text.
            ' Val turns non-numeric text into 0.
            If Not ImgGal.Meta Is Nothing Then
                nPriority = ImgGal.Meta.Priority

            Else
                ImgGal.ReadTag(1, sPriority, "", False)
                nPriority = CInt(Val(sPriority.ToString))
            End If

            ' Only priorities 1 to 5 give a positive nPriv. The star count itself comes from
            ' nPriority, so priority 3 shows "***", while 0 or 7 show an empty description.
            Select Case nPriority
                Case 0
                    nPriv = 0
                Case 1
                    nPriv = 5
                Case 2
                    nPriv = 4
                Case 3
                    nPriv = 3
                Case 4
                    nPriv = 2
                Case 5
                    nPriv = 1
                Case Else
                    nPriv = 0
            End Select

            If nPriv > 0 Then
                e.Item.Description = New String("*"c, nPriority)
            Else
                e.Item.Description = ""
            End If
            ' Metadata is loaded again after the description has been set. Any failure is logged
            ' and does not affect the image already drawn.
            ImgGal.MetaLoad(DP.DPDB.dbSession, False, True, False, False)

        Catch ex As Exception
            DP.dpEx(ex, "Painting Viewer Image", False)
        End Try

    End Sub

End Class
