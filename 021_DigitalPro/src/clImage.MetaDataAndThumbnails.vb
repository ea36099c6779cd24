Option Explicit On

Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.ImageProcessing
Imports System.Runtime.InteropServices
Imports Atalasoft.Imaging.Cms
Imports System.IO
Imports Atalasoft.Imaging.Metadata
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.AdvancedPhotoEffects
Imports DigitalPro.dpImaging
Partial Public Class clImage


#Region "Declares"
    Private Shared ReadOnly PreviewInUseLock As New Object
#End Region

#Region "Property"
#End Region


#Region "Individual MetaData Files"
    ''' <summary>
    ''' This always returns 1, because bReturn is never set to False. Failures are reported through
    ''' dpEx only. Order matters: reload volatile data, apply the edits, set the sidecar flag, save
    ''' into the metadata object, then write.
    ''' </summary>
    Friend Function WriteUpdatedMetaData(ByVal OldMeta As imageDB.ImageMetaData, ByVal NewMeta As imageDB.ImageMetaData, ByVal bBatch As Boolean, Optional ByVal bWriteFile As Boolean = True, Optional ByVal bSync As Boolean = False, Optional ByVal bSideCar As Boolean = True) As Integer

        '       PRIMARY entry point to write MetaData to a file, image session, or sidecar.
        '       All saves go through this module
        '
        ' file and sidecar IO occur in background processes
        Const lTrue As Integer = 1
        Const lFalse As Integer = 0

        Dim worker As System.Threading.Thread
        Dim XMPStringTest As String
        Dim XMPStringNew As String


        Dim bReturn As Boolean = True

        'Now let's do the Meta Stuff to the Meta objects
        Try
            ' A failure to reload is logged and the edit still proceeds with the data already
            ' held.
            Meta.ReloadVolatileData()
        Catch ex As Exception
            DP.dpEx(ex, "Failed to re-read Nikon tags")
        End Try

        Call UpdateMetaData(NewMeta, bBatch)


        ' This must be set before MetaSave and the write so that the target, file or sidecar, is
        ' chosen correctly.
        Meta.SideCar = bSideCar

        Try
            'Save the IPTC into the metadata object
            Call MetaSave(True)

            If bWriteFile Then

                If DP.dpAppSettings.bDelayedWrite Then
                    'Delayed write
                    Call BackgroundCode.BackgroundWriteMetaData.AddFile(Meta)
                    ' The file is queued first, then the writer thread is started, so the thread
                    ' finds the file when it runs.
                    Call BackgroundCode.backgroundCreateWriteMetaDataThread()

                Else
                    Call Meta.WriteToFile(bBatch, bSync)
                End If
            End If

            ' HasRaw() is evaluated even when the earlier tests are False, because And does not
            ' short-circuit.
            If bWriteFile AndAlso DP.dpAppSettings.bJPEGRaw AndAlso dpIsJPG(sFullPath) And Not HasRaw() = "" Then
                'Caption the Raw file too
                Dim oImage As clImage = New clImage
                Call oImage.Init(HasRaw)
                ' The raw file's metadata is loaded before the edits are merged into it, so its
                ' other tags are kept.
                Call oImage.MetaLoad(DP.DPDB.dbSession, True, True, False, True)
                Try
                    ' The raw file is written with bSideCar False. Its errors are caught here so
                    ' they are logged against the raw caption and do not abort the JPEG's own
                    ' result.
                    Call oImage.WriteUpdatedMetaData(OldMeta, NewMeta, bBatch, True, bSync, False)
                Catch ex As Exception
                    dpEx(ex, "Failed to caption Raw file for RAW+JPEG: " & sFullPath)
                End Try

            End If

        Catch bigError As Exception
            dpEx(bigError, "Failed to write IPTC captions for file: " & sFullPath, True)
        End Try

        If bReturn Then
            Return 1
        Else
            Return 0
        End If

    End Function
    ''' <summary>
    ''' A batch edit merges into the existing values: keywords and categories are only added and
    ''' never removed, and the rating changes only when one is given. A single edit replaces all of
    ''' them.
    ''' </summary>
    Private Sub UpdateMetaData(ByVal NewMeta As imageDB.ImageMetaData, ByVal bBatch As Boolean)

        Dim lKeyword As Integer
        Dim lCategory As Integer

        Meta.XMP.BatchUpdate(NewMeta.XMP, bBatch)
        Meta.IPTC.BatchUpdate(NewMeta.IPTC, bBatch)

        If bBatch Then
            ' In a batch, a rating of 0 means leave the existing rating unchanged.
            If NewMeta.Rating > 0 Then
                Meta.Rating = NewMeta.Rating
            End If
        Else
            Meta.Rating = NewMeta.Rating

        End If

        If Not bBatch Then
            Call Meta.UpdateKeywords(NewMeta.Keywords)
            Call Meta.UpdateCategories(NewMeta.Categories)

        Else
            For lKeyword = 0 To NewMeta.Keywords.Count - 1
                Call Meta.AddKeywordByName(NewMeta.Keywords(lKeyword).KeywordName, NewMeta.Keywords(lKeyword).FullPath, False, False)

            Next
            For lCategory = 0 To NewMeta.Categories.Count - 1
                Call Meta.AddCategoryByName(NewMeta.Categories(lCategory).CategoryName, NewMeta.Categories(lCategory).FullPath, False, False)

            Next

        End If

    End Sub

