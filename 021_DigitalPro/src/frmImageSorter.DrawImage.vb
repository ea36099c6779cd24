' Supplies images for items in both sorter galleries when they custom-draw item images, then sets
' each item's star text. It tries a valid on-disk JPEG preview first. Only if that fails does it
' build a thumbnail from the source file with the workspace loader and fit it to the cell bounds.
' Show files go through the same loader in a separate step. A good load sets the item image and
' its Drawn flag, and the Finally block releases any workspace still held. The rating comes from
' metadata priority or, when there is no metadata, from a tag read.
Imports DigitalPro
Imports DevExpress.XtraEditors
Imports DevExpress.XtraNavBar
Imports System.Runtime.InteropServices

Namespace Global.DigitalPro
Partial Public Class frmImageSorter
    Inherits DevExpress.XtraEditors.XtraForm
#Region "Image Sorter PopulateTree"

    Private Sub DrawImage(sender As Object, e As DevExpress.XtraBars.Ribbon.GalleryItemCustomDrawEventArgs) Handles GalleryControlGallery1.CustomDrawItemImage, GalleryControlGallery2.CustomDrawItemImage

        Dim cellWidth As Integer
        Dim cellHeight As Integer
        Dim pWait As Cursor = resCode.fMain.Cursor  'Save the original cursor
        Dim bDone As Boolean = False
        Dim bmp As dpWorkspace = Nothing
        Dim bStoppingThumbnails As Boolean = False
        Dim bDraw As Boolean
        Dim lError As Integer


        Dim bSuccess As Boolean
        Dim ithumb As clImage
        ' Items already given an image are skipped, so repeated paints do not reload from disk;
        ' this check comes before the workspace is created, so nothing needs releasing on this
        ' path.
        If CType(e.Item, dpGalleryItem).Drawn Then Return
        bmp = New dpWorkspace
        Try
            ithumb = CType(e.Item, dpGalleryItem).ourImage
            If ithumb Is Nothing Then Return

            DP.dpLog("Custom Image Drawing BEGIN: ", ithumb.sFullPath, False)

            ' Metadata is loaded once here unless the image is marked as not cataloged; the
            ' priority lookup below falls back to a tag read when Meta stays empty.
            If ithumb.Meta Is Nothing AndAlso Not ithumb.Cataloged = "No" Then ithumb.MetaLoad(DP.DPDB.dbSession, False, True, False, False)

            bDraw = True 'we assume we need to draw if this is a View Control or Listview Control...

            bSuccess = False
            Try
                Dim bCanceled As Boolean = False
                If bCanceled Then Return   ' user canceled

                Dim sJPEG As String
                DP.dpLog("SETCELL BEFORE CHECK PREVIEW: ", ithumb.sFullPath, False)
                ' The preview route is tried first; when it succeeds bDraw becomes False, which
                ' skips the slower thumbnail build below.
                If dpImaging.PreviewOkay(ithumb.sFullPath, Nothing) Then
                    Try ' try preview on disk
                        sJPEG = dpImaging.PreviewPath(ithumb.sFullPath)
                        ' The preview counts as loaded only when a path came back and Load
                        ' returned 0; an empty path or any other return code is logged and leaves
                        ' bDraw True.
                        If Not (sJPEG <> "" AndAlso bmp.Load(sJPEG, Atalasoft.Imaging.Codec.JpegScaleFactor.Full) = 0) Then
                            DP.dpLog("Race condition in Setcell! for image: ", ithumb.sFullPath, True)
                            DP.dpLog("SETCELL FAILED BITMAP LOAD!: ", ithumb.sFullPath, False)
                        Else
                            bDraw = False
                            DP.dpLog("SETCELL AFTER BITMAP LOAD: ", ithumb.sFullPath, False)
                        End If
                    Catch ex As Exception
                        bDraw = True
                        DP.dpEx(ex, String.Format("Loading thumbnail for: {0}", ithumb.sTitle), False)
                    End Try
                End If

                If bDraw Then
                    ' A thumbnail is built only for files that exist and are classed as ordinary
                    ' images; show files are handled in their own step further down.
                    If System.IO.File.Exists(ithumb.sFullPath) AndAlso dpImaging.IsImageFile(ithumb.sFullPath) = dpImaging.eImageType.dp_image Then
                        Try
                            pWait = resCode.fMain.Cursor
                            ' The cursor saved in pWait is restored by the Finally of the
                            ' enclosing Try, even when the load throws.
                            resCode.fMain.Cursor = Cursors.WaitCursor
                            If bStoppingThumbnails Then
                                BackgroundCode.backSetStatus("", "", "Creating thumbnail for: " & ithumb.sTitle, True, False)
                            End If

                            Try
                                If bmp.LoadThumbnail(ithumb) Then
                                    bDraw = False
                                    bSuccess = True
                                    lError = 0
                                Else
                                    ' A failed load sets lError, which keeps the fitting step
                                    ' below from running.
                                    lError = -104 ' "Bitmap Thumbnail load failed"
                                End If
                            Catch ex As Exception
                                DP.dpEx(ex, "Failed in SetCell", False)
                                bDraw = True
                                lError = -102 'error in loadthumbnail
                            End Try

                            Try
                                If DigitalPro.DP.dpAppSettings.UseJPEGStamps = False Or bDraw = True Then
                                End If
                            Catch ex As Exception
                                DP.dpEx(ex, "Error starting preview generation for: " & ithumb.sFullPath, True)
                            End Try

                            ' Fitting happens only after a load with no error code, and only when
                            ' the workspace reports a valid image.
                            If Not bDraw And lError = 0 Then
                                If dpImaging.IsValid(bmp.Image) Then
                                    If Not bSuccess Then ithumb.RotateBitmap(bmp, True, Nothing, True)

                                    cellWidth = e.Bounds.Width
                                    cellHeight = e.Bounds.Height
                                    ' Scales the workspace image to fit the gallery cell, using
                                    ' the bounds the control passes for this item.
                                    dpImaging.BitmapSizeToFit(bmp, cellWidth, cellHeight, True, True, dpImaging.imageType.dp_image_thumb_any, "")
                                    bDraw = False
                                Else
                                    DP.dpLog("Invalid Image ERROR displaying cell for: " & ithumb.sFullPath, "", False)
                                End If
                            End If
                        Catch ex As Exception
                            DP.dpEx(ex, "Failed to draw image", False)
                        End Try
                    End If
                End If
            Catch ex As Exception
            Finally
                resCode.fMain.Cursor = pWait
            End Try


            ' Show files are checked on every pass, whatever happened above, and their load result
            ' alone decides bDraw.
            If dpImaging.IsImageFile(ithumb.sFullPath) = dpImaging.eImageType.dp_show Then
                Try
                    If bmp.LoadThumbnail(ithumb) Then
                        bDraw = False
                    Else
                        bDraw = True
                    End If
                Catch ex As Exception
                    bDraw = True
                    DP.dpEx(ex, "Error setting cell for: " & ithumb.sFullPath & " to new image.", False)
                End Try
            End If

            If Not bDraw Then
                If dpImaging.IsValid(bmp.Image) Then
                    ' The workspace image is converted for the gallery item before it and the
                    ' workspace are disposed. Setting bmp to Nothing keeps the outer Finally from
                    ' disposing them again.
                    e.Item.Image = bmp.Image.ToBitmap
                    CType(e.Item, dpGalleryItem).Drawn = True
                    bmp.Image.Dispose()
                    bmp.Dispose()
                    bmp = Nothing
                End If
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Getting bitmap handle", False)
            ' An exception in the image stage returns here, so the star description is not updated
            ' for this item.
            Return
        Finally
            ' Releases the workspace on every exit where it was not already released after a
            ' successful assignment, including the early Return when the item has no image.
            If bmp IsNot Nothing Then
                If bmp.Image IsNot Nothing Then bmp.Image.Dispose()
                bmp.Dispose()
                bmp = Nothing
            End If
        End Try


        ' Here is where we will paint the views text on

        DP.dpLog("SETCELL AFTER GOT HBITMAP: ", ithumb.sFullPath, False)

        lError = 0

        Try
            Dim pString As New System.Text.StringBuilder

            Dim priority As Integer
            If ithumb.Meta IsNot Nothing Then
                priority = ithumb.Meta.Priority
            Else
                ' Without metadata, tag 1 is read into the builder and Val takes its leading
                ' number, so a non-numeric tag gives 0 and no stars.
                ithumb.ReadTag(1, pString, "", False)
                priority = CInt(Val(pString.ToString))
            End If
            Dim numStars As Integer
            ' Priority runs inversely to stars: 1 gives five stars and 5 gives one. For example,
            ' priority 2 yields "****". A priority of 0 or anything outside 1 to 5 leaves the
            ' description empty.
            Select Case priority
                Case 0
                    numStars = 0
                Case 1
                    numStars = 5
                Case 2
                    numStars = 4
                Case 3
                    numStars = 3
                Case 4
                    numStars = 2
                Case 5
                    numStars = 1
                Case Else
                    numStars = 0
            End Select
            If numStars > 0 Then
                e.Item.Description = New String("*"c, numStars)
            Else
                e.Item.Description = ""
            End If
            ' Metadata is loaded again after the description is set, whether or not it was present
            ' before.
            ithumb.MetaLoad(DP.DPDB.dbSession, False, True, False, False)

        Catch ex As Exception
            DP.dpEx(ex, "Painting Viewer Image", False)
        End Try
    End Sub

#End Region

    Public Enum SorterStyle
        SORTER_USES_IMAGES
        SORTER_USES_DATABASE
        SORTER_USES_STACKVIEW
    End Enum
End Class
End Namespace
