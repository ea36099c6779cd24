' Loads one image into a dpWorkspace control, choosing a source in order: the back cache, a best
' thumbnail, a separate preview file when the original is missing, then a branch by file kind
' (NEF/NRW, Canon TIFF raw or CRW, media, or generic JPEG/OFL/TIFF/other). Local flags record what
' was loaded. bNoPreview turns True once any image is in the control, bIsPreview and bIsCache keep
' reduced images out of the back cache, and bDoFill skips the final rotation. After a successful
' load the image may be color corrected for printer, web or monitor output, written to the back
' cache if large enough, and finally rotated. LoadFile returns 0 on success or a negative code
' that names the failed stage, and the Finally block releases the COM metadata control on every
' path. IsASelect reads the image's priority from database metadata, or from a stored tag when no
' metadata loads.
Imports DP.DPDB.DPDB
Imports DP.DPDB
Imports DigitalProMedia
Imports System.Threading

Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.ColorManagement
Imports Atalasoft.Imaging.ImageProcessing


Imports System.Management
Imports Atalasoft.Imaging
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.IO
Imports System.Drawing.Color
Imports System.Drawing.Bitmap
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports DigitalPro.imageDB
Imports DigitalPro.DP

Partial Public Class clImage

    '------------------------------------------------------------------
    'Loads a file into the passed display control with preview quality definitions.
    Friend Function LoadFile(ByVal imgControl As dpWorkspace, ByVal iRotate As Short, ByVal iPreview As dpImaging.imageType, ByRef iccRequested As dpImaging.DisplayInfo, ByVal bUseTurbo As Boolean, Optional ByVal bNoCatalog As Boolean = False, Optional ByRef exifStruct As imageDB.ImageMetaData = Nothing, Optional ByVal ForceLoad As Boolean = False) As Integer
        'Local Variable Definitions
        Dim tmpInfo As New dpImaging.DisplayInfo
        ' Holds the metadata used for maker detection and scale choice; it stays Nothing when the
        ' back cache supplies the image, so a -1 rotation then passes Nothing to RotateBitmap.
        Dim tmpMeta As imageDB.ImageMetaData = Nothing
        ' Carries the result of each load attempt; for the workspace Load calls 0 means success,
        ' and failing codes are often returned to the caller unchanged.
        Dim ec As Integer = 0
        Dim ecRaw As Integer = 0
        Dim XPSize As New System.Drawing.Size
        Dim backCode As New Color
        Dim tmpLoadLarge As Boolean = False

        ' Despite its name, this becomes True once some load path has placed an image in the
        ' control; if it is still False after loading, the method returns -112.
        Dim bNoPreview As Boolean = False
        ' When True, the whole rotation block at the end is skipped; previews, thumbnails, DNG
        ' loads and already rotated thumbnails set it.
        Dim bDoFill As Boolean = False
        ' Marks the loaded image as a reduced or preview image, which keeps it out of the back
        ' cache.
        Dim bIsPreview As Boolean = False
        ' Set only when the image came from LoadThumbnail after a failed load; such images are
        ' also never written to the back cache.
        Dim bIsCache As Boolean = False
        ' True when BackRetrieveImage filled the control; loading, color correction and caching
        ' are then all skipped and only rotation runs.
        Dim bFromCache As Boolean = False
        ' byWidth/byHeight give the target size for large requests and byWidth2/byHeight2 for half
        ' requests; they stay 0 unless Monitor output at Normal or Higher quality sets them.
        Dim byWidth As Integer
        Dim byHeight As Integer
        Dim byWidth2 As Integer
        Dim byHeight2 As Integer
        ' JPEG decode scale for the generic quick load; Half decodes at reduced resolution, which
        ' is faster for images far larger than the target.
        Dim rawScaleFactor As Atalasoft.Imaging.Codec.JpegScaleFactor

        ' dpIsTEST only decides the third argument passed to every dpLog call in this method.
        If dpIsTEST() Then tmpLoadLarge = True

        'Check if the passed image is a valid image
        If Not (dpImaging.IsImageFile(Me.sFullPath) = dpImaging.eImageType.dp_image OrElse dpImaging.IsMedia(Me.sFullPath)) Then dpLog("Not an image file", "", tmpLoadLarge) : Return -20


        'Since we know the image has a preview of some type it is time to try and load it...
        tmpInfo.outputType = iccRequested.outputType
        ' Only the output type and profile are copied; imageIsType is filled in later by the
        ' branch that recognizes the file kind, before caching reads it.
        tmpInfo.outputProfile = iccRequested.outputProfile


        ' Only the Canon branch passes this to dpMeta.Open; the Finally block closes and frees it
        ' whenever it is set, so early returns inside Try still release it.
        Dim dpExif As DPEXIFLib.DPEXIFCtrl = Nothing

        Try

            dpLog("Created new dpexif", Me.sFullPath, tmpLoadLarge)
            dpLog("Image Quality is: ", Format(dpAppSettings.ImageDisplayQuality), tmpLoadLarge)
            dpLog("After init tmpimage", "", tmpLoadLarge)
            '--------------------------------------------------- CHECK IF WE NEED EXIF AND LOAD
            Dim applyExif As Boolean = True
            ' Target sizes and half-scale decoding only apply to Monitor output; Maximum quality
            ' or any other output type turns applyExif off, so images load at full scale.
            Select Case iccRequested.outputType
                Case "Monitor"
                    '------------------------------ first get previeww size
                    Try
                        Select Case dpAppSettings.ImageDisplayQuality
                            Case dpImageQuality.Maximum
                                applyExif = False
                            Case dpImageQuality.Normal, dpImageQuality.Higher
                                byWidth2 = dpAppSettings.iPreviewWidth
                                byHeight2 = dpAppSettings.iPreviewHeight
                                byWidth = dpAppSettings.iSlideshowWidth
                                byHeight = dpAppSettings.iSlideshowHeight
                                applyExif = True
                        End Select
                    Catch ex As Exception
                        ' If reading the settings throws, fixed fallback sizes are used and
                        ' applyExif keeps its initial True.
                        dpEx(ex, "Error setting preview size due to screen check!", False)
                        byWidth2 = 1280
                        byHeight2 = 960
                        byHeight = 1600
                        byWidth = 1200
                    End Try
                Case Else
                    applyExif = False
            End Select

            ' Logging is wrapped separately so a logging failure cannot reach the outer Catch and
            ' abort the load with -1001.
            Try
                dpLog("Starting Load quality: " & dpAppSettings.ImageDisplayQuality.ToString & " of image: " & sFullPath, "", tmpLoadLarge)
            Catch ex As Exception
                dpEx(ex, "Error calling dplog!", False)
            End Try

            '---------------------------------------- Check backcache 
            If iPreview <> dpImaging.imageType.dp_image_thumb_any AndAlso iPreview <> dpImaging.imageType.dp_image_thumb_large AndAlso (iccRequested.outputType = "Monitor" OrElse iccRequested.outputType = "Working") AndAlso dpImaging.pubCache.BackRetrieveImage(Me.sFullPath, imgControl, tmpInfo.imageIsType, iPreview, False) Then

                ' The back cache is only consulted for non-thumbnail requests on Monitor or
                ' Working output; a hit means the control already holds the image.
                bFromCache = True

                '------------------------------------------------ CHECK FOR EXISTING THUMBNAIL IN JPEG
            Else

                dpLog("Before checking if thumbnail for: " & sFullPath, "", tmpLoadLarge)

                'Only do the full image from thumbnail work in the slideshow or net view
                Select Case iPreview
                    Case dpImaging.imageType.dp_image_thumb_any, dpImaging.imageType.dp_image_thumb_large
                        Dim tmpRotated As Boolean = False
                        If Not bNoPreview Then
                            ' LoadBestThumbnail returns True when it placed a thumbnail;
                            ' tmpRotated reports an already rotated thumbnail, which sets bDoFill
                            ' so the final rotation is skipped, and bIsPreview keeps it out of the
                            ' back cache.
                            bNoPreview = LoadBestThumbnail(imgControl, tmpRotated, iccRequested, False, False, iPreview, ForceLoad)
                        End If
                        If bNoPreview Then
                            If tmpRotated Then
                                bDoFill = True
                            Else
                                bDoFill = False
                            End If
                            bIsPreview = True
                            applyExif = False
                        Else
                            ' skip whole thing go directly to full view
                        End If
                        dpLog("After checking best thumbnail", "", False)

                End Select



                ' Metadata is loaded from the database only when the caller passes none, and is
                ' handed back through the ByRef exifStruct so the caller can reuse it on a later
                ' call.
                If exifStruct Is Nothing Then
                    ec = Me.MetaLoad(DP.DPDB.dbSession, False, False, False, True)

                    exifStruct = Me.Meta
                    tmpMeta = exifStruct
                Else
                    tmpMeta = exifStruct
                End If

                ' The quality setting can raise the requested size: Higher turns half into large,
                ' and Maximum turns actual into full and half into large; for example Maximum with
                ' dp_image_half becomes dp_image_large, so the slideshow size is used below.
                Select Case dpAppSettings.ImageDisplayQuality
                    Case dpImageQuality.Normal
                    Case dpImageQuality.Higher
                        If iPreview = dpImaging.imageType.dp_image_half Then
                            iPreview = dpImaging.imageType.dp_image_large
                        End If
                    Case dpImageQuality.Maximum
                        Select Case iPreview
                            Case dpImaging.imageType.dp_image_actual
                                iPreview = dpImaging.imageType.dp_image_full
                            Case dpImaging.imageType.dp_image_half
                                iPreview = dpImaging.imageType.dp_image_large
                        End Select
                    Case Else
                End Select


                '------------------------------------------------ ELSE DO PREVIEW FILE EXISTS LOAD
                If File.Exists(Me.sFullPath) = False Then
                    ' With the original file missing, only a separate preview file can be shown; a
                    ' successful load counts as a preview (not cached, not rotated), a failed load
                    ' returns -1235 and a missing preview returns -1234.
                    Dim PreviewName As String = dpImaging.PreviewPath(Me.sFullPath)
                    If PreviewName <> "" AndAlso File.Exists(PreviewName) Then
                        ec = imgControl.Load(PreviewName, Atalasoft.Imaging.Codec.JpegScaleFactor.Full)
                        If ec = 0 Then
                            bNoPreview = True
                            bIsPreview = True
                            bDoFill = True
                            applyExif = False
                        Else
                            Return -1235
                        End If
                    Else
                        'we are out of luck... no preview... try loading material file
                        Return -1234
                    End If
                End If

                ' NEF and NRW files are handled here only if no thumbnail was already loaded; the
                ' control receives the metadata before LoadNEF runs.
                If bNoPreview = False AndAlso (fileCode.fileExtensionIs(sFullPath, "nef") OrElse fileCode.fileExtensionIs(sFullPath, "nrw")) Then

                    '------------------------------------------------ DO ALL NEF HERE
                    imgControl.MetaData = tmpMeta

                    ec = imgControl.LoadNEF(tmpInfo, Me, iPreview, bIsPreview, False)

                    'Was preview loaded?
                    If ec = 0 Then
                        bNoPreview = True
                    Else
                        'Nef should have a preview in OFL but just in case it doesn't?  (If more than a week after purchase) good place to check if they removed the preview
                        Dim PreviewName As String = dpImaging.PreviewPath(Me.sFullPath)
                        ' When LoadNEF fails, a preview file is tried first; without one the raw
                        ' file is loaded directly only if dpIsNEF accepts it, otherwise -94 sends
                        ' control straight to the thumbnail fallback.
                        If PreviewName <> "" AndAlso File.Exists(PreviewName) Then
                            ec = imgControl.Load(PreviewName, Atalasoft.Imaging.Codec.JpegScaleFactor.Full)
                            If ec = 0 Then
                                bNoPreview = True
                                bIsPreview = True
                                bDoFill = True
                                applyExif = False
                            End If
                        Else
                            'Ok we need to try and load the nef file with dp preview only gets us to half.
                            If dpIsNEF(sFullPath) Then
                                ec = imgControl.Load(Me.sFullPath, Atalasoft.Imaging.Codec.JpegScaleFactor.Full)
                            Else
                                ec = -94
                            End If

                            If ec <> 0 Then
                                Try

                                    ' Last resort for NEF: a thumbnail. If it throws, ec becomes
                                    ' -204 but bNoPreview stays False, so the load-failed check
                                    ' below returns -112.
                                    Dim tmpThumb As Boolean = imgControl.LoadThumbnail(Me)
                                    If tmpThumb Then
                                        bNoPreview = True
                                        bIsCache = True
                                        bDoFill = True

                                    End If
                                Catch ex2 As Exception
                                    ec = -204
                                End Try
                            Else
                                bNoPreview = True
                            End If
                        End If
                    End If
                ElseIf bNoPreview = False AndAlso (IsCanonTIFFRaw() OrElse dpImaging.IsCRW(Me.sFullPath)) Then
                    '------------------------------------------------ DO ALL CT/CRW HERE
                    tmpInfo.imageIsType = dpImaging.imageFileType.dp_image_file_1DRaw

                    ' The file type is set to dp_image_file_1DRaw before opening, so a later cache
                    ' write records this type; a failing OpenCanon leaves bNoPreview False and
                    ' leads to -112.
                    Dim dpc As New dpMeta(Me)
                    ec = dpc.Open(dpExif, Me.sFullPath)
                    If ec = 0 Then Return -301

                    ec = imgControl.OpenCanon(Me, iPreview)
                    If ec = 0 Then
                        bNoPreview = True
                    End If
                ElseIf dpImaging.IsMedia(Me.sFullPath) Then

                    ' Media files only get a thumbnail; bIsPreview stays False, so a large enough
                    ' thumbnail can still be written to the back cache, while bDoFill skips
                    ' rotation.
                    Dim tmpThumb As Boolean = imgControl.LoadThumbnail(Me)
                    If tmpThumb Then
                        bNoPreview = True
                        bIsPreview = False
                        bDoFill = True
                    End If
                Else
                    'We know we have a JPEG, OFL or TIF
                    If bNoPreview = False Then
                        ' Only the last three characters of the extension are compared after
                        ' lower-casing, so ".JPG" matches "jpg" but ".jpeg" gives "peg" and falls
                        ' through to dp_image_file_other.
                        If LCase(Right(System.IO.Path.GetExtension(sFullPath), 3)) = "jpg" OrElse LCase(Right(System.IO.Path.GetExtension(sFullPath), 3)) = "ofl" Then
                            ' Maker detection uses prefixes of the EXIF Make field; a Make
                            ' starting "NIKON" gives the Nikon JPEG type, and Canon also requires
                            ' the Model to start with "CANON EOS".
                            If tmpMeta IsNot Nothing AndAlso tmpMeta.HasEXIF AndAlso UCase(Left(tmpMeta.EXIF.Make, 5)) = "NIKON" Then
                                dpLog("Setting Nikon JPEG for image: " & sFullPath, "", tmpLoadLarge)
                                tmpInfo.imageIsType = dpImaging.imageFileType.dp_image_file_NikonJPEG
                            ElseIf tmpMeta IsNot Nothing AndAlso tmpMeta.HasEXIF AndAlso UCase(Left(tmpMeta.EXIF.Make, 5)) = "CANON" AndAlso UCase(Left(tmpMeta.EXIF.Model, 9)) = "CANON EOS" Then

                                tmpInfo.imageIsType = dpImaging.imageFileType.dp_image_file_CanonJPEG
                            Else
                                dpLog("Starting Other JPEG for: " & sFullPath, "", tmpLoadLarge)
                                tmpInfo.imageIsType = dpImaging.imageFileType.dp_image_file_JPEG

                            End If

                        ElseIf LCase(Right(System.IO.Path.GetExtension(sFullPath), 3)) = "tif" Then
                            If tmpMeta IsNot Nothing AndAlso tmpMeta.HasEXIF AndAlso UCase(Left(tmpMeta.EXIF.Make, 5)) = "NIKON" Then
                                tmpInfo.imageIsType = dpImaging.imageFileType.dp_image_file_NikonTIFF
                            Else
                                tmpInfo.imageIsType = dpImaging.imageFileType.dp_image_file_TIF
                            End If
                        ElseIf LCase(Right(System.IO.Path.GetExtension(sFullPath), 3)) = "cmp" Then

                            tmpInfo.imageIsType = dpImaging.imageFileType.dp_image_file_Cache
                        Else
                            tmpInfo.imageIsType = dpImaging.imageFileType.dp_image_file_other
                        End If

                        ' XPSize is the display target: half uses the preview size, large uses the
                        ' slideshow size, thumbnails use dpImaging's preview size, and any other
                        ' request leaves it empty, which rules out half-scale decoding below.
                        If applyExif Then
                            If iPreview = dpImaging.imageType.dp_image_half Then
                                XPSize = New System.Drawing.Size(byWidth2, byHeight2)
                            ElseIf bFromCache = False AndAlso iPreview = dpImaging.imageType.dp_image_large Then
                                XPSize = New System.Drawing.Size(byWidth, byHeight)
                            ElseIf bFromCache = False Then
                                Select Case iPreview
                                    Case dpImaging.imageType.dp_image_thumb_any, dpImaging.imageType.dp_image_thumb_large
                                        XPSize = New System.Drawing.Size(dpImaging.PreviewWidth(), dpImaging.PreviewHeight())
                                    Case Else
                                End Select

                            End If
                        End If

                        dpLog("QuickLoad of image: " & sFullPath, "", tmpLoadLarge)
                        rawScaleFactor = Atalasoft.Imaging.Codec.JpegScaleFactor.Full
                        ' Half-scale decoding is chosen when either dimension exceeds 1.5 times
                        ' the target; with a 1280x960 target, a 6000x4000 image (6000 > 1920)
                        ' loads at Half, while 1800x1200 (1800 <= 1920, 1200 <= 1440) loads at
                        ' Full.
                        If iPreview <> dpImaging.imageType.dp_image_full AndAlso Not tmpMeta Is Nothing AndAlso applyExif AndAlso XPSize.Width > 0 AndAlso (tmpMeta.Width > XPSize.Width * 3 / 2 OrElse tmpMeta.Height > XPSize.Height * 3 / 2) Then
                            rawScaleFactor = Atalasoft.Imaging.Codec.JpegScaleFactor.Half

                            imgControl.Quality = dpImageQuality.Normal
                        Else

                            ' Otherwise DNG files still load at Half unless full or actual size
                            ' was asked for; full or actual sets Maximum quality on the control,
                            ' large sets Higher, and other requests keep the control's current
                            ' quality.
                            If iPreview <> dpImaging.imageType.dp_image_full AndAlso iPreview <> dpImaging.imageType.dp_image_actual AndAlso dpIsDNG(If(tmpMeta Is Nothing, sFullPath, tmpMeta.FullPath)) Then
                                rawScaleFactor = Atalasoft.Imaging.Codec.JpegScaleFactor.Half
                                imgControl.Quality = dpImageQuality.Normal
                            ElseIf iPreview = dpImaging.imageType.dp_image_full OrElse iPreview = dpImaging.imageType.dp_image_actual Then
                                imgControl.Quality = dpImageQuality.Maximum
                            ElseIf iPreview = dpImaging.imageType.dp_image_large Then
                                imgControl.Quality = dpImageQuality.Higher
                            End If
                        End If
                        ec = imgControl.Load(Me.sFullPath, rawScaleFactor)

                        dpLog("After Quick Load with ec: " & ec.ToString & " for image: " & sFullPath, "", tmpLoadLarge)
                        ' On success DNG images skip rotation. A nonzero iRotate marks the image
                        ' as not a preview, so it can be cached. Otherwise width plus height above
                        ' 2400 counts as a full image: 1600x1200 (2800) can be cached, while
                        ' 1024x768 (1792) is treated as a preview and is not.
                        If ec = 0 Then
                            bNoPreview = True
                            If dpImaging.IsDNG(sFullPath) Then
                                bDoFill = True
                            End If
                            If iRotate <> 0 Then
                                applyExif = True
                                bIsPreview = False
                            Else
                                If dpAppSettings.sColorCorrect <> "ICC" Then
                                    applyExif = False
                                End If
                                If imgControl.Image.Width + imgControl.Image.Height > 2400 Then
                                    bIsPreview = False
                                Else
                                    bIsPreview = True
                                End If
                            End If
                        Else


                            ' The quick load failed. For thumbnail requests, ec2 holds 24, so the
                            ' Half-scale retry runs, and if that retry fails its error code is
                            ' returned after closing dpExif.
                            Select Case iPreview
                                Case dpImaging.imageType.dp_image_thumb_any, dpImaging.imageType.dp_image_thumb_large

                                    Dim ec2 As Integer
                                    ec2 = 24
                                    dpLog("Got info with bits: " & ec2.ToString & " for image: " & sFullPath, "", tmpLoadLarge)

                                    If ec2 <> 24 AndAlso ec2 <> 0 Then
                                        ec = imgControl.Load(Me.sFullPath, Atalasoft.Imaging.Codec.JpegScaleFactor.Full)
                                        If ec = 0 Then
                                            bNoPreview = True
                                            If imgControl.Image.ColorDepth <= 16 Then
                                                imgControl.Image = imgControl.Image.GetChangedPixelFormat(Atalasoft.Imaging.PixelFormat.Rgb24bpp)
                                            End If
                                            If imgControl.Image Is Nothing Then
                                                DevExpress.XtraEditors.XtraMessageBox.Show("Error converting Grayscale image: " & Me.sTitle & " to RGB for thumbnail viewing.")
                                                If Not dpExif Is Nothing Then dpExif.Close()
                                                Return ec
                                            End If
                                        Else
                                            If Not dpExif Is Nothing Then dpExif.Close()
                                            Return ec
                                        End If
                                    Else
                                        ec = imgControl.Load(Me.sFullPath, Atalasoft.Imaging.Codec.JpegScaleFactor.Half)
                                        If ec <> 0 Then
                                            If Not dpExif Is Nothing Then dpExif.Close()


                                            Return ec
                                        Else
                                            bNoPreview = True

                                        End If

                                    End If

                                Case Else
                                    ' For other requests, error -2 goes straight to the thumbnail;
                                    ' any other error first retries a full-scale load and then the
                                    ' thumbnail. A thrown thumbnail load returns -400.
                                    If ec = -2 Then
                                        Try

                                            Dim tmpThumb As Boolean = imgControl.LoadThumbnail(Me)
                                            If tmpThumb Then
                                                bNoPreview = True
                                                bIsCache = True
                                                bDoFill = True
                                            End If
                                        Catch ex2 As Exception
                                            dpEx(ex2, "Unable to even load the thumbnail from image: " & Me.sFullPath, False)
                                            ec = -400
                                            If Not dpExif Is Nothing Then dpExif.Close()

                                            Return -400
                                        End Try
                                    Else

                                        dpLog("Before Bitmap Load of image: " & sFullPath, "", tmpLoadLarge)

                                        ec = imgControl.Load(Me.sFullPath, Atalasoft.Imaging.Codec.JpegScaleFactor.Full)


                                        dpLog("After Bitmap Load with ec: " & ec.ToString & " of image: " & sFullPath, "", tmpLoadLarge)
                                        If ec <> 0 Then
                                        Else
                                            bNoPreview = True
                                            bDoFill = True
                                        End If
                                        If ec <> 0 Then

                                            Try

                                                Dim tmpThumb As Boolean = imgControl.LoadThumbnail(Me)
                                                If tmpThumb Then
                                                    bNoPreview = True
                                                    bIsCache = True
                                                    bDoFill = True
                                                End If
                                            Catch ex2 As Exception
                                                dpEx(ex2, "Unable to even load the thumbnail from image: " & Me.sFullPath, False)
                                                ec = -400
                                                If Not dpExif Is Nothing Then dpExif.Close()

                                                Return -400
                                            End Try
                                        End If
                                    End If
                            End Select
                        End If

                    End If 'tmp no preview is false
                End If

                '-----------------------------------------------------LOAD FAILED SO GO BACK
                If bNoPreview = False OrElse dpImaging.IsValid(imgControl.Image) = False Then
                    ' Every path that ends without an image, or with one that IsValid rejects,
                    ' reports a status message and returns -112.
                    BackgroundCode.backSetStatus("Unable to load image: " & Me.sFullPath, "", "", True, False)
                    If Not dpExif Is Nothing Then dpExif.Close()
                    Return -112
                End If


                '------------------------------------------------COLOR CORRECTION

                'ApplyColorCorrections
                If (tmpInfo.outputType = "Web" AndAlso tmpInfo.outputProfile <> "") OrElse (CanCorrect() AndAlso (dpAppSettings.sColorCorrect <> "")) OrElse (tmpInfo.outputType = "Printer" AndAlso tmpInfo.outputProfile <> "") Then
                    ' Correction runs for Web or Printer output with a profile, or when CanCorrect
                    ' allows it and a color-correct setting exists; FixFormat first normalizes the
                    ' image format before any transform.
                    dpLog("Doing COLOR CORRECTION WITH SETTING: " & dpAppSettings.sColorCorrect, "", tmpLoadLarge)
                    dpImaging.FixFormat(imgControl.Image, Nothing)
                    If imgControl.Image.ColorProfile IsNot Nothing AndAlso tmpInfo.outputType = "Printer" AndAlso tmpInfo.outputProfile <> "" Then
                        Try

                            ' Printer output converts from the embedded profile to the printer
                            ' profile with relative colorimetric intent into 24-bit RGB; a failed
                            ' transform is logged and the uncorrected image is kept.
                            Dim imgXform As New ColorTransform(imgControl.Image.ColorProfile, New ColorProfile(tmpInfo.outputProfile), RenderingIntent.RelativeColorimetric)
                            dpLog("Doing print color transform of: " & sFullPath & " to: " & tmpInfo.outputProfile, "", True)
                            imgControl.Image = imgXform.ConvertColorSpace(imgControl.Image, Atalasoft.Imaging.PixelFormat.Rgb24bpp)

                        Catch ex As Exception
                            dpEx(ex, "Failed to convert image: " & sFullPath & " to color profile: " & tmpInfo.outputProfile, True)

                        End Try
                    ElseIf iccRequested.outputType = "Web" AndAlso iccRequested.outputProfile <> "" Then
                        ' Web output with a profile converts to sRGB.
                        imgControl.ConvertToSRGB()
                    Else
                        Dim bNoScript As Boolean = False

                        If bNoScript Then
                            If Not (imgControl.Image.ColorProfile Is Nothing) Then imgControl.ConvertToWorking()
                        End If

                    End If
                End If

                '------------------------------------------------CACHE SET UP
                Try
                    'Don't write cache if it is already the cache or if it has a preview
                    If bFromCache = False AndAlso bIsPreview = False AndAlso dpImaging.IsValid(imgControl.Image) Then

                        ' Only Monitor and Working output is cached, and only when the image is at
                        ' least half the primary screen's width or half its height; on a 1920x1080
                        ' screen a 1000-pixel-wide image qualifies because 1000 >= 960.
                        Select Case iccRequested.outputType
                            Case "Monitor", "Working"
                                If imgControl.Image.Width >= Screen.PrimaryScreen.Bounds.Width \ 2 OrElse (imgControl.Image.Height >= Screen.PrimaryScreen.Bounds.Height \ 2 AndAlso bNoPreview) Then
                                    dpLog("Before CACHE of image: " & sFullPath, "", tmpLoadLarge)
                                    dpLog("Before caching image: " & sFullPath & " Valid: " & dpImaging.IsValid(imgControl.Image), "", False)
                                    ' JPEG files and thumbnail-loaded images are never written to
                                    ' the back cache; all others are stored with their detected
                                    ' file type and the requested size.
                                    If IsJPEG() Or bIsCache Then
                                    Else
                                        dpImaging.pubCache.BackCacheImage(Me.sFullPath, imgControl, tmpInfo.imageIsType, True, iPreview)
                                    End If


                                    dpLog("After CACHE of image: " & sFullPath, "", tmpLoadLarge)
                                    dpLog("After caching image: " & sFullPath & " Valid: " & dpImaging.IsValid(imgControl.Image), "", False)
                                End If


                        End Select

                    End If
                Catch ex As Exception
                    ' Caching errors are logged and do not fail the load; the method still goes on
                    ' to rotation and returns 0.
                    dpEx(ex, "Error doing caching of: " & sFullPath, True)
                End Try
            End If


            '-------------------------------------------NOW ROTATE ETC IF NECESSARY
            If Not bDoFill Then
                dpLog("Before Rotate of image: " & sFullPath, "", tmpLoadLarge)

                ' -1 rotates from metadata through RotateBitmap; 1, 90 and 450 rotate by -90; 2,
                ' 180 and 540 by -180; 3, -90 and 270 by +90; any other value rotates by its
                ' negation, so 45 becomes RotateCommand(-45).
                Select Case iRotate
                    Case -1
                        RotateBitmap(imgControl, True, tmpMeta, False)
                    Case 0
                    Case 1, 90, 450
                        imgControl.ApplyCommand(New Transforms.RotateCommand(-90))
                    Case 2, 180, 540
                        imgControl.ApplyCommand(New Transforms.RotateCommand(-180))
                    Case 3, -90, 270
                        imgControl.ApplyCommand(New Transforms.RotateCommand(90))
                    Case Else
                        'This should never happen but will make the code generic
                        imgControl.ApplyCommand(New Transforms.RotateCommand(-iRotate))
                End Select
                dpLog("After Rotate of image: " & sFullPath, "", tmpLoadLarge)
            ElseIf iRotate = -1 AndAlso Not bDoFill Then
                RotateBitmap(imgControl, True, tmpMeta, True)
            End If

            ' Success is 0 whether the image came from the cache, a thumbnail, a preview or a full
            ' load.
            Return 0


        Catch ex As Exception

            ' Any unexpected exception in the load reports a status message and returns -1001; the
            ' Finally block still releases dpExif.
            BackgroundCode.backSetStatus("General exception when loading image: " & Me.sFullPath, "", "", False, False)
            dpEx(ex, "General exception when Loading image: " & Me.sFullPath, False)
            Return -1001


        Finally
            ' Runs after every return inside the Try, including the early error returns, so the
            ' COM control is always closed and freed once created.
            If Not dpExif Is Nothing Then
                dpExif.Close()
                winCode.FreeCOM(dpExif)

            End If

        End Try

    End Function

    ''' <summary>
    ''' Returns Meta.Priority when MetaLoad yields metadata; otherwise it reads tag 1 as text and
    ''' converts it with Val, so "3" gives 3 and "2 stars" gives 2.
    ''' </summary>
    Friend Function IsASelect() As Integer
        MetaLoad(DP.DPDB.dbSession, False, True, True, False)
        If Meta IsNot Nothing Then
            Return Meta.Priority
        Else
            Dim ec As Integer
            Dim sbTag As New StringBuilder
            ec = Me.ReadTag(1, sbTag, "", True)
            Return CInt(Val(sbTag.ToString))
        End If
    End Function
End Class