#End Region

#Region "Image load routines"


    ''' <summary>
    ''' Sources are tried in order: cache, saved preview, PSD, DNG, NEF stamp, IFD thumbnail, turbo,
    ''' embedded thumbnail, then a full load. This returns True only when imgControl holds a valid
    ''' image. bDidRotate tells the caller whether orientation has already been applied.
    ''' </summary>
    Friend Function LoadBestThumbnail(ByVal imgControl As dpWorkspace, ByRef bDidRotate As Boolean, ByVal iccRequested As dpImaging.DisplayInfo, Optional ByVal ForcePreview As Boolean = False, Optional ByVal ForceRead As Boolean = False, Optional ByVal Quality As dpImaging.imageType = imageType.dp_image_thumb_any, Optional ByVal ForceLoad As Boolean = False) As Boolean


        'Loads the image from disk, loads the default, then correctly sets the colorspace when done.
        'Also resizes so that the image is not pixelated
        '
        'Do not resize if image is larger than the control.  JPEG "preview" resize does this automagically because
        'the image is way smaller than the control, but otherwise it should not be resized

        Dim lReturn As Integer
        Dim bPreviewNeeded As Boolean = False
        Dim bFatalError As Boolean = False
        Dim sFilePath As String
        Dim iHeight As Integer
        Dim SaveSize As Size
        Dim bLoadedPreview As Boolean
        Dim bTurboLoaded As Boolean

        SaveSize = New Size()


        bLoadedPreview = False
        bDidRotate = False

        sFilePath = sFullPath

        Try
            'Better Practices:
            ' 1. Load from Cache if allowed
            ' 2. Load from TurboReader to preview size
            ' 3. Load 1/8th size turbo for bigger preview sizes
            ' 4. Then crap that doesn't use preview stamp or 1/8th reader
            'JPEG embedded Thumbnails
            'JPEG Cached Icons
            ' Compressed TIFF 1/4 size thumb
            If Not sFilePath = "" AndAlso Not ForceRead AndAlso pubCache.BackRetrieveImage(sFilePath, imgControl, imageFileType.dp_image_file_JPEG, Quality, False) Then
                ' JPEG is from cache
                bDidRotate = False
                bLoadedPreview = True

                ' On a cache hit, PreviewOkay decides whether the preview on disk still has to be
                ' regenerated.
                If PreviewOkay(sFilePath, Nothing) Then
                    bPreviewNeeded = False
                Else
                    bPreviewNeeded = True
                End If
            Else
                'Force load
                If Not System.IO.File.Exists(sFilePath) Then
                    ' When the source file is gone, only the saved preview can be shown, and it is
                    ' already rotated.
                    If System.IO.File.Exists(PreviewPath(sFilePath)) Then

                        imgControl.Load(PreviewPath(sFilePath), JpegScaleFactor.Full)
                        bLoadedPreview = True
                        bDidRotate = True

                    End If

                End If
            End If

            DP.dpLog("Beginning meaty part of load best thumbnail for: " & sFullPath, "", False)

            ' ----------------------- STEP #3 - Then try Smart Decode
            ' At this point, there better be something in the LabThumbnail, or we load a normal Preview
            'load the thumbnail into labimage


            If Not bLoadedPreview AndAlso Quality = imageType.dp_image_thumb_any AndAlso IsPSD(sFullPath) Then
                'Load the thumbnail from the PSD file
                Try
                    If imgControl.LoadThumbnail(Me) Then
                        bDidRotate = True
                        bLoadedPreview = True
                    Else
                        bLoadedPreview = False
                    End If
                Catch ex As Exception
                    bLoadedPreview = False
                End Try

            End If

            'DNG IFD Thumb
            Try
                If Not ForcePreview AndAlso Not bLoadedPreview AndAlso IsDNG(sFullPath) Then

                    If imgControl.LoadThumbnail(Me) Then
                        bDidRotate = True
                        bLoadedPreview = True
                        bPreviewNeeded = False
                    End If

                End If
            Catch ex As Exception
                dpEx(ex, "Failed to read DNG Thumbnail", False)
            End Try


            'Heavy weight, use only with TIFF
            'TIFF JPeg
            'TIFF JPEG

            If Quality = imageType.dp_image_thumb_any AndAlso Not ForcePreview AndAlso Not bLoadedPreview AndAlso dpIsNEF(sFullPath) AndAlso DP.dpAppSettings.UseJPEGStamps Then
                Try
                    If imgControl.LoadThumbnail(Me) Then
                        bDidRotate = True

                        bLoadedPreview = True
                        bPreviewNeeded = False
                    End If
                Catch ex As Exception
                    dpLog("Failed to load NEF Thumbnail for: " & sFullPath, ex.ToString, True)

                    If dpIsNEF(sFullPath) Then
                        Try
                            lReturn = imgControl.OpenTIFF(sFullPath, False)
                            If lReturn = 0 Then bLoadedPreview = True
                            bPreviewNeeded = False
                        Catch ex2 As Exception
                            dpEx(ex2, "Failed loading TIFF thumbnail for NEF: " & sFullPath, False)
                        End Try

                    Else
                        ' ----------------------- STEP #4 - Try not to get here
                        bLoadedPreview = False
                        GoTo EndOfLoop
                    End If

                End Try

            End If

            ' TIFF Thumbnails
            Try
                ' IFD Thumb
                If Not bLoadedPreview AndAlso Quality = imageType.dp_image_thumb_any Then
                    ' This applies to any file type. Media files still go on to get a preview
                    ' written.
                    If imgControl.LoadThumbnail(Me) Then
                        bLoadedPreview = True
                        If IsMedia(sFullPath) Then bPreviewNeeded = True
                    End If
                End If

            Catch ex3 As Exception
                dpEx(ex3, "Error reading TIFF thunmbnail for: " & sFullPath, False)
            End Try

            'We are dealing with non-Photoshop files here, so can always assume thumbnail metadata is available from raw metadata.
            'At current, no photoshop turbo largely idiotic.  So may as well let PSD Slip through to main Load Thumbnail Code

#Region "TURBO"

            Try

                'TURBO NON-PSD
                If Not bLoadedPreview AndAlso TurboOkay() Then

                    ' The turbo decode is half size, so the cache band depends on the decoded
                    ' height. For example, a 3000-pixel original decodes to 1500 and is cached as
                    ' large, while 1200 decodes to 600 and is not cached. A height of exactly 2048
                    ' falls in the large band.
                    bTurboLoaded = imgControl.LoadTurbo(Me, False, imageType.dp_image_half)
                    If bTurboLoaded Then

                        bLoadedPreview = True
                        bPreviewNeeded = True

                        SaveSize = imgControl.Image.Size
                        iHeight = SaveSize.Height

                        'We got a Turbo image, IN HALF SIZE!!!
                        'Dump it into the CACHE
                        If iHeight >= 1024 AndAlso iHeight <= 2048 Then
                            Call dpImaging.pubCache.BackCacheImage(sFullPath, imgControl, imageFileType.dp_image_file_Cache, False, imageType.dp_image_large)
                        ElseIf iHeight >= 2048 AndAlso iHeight <= 100000 Then
                            Call dpImaging.pubCache.BackCacheImage(sFullPath, imgControl, imageFileType.dp_image_file_Cache, False, imageType.dp_image_full)
                        End If


                    Else
                        'Turbo conversion failed for some reason
                        bFatalError = True
                        bPreviewNeeded = False

                    End If
                End If

                'STEP #2 - Try Smart Load for Photoshop Files
                If Not IsPSD(sFullPath) AndAlso Not bLoadedPreview AndAlso Quality = imageType.dp_image_thumb_any AndAlso Not ForcePreview Then
                    Try
                        'This will work for PSDs with embedded JPEGs
                        bLoadedPreview = imgControl.LoadThumbnail(Me)
                        If bLoadedPreview Then
                            bDidRotate = True
                            bPreviewNeeded = False
                        End If
                    Catch ex As Exception
                        dpEx(ex, "Failed in Load Thumbnail for: " & sFullPath, False)
                    End Try
                ElseIf ForcePreview Then
                    'Force skips to Load Preview

                End If

#End Region

                If Not bLoadedPreview Then
                    'Load Just like Preview
                    Try

                        ' Any nonzero value means nothing has loaded yet. The separate negative
                        ' codes only mark which path failed.
                        lReturn = -111

                        'Cameras that use TIFF as a RAW container require Canon CODEC to open
                        If fileCode.fileExtensionIs(sFullPath, "tif") AndAlso (DP.dpMatchString(Meta.EXIF.Model, "CANON EOS-1DS") OrElse DP.dpMatchString(Meta.EXIF.Model, "CANON EOS-1D")) Then
                            Try
                                lReturn = imgControl.OpenTIFF(sFullPath, True)
                                If lReturn = 0 Then bLoadedPreview = True
                                bPreviewNeeded = False

                            Catch ex As Exception
                                dpEx(ex, "Failed to Open Canon Raw: " & sFullPath & " as TIFF.", False)
                                lReturn = -122
                            End Try

                        End If

                        'If we are not looking for the final high quality, then use the thumb
                        If lReturn <> 0 AndAlso Quality = imageType.dp_image_thumb_any Then
                            ' CRW files use their THM companion JPEG for thumbnail quality.
                            If IsCRW(sFullPath) AndAlso Not GetTHMPath() = "" AndAlso File.Exists(GetTHMPath()) Then
                                lReturn = imgControl.Load(GetTHMPath(), JpegScaleFactor.Full)
                                If lReturn = 0 Then bLoadedPreview = True
                                bPreviewNeeded = False

                            ElseIf Not IsCRW(sFullPath) Then
                                'NEF can use TIFF
                                If dpIsNEF(sFullPath) Then
                                    ' For NEF files, a failed TIFF open falls back to the embedded
                                    ' thumbnail. That thumbnail is smaller than a preview.
                                    lReturn = imgControl.OpenTIFF(sFullPath, False)
                                    ' this step will fall though automatically if pubImages.imgTiff() is not available.
                                    If Not lReturn = 0 Then
                                        Try
                                            bLoadedPreview = imgControl.LoadThumbnail(Me)
                                            If bLoadedPreview Then
                                                bDidRotate = True
                                                lReturn = 0
                                                'At this point, the thumbnail is smaller than the preview, so we need to re-preview it next time the file is re-accessed.
                                            End If
                                        Catch ex As Exception
                                            dpEx(ex, "Failed in Load Thumbnail for: " & sFullPath, False)
                                        End Try

                                    Else
                                        bLoadedPreview = True

                                    End If
                                Else
                                    lReturn = -109

                                End If
                            Else
                                lReturn = -103
                            End If
                        ElseIf lReturn <> 0 Then
                            'Load with ICC

                            If Not bLoadedPreview Then
                                ' When thumbnail quality is not requested, a full colour-managed
                                ' load is done and a preview is then written.
                                lReturn = LoadFile(imgControl, -1, imageType.dp_image_preview, iccRequested, False, False, Nothing, False)
                                If lReturn = 0 AndAlso dpImaging.IsValid(imgControl.Image) Then
                                    bLoadedPreview = True
                                    bDidRotate = True
                                    bPreviewNeeded = True
                                End If
                            End If

                            If bLoadedPreview OrElse lReturn = 0 Then
                                bLoadedPreview = True
                                MetaLoad(DP.DPDB.dbSession, False, True, False, True)
                            End If
                        End If

                    Catch ex As Exception
                        dpEx(ex, "Failed to load thumbnail for: " & sFullPath, False)
                    End Try

                    ' ----------- STEP #5 Check to see if we loaded something.  If no FAIL

                End If

            Catch ex As Exception
                dpEx(ex, "Failed to load thumbnail for: " & sFullPath, False)
            End Try
            Try


                ' Any failure here returns False and skips resizing and the preview save.
                If Not bLoadedPreview OrElse imgControl.Image Is Nothing OrElse Not IsValid(imgControl.Image) Then
                    bLoadedPreview = False
                    'It's embarassing that we got to the point of loading the picture, but could not find a bestthumbnail
                    GoTo EndOfLoop
                End If

            Catch ex As Exception
                dpEx(ex, "Failed to load best thumbnail for: " & sFullPath, False)
                bLoadedPreview = False
                GoTo EndOfLoop

            End Try

            'STEP #6 - Size the LabThumbnail up to a preview, if we loaded something
            'This step checks if the image needs to be resized GT preview size,, resizes if needed
            'We do not want preview sizes > 4000 pixels, so we check bounds here

            lWidth = PreviewWidth()
            ' This overwrites the instance's lWidth and lHeight properties with the preview size,
            ' so they no longer hold whatever the caller set.
            lHeight = PreviewHeight()

            'Check to see if we got the preview, or need to make it

            SaveSize = imgControl.Image.Size

            ' We only change the sizes of smaller images here

            If (SaveSize.Height + SaveSize.Width) < 2835 Then

                'Files with no size information
                If imgControl.Image.Height > lHeight AndAlso imgControl.Image.Width > lWidth Then

                    ' Both size bands shrink only when the image exceeds the preview in both
                    ' dimensions. The target is three times the preview, so a 1000x750 preview
                    ' gives 3000x2250.
                    Call dpImaging.BackPreviewSize(imgControl, lWidth * 3, lHeight * 3, True)

                End If
            Else
                If imgControl.Image.Height > lHeight AndAlso imgControl.Image.Width > lWidth Then
                    'This will pick up all Tiff, RAW, NEF, etc
                    Call dpImaging.BackPreviewSize(imgControl, lWidth * 3, lHeight * 3, True)

                End If
            End If
            ' Images in this pixel format are converted to the working format before display or
            ' saving.
            If imgControl.Image.PixelFormat = CType(4333699, PixelFormat) Then
                imgControl.ConvertToWorking()
            End If

            Try
                ' Images under 300 pixels on either side never replace the preview on disk, so a
                ' small thumbnail cannot overwrite a better preview.
                If imgControl.Image.Width < 300 OrElse imgControl.Image.Height < 300 Then
                    bPreviewNeeded = False
                End If

                ' STEP #7 - find the PreviewFile name

                Dim sPreview As String = PreviewPath(sFullPath)

                'STEP #8 - If the PreviewInUse is equal to this file, then we are saving two previews at once.
                'Don't save this one, and we'll still get a preview, but it won't interfere.  
                'After we concede that we have to write a new preview, we need to see if it's already in Use.


                If bPreviewNeeded AndAlso Not sPreview = "" Then
                    If File.Exists(sPreview) Then
                        ' An existing preview must be deleted first. If the delete fails,
                        ' bPreviewNeeded becomes False and no new preview is written.
                        bPreviewNeeded = dpSafeDelete(sPreview)
                    Else
                        bPreviewNeeded = True
                    End If


                    If bPreviewNeeded Then
                        ' Step #8.1 - Make sure there is an encoder to create the thumbnail needed to update the preview
                        Static PreviewEncoder As JpegEncoder = New JpegEncoder(40)
                        Static bMarkersReady As Boolean = False

                        If Not bMarkersReady Then
                            PreviewEncoder.AppMarkers = New JpegMarkerCollection()
                            bMarkersReady = True
                        End If

                        'convert to RGB if necessary
                        imgControl.ConvertToWorking()


                        ' Metadata is reloaded before rotating so that RotateBitmap uses the
                        ' current orientation.
                        MetaLoad(DP.DPDB.dbSession, False, True, False, True)


                        ' Previews are saved upright. This is why a preview loaded directly when
                        ' the source file is missing is treated as already rotated.
                        If Not bDidRotate Then
                            Call RotateBitmap(imgControl, True, Meta, False)

                            bDidRotate = True

                        End If

                        If IsValid(imgControl.Image) Then

                            ' If another save of this same preview path is in progress, this one
                            ' is skipped. The image is still displayed, just not written.
                            Dim bOwnPreview As Boolean = False
                            SyncLock PreviewInUseLock
                                If Not DP.PreviewInUse = sPreview Then
                                    DP.PreviewInUse = sPreview
                                    bOwnPreview = True
                                End If
                            End SyncLock
                            If bOwnPreview Then

                                Try

                                    SyncLock sPreview
                                        DP.PreviewInUse = sPreview
                                        imgControl.Save(sPreview, PreviewEncoder)

                                        Dim newFi As FileInfo = New FileInfo(sPreview)
                                        Dim oldFi As FileInfo = New FileInfo(sFullPath)

                                        ' The preview's dates are tied to the source file rather
                                        ' than to when the preview was generated.
                                        newFi.LastWriteTime = oldFi.LastWriteTime
                                        newFi.CreationTime = oldFi.CreationTime

                                    End SyncLock
                                Catch saveEx As Exception
                                    dpEx(saveEx, "Unable to update preview: " & sPreview, False)
                                Finally
                                    ' PreviewInUse is cleared on every path, including a failed
                                    ' save, so later saves of this path are not skipped.
                                    DP.PreviewInUse = ""
                                End Try
                            End If
                        Else
                            dpLog("No valid preview to save for: " & sFullPath, "", True)
                        End If
                    End If
                End If
            Catch previewEx As Exception
                dpEx(previewEx, "Saving Preview with text: " & previewEx.Message, False)
            End Try
        Catch tryLoadImage As Exception

            dpEx(tryLoadImage, "General error in LoadBestThumbnail for: " & sFilePath, False)
            bLoadedPreview = False
        End Try

EndOfLoop:
        Return bLoadedPreview

    End Function

#End Region

#Region "Image IPTC Priority"
    ''' <summary>
    ''' The urgency is written to disk only when bIPTCSync is set. The paired raw file is updated
    ''' with Repaint False, so only this image's cells are repainted.
    ''' </summary>
    Friend Sub MakePriority(ByVal SetPriority As Integer, ByVal Keyword As String, Optional ByVal Repaint As Boolean = True)
        Try
            If Meta Is Nothing Then
                MetaLoad(DP.DPDB.dbSession)
            End If
            'Set the IPTC priority
            Meta.IPTC.Urgency = SetPriority
            Call MetaSave(True)

            If Repaint Then Call PaintPriority(SetPriority)

            'This step writes after all the MetaData is set in sequence
            'Make sure the modification dates remain unchnaged

            'Actually WRITE TO DISK:
            If DP.dpAppSettings.bIPTCSync Then

                ' Nothing here is the default Date, so the record's modification times are updated
                ' only when a time is returned.
                Dim RightNow As Date = exifCode.IPTCSetUrgency(sFullPath, SetPriority)

                If Not RightNow = Nothing Then

                    ' Update this record with the current time
                    Meta.FileModifiedLocal = RightNow
                    Meta.FileModifiedUTC = RightNow.ToUniversalTime

                End If

            End If

            'We used to check to see if it had IPTC, but if we made it high priority directly from the IPTC editor, it just won't.

            Call WriteTag(dpCap_Priority, SetPriority, "")

            ' TIFF files are excluded, so a TIFF never passes its priority on to a paired raw
            ' file.
            If Not (fileCode.fileExtensionIs(sFullPath, "tif") OrElse fileCode.fileExtensionIs(sFullPath, "tiff")) AndAlso DP.dpAppSettings.bJPEGRaw AndAlso Not HasRaw() = "" Then
                'Make Priority to raw too
                ' possible conflict - Raw
                Dim oImage As clImage = New clImage
                Call oImage.Init(HasRaw)
                Call oImage.MakePriority(SetPriority, Keyword, False)

            End If

        Catch bigError As Exception
            dpEx(bigError, "Failed to set priority for: " & sFullPath)
        End Try

    End Sub
    ''' <summary>
    ''' Every visible cell whose user data equals lIndex is repainted, not just the first match.
    ''' </summary>
    Friend Sub PaintPriority(ByVal SetPriority As Integer)

        Dim i As Integer
        Dim iCellTotal As Short = resCode.fMain.pubImages.ImgList.CellTotal
        Dim ImageMatch As clImage = resCode.fMain.pubImages.ImgCollection.Item(sFullPath)

        'Paint the priority icon over the caption block

        For i = iCellTotal - 1 To 0 Step -1

            If BackgroundCode.backGetCellUserData(resCode.fMain.pubImages.ImgList, i) = lIndex Then

                ' Str pads non-negative numbers with a leading space, so a priority of 2 is passed
                ' as " 2".
                resCode.fMain.pubImages.PaintHighlight(i, Str(SetPriority))

                resCode.fMain.pubImages.PaintCaption(i, ImageMatch)

            End If
        Next i

    End Sub

#End Region


#Region "CRAZY photoshop code, if it needs it."

#End Region


#Region "Canon-specific things"
    ''' <summary>
    ''' A .cr2 extension is always treated as raw. A .tif needs EXIF and an exact Make and Model
    ''' match. For the 1Ds with bUseCanon set, the maker-note byte order decides. If Open does not
    ''' return 1, the function ends with the default False.
    ''' </summary>
    Private Function IsCanonTIFFRaw() As Boolean
        Dim m_exif As DPEXIFLib.DPEXIFCtrl
        Dim lOpenExifResult As Integer
        Dim lOrderResult As Integer
        Try
            If fileCode.fileExtensionIs(sFullPath, "cr2") Then
                Return True

            ElseIf fileCode.fileExtensionIs(sFullPath, "tif") AndAlso Meta.HasEXIF Then
                If Meta.EXIF.Make = "Canon" AndAlso Meta.EXIF.Model = "Canon EOS-1D" Then
                    Return True
                End If

                If dpAppSettings.bUseCanon AndAlso Meta.EXIF.Make = "Canon" AndAlso Meta.EXIF.Model = "Canon EOS-1Ds" Then

                    m_exif = New DPEXIFLib.DPEXIFCtrl
                    Try
                        lOpenExifResult = m_exif.Open(sFullPath)

                        If lOpenExifResult = 1 Then
                            lOrderResult = m_exif.GetMakerNoteByteOrder
                            If lOrderResult = 1 Then
                                Return True
                            Else
                                Return False
                            End If

                        End If
                    Catch ex As Exception
                        Return False
                    Finally
                        ' This runs on every path, including the Return statements above, so the
                        ' COM object is always closed and released.
                        m_exif.Close()
                        FreeCOM(m_exif)
                    End Try

                ElseIf Meta.EXIF.Make = "Canon" AndAlso Meta.EXIF.Model = "Canon EOS-1Ds" Then

                    Return True
                Else
                    Return False
                End If

            Else
                Return False

            End If
        Catch ex As Exception
            dpEx(ex, "Failed to check for Canon Raw file: " & sFullPath)
            Return False
        End Try

    End Function


#End Region

End Class
