' Loads images of several formats into an imaging workspace, builds thumbnails, decodes raw camera
' files and moves images between color profiles. Each loader opens the file with a chosen decoder,
' tries simpler readers when that fails, and on success replaces the inherited Image property,
' which later steps such as rotation, sharpening and profile conversion then work on. Loaders
' report through integer codes, where 0 is success and negative values mark where loading stopped,
' or through Booleans. The raw path runs LoadNEF, which may take an embedded preview through
' LoadTurbo, try the library raw decoder, or fall back to a COM control through GetNEF and then
' finish that bitmap with ProcessNEF. Lazily built shared profiles (AdobeRGB, MonitorProfile) back
' the conversion methods ConvertToWorking, ConvertToMonitor and ConvertToSRGB.
Imports Microsoft.VisualBasic.Compatibility

Imports System.Runtime.InteropServices
Imports System.Environment
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Graphics

Imports System.Windows.Forms
Imports System.IO


Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.ImageProcessing.Transforms
Imports Atalasoft.Imaging.ImageProcessing.Filters
Imports AtalaImaging = Atalasoft.Imaging
Imports Atalasoft.Imaging.ColorManagement
Imports Atalasoft.Imaging.WinControls
Imports Atalasoft.Imaging.Metadata


''' <summary>
''' Extends the library Workspace so the inherited Image property holds the current picture and
''' ApplyCommand can transform it in place. MetaData must be set before LoadNEF, ProcessNEF or
''' GetWhiteBalance run, because those methods read it.
''' </summary>
Public Class dpWorkspace : Inherits Atalasoft.Imaging.Workspace


    ''' <summary>
    ''' Shared by every instance, so the unsupported-camera message in LoadNEF appears at most once
    ''' per process; after that, unsupported raw files are only logged and return -198.
    ''' </summary>
    Private Shared bNewRawMessage As Boolean


    ''' <summary>
    ''' LoadNEF dereferences this field without a null check, and ProcessNEF reads its path and
    ''' make, so it must be set before those calls; GetWhiteBalance is the one reader that tolerates
    ''' Nothing, falling back to multipliers of 1.0.
    ''' </summary>
    Friend MetaData As imageDB.ImageMetaData ' this workspace's Meta Data, if linked to a physical file on disk
    Friend UseImageProfiles As dpImaging.DisplayInfo ' these workspace's display and input profiles
    Friend DontCache As Boolean = False
    Friend NoRotate As Boolean = False
    ''' <summary>
    ''' Inside OpenJPEG and ProcessNEF a parameter with the same name, Quality, hides this field, so
    ''' those methods never read it.
    ''' </summary>
    Friend Quality As DP.dpImageQuality = DP.dpImageQuality.Normal


    ''' <summary>
    ''' ProcessNEF compares this against the sum of width and height, not the width alone; a 3000 ×
    ''' 2000 image gives 5000 and passes that test.
    ''' </summary>
    Private Const MAX_IMAGE_WIDTH As Integer = 4000
    Private Const MAX_IMAGE_HEIGHT As Integer = 4000
    Private PSDTHUMBNAILLOCK As String = "PSDThumbnailLock"
    ''' <summary>
    ''' Handed to the AtalaImage constructor in Load; ProgressReporter has an empty body, so
    ''' progress events raised while decoding are received and dropped.
    ''' </summary>
    Private ProgressInstance As Atalasoft.Imaging.ProgressEventHandler = New Atalasoft.Imaging.ProgressEventHandler(AddressOf ProgressReporter)

    ''' <summary>
    ''' Preview-resolution thresholds for LoadNEF: an embedded preview larger than DP_MIN_HALF_REZ,
    ''' DP_MIN_LARGE_REZ or DP_MIN_FULL_REZ qualifies for a half, medium or large request, and a
    ''' preview below DP_MIN_FULL_REZ also sets bDontCache.
    ''' </summary>
    Private Const DP_MIN_HALF_REZ As Integer = 370
    Private Const DP_MIN_LARGE_REZ As Integer = 800
    Private Const DP_MIN_FULL_REZ As Integer = 1200

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Builds the workspace from a GDI bitmap handle. LoadNEFBitmap deletes the handle even when
    ''' conversion fails, and the error is reported here rather than rethrown, so the new workspace
    ''' can be left without an image.
    ''' </summary>
    Public Sub New(ByVal lBitmap As Integer)
        MyBase.New()
        Try
            LoadNEFBitmap(lBitmap)
        Catch ex As Exception
            DP.dpEx(ex, "Failed to create image workspace", True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns a new image that the caller owns and must dispose; the workspace's Image is left
    ''' untouched. Returns Nothing for an invalid image or on any failure.
    ''' </summary>
    Friend Function ImageClone() As AtalaImaging.AtalaImage
        Dim cloneimage As AtalaImaging.AtalaImage

        If dpImaging.IsValid(Image) = False Then
            ImageClone = Nothing
            Exit Function
        End If

        Try
            Select Case Image.PixelFormat
                ' Grayscale, indexed, CMYK and 48-bit images are flattened to 24bppBgr, so for
                ' these formats the caller receives a 24-bit color copy; every other format is
                ' cloned unchanged.
                Case AtalaImaging.PixelFormat.Pixel32bppCmyk, AtalaImaging.PixelFormat.Pixel16bppGrayscale, AtalaImaging.PixelFormat.Pixel8bppGrayscale, AtalaImaging.PixelFormat.Pixel16bppGrayscaleAlpha, AtalaImaging.PixelFormat.Pixel1bppIndexed, AtalaImaging.PixelFormat.Pixel4bppIndexed, AtalaImaging.PixelFormat.Pixel48bppBgr, AtalaImaging.PixelFormat.Pixel8bppIndexed

                    ' This clears the profile on a copy of the workspace's Image before the
                    ' format change, so the workspace's own Image keeps its profile.
                    Dim profileFree As AtalaImaging.AtalaImage = CType(Image.Clone, AtalaImaging.AtalaImage)
                    profileFree.ColorProfile = Nothing
                    ' The converted copy carries no profile. The intermediate clone is disposed at
                    ' once because only the converted image leaves this method.
                    cloneimage = profileFree.GetChangedPixelFormat(AtalaImaging.PixelFormat.Pixel24bppBgr)
                    profileFree.Dispose()
                Case Else
                    cloneimage = Image.Clone
            End Select
        Catch ex As Exception
            ' On error the caller gets Nothing, the same result as for an invalid image, and the
            ' workspace image is unchanged.
            DP.dpEx(ex, "Error cloning bitmap of format: " & Image.PixelFormat.ToString, False)
            ImageClone = Nothing
            Exit Function
        End Try

        ImageClone = cloneimage
    End Function


    ''' <summary>
    ''' Replaces Image with the picture behind a GDI bitmap handle that ProcessNEF or the
    ''' constructor hands over as an Integer. The caller gives up the handle by calling this,
    ''' because the Finally deletes it on success and on failure alike.
    ''' </summary>
    Friend Sub LoadNEFBitmap(ByVal lBitmap As Integer)
        Dim testimage As New Atalasoft.Imaging.AtalaImage

        Try
            DP.dpLog("Begin workspace", "", False)
            ' The Integer handle is widened to an IntPtr for FromHBitmap; the handle is deleted in
            ' the Finally after this call, so Image must not rely on it afterwards.
            Image = Atalasoft.Imaging.AtalaImage.FromHBitmap(New IntPtr(lBitmap))
            DP.dpLog("End Workspace", "", False)
        Catch ex As Exception
            DP.dpEx(ex, "Failed to create image workspace for NEF file.", False)
            ' Rethrown after logging, so ProcessNEF's catch sees the failure and returns False
            ' instead of continuing with a stale Image.
            Throw

        Finally
            ' delete the hbitmap
            winCode.DeleteObject(lBitmap)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the current Image by lAmount degrees through the inherited ApplyCommand, which
    ''' replaces Image with the result. ProcessNEF passes negative values such as -90 to undo the
    ''' rotation recorded in a raw file.
    ''' </summary>
    Friend Sub Rotate(ByVal lAmount As Integer)
        Dim rc As RotateCommand

        DP.dpLog("Before Rotate", "", False)
        rc = New Transforms.RotateCommand(lAmount)

        ApplyCommand(rc)
        DP.dpLog("After Rotate", "", False)
    End Sub

    ''' <summary>
    ''' Opens a TIFF or TIFF-like raw file into Image and returns 0 on success. -999 means the file
    ''' is missing, -203 a failed format check, -101, -102 or -103 a failed decode, and -119 an
    ''' unexpected error. LoadThumbnail also sends NEF and DNG files here.
    ''' </summary>
    Friend Function OpenTIFF(ByVal sFileName As String, Optional ByVal bThumbnail As Boolean = False) As Integer
        Dim sr As StreamReader
        Dim biscale As Double
        Dim atalaImages As Workspace
        Dim bIsNEF As Boolean
        Dim Decoder As TiffDecoder
        Dim tempDecoder As ResamplingTiffDecoder

        Try
            ' Quick check to see if it is even here!
            If System.IO.File.Exists(sFileName) = False Then
                ' The existence check comes first, so a missing file never reaches a decoder and
                ' always yields -999.
                OpenTIFF = -999
                Exit Function
            End If

            ' Only .tif and .tiff, in any case since the extension is lower-cased, take the direct
            ' TiffDecoder branch; every other extension, including raw names that LoadThumbnail
            ' sends here, takes the validated stream branch with a System.Drawing fallback.
            If (Microsoft.VisualBasic.LCase(Path.GetExtension(sFileName)) = ".tif") OrElse (Microsoft.VisualBasic.LCase(Path.GetExtension(sFileName)) = ".tiff") Then
                bIsNEF = False
            Else
                bIsNEF = True
            End If

            If bIsNEF = True Then
                sr = Nothing
                Try

                    Decoder = New TiffDecoder()
                    sr = New StreamReader(sFileName)

                    ' get the image from oImage
                    If sr Is Nothing Then
                        DevExpress.XtraEditors.XtraMessageBox.Show("We were unable to open the file.")
                        OpenTIFF = -202
                        Exit Function
                    End If

                    ' A stream that fails the TIFF signature check is rejected with -203 before
                    ' any decoding is attempted.
                    If Decoder.IsValidFormat(sr.BaseStream) = False Then
                        DP.dpLog("invalid TIFF image: ", sFileName, True)
                        sr.Close()

                        OpenTIFF = -203
                        Exit Function
                    End If

                    ' Rewinds after IsValidFormat has read from the stream, so decoding starts at
                    ' the file header.
                    sr.BaseStream.Seek(0, SeekOrigin.Begin)

                    Try
                        ' Decodes frame 0. The result is kept only if dpImaging.IsValid accepts
                        ' it; otherwise it is disposed and -101 returned, leaving the previous
                        ' Image in place.
                        Dim pImage As New Atalasoft.Imaging.AtalaImage(sr.BaseStream, 0, Decoder, Nothing)
                        If pImage IsNot Nothing AndAlso dpImaging.IsValid(pImage) Then
                            Image = pImage
                            OpenTIFF = 0

                            Exit Function
                        End If
                        If pImage IsNot Nothing Then
                            pImage.Dispose()
                        End If

                        OpenTIFF = -101
                        Exit Function
                    Catch ex As Exception
                        DP.dpEx(ex, "Failed to file using TIFF/NEF for image: " & sFileName, False)
                        Try
                            If Not sr Is Nothing Then
                                sr.Close()
                            End If

                            ' new code to try to open
                            Using pbm As New System.Drawing.Bitmap(sFileName)
                                ' System.Drawing fallback. The Bitmap is disposed at End Using, so
                                ' Image must not depend on pbm after this line.
                                Image = Atalasoft.Imaging.AtalaImage.FromBitmap(pbm)
                            End Using
                            OpenTIFF = 0
                            Exit Function
                        Catch ex2 As Exception
                            DP.dpEx(ex2, "Failed with WIndows code to open image: " & sFileName, False)
                            OpenTIFF = -101
                            Exit Function
                        End Try
                    End Try
                Catch ex As Exception
                    DP.dpEx(ex, "Failed using TIFF/NEF reader on: " & sFileName, False)
                    ' -119 covers failures outside the inner decode, such as constructing the
                    ' decoder or the reader; the Finally still closes the reader on this path.
                    OpenTIFF = -119
                Finally
                    If Not sr Is Nothing Then
                        sr.Close()
                    End If
                End Try
            Else
                If True Then
                    'OPEN AS RAW TIFF
                    Dim newStream As FileStream = New FileStream(sFileName, FileMode.Open, _
                                                                  FileAccess.Read, FileShare.Read)

                    ' Exit Function inside this Try still runs the Finally, so the file stream is
                    ' closed on both the success and the error returns.
                    Try

                        newStream.Seek(0, SeekOrigin.Begin)
                        Dim decoderE As New TiffDecoder
                        ' Reads frame 0 of the file; a Nothing result gives -102 and an exception
                        ' gives -103.
                        Image = decoderE.Read(newStream, 0, Nothing)
                        If Image Is Nothing Then
                            OpenTIFF = -102
                        Else
                            OpenTIFF = 0
                        End If
                        Exit Function
                    Catch exRaw As Exception
                        DP.dpEx(exRaw, "Can't load image from: " & sFileName, False)
                        OpenTIFF = -103
                        Exit Function
                    Finally
                        If Not newStream Is Nothing Then
                            newStream.Close()
                            newStream.Dispose()
                        End If
                    End Try
                End If
                ' new .NET 2 code using the scaling readers
                atalaImages = New Workspace
                Dim xx As FileStream = Nothing

                Try
                    DP.dpLog("+++++Prior to read: " & sFileName, " we have #mem: " & System.GC.GetTotalMemory(False).ToString, True)
                    If dpImaging.TIFFReadFast Then

                        Dim bIsDebug As Boolean = False
                        Try
                            ' need to use a scaling read then
                            Dim f1Name As String = Path.GetTempFileName()

                            ' now open the file and make sure it is a valid TIFF file
                            If dpImaging.TIFFReadRegion Then
                                Dim tiffDecoderNew As New Atalasoft.Imaging.Codec.TiffDecoder()
                                Dim ioStream As StreamReader = Nothing
                                Try
                                    ioStream = New StreamReader(sFileName)
                                    If tiffDecoderNew.IsValidFormat(ioStream.BaseStream) = False Then

                                        DP.dpLog("Image file: " & f1Name & " is not a valid TIFF file", "", True)
                                        OpenTIFF = -313
                                        Exit Function
                                    Else
                                        ioStream.BaseStream.Seek(0, SeekOrigin.Begin)
                                    End If
                                    Dim ImgSize As Integer
                                    Dim degradeImageAmount As Double
                                    Dim imgFullInfo As ImageInfo = tiffDecoderNew.GetImageInfo(ioStream.BaseStream, 0)
                                    ImgSize = Math.Min(imgFullInfo.Size.Width, imgFullInfo.Size.Height)
                                    degradeImageAmount = 1
                                    Select Case Quality
                                        Case DP.dpImageQuality.Fast
                                            degradeImageAmount = 4
                                        Case DP.dpImageQuality.Normal
                                            degradeImageAmount = 2
                                        Case DP.dpImageQuality.Higher
                                            degradeImageAmount = 1
                                    End Select

                                    Select Case ImgSize
                                        Case 0 To DP_MIN_FULL_REZ
                                            biscale = 1
                                        Case DP_MIN_FULL_REZ To 2400
                                            biscale = 1 / degradeImageAmount
                                        Case 2400 To 4800
                                            biscale = 1 / degradeImageAmount
                                        Case 4800 To 10000
                                            biscale = 0.5 / degradeImageAmount
                                        Case 10000 To 200000
                                            biscale = 0.25 / degradeImageAmount
                                    End Select
                                    Dim scaleFactor As Double = tiffDecoderNew.GetBestScale(ioStream.BaseStream, 0, biscale)
                                    DP.dpLog("Before ReadScaled of: ", sFileName & " with scale: " & scaleFactor.ToString, False)
                                    If scaleFactor < 1 Then
                                        atalaImages.Image = tiffDecoderNew.ReadScaled(ioStream.BaseStream, 0, scaleFactor, Nothing)
                                        DP.dpLog("After ReadScaled of: ", sFileName, False)
                                    Else
                                        tempDecoder = New ResamplingTiffDecoder
                                        atalaImages.Image = tempDecoder.ReadInPieces(sFileName, biscale)
                                        DP.dpLog("After ReadScaled INPIECES of: ", sFileName & " with scale: " & biscale.ToString, False)
                                    End If

                                    If DP.dpIsTEST() Then
                                        ICC.FixProfile(atalaImages.Image, sFileName)
                                    End If

                                    Select Case DP.dpAppSettings.sColorCorrect
                                        Case "ICC"
                                            ICC.FixProfile(atalaImages.Image, sFileName)
                                        Case "Proof"
                                    End Select
                                Catch ex As Exception
                                    ' decoder reader failed to read the TIFF
                                    DP.dpEx(ex, "Failed to use scaling reader to open file: " & f1Name, False)
                                    Try
                                        atalaImages.Image = tiffDecoderNew.Read(ioStream.BaseStream, Nothing)
                                    Catch ex2 As Exception
                                        DP.dpEx(ex2, "Both TIFF Readers failed", False)
                                        OpenTIFF = -1002
                                        Exit Function
                                    End Try
                                Finally
                                    If Not ioStream Is Nothing Then
                                        ioStream.Close()
                                    End If
                                End Try
                            Else
                                atalaImages.Open(sFileName, 0)
                                ICC.FixProfile(atalaImages.Image, sFileName)
                            End If
                        Catch exDot As Exception
                            DP.dpEx(exDot, "Failed opening TIFF File: " & sFileName, False)

                            Try
                                atalaImages.Open(sFileName, 0)
                            Catch exAgain As Exception
                                DP.dpEx(exAgain, "Failed simple opening of TIFF File: " & sFileName, False)
                                OpenTIFF = -231
                                Exit Function
                            End Try

                        End Try
                    Else
                        atalaImages.Open(sFileName, 0)
                    End If
                Catch exbad As Exception
                    DP.dpEx(exbad, "General exception in newer decoder reading tiff file: " & sFileName, False)
                    OpenTIFF = -229
                    Exit Function
                Finally
                    DP.dpLog("+++++After read: " & sFileName, " we have #mem: " & System.GC.GetTotalMemory(False).ToString, True)
                    If xx IsNot Nothing Then
                        xx.Close()
                    End If
                End Try

                If dpImaging.IsValid(atalaImages.Image) Then
                    Image = atalaImages.Image
                    OpenTIFF = 0
                Else
                    OpenTIFF = -998
                End If
                Exit Function

            End If
        Catch exc As Exception
            ' Catches anything the branches above did not, such as the FileStream constructor
            ' throwing, and maps it to -119.
            DP.dpEx(exc, "General exception reading tiff file: " & sFileName, False)
            OpenTIFF = -119
            Exit Function
        End Try

    End Function


    ''' <summary>
    ''' Decodes a raw file at a scale chosen from the requested preview type. If the raw decoder
    ''' throws, the inherited Open is tried on the same path. Returns 0, -201 when Open leaves no
    ''' image, or -202 when Open throws. The StreamReader is created before the Try and closed in
    ''' its Finally.
    ''' </summary>
    Friend Function OpenCanon(ByVal tImage As clImage, ByVal iPreview As dpImaging.imageType) As Integer
        Dim sr As New StreamReader(tImage.sFullPath)

        Try
            Dim decoder As New RawDecoder()

            ' Applies the camera color matrix and gamma and uses the advanced demosaic method,
            ' trading speed for quality on every preview size.
            decoder.UseCameraMatrix = True
            decoder.UseGamma = True
            decoder.Interpolation = RawInterpolationMethods.AdvancedInterpolation

            Dim scaleFactor As Double
            ' large and full read at 1, half and medium at 0.5, low and preview at 0.25; an
            ' imageType outside these six leaves scaleFactor at its default of 0.
            Select Case iPreview
                Case dpImaging.imageType.dp_image_large, dpImaging.imageType.dp_image_full
                    scaleFactor = 1
                Case dpImaging.imageType.dp_image_half, dpImaging.imageType.dp_image_medium
                    scaleFactor = 0.5
                Case dpImaging.imageType.dp_image_low, dpImaging.imageType.dp_image_preview
                    scaleFactor = 0.25
            End Select

            Image = decoder.ReadScaled(sr.BaseStream, 0, scaleFactor, Nothing)
            OpenCanon = 0

        Catch ex As Exception
            DP.dpEx(ex, "Failed to read Canon image: " & tImage.sFullPath, False)
            Try
                ' Fallback through the base Workspace loader. Its result decides the code: an
                ' image gives 0, no image gives -201, and an exception gives -202.
                MyBase.Open(tImage.sFullPath)

                If Not Image Is Nothing Then
                    OpenCanon = 0
                    Exit Function
                Else
                    OpenCanon = -201
                    Exit Function
                End If

            Catch exBadj2k As Exception
                DP.dpEx(exBadj2k, "Failed to read J2K file", False)
                OpenCanon = -202
                Exit Function

            End Try

        Finally
            If Not sr Is Nothing Then
                sr.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Loads a file through the inherited Workspace.Open. Returns -999 when the file is missing, 0
    ''' when an image results, -201 when none does, and -202 when Open throws.
    ''' </summary>
    Friend Function OpenJ2K(ByVal sFileName As String) As Integer

        If System.IO.File.Exists(sFileName) = False Then
            OpenJ2K = -999
            Exit Function
        End If


        Try
            MyBase.Open(sFileName)

            If Not Image Is Nothing Then
                OpenJ2K = 0
            Else
                OpenJ2K = -201
            End If

        Catch ex As Exception
            DP.dpEx(ex, "Failed to read J2K file", False)
            OpenJ2K = -202
            Exit Function

        End Try
    End Function

    ''' <summary>
    ''' Chooses between a full decode and a scaled decode by Quality, then falls back to
    ''' Workspace.Open if the stream decode throws. After any success, an untagged image or one
    ''' whose profile class is Unknown gets a default profile chosen from the file name.
    ''' </summary>
    Friend Function OpenJPEG(ByVal FilePath As String, Optional ByVal Quality As JpegScaleFactor = JpegScaleFactor.NoScaling) As Boolean
        ' Load a JPEG file from disk 
        ' Returns TRUE if successful 

        Dim sr As FileStream = Nothing

        If System.IO.File.Exists(FilePath) = False Then
            OpenJPEG = False
            Exit Function
        End If

        DP.dpLog("Before JPEG have: " & System.GC.GetTotalMemory(False) & " bytes allocated.", "", False)

        ' Locks on the path string object. The nested SyncLock on the same object in the scaled
        ' branch re-enters without blocking, because .NET monitors are reentrant on the same
        ' thread.
        SyncLock FilePath
            Select Case Quality
                Case JpegScaleFactor.NoScaling
                    Try
                        DP.dpLog("Before Stream Open of: " & FilePath, "", False)
                        ' NO SCALING, READ IN THE FULL JPEG
                        sr = New FileStream(FilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)

                        If Not sr Is Nothing Then
                            Dim bDP As Boolean = False

                            If bDP Then
                            Else
                                Dim decoderE As New Atalasoft.Imaging.Codec.JpegDecoder()
                                ' Full-size decode of the whole stream. The file is opened with
                                ' FileShare.ReadWrite, so other handles may keep it open for
                                ' reading or writing meanwhile.
                                MyBase.Image = decoderE.Read(sr, Nothing)
                            End If

                            OpenJPEG = True
                            DP.dpLog("After Stream Open of: " & FilePath, "", False)
                        Else
                            OpenJPEG = False
                        End If

                    Catch ex As Exception
                        ' A failed stream decode falls back to the inherited Workspace.Open on the
                        ' path, and OpenJPEG ends True only if that fallback does not throw.
                        DP.dpEx(ex, "Failed first attempt to open JPEG: " & FilePath, False)
                        OpenJPEG = False
                        Try
                            ' FALL back to old opening code
                            MyBase.Open(FilePath)
                            OpenJPEG = True

                        Catch ex2 As Exception
                            DP.dpEx(ex2, "Failed to Open JPEG: " & FilePath, False)
                            OpenJPEG = False
                        End Try
                    Finally
                        If Not sr Is Nothing Then sr.Close()

                    End Try
                Case Else
                    Try
                        SyncLock FilePath
                            sr = New FileStream(FilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                            If Not sr Is Nothing Then

                                Dim decoder2 As New Atalasoft.Imaging.Codec.JpegDecoder()
                                Dim degradeFactor As Double
                                ' Maps the integer scale factor to a fraction: factor 8 gives
                                ' 0.125, 4 gives 0.25, 2 gives 0.5, and NoScaling gives 1,
                                ' although NoScaling never reaches this branch.
                                Select Case Quality
                                    Case JpegScaleFactor.JpegIntegerScaleFactor8
                                        degradeFactor = 0.125
                                    Case JpegScaleFactor.JpegIntegerScaleFactor4
                                        degradeFactor = 0.25
                                    Case JpegScaleFactor.JpegIntegerScaleFactor2
                                        degradeFactor = 0.5
                                    Case JpegScaleFactor.NoScaling
                                        degradeFactor = 1

                                End Select
                                ' Asks the decoder for a supported scale near degradeFactor; that
                                ' value, not degradeFactor itself, goes to ReadScaled. For
                                ' example, JpegIntegerScaleFactor4 requests 0.25.
                                Dim scaleFactor As Double = decoder2.GetBestScale(sr, 0, degradeFactor)
                                OpenJPEG = False
                                Try
                                    Image = decoder2.ReadScaled(sr, 0, scaleFactor, Nothing)
                                    OpenJPEG = True

                                Catch oom As OutOfMemoryException
                                    OpenJPEG = False
                                Catch oomEx As Exception
                                    Try
                                        Image = decoder2.Read(sr, Nothing)
                                        OpenJPEG = True
                                    Catch oomEx2 As Exception
                                        OpenJPEG = False
                                    End Try
                                End Try

                            Else
                                OpenJPEG = False
                            End If
                        End SyncLock
                    Catch ex As Exception
                        DP.dpEx(ex, "Error reading JPEG in OpenJPEG: " & FilePath, False)
                        Try
                            ' Used only when opening or reading the stream throws outside the
                            ' inner handlers; a success here still leads into the default-profile
                            ' step below.
                            MyBase.Open(FilePath)
                            OpenJPEG = True
                        Catch ex2 As Exception
                            DP.dpEx(ex2, "Failed base read for JPEG in OpenJPEG: " & FilePath, False)
                            OpenJPEG = False
                        End Try
                    Finally
                        If Not sr Is Nothing Then sr.Close()

                    End Try
            End Select
        End SyncLock

        DP.dpLog("Middle JPEG have: " & System.GC.GetTotalMemory(False) & " bytes allocated.", "", False)
        ' A missing profile, or one of Unknown class, gets a default: file names starting with "_"
        ' are tagged Adobe RGB and all others sRGB. AssignSRGB(True) replaces any existing profile,
        ' so an Unknown-class profile is replaced on either path.
        If OpenJPEG Then
            If Image.ColorProfile Is Nothing OrElse Image.ColorProfile.Class = ProfileClass.Unknown Then
                ' need to assign a profile
                Try
                    ' dpWorkspace.AdobeRGB falls back to sRGB when its working profile file cannot
                    ' be loaded, so an underscore name does not guarantee a different profile from
                    ' the Else branch.
                    If Microsoft.VisualBasic.Left(Path.GetFileNameWithoutExtension(FilePath), 1) = "_" Then
                        ' assign Adobe RGB
                        Image.ColorProfile = dpWorkspace.AdobeRGB

                    Else
                        AssignSRGB(True)

                    End If
                Catch ex As Exception
                    DP.dpEx(ex, "Unable to assign default pofile to image: " & FilePath, False)
                End Try
            End If
        End If

        DP.dpLog("End JPEG have: " & System.GC.GetTotalMemory(False) & " bytes allocated.", "", False)
        ' end actual load

    End Function

    ''' <summary>
    ''' Fills Image with a small picture for tImage and returns True on success. Cache files load
    ''' directly, and other dp_show files get a shell icon or placeholder. All remaining files run a
    ''' chain under a type-wide lock: resource and frame-1 attempts for TIFFs, shell icons for
    ''' media, the PSD decoder thumbnail, the EXIF thumbnail with orientation for ordinary files, a
    ''' THM side file for CRW, and OpenTIFF for NEF and DNG.
    ''' </summary>
    Friend Function LoadThumbnail(ByVal tImage As clImage) As Boolean
        Dim oTmb As LogicNP.FileViewControl.FileView = Nothing
        Dim bTIFF As Boolean

        ' The switch is on the classification from dpImaging.IsImageFile; only dp_show takes the
        ' first branch, and every other kind goes to Case Else.
        Select Case dpImaging.IsImageFile(tImage.sFullPath)
            Case dpImaging.eImageType.dp_show
                ' first, check to see if it is a full size image

                If dpImaging.IsCacheFile(tImage.sFullPath) Then
                    Try

                        Dim iFile As Atalasoft.Imaging.AtalaImage
                        ' A cache file is decoded in full with the default decoder; any read error
                        ' is logged and returns False.
                        iFile = New Atalasoft.Imaging.AtalaImage(tImage.sFullPath)

                        If Not iFile Is Nothing Then
                            Image = iFile
                            LoadThumbnail = True
                            Exit Function
                        Else
                            LoadThumbnail = False
                            Exit Function
                        End If

                    Catch ex As Exception
                        DP.dpEx(ex, "Failed to read TIFF thumbnail using library for file: " & tImage.sFullPath, False)
                        LoadThumbnail = False
                        Exit Function
                    End Try
                Else
                    ' MEDIA
                    Dim pbm As System.Drawing.Bitmap
                    Dim ico As System.Drawing.Icon

                    Try
                        ' use the actual icon registered for the file extension in the OS
                        oTmb = iniCode.fInvisible.iconViewer
                        ' Try 1: LARGE ICON
                        Try
                            ' If the large-icon lookup throws, the ShellIconTypes.Thumbnail lookup
                            ' is tried instead; an exception from that second lookup reaches the
                            ' outer catch.
                            ico = oTmb.Utilities.GetShellIconFromPath(tImage.sFullPath, LogicNP.FileViewControl.ShellIconTypes.LargeIcon)
                        Catch exIconBig As Exception
                            ' Try 2: SMALL ICON
                            ico = oTmb.Utilities.GetShellIconFromPath(tImage.sFullPath, LogicNP.FileViewControl.ShellIconTypes.Thumbnail)
                        End Try

                        If ico Is Nothing Then
                            ' With no shell icon, the first entry of the main form's imagesMisc
                            ' list becomes the thumbnail, and the method returns True whenever
                            ' that conversion yields an image.
                            Image = Atalasoft.Imaging.AtalaImage.FromBitmap(resCode.fMain.imagesMisc.Images(0))
                            If Image Is Nothing Then
                                LoadThumbnail = False
                            Else
                                LoadThumbnail = True
                            End If
                        Else
                            pbm = ico.ToBitmap
                            Image = Atalasoft.Imaging.AtalaImage.FromBitmap(pbm)
                            If Image IsNot Nothing Then
                                LoadThumbnail = True
                            Else
                                Image = Atalasoft.Imaging.AtalaImage.FromBitmap(resCode.fMain.imagesMisc.Images(0))
                                If Image Is Nothing Then
                                    LoadThumbnail = False
                                Else
                                    LoadThumbnail = True
                                End If

                            End If
                        End If
                    Catch ex2 As Exception
                        DP.dpEx(ex2, "Failed to load Video File!", False)
                        ' Even after an error the placeholder is loaded, so this branch returns
                        ' False only when converting the placeholder yields Nothing.
                        Image = Atalasoft.Imaging.AtalaImage.FromBitmap(resCode.fMain.imagesMisc.Images(0))
                        If Image Is Nothing Then
                            LoadThumbnail = False
                        Else
                            LoadThumbnail = True
                        End If
                    End Try
                    Exit Function
                End If
                ' We are done with IMAGE_DP
                LoadThumbnail = True
            Case Else
                ' Serializes every non-dp_show thumbnail load across all workspace instances by
                ' locking on the type object, the same lock Load takes around its stream decode;
                ' each Exit Function inside releases it.
                SyncLock GetType(dpWorkspace)
                    ' An empty path or a missing file returns False before any decoder or
                    ' lock-protected work starts.
                    If tImage.sFullPath = "" OrElse Not System.IO.File.Exists(tImage.sFullPath) Then
                        LoadThumbnail = False
                        Exit Function
                    End If

                    bTIFF = False
                    Try

                        If False AndAlso DP.dpIsNEF(tImage.sFullPath) Then
                            Dim rawStream As FileStream = Nothing

                            Try
                                Dim TIFFDec2 As New Codec.RawDecoder
                                rawStream = New FileStream(tImage.sFullPath, FileMode.Open, _
                                                                                  FileAccess.Read, FileShare.ReadWrite)
                                Image = TIFFDec2.GetThumbnail(rawStream)
                                If Not Image Is Nothing Then
                                    LoadThumbnail = True
                                    Exit Function
                                End If

                            Catch ex As Exception
                                DP.dpEx(ex, "Failed to read DNG thumbnail using library for file: " & tImage.sFullPath, False)
                            Finally
                                If Not rawStream Is Nothing Then
                                    rawStream.Close()
                                End If
                            End Try
                        ElseIf DP.dpIsTIFF(tImage.sFullPath) Then

                            If False Then
                                Try
                                    Dim atalaWork As New Atalasoft.Imaging.WinControls.Thumbnail(tImage.sFullPath, 0, tImage.sFullPath, tImage.sFullPath)

                                    If Not atalaWork Is Nothing AndAlso dpImaging.IsValid(atalaWork.Image) Then
                                        Image = atalaWork.Image
                                        LoadThumbnail = True
                                        Exit Function
                                    End If
                                Catch ex As Exception
                                    DP.dpEx(ex, "Failed to read TIFF thumbnail using library for file: " & tImage.sFullPath, False)
                                End Try
                            End If
                            Try

                                Try
                                    Dim ParseFilter As New Metadata.PhotoshopResourceParser
                                    ' Errors from the resource parser are logged, and the chain
                                    ' continues with the frame-1 attempt.
                                    Dim psdFieldReturn As AtalaImaging.Metadata.PhotoshopResourceCollection = ParseFilter.ParseFromImage(tImage.sFullPath)
                                    ' look for a Thumbnail element in the return, index of 0x40C for a PhotoShop CS image
                                    If Not psdFieldReturn Is Nothing Then
                                        Try
                                            Dim atalaRes As AtalaImaging.Metadata.PhotoshopResource = psdFieldReturn.LookupResource(1036)
                                            If Not atalaRes Is Nothing Then
                                                ' Resource 1036 is the decimal form of the 0x40C
                                                ' index named above. A payload shorter than 28 bytes
                                                ' makes the MemoryStream constructor throw, and the
                                                ' catch logs that before the chain moves on.
                                                Dim thumbBytes As Byte() = atalaRes.Data
                                                ' strip out the first 28 bytes!
                                                Dim MS As MemoryStream = New MemoryStream(thumbBytes, 28, thumbBytes.Length - 28)
                                                Dim photoShopThumbImage As AtalaImaging.AtalaImage
                                                photoShopThumbImage = New Atalasoft.Imaging.AtalaImage(MS)
                                                MS.Close()

                                                ' The resource image replaces Image only when it is
                                                ' valid; otherwise Image keeps its earlier content
                                                ' and the chain moves on.
                                                If dpImaging.IsValid(photoShopThumbImage) Then
                                                    Image = photoShopThumbImage
                                                    LoadThumbnail = True
                                                    Exit Function
                                                End If

                                            End If
                                        Catch ex As Exception
                                            DP.dpEx(ex, "Unable to get Photoshop Thumbnail resource, grabbing thumbnail the old way for: " & tImage.sFullPath, False)
                                        End Try
                                    End If
                                Catch ex As Exception
                                    DP.dpEx(ex, "Failed to get Photoshop Thumbnail", False)
                                End Try
                                Try
                                    Dim TIFFPicked As Integer = -1
                                    Dim info As AtalaImaging.Codec.ImageInfo
                                    DP.dpLog("Before GetImageInfo on: ", tImage.sFullPath, False)
                                    ' Reads only the header information through the registered
                                    ' decoders; a multi-frame file is taken to hold its thumbnail
                                    ' in frame 1.
                                    info = AtalaImaging.Codec.RegisteredDecoders.GetImageInfo(tImage.sFullPath)
                                    DP.dpLog("After GetImageInfo on: ", tImage.sFullPath & " with framecount: " & info.FrameCount.ToString, False)

                                    If (Not info Is Nothing) And info.FrameCount > 1 Then
                                        ' if TIFF FRAME 1 is a thumbnail, then pick frame 1 as the thumb
                                        TIFFPicked = 1
                                    ElseIf dpImaging.IsDNG(tImage.sFullPath) Then
                                        TIFFPicked = 0
                                    Else
                                        TIFFPicked = -1
                                    End If

                                    ' Only a TIFFPicked of 1 or more is loaded here. The DNG value
                                    ' of 0 and the default of -1 leave Image unchanged, and the
                                    ' chain continues to the checks below.
                                    If TIFFPicked >= 1 Then
                                        Dim useImage As AtalaImaging.AtalaImage
                                        useImage = New AtalaImaging.AtalaImage(tImage.sFullPath, TIFFPicked, Nothing)

                                        ' SHOULD be a TIFF File, but check it, so we know whats bad and what's good.
                                        If dpImaging.IsValid(useImage) Then
                                            Image = useImage
                                            LoadThumbnail = True
                                            Exit Function
                                        End If
                                    End If

                                Catch ex As Exception
                                    DP.dpEx(ex, "Unable to get Frame 1 from TIFF as Thumbnail", False)
                                End Try
                            Catch ex As Exception
                                DP.dpEx(ex, "Error getting Photoshop Thumbnail from: " & tImage.sFullPath, False)
                            End Try

                            Try
                                If False Then
                                    Dim wsPhotoshopPreview As New Atalasoft.Imaging.Workspace
                                    Dim srPhotoshop As New StreamReader(tImage.sFullPath)
                                    Dim psdPhotoShop As New AtalaImaging.Codec.PsdDecoder

                                    If Not srPhotoshop Is Nothing Then
                                        wsPhotoshopPreview.Image = psdPhotoShop.GetThumbnail(srPhotoshop.BaseStream)
                                        srPhotoshop.Close()
                                    End If
                                End If

                            Catch ex As Exception
                                DP.dpEx(ex, "Missed a PSD thumbnail", False)

                            End Try
                        End If

                        ' Media files get the shell thumbnail, falling back to the large icon, and
                        ' return True once it converts. Any error here returns False without
                        ' trying the later branches.
                        If dpImaging.IsMedia(tImage.sFullPath) Then

                            Try
                                oTmb = My.Forms.frmInvisible.iconViewer

                                Dim ico As System.Drawing.Icon

                                ' use the OS icon or thumbnail so that each file type is shown accurately
                                Dim pbmV As System.Drawing.Bitmap
                                Try
                                    ico = oTmb.Utilities.GetShellIconFromPath(tImage.sFullPath, LogicNP.FileViewControl.ShellIconTypes.Thumbnail)
                                Catch ex As Exception
                                    ico = oTmb.Utilities.GetShellIconFromPath(tImage.sFullPath, LogicNP.FileViewControl.ShellIconTypes.LargeIcon)
                                End Try

                                pbmV = ico.ToBitmap
                                ' Image is built before pbmV and ico are disposed, so the
                                ' converted image must not depend on them.
                                Image = Atalasoft.Imaging.AtalaImage.FromBitmap(pbmV)
                                pbmV.Dispose()
                                ico.Dispose()
                                bTIFF = True

                                LoadThumbnail = bTIFF
                                Exit Function

                            Catch ex2 As Exception
                                DP.dpEx(ex2, "Failed to load Video File!", False)
                                LoadThumbnail = False
                                Exit Function
                            End Try

                        ElseIf dpImaging.IsPSD(tImage.sFullPath) Then
                            Dim PSDImageStream As FileStream = Nothing

                            DP.dpLog("About to load PSD Thumbnail for: " & tImage.sFullPath, "", False)
                            Try
                                Dim psdDecoder As New AtalaImaging.Codec.PsdDecoder
                                ' Opened read-only. GetThumbnail's result becomes Image before
                                ' validation; a valid result returns True, and an exception
                                ' returns False. The stream is closed in the Finally with its own
                                ' guard, so a close failure is only logged.
                                PSDImageStream = New FileStream(tImage.sFullPath, FileMode.Open, FileAccess.Read)

                                If Not PSDImageStream Is Nothing Then
                                    Dim bi As Atalasoft.Imaging.AtalaImage = psdDecoder.GetThumbnail(PSDImageStream)
                                    DP.dpLog("Got PSD thumbnail for: " & tImage.sFullPath, "", False)
                                    Image = bi
                                    DP.dpLog("Assigned Image of PSD thumbnail for: " & tImage.sFullPath, "", False)
                                    ' An invalid PSD thumbnail does not end the method here:
                                    ' control falls out of the chain to the final False, with
                                    ' Image still holding that decoder result.
                                    If Not Image Is Nothing And dpImaging.IsValid(Image) Then
                                        bTIFF = True
                                        LoadThumbnail = True
                                        Exit Function
                                    End If
                                End If
                            Catch ex As Exception
                                DP.dpEx(ex, "Error getting PSD thumbnail from: " & tImage.sFullPath, False)
                                LoadThumbnail = False
                                Exit Function
                            Finally
                                Try
                                    If Not PSDImageStream Is Nothing Then
                                        PSDImageStream.Close()
                                    End If
                                Catch ex As Exception
                                    DP.dpEx(ex, "Failed to close stream after thumbnail failure", False)
                                End Try
                            End Try
                        Else

                            ' Ordinary image files. CRW is handled in the ElseIf below, and NEF
                            ' and DNG continue to the OpenTIFF call after this If.
                            If Not (DP.dpIsNEF(tImage.sFullPath)) And Not (dpImaging.IsCRW(tImage.sFullPath)) And Not (dpImaging.IsDNG(tImage.sFullPath)) Then
                                ' OK ,NON NEF FILES
                                Dim EXIFimage As AtalaImaging.AtalaImage = Nothing
                                ' the JPEG decoder gets confused between a thumbnail and main image, we have to use the EXIF method
                                ' first, get JUST THE ThumbNAIL of the IMAGE

                                Dim exif As New Atalasoft.Imaging.Metadata.ExifCollection()
                                Dim parser As New Atalasoft.Imaging.Metadata.ExifParser

                                Try
                                    ' NEF and CRW are already excluded by the test above, so in
                                    ' practice only JPEG and TIFF names are parsed. For any other
                                    ' type, exif stays the empty collection created above.
                                    If dpImaging.IsJPEG(tImage.sFullPath) OrElse DP.dpIsTIFF(tImage.sFullPath) OrElse DP.dpIsNEF(tImage.sFullPath) OrElse dpImaging.IsCRW(tImage.sFullPath) Then
                                        exif = parser.ParseFromImage(tImage.sFullPath, 0)
                                    End If
                                Catch exGen As Exception
                                    DP.dpEx(exGen, "Failed to parse exif from: " & tImage.sFullPath, False)
                                End Try

                                Try
                                    If Not exif Is Nothing AndAlso Not exif.ThumbnailStream Is Nothing Then
                                        EXIFimage = New AtalaImaging.AtalaImage(exif.ThumbnailStream)
                                    Else
                                        EXIFimage = Nothing
                                    End If

                                Catch ex As Exception
                                    DP.dpEx(ex, "Error getting thumbnail for: " & tImage.sFullPath, False)
                                    EXIFimage = Nothing
                                End Try


                                If Not EXIFimage Is Nothing AndAlso EXIFimage.Width > 0 Then
                                    ' We have a thumbnail jpeg return to deal with, clone it
                                    bTIFF = True
                                    ' Image gets a clone, so it does not share the object with
                                    ' EXIFimage. bTIFF here only records that a thumbnail was
                                    ' found and becomes the return value below.
                                    Image = CType(EXIFimage.Clone, AtalaImaging.AtalaImage)

                                    ' look for the orientation flag
                                    DP.dpLog("Before getting Orientation", "", False)
                                    Dim eOrientation As Integer
                                    If Not exif Is Nothing Then

                                        Dim exifOrient As AtalaImaging.Metadata.ExifTag = exif.LookupTag(ExifTagID.Orientation, ExifTagIfd.IfdZero)
                                        If Not exifOrient Is Nothing Then
                                            ' Val reads the leading number of the tag text. When
                                            ' the tag holds words instead, Val gives 0, and only
                                            ' the text Left Bottom is mapped, to orientation 8.
                                            eOrientation = Val(exifOrient.Data)
                                            If eOrientation = 0 Then
                                                Dim sTmp As String = CStr(exifOrient.Data)
                                                If sTmp = "Left Bottom" Then
                                                    eOrientation = 8
                                                End If
                                            End If
                                        Else
                                            eOrientation = 0
                                        End If
                                    Else
                                        eOrientation = 0
                                    End If

                                    DP.dpLog("After getting Orientation", "", False)

                                    ' A rotation stored in the image's own metadata takes
                                    ' precedence over the EXIF flag. The thumbnail is turned by
                                    ' 360 minus that value, so a stored Rotation of 90 applies
                                    ' RotateCommand(270).
                                    If Not tImage.Meta Is Nothing AndAlso tImage.Meta.Rotation <> 0 Then
                                        Me.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.Transforms.RotateCommand(360 - tImage.Meta.Rotation))

                                    Else
                                        ' Orientation 8 turns -90 degrees, 6 turns 90 and 3 turns
                                        ' 180; every other value, including 0, leaves the
                                        ' thumbnail as read.
                                        Select Case eOrientation
                                            Case 8
                                                Me.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.Transforms.RotateCommand(-90))

                                            Case 6
                                                Me.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.Transforms.RotateCommand(90))
                                            Case 3
                                                Me.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.Transforms.RotateCommand(180))
                                        End Select
                                    End If
                                End If

                                If bTIFF Then
                                    LoadThumbnail = True
                                Else
                                    LoadThumbnail = False
                                End If

                                Exit Function
                            ElseIf dpImaging.IsCRW(tImage.sFullPath) Then
                                ' CRW thumbnails come from the THM side file named by
                                ' tImage.GetTHMPath, turned by any stored rotation. The result is
                                ' True whenever that file exists and decodes; a missing file gives
                                ' False.
                                If System.IO.File.Exists(tImage.GetTHMPath) Then
                                    Image = New AtalaImaging.AtalaImage(tImage.GetTHMPath)
                                    If Not Image Is Nothing AndAlso Not tImage.Meta Is Nothing AndAlso tImage.Meta.Rotation <> 0 Then
                                        Me.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.Transforms.RotateCommand(360 - tImage.Meta.Rotation))
                                    End If

                                    LoadThumbnail = True
                                Else
                                    LoadThumbnail = False
                                End If
                                Exit Function
                            End If

                            Try
                                ' Reached only for NEF and DNG. A 0 code returns True, and any
                                ' other code falls through to the final False.
                                Select Case OpenTIFF(tImage.sFullPath, False)
                                    Case 0
                                        LoadThumbnail = True
                                        Exit Function
                                    Case Else

                                End Select
                            Catch ex As Exception
                                DP.dpEx(ex, "Failed loading TIFF thumbnail from: " & tImage.sFullPath, False)
                                LoadThumbnail = False
                                Exit Function
                            End Try
                        End If

                    Catch ex As Exception
                        ' Any exception in the chain returns False without logging, so failures in
                        ' the EXIF or CRW steps leave no trace.
                        LoadThumbnail = False
                        Exit Function
                    End Try

                    ' Reached when no branch produced a thumbnail, for example a TIFF with neither
                    ' a resource thumbnail nor a second frame whose EXIF parse also finds nothing.
                    LoadThumbnail = False
                    Exit Function
                End SyncLock
        End Select
    End Function

    ''' <summary>
    ''' Turns a raw bitmap handle from GetNEF into the finished Image. The steps run in order:
    ''' convert the handle, undo the raw rotation, resize oversized D1X frames, apply optional gamma
    ''' and auto white balance, sharpen unless bProfile is set, and tag a default profile. Only a
    ''' failed conversion, a white-balance error or an outer exception return False; the other steps
    ''' log and continue.
    ''' </summary>
    Friend Function ProcessNEF(ByVal lNEFBitmap As Integer, ByRef eStruct As imageDB.ImageMetaData, ByRef bGamma As Boolean, ByVal bProfile As Boolean, ByVal iccRequested As dpImaging.DisplayInfo, Optional ByVal Quality As dpImaging.imageType = dpImaging.imageType.dp_image_large) As Boolean
        Dim bCrop As Boolean
        Dim rCrop As Rectangle

        Try
            Static balanceArray As exifCode.ColorBalanceArray = New exifCode.ColorBalanceArray()

            If balanceArray.VOne = 0.0F Then
                ' Initialize the white mix balance values
                balanceArray.VOne = 0.5F
                balanceArray.VTwo = -0.0813F
                balanceArray.VThree = -0.1687F
                balanceArray.VFour = 0.5F
            End If
            Try
                ' convert bitmap to image
                LoadNEFBitmap(lNEFBitmap)

                ' fix any rotation that needs to be done
                Select Case eStruct.RawRotation
                    ' Rotate takes the negative of the recorded raw rotation, so 270 becomes
                    ' Rotate(-270); any value other than 90, 180 or 270 leaves the image as
                    ' decoded.
                    Case 90
                        ' rotate counterclockwise
                        Rotate(-90)
                    Case 180
                        ' rotate counterclockwise
                        Rotate(-180)
                    Case 270
                        ' rotate counterclockwise
                        Rotate(-270)
                End Select
            Catch ex As Exception
                ' By this point LoadNEFBitmap has already deleted the handle, so the caller must
                ' not reuse it after a False return.
                DP.dpEx(ex, "Converting NEF bitmap to image.", True)
                ProcessNEF = False
                Exit Function

            Finally
            End Try

            ' extract bounds
            Try
                Select Case UCase(Trim(eStruct.EXIF.Model))

                    Case "NIKON D1X", "NIKON D1", "NIKON D100", "NIKON D1H", "CANON EOS-1D", "CANON EOS 1D", "CANON EOS-10D", "CANON EOS 10D", "NIKON D70", "NIKON D70S", "NIKON D50", "NIKON D2HS", "NIKON D200"
                        ' Apply cropping transform
                        If bCrop Then
                            ApplyCommand(New Atalasoft.Imaging.ImageProcessing.CropCommand(rCrop))
                        End If
                End Select
            Catch ex As Exception
                DP.dpEx(ex, "Error clipping image.", True)

            End Try

            Try
                ' Applies only to the D1X string when width plus height exceeds 4000. A 4016 ×
                ' 1324 frame sums to 5340, and 4016 is more than twice 1324, so it is resampled to
                ' 3008 × 1960. Frames within a 2:1 ratio are left at their size.
                If UCase(Trim(eStruct.EXIF.Model)) = "NIKON D1X" AndAlso (Me.Image.Width + Me.Image.Height) > MAX_IMAGE_WIDTH Then
                    ' filter out the large output size for the D1X
                    Select Case iccRequested.outputType
                        ' File output uses Lanczos3 and every other output type uses Bicubic; both
                        ' target the same fixed sizes, in landscape or portrait order by the
                        ' longer side.
                        Case "File"
                            If (Me.Image.Width > 2 * Me.Image.Height) Then
                                Me.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.ResampleCommand(New Size(3008, 1960), AtalaImaging.ImageProcessing.ResampleMethod.Lanczos3))
                            ElseIf (Me.Image.Height > 2 * Me.Image.Width) Then
                                Me.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.ResampleCommand(New Size(1960, 3008), AtalaImaging.ImageProcessing.ResampleMethod.Lanczos3))

                            End If
                        Case Else
                            If (Me.Image.Width > 2 * Me.Image.Height) Then
                                Me.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.ResampleCommand(New Size(3008, 1960), AtalaImaging.ImageProcessing.ResampleMethod.Bicubic))
                            ElseIf (Me.Image.Height > 2 * Me.Image.Width) Then
                                Me.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.ResampleCommand(New Size(1960, 3008), AtalaImaging.ImageProcessing.ResampleMethod.Bicubic))

                            End If
                    End Select
                End If

            Catch ex As Exception
                DP.dpEx(ex, "Error resizing D1X image", True)
            Finally

            End Try

            Try
                If bGamma Then
                    ' Applies a fixed GammaCommand value only when the caller asks through bGamma;
                    ' LoadNEF passes retProf here.
                    Me.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.Effects.GammaCommand(250))
                End If
            Catch ex As Exception
                DP.dpEx(ex, "Error Correcting Gamma", True)
            Finally


            End Try

            ' Optionally correct the white balance
            Try
                ' Auto white balance runs when WB reads AUTO after trim and upper-casing, or when
                ' WB is missing on a CRW file. Within that, it runs only when either stored bias
                ' is zero and the metadata make equals the literal tested below. WB comes from
                ' eStruct, but the path and make come from the MetaData field; LoadNEF passes
                ' MetaData as eStruct, so there they are the same object.
                If UCase(Trim(eStruct.EXIF.WB)) = "AUTO" OrElse (eStruct.EXIF.WB Is Nothing AndAlso dpImaging.IsCRW(MetaData.FullPath)) Then

                    If eStruct.EXIF.BiasArray_BBias = 0.0F OrElse eStruct.EXIF.BiasArray_RBias = 0.0F Then
                        If MetaData.HasEXIF() AndAlso UCase(MetaData.EXIF.Make) = "NIKON" Then
                            Dim oImage As AtalaImaging.AtalaImage = Me.Image
                            ' The image is passed through a local variable and assigned back, so
                            ' whatever image oImage refers to after AutoWB becomes the workspace
                            ' image.
                            dpImaging.AutoWB(oImage)
                            Me.Image = oImage
                        End If
                    End If
                End If
            Catch ex As Exception
                DP.dpEx(ex, "Failure setting auto WB", False)
                ' A white-balance error returns False and skips both sharpening and the
                ' default-profile step.
                ProcessNEF = False
                Exit Function
            Finally


            End Try

            ' Optionally sharpen
            If Not bProfile Then
                Try
                    ' The listed models, and any other camera whose make contains the same
                    ' literal, are sharpened through SharpenNormal with the requested image type;
                    ' the two 10D strings are the one explicit no-op.
                    Select Case UCase(Trim(eStruct.EXIF.Model))
                        Case "NIKON D1H", "NIKON D1X", "NIKON D1", "NIKON D100", "NIKON D2H", "NIKON D70", "NIKON D", "NIKON D70S", "NIKON D50", "NIKON D2HS", "NIKON D200", "NIKON D40X", "NIKON D40", "NIKON D300", "NIKON D3"
                            ' default sharpening routine for NEF cameras, the NEFSharpen setting controls the amount
                            SharpenNormal(Quality)

                        Case "CANON EOS-10D", "CANON EOS 10D"

                        Case Else

                            If InStr(UCase(eStruct.EXIF.Make), "NIKON") > 0 Then
                                SharpenNormal(Quality)
                            End If
                    End Select
                Catch ex As Exception
                    DP.dpEx(ex, "Error Unsharpening NEF", True)
                End Try
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Error processing NEF: " & MetaData.FullPath, True)
            ProcessNEF = False
            Exit Function
        End Try

        ' Only an untagged image gets a default profile: MODE2 color space gets the AdobeRGB
        ' profile and anything else gets sRGB. AssignAdobeRGB(False) and AssignSRGB(False) both
        ' keep an existing profile.
        If Image.ColorProfile Is Nothing Then
            Try
                If eStruct.EXIF.ColorSpace = "MODE2" Then
                    AssignAdobeRGB(False)

                Else
                    AssignSRGB(False)

                End If
            Catch ex As Exception
                DP.dpEx(ex, "Failed to assign profile to nef", False)
            End Try
        End If

        ' True even when the resize, gamma or sharpen steps failed, because those only log their
        ' errors.
        ProcessNEF = True
    End Function

    ''' <summary>
    ''' Receives decoder progress events for Load and ignores them; there is no cancellation or UI
    ''' update.
    ''' </summary>
    Private Sub ProgressReporter(ByVal sender As Object, ByVal e As ProgressEventArgs)
    End Sub

    ''' <summary>
    ''' Loads any supported file into Image and returns 0 on success. JPEG goes to OpenJPEG (-2 on
    ''' failure), .tif to OpenTIFF (-3) and J2K extensions to OpenJ2K (-4). Everything else is
    ''' decoded from a stream under the type-wide lock (-33 with no decoder, -30 on a decode error).
    ''' Unexpected errors replace Image with a blank placeholder and return -10.
    ''' </summary>
    Friend Function Load(ByVal sFileName As String, Optional ByVal Quality As JpegScaleFactor = JpegScaleFactor.NoScaling) As Integer
        Dim decoder As ImageDecoder
        Dim sr As StreamReader
        Dim themage As AtalaImaging.AtalaImage

        Try
            DP.dpLog("BITMAPLOAD START: ", sFileName, False)

            ' Only the exact extension tif goes to OpenTIFF. A .tiff file falls through to the
            ' stream branch, where the registered decoders identify it from its header.
            If dpImaging.IsJPEG(sFileName) Then
                If Not OpenJPEG(sFileName, Quality) Then
                    Load = -2
                    Exit Function
                End If
            ElseIf DP.dpExt(sFileName) = "tif" Then
                If Not OpenTIFF(sFileName, False) = 0 Then
                    Load = -3
                    Exit Function
                End If

            ElseIf DP.dpExt(sFileName) = "j2k" OrElse DP.dpExt(sFileName) = "jp2" OrElse DP.dpExt(sFileName) = "j2c" Then
                If Not OpenJ2K(sFileName) = 0 Then
                    Load = -4
                    Exit Function
                End If

            Else
                ' The same type-wide lock LoadThumbnail takes, so a stream decode here never
                ' overlaps a thumbnail load in another workspace.
                SyncLock (GetType(dpWorkspace))
                    ' WE MUST DO A STREAM OPEN SINCE IMAGING.OPEN IS EXTREMELY UNSTABLE IN VARIOUS SITUATIONS
                    sr = Nothing
                    Try
                        DP.dpLog("Opening with stream: ", sFileName, True)
                        sr = New StreamReader(sFileName)

                        sr.BaseStream.Seek(0, SeekOrigin.Begin)

                        ' DNG is forced to the raw decoder by extension. Any other file is
                        ' identified by RegisteredDecoders.GetDecoder, which reads the stream
                        ' header; that is why the stream is rewound again before decoding.
                        If DP.dpExt(sFileName) = "dng" Then
                            decoder = New Atalasoft.Imaging.Codec.RawDecoder
                        Else
                            decoder = RegisteredDecoders.GetDecoder(sr.BaseStream)

                        End If

                        If decoder Is Nothing Then
                            ' Returning inside the Try still runs the Finally, so the reader is
                            ' closed and the lock released before -33 reaches the caller.
                            Return -33
                        End If

                        If TypeOf decoder Is Atalasoft.Imaging.Codec.RawDecoder Then
                            ' Every raw decode here uses advanced interpolation and automatic
                            ' white balance, whatever Quality requests; the scale argument has no
                            ' effect on raw files in this branch.
                            CType(decoder, Atalasoft.Imaging.Codec.RawDecoder).Interpolation = Atalasoft.Imaging.Codec.RawInterpolationMethods.AdvancedInterpolation
                            CType(decoder, Atalasoft.Imaging.Codec.RawDecoder).WhiteBalance = Atalasoft.Imaging.Codec.RawWhiteBalanceMethods.Auto

                            If Quality <> JpegScaleFactor.NoScaling Then


                            End If
                        End If

                        ' Rewinds after GetDecoder's header read, so the decoder starts at byte 0.
                        sr.BaseStream.Seek(0, SeekOrigin.Begin)

                        ' Decodes frame 0 with the chosen decoder and the no-op progress handler.
                        themage = New Atalasoft.Imaging.AtalaImage(sr.BaseStream, 0, decoder, ProgressInstance)

                        Image = themage
                        DP.dpLog("Finished Opening with stream: ", sFileName, True)

                    Catch ex As Exception
                        DP.dpEx(ex, "Failed to load image: " & sFileName, False)
                        Return -30

                    Finally
                        If Not sr Is Nothing Then
                            sr.Close()
                        End If
                    End Try


                End SyncLock
            End If

            ' convert greyscale to RGB
            dpImaging.FixFormat(Image, Nothing)

        Catch ex As Exception
            ' This also catches errors from the format fix after a successful load. In that case
            ' the loaded image is replaced by a 100 × 100 24-bit blank, and the caller gets -10
            ' together with a usable but empty Image.
            DP.dpEx(ex, "Failed using imported imagedecoder!", False)

            ' OK recovery
            Try
                ' try to create a new image
                Image = New Atalasoft.Imaging.AtalaImage(100, 100, AtalaImaging.PixelFormat.Pixel24bppBgr)
                DP.dpLog("Created empty new image", "", True)
                Load = -10
                Exit Function

            Catch ex2 As Exception
                DP.dpEx(ex, "Failed in imgbitmap load of: " & sFileName, False)
                Load = -20
                Exit Function
            End Try
        End Try

        Load = 0
    End Function

    ''' <summary>
    ''' Loads a raw file through three strategies in turn. First comes an embedded preview through
    ''' LoadTurbo when the file allows it and the preview is big enough for iPreview. Next is the
    ''' library RawDecoder at a scale chosen from iPreview. Last is the COM control path, GetNEF
    ''' then ProcessNEF, with a demosaic mode picked by camera model, preview size and the app's
    ''' display-quality setting. bDontCache and bNoRotate are reported back through ByRef.
    ''' </summary>
    Friend Function LoadNEF(ByRef imageProfiles As dpImaging.DisplayInfo, ByVal tmpimage As clImage, ByVal iPreview As dpImaging.imageType, ByRef bDontCache As Boolean, ByRef bNoRotate As Boolean) As Integer
        Dim thisEXIF As DPEXIFLib.DPEXIFCtrl
        Dim retBal As Integer
        Dim retNef As Integer
        Dim retProf As Boolean
        Dim fRed As Single
        Dim fGreen As Single
        Dim fBlue As Single
        Dim fAdj As Single
        Dim NEFMax As Integer = 4090
        Dim eMode As dpImaging.DeMosaicMode

        ' convert a NEF file to a bitmap
        If tmpimage Is Nothing Then
            ' A Nothing image returns the Integer default of 0 without touching Image or creating
            ' the COM control.
            Exit Function
        End If

        ' Create an EXIF Object with RAW preview

        Try

            ' The control starts with its matrix disabled; BalanceNEF may enable it for a given
            ' camera, and GetNEF's Finally disables it again after each bitmap. If the control
            ' cannot be created, the method returns -1234 before the file is touched.
            thisEXIF = New DPEXIFLib.DPEXIFCtrlClass

            With thisEXIF
                .EnableMatrix(0)
            End With
        Catch ex As Exception
            DP.dpEx(ex, "Unable to create EXIF Control. in LoadNEF", False)
            LoadNEF = -1234
            Exit Function

        Finally


        End Try

        ' can we even read this file!?!?!
        Try
            Dim fiNEF As New FileInfo(tmpimage.sFullPath)
            ' Files under 100000 bytes are treated as corrupt and skipped with -901 before any
            ' metadata read.
            If fiNEF.Length < 100000 Then
                DP.dpLog("Corrupt NEF: " & tmpimage.sFullPath & " of size: " & fiNEF.Length.ToString & " bytes found. Skipping.", "", True)
                LoadNEF = -901
                Exit Function
            End If
            ' Open this NEF file
            '-------------------
            Dim metaReader As dpMeta = New dpMeta(tmpimage)
            ' dpMeta.Open returning 0 means the metadata could not be read, which gives -301.
            retBal = metaReader.Open(thisEXIF, tmpimage.sFullPath)

            If retBal = 0 Then
                LoadNEF = -301
                Exit Function
            End If


            ' The check reads the workspace's MetaData field, not tmpimage.Meta. Without EXIF data
            ' no later step can choose a camera path, so the method returns -302.
            If Not MetaData.HasEXIF Then
                ' Can't do a Upsize, return!
                LoadNEF = -302
                Exit Function
            End If

            ' The multipliers filled here are used only by the GetNEF path further down; fAdj is
            ' not read afterwards.
            GetWhiteBalance(fRed, fGreen, fBlue, fAdj)

            ' look for a TURBO
            If tmpimage.TurboOkay() Then
                ' The full request never tries the embedded preview. Each other size has its own
                ' thresholds on the JPEG length, the preview resolution, or, when the resolution
                ' is unknown (0), the preview length.
                Select Case iPreview
                    Case dpImaging.imageType.dp_image_full
                    Case dpImaging.imageType.dp_image_large
                        ' A large request qualifies when the embedded JPEG exceeds 600000 bytes or
                        ' the preview exceeds 1200. With TurboResolution 1000, JPEGLen 300000 and
                        ' TurboLen 400000 none of these hold, so the raw decoders run instead.
                        If (MetaData.EXIF.JPEGLen > 600000 OrElse MetaData.EXIF.TurboResolution > DP_MIN_FULL_REZ) OrElse ((MetaData.EXIF.TurboResolution = 0 AndAlso MetaData.EXIF.TurboLen > 500000)) Then
                            Dim bRet As Boolean
                            bRet = False

                            bRet = LoadTurbo(tmpimage, True, iPreview)
                            If bRet = True Then
                                LoadNEF = 0
                                Exit Function
                            End If
                        End If

                    Case dpImaging.imageType.dp_image_medium
                        ' Medium thresholds are lower: a JPEG over 240000 bytes, a preview over
                        ' 800, or an unknown resolution with a preview over 200000 bytes.
                        If (MetaData.EXIF.JPEGLen > 240000 OrElse MetaData.EXIF.TurboResolution > DP_MIN_LARGE_REZ) OrElse ((MetaData.EXIF.TurboResolution = 0 AndAlso MetaData.EXIF.TurboLen > 200000)) Then
                            Dim bRet As Boolean
                            bRet = False
                            bRet = LoadTurbo(tmpimage, True, iPreview)
                            If bRet = True Then
                                ' A preview below 1200 is good enough to show but is marked not to
                                ' cache, so a later larger request reloads from the raw data.
                                If MetaData.EXIF.TurboResolution < DP_MIN_FULL_REZ Then
                                    bDontCache = True
                                End If
                                LoadNEF = 0
                                Exit Function

                            End If
                        End If

                    Case dpImaging.imageType.dp_image_half
                        ' Half requests accept a JPEG over 120000 bytes, a preview over 370, or an
                        ' unknown resolution with a preview over 80000 bytes.
                        If (MetaData.EXIF.JPEGLen > 120000 OrElse MetaData.EXIF.TurboResolution > DP_MIN_HALF_REZ) OrElse ((MetaData.EXIF.TurboResolution = 0 AndAlso MetaData.EXIF.TurboLen > 80000)) Then
                            Dim bRet As Boolean
                            bRet = False
                            bRet = LoadTurbo(tmpimage, True, iPreview)
                            If bRet = True Then
                                If MetaData.EXIF.TurboResolution < DP_MIN_FULL_REZ Then
                                    bDontCache = True
                                End If
                                LoadNEF = 0
                                Exit Function
                            End If
                        End If
                    Case Else
                        ' For low and preview requests any embedded JPEG length above 0 qualifies,
                        ' so almost any file with a stored preview takes this path.
                        If (MetaData.EXIF.JPEGLen > 0 OrElse MetaData.EXIF.TurboResolution > DP_MIN_HALF_REZ) OrElse ((MetaData.EXIF.TurboResolution = 0 AndAlso MetaData.EXIF.TurboLen > 100000)) Then
                            Dim bRet As Boolean
                            bRet = False
                            bRet = LoadTurbo(tmpimage, True, iPreview)
                            If bRet = True Then
                                If MetaData.EXIF.TurboResolution < DP_MIN_FULL_REZ Then
                                    bDontCache = True
                                End If
                                LoadNEF = 0
                                Exit Function
                            End If
                        End If

                End Select
            End If
            ' Ok, no turbo, use the Rawdecoder
            Dim imgStream As AtalaImaging.AtalaFileStream = New Atalasoft.Imaging.AtalaFileStream(tmpimage.sFullPath, IO.FileMode.Open, IO.FileAccess.Read)
            Try

                ' iPreview maps to a target scale: full and large read at 1, medium and half at
                ' 0.5, low and preview at 0.25; GetBestScale then picks a scale the decoder
                ' supports near that target.
                Dim rd As RawDecoder = New RawDecoder
                Dim degradeFactor As Double = 1
                Select Case iPreview
                    Case dpImaging.imageType.dp_image_full, dpImaging.imageType.dp_image_large
                        degradeFactor = 1
                    Case dpImaging.imageType.dp_image_medium, dpImaging.imageType.dp_image_half
                        degradeFactor = 0.5
                    Case dpImaging.imageType.dp_image_low, dpImaging.imageType.dp_image_preview
                        degradeFactor = 0.25
                End Select
                Dim scaleFactor As Double = rd.GetBestScale(imgStream, 0, degradeFactor)

                rd.Interpolation = RawInterpolationMethods.AdvancedInterpolation
                Image = rd.ReadScaled(imgStream, 0, scaleFactor, Nothing)
                ' Tells the caller through bNoRotate that this image came from the library
                ' decoder; the COM path below rotates inside ProcessNEF instead.
                bNoRotate = True

                LoadNEF = 0
                Exit Function
            Catch ex2 As Exception
                ' A library decode failure is logged, not returned, and control falls through to
                ' the model-specific COM path; the Finally closes the file stream first.
                DP.dpEx(ex2, "Failed to read Raw image with dotImage Decoder", False)
            Finally
                If Not imgStream Is Nothing Then
                    imgStream.Close()
                End If

            End Try
            ' now see if we have an older D1H, D1x, D2X or D100 
            Dim strCam As String = Microsoft.VisualBasic.UCase(Microsoft.VisualBasic.Trim(MetaData.EXIF.Model))

            ' Matched on the trimmed, upper-cased model string. Each group sets the file type for
            ' the profile lookup and a demosaic mode from iPreview and the app-wide
            ' ImageDisplayQuality setting, not the Quality field.
            Select Case strCam
                Case "NIKON D1H", "NIKON D2H", "NIKON D2HS", "NIKON D200"

                    ' modify our rawIO component to directly get the EXIF and image data.
                    imageProfiles.imageIsType = dpImaging.imageFileType.dp_image_file_d1hraw

                    retProf = False
                    Select Case iPreview
                        Case dpImaging.imageType.dp_image_full, dpImaging.imageType.dp_image_large
                            eMode = dpImaging.DeMosaicMode.FullSize
                        Case dpImaging.imageType.dp_image_medium
                            Select Case DP.dpAppSettings.ImageDisplayQuality
                                Case DP.dpImageQuality.Fast
                                    eMode = dpImaging.DeMosaicMode.HalfSize
                                Case DP.dpImageQuality.Normal, DP.dpImageQuality.Higher
                                    eMode = dpImaging.DeMosaicMode.FullSize
                            End Select
                        Case dpImaging.imageType.dp_image_half
                            Select Case DP.dpAppSettings.ImageDisplayQuality
                                Case DP.dpImageQuality.Fast
                                    eMode = dpImaging.DeMosaicMode.HalfSize
                                Case DP.dpImageQuality.Normal
                                    eMode = dpImaging.DeMosaicMode.HalfSize
                                Case DP.dpImageQuality.Higher
                                    eMode = dpImaging.DeMosaicMode.FullSize
                            End Select
                        Case dpImaging.imageType.dp_image_low, dpImaging.imageType.dp_image_preview
                            eMode = dpImaging.DeMosaicMode.QuarterSize
                    End Select

                    retNef = GetNEF(thisEXIF, MetaData, CShort(NEFMax), fRed, fGreen, fBlue, eMode, imageProfiles)

                    ' GetNEF returns 0 when no bitmap was produced, which this method reports as
                    ' -198.
                    If retNef = 0 Then
                        LoadNEF = -198
                        Exit Function
                    End If

                ' This group decodes at smaller modes than the first for the same settings: a
                ' medium request at Normal quality gives HalfSize here but FullSize in the first
                ' group.
                Case "NIKON D2X", "NIKON D2XS", "NIKON D3", "NIKON D300"
                    ' modify our rawIO component to directly get the EXIF and image data.
                    imageProfiles.imageIsType = dpImaging.imageFileType.dp_image_file_d1hraw

                    retProf = False
                    Select Case iPreview
                        Case dpImaging.imageType.dp_image_full, dpImaging.imageType.dp_image_large
                            eMode = dpImaging.DeMosaicMode.FullSize
                        Case dpImaging.imageType.dp_image_medium
                            Select Case DP.dpAppSettings.ImageDisplayQuality
                                Case DP.dpImageQuality.Fast
                                    eMode = dpImaging.DeMosaicMode.QuarterSize
                                Case DP.dpImageQuality.Normal, DP.dpImageQuality.Higher
                                    eMode = dpImaging.DeMosaicMode.HalfSize
                            End Select

                        Case dpImaging.imageType.dp_image_half
                            Select Case DP.dpAppSettings.ImageDisplayQuality
                                Case DP.dpImageQuality.Fast
                                    eMode = dpImaging.DeMosaicMode.QuarterSize
                                Case DP.dpImageQuality.Normal
                                    eMode = dpImaging.DeMosaicMode.QuarterSize
                                Case DP.dpImageQuality.Higher
                                    eMode = dpImaging.DeMosaicMode.HalfSize
                            End Select
                        Case dpImaging.imageType.dp_image_low, dpImaging.imageType.dp_image_preview
                            eMode = dpImaging.DeMosaicMode.QuarterSize
                    End Select

                    retNef = GetNEF(thisEXIF, MetaData, NEFMax, fRed, fGreen, fBlue, eMode, imageProfiles)

                    If retNef = 0 Then
                        LoadNEF = -198
                        Exit Function
                    End If
                Case "NIKON D100", "NIKON D70", "NIKON D70S", "NIKON D50"
                    ' modify our rawIO component to directly get the EXIF and image data.
                    imageProfiles.imageIsType = dpImaging.imageFileType.dp_image_file_d100raw

                    retProf = False
                    Select Case iPreview
                        Case dpImaging.imageType.dp_image_full, dpImaging.imageType.dp_image_large
                            eMode = dpImaging.DeMosaicMode.FullSize
                        Case dpImaging.imageType.dp_image_medium
                            Select Case DP.dpAppSettings.ImageDisplayQuality
                                Case DP.dpImageQuality.Fast, DP.dpImageQuality.Normal
                                    eMode = dpImaging.DeMosaicMode.HalfSize
                                Case DP.dpImageQuality.Higher
                                    eMode = dpImaging.DeMosaicMode.FullSize
                            End Select

                        Case dpImaging.imageType.dp_image_half
                            Select Case DP.dpAppSettings.ImageDisplayQuality
                                Case DP.dpImageQuality.Fast
                                    eMode = dpImaging.DeMosaicMode.QuarterSize
                                Case DP.dpImageQuality.Normal
                                    eMode = dpImaging.DeMosaicMode.HalfSize
                                Case DP.dpImageQuality.Higher
                                    eMode = dpImaging.DeMosaicMode.FullSize
                            End Select

                        Case dpImaging.imageType.dp_image_low, dpImaging.imageType.dp_image_preview
                            eMode = dpImaging.DeMosaicMode.QuarterSize
                    End Select

                    retNef = GetNEF(thisEXIF, MetaData, NEFMax, fRed, fGreen, fBlue, eMode, imageProfiles)

                    If retNef = 0 Then

                        LoadNEF = -198
                        Exit Function
                    End If

                ' D1X frames use the Narrow demosaic modes; any request other than full, large,
                ' medium or half gets QuarterNarrowSize.
                Case "NIKON D1X"
                    imageProfiles.imageIsType = dpImaging.imageFileType.dp_image_file_d1xraw
                    retProf = False
                    Select Case iPreview
                        Case dpImaging.imageType.dp_image_full, dpImaging.imageType.dp_image_large
                            eMode = dpImaging.DeMosaicMode.FullSize
                        Case dpImaging.imageType.dp_image_medium
                            ' half size unless high quality, full size is too slow on large D1x files
                            Select Case DP.dpAppSettings.ImageDisplayQuality
                                Case DP.dpImageQuality.Higher
                                    eMode = dpImaging.DeMosaicMode.NarrowSize
                                Case DP.dpImageQuality.Fast, DP.dpImageQuality.Normal
                                    eMode = dpImaging.DeMosaicMode.HalfNarrowSize
                            End Select
                        Case dpImaging.imageType.dp_image_half
                            Select Case DP.dpAppSettings.ImageDisplayQuality
                                Case DP.dpImageQuality.Higher
                                    eMode = dpImaging.DeMosaicMode.HalfNarrowSize
                                Case DP.dpImageQuality.Normal
                                    eMode = dpImaging.DeMosaicMode.HalfNarrowSize
                                Case DP.dpImageQuality.Fast
                                    eMode = dpImaging.DeMosaicMode.HalfNarrowSize
                            End Select
                        Case Else
                            eMode = dpImaging.DeMosaicMode.QuarterNarrowSize
                    End Select

                    retNef = GetNEF(thisEXIF, MetaData, NEFMax, fRed, fGreen, fBlue, eMode, imageProfiles)

                    If retNef = 0 Then
                        LoadNEF = -198
                        Exit Function
                    End If
                Case "NIKON D1", "NIKON E5700", "E5700", "E5700.", "E8700", "E8700."
                    imageProfiles.imageIsType = dpImaging.imageFileType.dp_image_file_d1raw
                    Select Case iPreview
                        Case dpImaging.imageType.dp_image_full, dpImaging.imageType.dp_image_large
                            eMode = dpImaging.DeMosaicMode.FullSize
                        Case dpImaging.imageType.dp_image_medium
                            Select Case DP.dpAppSettings.ImageDisplayQuality
                                Case DP.dpImageQuality.Higher, DP.dpImageQuality.Normal
                                    eMode = dpImaging.DeMosaicMode.FullSize
                                Case DP.dpImageQuality.Fast
                                    eMode = dpImaging.DeMosaicMode.HalfSize
                            End Select
                        Case dpImaging.imageType.dp_image_half
                            Select Case DP.dpAppSettings.ImageDisplayQuality
                                Case DP.dpImageQuality.Higher
                                    eMode = dpImaging.DeMosaicMode.FullSize
                                Case DP.dpImageQuality.Normal
                                    eMode = dpImaging.DeMosaicMode.HalfSize
                                Case DP.dpImageQuality.Fast
                                    eMode = dpImaging.DeMosaicMode.HalfSize
                            End Select

                        Case Else
                            eMode = dpImaging.DeMosaicMode.QuarterSize
                    End Select
                    retProf = False
                    retNef = GetNEF(thisEXIF, MetaData, NEFMax, fRed, fGreen, fBlue, eMode, imageProfiles)
                    If retNef = 0 Then
                        ' unable to convert it
                        LoadNEF = -198
                        Exit Function
                    End If

                ' This group sets neither imageIsType nor eMode, so GetNEF receives whatever
                ' values those already hold.
                Case "CANON EOS-1D", "CANON EOS-1D MARK II", "CANON EOS-1D MARK II N", "CANON EOS-1DS", "CANON EOS 20D", "CANON EOS 5D"
                    retNef = GetNEF(thisEXIF, MetaData, NEFMax, fRed, fGreen, fBlue, eMode, imageProfiles)
                    If retNef = 0 Then
                        ' unable to convert it
                        LoadNEF = -198
                        Exit Function
                    End If

                Case Else
                    ' The first unsupported camera with a known make shows a message once per
                    ' process and returns -197; every later one, or one without a make, only logs
                    ' and returns -198.
                    If bNewRawMessage = False AndAlso MetaData.EXIF.Make IsNot Nothing Then

                        ' THIS SHOWS FOR ALL unsupported RAW files
                        DevExpress.XtraEditors.XtraMessageBox.Show("Raw file: " & tmpimage.sFullPath & " from a " & MetaData.EXIF.Model & " Please check the DigitalPro website for updates. The current version will display preview images.")
                        bNewRawMessage = True
                        LoadNEF = -197
                        Exit Function
                    Else
                        DP.dpLog("Raw file: " & tmpimage.sFullPath & " Error.", "", False)

                        LoadNEF = -198
                        Exit Function

                    End If


            End Select

            ' retNef is the bitmap handle from the control. ProcessNEF receives retProf as bGamma,
            ' which is False on every path above, and bProfile False, so sharpening runs; iPreview
            ' chooses the sharpening method.
            If retNef <> 0 Then

                Dim bRet As Boolean

                bRet = ProcessNEF(retNef, MetaData, retProf, False, imageProfiles, iPreview)
                If bRet Then
                    LoadNEF = 0
                Else
                    LoadNEF = -15
                End If

                Exit Function
            Else
                LoadNEF = -20
                Exit Function

            End If

        Catch ex As Exception
            ' Any exception returns -10. The Finally closes and releases the COM control on every
            ' exit after its creation, including the early returns above.
            DP.dpEx(ex, "Failed to Load NEF file: " & tmpimage.sFullPath, False)
            LoadNEF = -10
            Exit Function
        Finally
            If Not thisEXIF Is Nothing Then
                thisEXIF.Close()
                winCode.FreeCOM(thisEXIF)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Selects which color-map text SetNEFMap sends to the control; Clear sends an empty string.
    ''' </summary>
    Public Enum NEFMapType
        NEFD1
        NEFLinear
        Clear
    End Enum

    ''' <summary>
    ''' Prepares the COM control and returns the bitmap handle it produces, or 0 on failure (False
    ''' converts to 0). The profile lookup result decides whether display profile paths are cleared
    ''' and which color map is loaded. BalanceNEF's per-camera matrix is set before the bitmap is
    ''' requested, and the matrix is disabled again in the Finally.
    ''' </summary>
    Private Function GetNEF(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef eStruct As imageDB.ImageMetaData, ByRef iNEFMAX As Integer, ByRef fRED As Single, ByRef fGREEN As Single, ByRef fBLUE As Single, ByRef iMode As dpImaging.DeMosaicMode, ByRef useProfiles As dpImaging.DisplayInfo) As Integer
        Dim iRet As Integer

        Try
            'Find the appropriate colormaps for conversions if any, get the image profiles needed
            iRet = ICC.iccGetProfiles(useProfiles, eStruct, useProfiles.imageIsType)
            ' do the actual white balance
            BalanceNEF(ctlEXIF, eStruct)

            ' COLOR MAPS MUST BE CLEARED!
            Select Case iRet
                ' For iccNOFIND and any unlisted result, the display profile paths and color map
                ' are left as the control already has them.
                Case iccValues.iccNOFIND
                Case iccValues.iccFOUND
                    ctlEXIF.SetDisplayProfilePaths("", "")
                    SetNEFMap(ctlEXIF, NEFMapType.NEFD1)

                Case iccValues.iccLOCATE

                    ctlEXIF.SetDisplayProfilePaths("", "")
                    ' The NEFLinear setting is read through Val, so "1" selects the linear map and
                    ' the default "0" keeps NEFD1.
                    If Val(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "ICC", "NEFLinear", "0")) Then
                        SetNEFMap(ctlEXIF, NEFMapType.NEFLinear)
                    Else
                        SetNEFMap(ctlEXIF, NEFMapType.NEFD1)
                    End If

                Case iccValues.iccCACHE
                    ctlEXIF.SetDisplayProfilePaths("", "")
                    SetNEFMap(ctlEXIF, NEFMapType.NEFD1)
                Case Else

            End Select

            ' and get the image
            GetNEF = GetRawBitmap(eStruct, ctlEXIF, iNEFMAX, fRED * 100, fGREEN * 100, fBLUE * 100, iMode)

        Catch ex As Exception
            ' On error the method returns 0, which LoadNEF treats as no bitmap and reports as
            ' -198.
            DP.dpEx(ex, "Error getting Raw file.", False)
            GetNEF = False
            Exit Function

        Finally
            ' Runs after the bitmap request or an error, so a matrix enabled by BalanceNEF is not
            ' left active for a later GetNEF call on the same control.
            ctlEXIF.EnableMatrix(0)

        End Try
    End Function

    ''' <summary>
    ''' Converts the chosen dpRaw map to text and passes it to the control with a fixed length
    ''' argument of 2048. Failures are only logged, so GetNEF continues regardless.
    ''' </summary>
    Private Sub SetNEFMap(ByVal ctlExif As DPEXIFLib.DPEXIFCtrl, ByVal maptype As NEFMapType)
        ' clearing color maps!
        Dim colorMap As IntPtr = Nothing
        Dim maptext As String = Nothing
        Try
            Select Case maptype
                Case NEFMapType.NEFD1
                    maptext = dpRaw.NEFD1.ToString
                Case NEFMapType.NEFLinear
                    maptext = dpRaw.NEFLinear.ToString
                Case NEFMapType.Clear
                    maptext = ""
            End Select

            ' The Clear map sends an empty string through the same call rather than a separate
            ' reset.
            ctlExif.SetNEFColorMapVBString(maptext, 2048)
        Catch ex As exception
            dp.dpEx(ex, "Failed to set colormap", false)
        Finally
            maptext = nothing
        End Try
    End Sub

    ''' <summary>
    ''' Requests the demosaiced bitmap from the COM control and returns its handle as an Integer, or
    ''' 0 on failure. ProcessNEF later converts that handle and deletes it through LoadNEFBitmap.
    ''' </summary>
    Friend Function GetRawBitmap(ByVal estruct As imageDB.ImageMetaData, ByRef ctlexif As DPEXIFLib.DPEXIFCtrl, ByVal NEFMax As Integer, ByVal fRed As Single, ByVal fGreen As Single, ByVal fBlue As Single, ByVal Mode As Integer) As Integer
        ' check to see if there are any changes we need to make 
        ' based upon what type of camera we are dealing with
        Dim ret As Integer
        ret = 0

        ' Without a control there is nothing to ask, so the method returns 0 and the caller
        ' reports a failed load.
        If ctlexif Is Nothing Then
            GetRawBitmap = 0
            Exit Function
        End If

        Try
            Const bEmbeddedColorCorrect As Boolean = False

            If bEmbeddedColorCorrect Then
                SyncLock (Me)
                    ' embedded color correction, we need to worry about serialization here
                    ret = ctlexif.get_GetNEFBitmap(NEFMax, 100, 100, 100, Mode)
                End SyncLock
            Else
                ' The multipliers arrive already multiplied by 100 and are cut to whole numbers by
                ' Int, which rounds down: 162.4 becomes 162.
                ret = ctlexif.get_GetNEFBitmap(NEFMax, Int(fRed), Int(fGreen), Int(fBlue), Mode)
            End If
            GetRawBitmap = ret
        Catch ex As Exception
            DP.dpEx(ex, "Error getting Raw bitmap for file: ", False)

            GetRawBitmap = 0

            Exit Function
        End Try
    End Function


    ''' <summary>
    ''' Loads a per-camera 3 × 3 color matrix into the control through SetMatrixValue calls and
    ''' enables it, or disables it for the D1 strings. Models are matched on the upper-cased but
    ''' untrimmed string, with and without the make prefix. GetNEF ignores the Boolean result.
    ''' </summary>
    Private Function BalanceNEF(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef eStruct As imageDB.ImageMetaData) As Boolean
        ' take the incoming EXIFCtrl and control the balance underlying each NEF format.
        ' now correct a specific color balance
        Dim bRet As Boolean = False
        Dim bal As DPEXIFLib.DPEXIFCtrl

        bal = ctlEXIF


        Select Case UCase(eStruct.EXIF.Model)
            Case "NIKON D1H", "D1H", "NIKON D1X", "D1X", "NIKON D100", "D100"

                ctlEXIF.EnableMatrix(1)

                If UCase(eStruct.EXIF.Model) = "NIKON D100" Then
                    bal.SetMatrixValue(0, 0, 115, 100) '15% increase for testing
                Else
                    bal.SetMatrixValue(0, 0, 130, 100)
                End If


                bal.SetMatrixValue(0, 1, -5, 100)
                bal.SetMatrixValue(0, 2, -5, 100)
                bal.SetMatrixValue(1, 0, 0, 10)

                If UCase(eStruct.EXIF.Model) = "NIKON D100" Then
                    bal.SetMatrixValue(1, 1, 120, 100)
                Else
                    bal.SetMatrixValue(1, 1, 100, 100)
                End If

                bal.SetMatrixValue(1, 2, 0, 10)
                bal.SetMatrixValue(2, 0, -10, 100)
                bal.SetMatrixValue(2, 1, -10, 100)
                bal.SetMatrixValue(2, 2, 130, 100)

                ' Everyone is MODE 3!!
                If eStruct.EXIF.ColorSpace = "MODE3" Then
                    ' For MODE3 color space these three calls overwrite only the diagonal entries
                    ' set above; the off-diagonal values stay as they are.
                    bal.SetMatrixValue(0, 0, 150, 100)
                    bal.SetMatrixValue(1, 1, 115, 100)
                    bal.SetMatrixValue(2, 2, 150, 100)
                End If

                ' Fluorescent white balance is matched on the exact upper-case string and
                ' overwrites only two entries of the last row.
                If eStruct.EXIF.WB = "FLUORESCENT" Then
                    ctlEXIF.SetMatrixValue(2, 1, 1, 10)
                    ctlEXIF.SetMatrixValue(2, 2, 90, 100)
                End If
            Case "NIKON D70", "D70", "NIKON D50", "D50", "NIKON D70S", "D70S"
                ctlEXIF.EnableMatrix(1)


                bal.SetMatrixValue(0, 0, 120, 100)
                bal.SetMatrixValue(0, 1, -5, 100)
                bal.SetMatrixValue(0, 2, -5, 100)
                bal.SetMatrixValue(1, 0, 0, 10)
                bal.SetMatrixValue(1, 1, 110, 100)
                bal.SetMatrixValue(1, 2, 0, 10)
                bal.SetMatrixValue(2, 0, -5, 100)
                bal.SetMatrixValue(2, 1, -5, 100)
                bal.SetMatrixValue(2, 2, 120, 100)

                ' Everyone is MODE 3!!
                If eStruct.EXIF.ColorSpace = "MODE3" Then
                    bal.SetMatrixValue(0, 0, 150, 100)
                    bal.SetMatrixValue(1, 1, 115, 100)
                    bal.SetMatrixValue(2, 2, 150, 100)
                End If


                If eStruct.EXIF.WB = "FLUORESCENT" Then
                    ctlEXIF.SetMatrixValue(2, 1, 1, 10)
                    ctlEXIF.SetMatrixValue(2, 2, 90, 100)
                End If
            Case "NIKON D2H", "D2H"
                ctlEXIF.EnableMatrix(1)

                bal.SetMatrixValue(0, 0, 140, 100)
                bal.SetMatrixValue(0, 1, -7, 100)

                bal.SetMatrixValue(0, 2, -7, 100)
                bal.SetMatrixValue(1, 0, 0, 10)
                bal.SetMatrixValue(1, 1, 100, 100)
                bal.SetMatrixValue(1, 2, 0, 10)
                bal.SetMatrixValue(2, 0, -5, 100)
                ' make D2H more GREEN
                bal.SetMatrixValue(2, 1, -20, 100)
                ' making it more BLUE
                bal.SetMatrixValue(2, 2, 145, 100)
                ' Only this group and the later ones return True. The first two groups and
                ' unmatched models fall through and return the default False.
                Return True

            Case "NIKON D200", "D200"
                ctlEXIF.EnableMatrix(1)

                bal.SetMatrixValue(0, 0, 125, 100)
                bal.SetMatrixValue(0, 1, -7, 100)
                bal.SetMatrixValue(0, 2, -7, 100)
                bal.SetMatrixValue(1, 0, 0, 10)
                bal.SetMatrixValue(1, 1, 120, 100)
                bal.SetMatrixValue(1, 2, 0, 10)

                ' too GREEN for Day 
                bal.SetMatrixValue(2, 0, -5, 100)
                bal.SetMatrixValue(2, 1, -10, 100)
                bal.SetMatrixValue(2, 2, 120, 100)
                Return True


            Case "D2HS", "NIKON D2HS"
                ctlEXIF.EnableMatrix(1)

                bal.SetMatrixValue(0, 0, 230, 100)
                bal.SetMatrixValue(0, 1, 0, 100)

                bal.SetMatrixValue(0, 2, -7, 100)
                bal.SetMatrixValue(1, 0, 0, 10)
                bal.SetMatrixValue(1, 1, 100, 100)
                bal.SetMatrixValue(1, 2, 0, 10)
                bal.SetMatrixValue(2, 0, -5, 100)
                bal.SetMatrixValue(2, 1, -5, 100)
                bal.SetMatrixValue(2, 2, 150, 100)

                Return True

            Case "D2X", "NIKON D2X"
                ctlEXIF.EnableMatrix(1)
                bal.SetMatrixValue(0, 0, 120, 100)
                bal.SetMatrixValue(0, 1, -3, 100)
                bal.SetMatrixValue(0, 2, -3, 100)
                bal.SetMatrixValue(1, 0, -1, 10)
                bal.SetMatrixValue(1, 1, 110, 105)
                bal.SetMatrixValue(1, 2, -1, 10)
                bal.SetMatrixValue(2, 0, -5, 100)
                bal.SetMatrixValue(2, 1, -20, 100)
                bal.SetMatrixValue(2, 2, 145, 100)
                Return True

            ' For the D1 strings the matrix is switched off, so the control's own conversion is
            ' used unchanged.
            Case "NIKON D1", "D1"
                ctlEXIF.EnableMatrix(0)
                Return True

        End Select

        bal = Nothing

    End Function

    ''' <summary>
    ''' Tries the embedded preview once. On failure it reloads the volatile metadata through
    ''' tImage.Meta.ReloadVolatileData and tries exactly once more, so stale offsets or lengths get
    ''' one refresh.
    ''' </summary>
    Friend Function LoadTurbo(ByVal tImage As clImage, ByVal bPreview As Boolean, Optional ByVal Quality As dpImaging.imageType = dpImaging.imageType.dp_image_half) As Boolean
        If Not LoadTurboThumbnail(tImage, bPreview, Quality) Then
            tImage.Meta.ReloadVolatileData()
            Return LoadTurboThumbnail(tImage, bPreview, Quality)
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' The length and offset come from tImage.Meta.EXIF: the larger JPEG preview when bPreview is
    ''' set, otherwise the turbo preview, with fixed defaults when either is missing. The data is
    ''' read into memory and decoded, and kept only if it is larger than 300 pixels on both sides.
    ''' If no JPEG start marker is found at the offset, a second fixed position is tried, and when
    ''' that also fails, Image is set to Nothing.
    ''' </summary>
    Friend Function LoadTurboThumbnail(ByVal tImage As clImage, ByVal bPreview As Boolean, Optional ByVal Quality As dpImaging.imageType = dpImaging.imageType.dp_image_half) As Boolean
        ' load an embedded JPEG preview from a raw file
        ' presumes the preview is located at the standard location inside EXIF
        Dim bLoaded As Boolean
        Dim buff() As Byte
        Dim retCode As Integer
        Dim sr As FileStream = Nothing
        Dim LenRead As Integer

        Dim Resample As JpegScaleFactor = JpegScaleFactor.NoScaling

        ' When bPreview is set and the JPEG is the larger preview, it is read, halved for any
        ' request below large. With JPEGLen 900000, TurboLen 200000 and a medium request, 900000
        ' bytes are read and decoded at scale factor 2.
        If bPreview AndAlso tImage.Meta.EXIF.JPEGLen > 0 AndAlso tImage.Meta.EXIF.JPEGLen > tImage.Meta.EXIF.TurboLen Then
            'READ AS JPEG
            LenRead = tImage.Meta.EXIF.JPEGLen
            Select Case Quality
                Case dpImaging.imageType.dp_image_large, dpImaging.imageType.dp_image_full
                    ' no resample
                Case Else
                    Resample = JpegScaleFactor.JpegIntegerScaleFactor2
            End Select
        Else
            ' Turbo lengths from 1 to 10239999 bytes are used as stored; any other value,
            ' including 0, falls back to reading 57600 bytes.
            If tImage.Meta.EXIF.TurboLen > 0 And tImage.Meta.EXIF.TurboLen < 10240000 Then
                'DONT READ AS JPEG, READ AS BMP
                LenRead = tImage.Meta.EXIF.TurboLen
                Resample = JpegScaleFactor.NoScaling
            Else
                'READ AS BMP IMPLICTLY 
                LenRead = 57600
                Resample = JpegScaleFactor.NoScaling
            End If
        End If

        Dim lStartRead As Integer = 0
        ' The offset follows the same preference: JPEGOff for previews, then TurboOff, then the
        ' fixed 1404 when neither is positive.
        If bPreview AndAlso tImage.Meta.EXIF.JPEGOff > 0 Then
            lStartRead = tImage.Meta.EXIF.JPEGOff
        Else
            If tImage.Meta.EXIF.TurboOff > 0 Then
                lStartRead = tImage.Meta.EXIF.TurboOff
            Else
                If tImage.Meta.EXIF.TurboOff <= 0 Then
                    ' many raw files are missing this meta data, this default starts all searches at a fixed offset
                    lStartRead = 1404
                End If
            End If
        End If
        If Not File.Exists(tImage.sFullPath) Then
            LoadTurboThumbnail = False
            Exit Function
        Else

            Try
                sr = New FileStream(tImage.sFullPath, FileMode.Open, FileAccess.Read)
                ' Open or seek errors, such as an offset past the end, return False at once and
                ' close any stream already opened.
                sr.Seek(lStartRead, SeekOrigin.Begin)
            Catch ex As Exception
                DP.dpEx(ex, "Background load of Turbo Image", False)
                If Not sr Is Nothing Then
                    sr.Close()
                End If
                LoadTurboThumbnail = False
                Exit Function
            End Try

            Dim br As MemoryStream = Nothing
            Try
                Dim cj1 As Integer = 0
                Dim lPrev As Integer = 0
                Dim bJpeg As Boolean
                Dim lRead As Integer
                bJpeg = False
                Do
                    lPrev = sr.ReadByte
                    ' A JPEG stream starts with the bytes FF D8. After reading both, the stream
                    ' steps back one byte so it sits just after FF; the Seek below steps back once
                    ' more to the FF.
                    If lPrev = 255 Then
                        If sr.ReadByte() = &HD8 Then
                            bJpeg = True
                        End If
                        sr.Seek(-1, SeekOrigin.Current)
                    End If
                    cj1 = cj1 + 1
                Loop While False AndAlso (bPreview) AndAlso Not bJpeg AndAlso cj1 < 1000
                If bJpeg Then
                    sr.Seek(-1, SeekOrigin.Current)
                    Try
                        ' ReDim gives LenRead + 1 elements, but only LenRead are filled, so the
                        ' MemoryStream ends with one extra zero byte after the JPEG data.
                        ReDim buff(LenRead)
                        lRead = sr.Read(buff, 0, LenRead)
                        If (lRead = LenRead) Then
                            br = New MemoryStream(buff)
                            ' Unscaled reads on an Intel processor use the IppJpegDecoder; scaled
                            ' reads, or other processors, use the standard JpegDecoder with the
                            ' chosen scale.
                            If Resample = JpegScaleFactor.NoScaling AndAlso dpUtil.Utility.IsIntel Then
                                Dim decoder As New Atalasoft.Imaging.Codec.IppJpeg.IppJpegDecoder
                                Image = New Atalasoft.Imaging.AtalaImage(br, 0, decoder, Nothing)
                            Else
                                Dim decoder As New Atalasoft.Imaging.Codec.JpegDecoder(Resample)

                                Image = New Atalasoft.Imaging.AtalaImage(br, 0, decoder, Nothing)
                            End If

                            ' Images of 300 pixels or less on either side count as a failed load.
                            ' A success records the decoded size in tImage.Meta.EXIF so callers
                            ' can compare preview resolution later.
                            If dpImaging.IsValid(Image) AndAlso Me.Image.Width > 300 AndAlso Me.Image.Height > 300 Then
                                tImage.Meta.EXIF.TurboHeight = Image.Height
                                tImage.Meta.EXIF.TurboWidth = Image.Width
                                bLoaded = True
                                sr.Close()
                            End If
                        Else
                            bLoaded = False
                        End If
                    Catch ex As Exception
                        DP.dpEx(ex, "Failure loading turbo thumbnail: " & tImage.sFullPath, False)
                        bLoaded = False
                    Finally
                        br.Close()
                    End Try
                Else
                    bLoaded = False
                End If
            Catch ex As Exception
                bLoaded = False
            End Try
            If Not bLoaded Then
                Dim x As Integer
                Dim lRead As Integer
                ' look for the JPEG start marker at the fixed location
                x = 4878
                ' Reads the byte just after the fixed position x; if it is FF, the stream steps
                ' back so the read starts on that byte, and if not, the Else below clears Image to
                ' Nothing.
                sr.Seek(x + 1, SeekOrigin.Begin)
                If sr.ReadByte() = &HFF Then

                    sr.Seek(-1, SeekOrigin.Current)

                    Try
                        ReDim buff(LenRead)
                        lRead = sr.Read(buff, 0, LenRead)

                        ' A short read gives -96 and an undersized or invalid image gives -101.
                        ' Either way bLoaded ends False, even though Image may already hold the
                        ' undersized decode.
                        If (lRead = LenRead) Then
                            br = New MemoryStream(buff)
                            Image = New Atalasoft.Imaging.AtalaImage(br)

                            If dpImaging.IsValid(Image) AndAlso Me.Image.Width > 300 AndAlso Me.Image.Height > 300 Then
                                tImage.Meta.EXIF.TurboHeight = Image.Height
                                tImage.Meta.EXIF.TurboWidth = Image.Width
                                retCode = 0
                                bLoaded = True
                            Else
                                retCode = -101
                                bLoaded = False
                            End If
                        Else
                            bLoaded = False
                            retCode = -96
                        End If
                    Catch ex As Exception
                        retCode = -95

                    Finally
                        If Not sr Is Nothing Then
                            sr.Close()
                        End If
                        If Not br Is Nothing Then
                            br.Close()
                        End If
                    End Try


                    ' retCode alone decides the result, so an exception in the read or decode
                    ' (-95) also ends False.
                    If retCode <> 0 Then
                        ' if bad, return false
                        bLoaded = False
                    Else
                        bLoaded = True
                    End If

                Else
                    ' no turbo frame exists
                    Image = Nothing
                    If Not sr Is Nothing Then
                        sr.Close()
                    End If

                    If Not br Is Nothing Then
                        br.Close()
                    End If

                End If

            End If

            ' False leaves Image as the last attempt left it: an undersized decode, Nothing, or
            ' the previous image when no decode started.
            LoadTurboThumbnail = bLoaded
        End If
    End Function

    ''' <summary>
    ''' Fills the red, green and blue multipliers that GetNEF scales by 100. EXIF biases are
    ''' multiplied by the camera's bias for cameras other than D1; otherwise the camera's bias times
    ''' its defaults is used, then the defaults alone. Green stays 1.0 unless a positive green bias
    ''' or default replaces it, and all three stay 1.0 without MetaData. fAdjust and UseImage are
    ''' never assigned or read.
    ''' </summary>
    Friend Sub GetWhiteBalance(ByRef fRED As Single, ByRef fGREEN As Single, ByRef fBLUE As Single, ByRef fAdjust As Single, Optional ByRef UseImage As AtalaImaging.AtalaImage = Nothing)
        fGREEN = 1.0F
        Dim cameraBias As exifCode.BiasArray

        If Not MetaData Is Nothing Then
            cameraBias = exifCode.GetCameraColorBias(MetaData)
            ' For example, an EXIF red bias of 1.8 with a camera red bias of 0.9 gives fRed 1.62,
            ' which GetNEF passes to the control as 162.
            If MetaData.EXIF.Model <> "D1" AndAlso UCase(MetaData.EXIF.Model) <> "NIKON D1" AndAlso MetaData.EXIF.BiasArray_RBias > 0.0F AndAlso MetaData.EXIF.BiasArray_BBias > 0.0F Then
                fRED = MetaData.EXIF.BiasArray_RBias * cameraBias.RBias
                If MetaData.EXIF.BiasArray_GBias > 0.0F Then
                    fGREEN = MetaData.EXIF.BiasArray_GBias * cameraBias.GBias
                End If
                fBLUE = MetaData.EXIF.BiasArray_BBias * cameraBias.BBias
            ElseIf MetaData.EXIF.Model <> "D2X" AndAlso UCase(MetaData.EXIF.Model) <> "NIKON D2X" AndAlso MetaData.EXIF.BiasArray_RBias > 0.0F AndAlso MetaData.EXIF.BiasArray_BBias > 0.0F AndAlso MetaData.EXIF.Model <> "D1" AndAlso UCase(MetaData.EXIF.Model) <> "NIKON D1" Then
                fRED = MetaData.EXIF.BiasArray_RBias
                If MetaData.EXIF.BiasArray_GBias > 0.0F Then
                    fGREEN = MetaData.EXIF.BiasArray_GBias
                End If
                fBLUE = MetaData.EXIF.BiasArray_BBias
            ElseIf cameraBias.RBias > 0.0F AndAlso cameraBias.BBias > 0.0F Then
                fRED = cameraBias.RBias * cameraBias.RDefault
                fGREEN = cameraBias.GBias * cameraBias.GDefault
                fBLUE = cameraBias.BBias * cameraBias.BDefault
            Else
                fRED = cameraBias.RDefault
                fGREEN = cameraBias.GDefault
                fBLUE = cameraBias.BDefault
            End If
        Else
            ' Without metadata, red and blue are neutral 1.0 and green keeps the 1.0 set at the
            ' top.
            fRED = 1.0F
            fBLUE = 1.0F
        End If
    End Sub

    ''' <summary>
    ''' Sharpens Image by the NEFSharpen setting: an unsharp mask for full-size images, and a plain
    ''' SharpenCommand for every other image type. Errors are logged and leave Image as it was.
    ''' </summary>
    Friend Sub SharpenNormal(ByVal Quality As dpImaging.imageType)
        Dim dAmount As Double
        Dim iSetting As Integer
        Dim iStrength As Integer

        Try
            iSetting = CInt(Val(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "NEFSharpen", "150")))
            ' Settings from 1 to 500 scale both values; the default of 150 gives an amount of 0.3
            ' and a strength of 15. Zero, negative or larger settings use 0.3 and 10.
            If iSetting > 0 AndAlso iSetting <= 500 Then
                dAmount = iSetting / 500
                iStrength = iSetting \ 10
            Else
                dAmount = 0.3
                iStrength = 10
            End If

            DP.dpLog("Before Sharpen with width: " & Image.Width.ToString & ", and bFast: " & Quality.ToString, "", False)
            ' Only dp_image_full gets UnsharpMaskCommand with the computed amount; smaller images
            ' get SharpenCommand with the integer strength.
            If Quality = dpImaging.imageType.dp_image_full Then
                ApplyCommand(New UnsharpMaskCommand(0, dAmount, 1.2))
            Else
                ApplyCommand(New SharpenCommand(iStrength, 3))
            End If
            DP.dpLog("After Sharpen with matrix: ", "", False)
        Catch ex As Exception
            DP.dpEx(ex, "Error sharpening image", False)
        End Try
    End Sub


    ''' <summary>
    ''' Built once and shared by all workspaces: the screen's profile when the library can read one,
    ''' otherwise sRGB. ConvertToMonitor converts to this profile.
    ''' </summary>
    Friend Shared ReadOnly Property MonitorProfile() As AtalaImaging.ColorManagement.ColorProfile
        Get
            If mvar_MonitorProfile Is Nothing Then
                ' GetProfileFromScreen is called once for the test and again for the value, so the
                ' cached profile is the second result.
                If AtalaImaging.ColorManagement.ColorProfile.GetProfileFromScreen Is Nothing Then
                    mvar_MonitorProfile = ColorProfile.FromSrgb()
                Else
                    mvar_MonitorProfile = ColorProfile.GetProfileFromScreen()
                End If
            End If
            Return mvar_MonitorProfile
        End Get
    End Property

    ''' <summary>
    ''' Backing field for MonitorProfile; it stays Nothing until the first read of that property.
    ''' </summary>
    Private Shared mvar_MonitorProfile As AtalaImaging.ColorManagement.ColorProfile

    ''' <summary>
    ''' Built once from the working-space profile file named in the app settings and shared by all
    ''' workspaces. If loading that file fails, sRGB is cached under this name instead and returned
    ''' from then on.
    ''' </summary>
    Friend Shared ReadOnly Property AdobeRGB() As AtalaImaging.ColorManagement.ColorProfile
        Get
            If mvar_AdobeRGB Is Nothing Then
                Try
                    ' The profile paths are initialised on demand, so this property can be read
                    ' before any other ICC setup has run.
                    If DP.dpAppSettings.sICC_WORKING Is Nothing Then ICC.iccInitProfiles()
                    mvar_AdobeRGB = New ColorProfile(DP.dpAppSettings.sICC_WORKING)

                Catch ex As Exception
                    DP.dpEx(ex, "problem initializing Adobe RGB profile", False)
                    ' This fallback is cached like a real result, so later reads do not retry the
                    ' profile file.
                    mvar_AdobeRGB = AtalaImaging.ColorManagement.ColorProfile.FromSrgb

                End Try
            End If
            Return mvar_AdobeRGB
        End Get
    End Property
    ''' <summary>
    ''' Backing field for AdobeRGB; it stays Nothing until the first read of that property.
    ''' </summary>
    Private Shared mvar_AdobeRGB As AtalaImaging.ColorManagement.ColorProfile

    ''' <summary>
    ''' Brings Image into the AdobeRGB working space. 16-bit grayscale, grayscale-with-alpha, 1-bit
    ''' and 4-bit images are returned untouched. CMYK is first converted to BGR, and an untagged
    ''' image is only tagged, without changing pixels. A profile with an empty description, or whose
    ''' description starts with Adobe RGB, is kept as is; any other profile is converted with
    ''' relative colorimetric intent to 24-bit.
    ''' </summary>
    Friend Sub ConvertToWorking()
        If dpImaging.IsValid(Image) = False Then
            DP.dpLog("---- Invalid Image Panic: invalid image entering ConvertToWorking", "", True)
        End If

        Dim tr As ColorTransform
        Dim tempImage As Atalasoft.Imaging.AtalaImage
        Dim pxOriginal As AtalaImaging.PixelFormat

        pxOriginal = Image.PixelFormat

        Select Case pxOriginal
            ' These formats exit before any tagging, so they leave this method with whatever
            ' profile they had, including none.
            Case AtalaImaging.PixelFormat.Pixel16bppGrayscale, AtalaImaging.PixelFormat.Pixel16bppGrayscaleAlpha, AtalaImaging.PixelFormat.Pixel1bppIndexed, AtalaImaging.PixelFormat.Pixel4bppIndexed
                Exit Sub

            ' Untagged CMYK is reformatted to 24bppBgr with no color management; tagged CMYK is
            ' transformed to the working profile as 32bppBgr. Both then continue to the profile
            ' checks below.
            Case AtalaImaging.PixelFormat.Pixel32bppCmyk

                If Image.ColorProfile Is Nothing Then
                    Image = Image.GetChangedPixelFormat(AtalaImaging.PixelFormat.Pixel24bppBgr)
                Else
                    tr = New ColorTransform(Image.ColorProfile, AdobeRGB)
                    Image = tr.ConvertColorSpace(Image, AtalaImaging.PixelFormat.Pixel32bppBgr)
                End If
        End Select

        ' Tagging without converting assumes an untagged image is already in the working space;
        ' the pixel values are not changed.
        If Image.ColorProfile Is Nothing Then
            Image.ColorProfile = AdobeRGB
        Else
            ' The prefix test is case-insensitive and covers the first nine characters of the
            ' description; an empty description is also passed through untouched.
            If Image.ColorProfile.Description = "" OrElse UCase(Microsoft.VisualBasic.Left(Image.ColorProfile.Description, Len("Adobe RGB"))) = "ADOBE RGB" Then
                ' passing through! WE ARE ALREADY IN ADOBE RGB!
                Exit Sub
            End If
            Try
                ' Relative colorimetric intent maps colors inside both gamuts unchanged and clips
                ' the rest; the result is always 24bppBgr.
                tr = New ColorTransform(Image.ColorProfile, AdobeRGB, RenderingIntent.RelativeColorimetric)

                Image = tr.ConvertColorSpace(Image, AtalaImaging.PixelFormat.Pixel24bppBgr)

                Image.ColorProfile = AdobeRGB

                If dpImaging.IsValid(Image) = False Then
                    DP.dpLog("---- Invalid Image Panic: invalid image leaving ConvertToWorking", "", True)

                End If


            Catch ex As Exception
                ' On a failed transform the old profile is dropped and the pixels are reformatted
                ' to 24bppBgr without color management, then tagged with the working profile
                ' unless the image is grayscale.
                DP.dpEx(ex, "Converting image to Adobe RGB working space", False)
                Try
                    If Me.Image.PixelFormat <> AtalaImaging.PixelFormat.Pixel24bppBgr Then
                        Me.Image.ColorProfile = Nothing
                        tempImage = Me.Image.GetChangedPixelFormat(AtalaImaging.PixelFormat.Pixel24bppBgr)
                        Image = tempImage
                    End If
                    If Me.Image.PixelFormat <> AtalaImaging.PixelFormat.Pixel16bppGrayscale AndAlso Me.Image.PixelFormat <> AtalaImaging.PixelFormat.Pixel8bppGrayscale Then
                        Me.Image.ColorProfile = AdobeRGB
                    End If


                Catch exe As Exception
                    DP.dpEx(exe, "Converting image to 24-bit", False)
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Converts Image from its profile to the display profile as 24bppBgr. Untagged images are
    ''' first tagged with the working profile, grayscale formats are left as they are, and errors
    ''' are logged with Image unchanged.
    ''' </summary>
    Friend Sub ConvertToMonitor()

        Dim tr As ColorTransform
        Dim pi As Atalasoft.Imaging.AtalaImage
        Dim x As AtalaImaging.PixelFormat

        ' An untagged image is treated as working-space data, so the later transform starts from
        ' the AdobeRGB profile.
        If Image.ColorProfile Is Nothing Then
            Image.ColorProfile = AdobeRGB
        End If

        Try

            x = Image.PixelFormat
            ' 24-bit images and every non-grayscale format go through the same transform to
            ' 24bppBgr; the branches differ only in the test.
            If x = AtalaImaging.PixelFormat.Pixel24bppBgr Then

                tr = New ColorTransform(Image.ColorProfile, MonitorProfile)

                pi = tr.ConvertColorSpace(Image, AtalaImaging.PixelFormat.Pixel24bppBgr)

                Image = pi

            ElseIf x = AtalaImaging.PixelFormat.Pixel16bppGrayscale OrElse x = AtalaImaging.PixelFormat.Pixel16bppGrayscaleAlpha OrElse x = AtalaImaging.PixelFormat.Pixel8bppGrayscale Then
                ' VERY FAST Pass through to avoid memory allocations

            Else
                tr = New ColorTransform(Image.ColorProfile, MonitorProfile)

                pi = tr.ConvertColorSpace(Image, AtalaImaging.PixelFormat.Pixel24bppBgr)

                Image = pi

            End If
        Catch ex As Exception
            ' A failed transform leaves Image in its earlier profile; the tag added above for an
            ' untagged image stays.
            DP.dpEx(ex, "Converting image to MonitorProfile", False)

        End Try

    End Sub

    ''' <summary>
    ''' Tags Image as sRGB without changing pixels. With bForce False an existing profile is kept;
    ''' with bForce True any profile is replaced. Assignment errors are logged and ignored.
    ''' </summary>
    Friend Sub AssignSRGB(Optional ByVal bForce As Boolean = False)
        Dim srgb_temp As AtalaImaging.ColorManagement.ColorProfile

        ' Only a forced call reaches the sRGB lookup when the image already has a profile.
        If bForce = False Then
            If Not Image.ColorProfile Is Nothing Then
                Exit Sub
            End If
        End If

        srgb_temp = ColorProfile.FromSrgb

        ' If the library cannot supply sRGB, the image is left untagged rather than given a
        ' profile.
        If srgb_temp Is Nothing Then
            Exit Sub
        End If
        Try

            Image.ColorProfile = srgb_temp

        Catch ex As Exception
            ' RECOVERY ROUTINE, WE HOPE!
            DP.dpLog("unable to assign sRGB profile to image", "", True)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Tags Image with the shared AdobeRGB profile without changing pixels. bForce has the same
    ''' meaning as in AssignSRGB. Assignment errors are swallowed without logging.
    ''' </summary>
    Friend Sub AssignAdobeRGB(Optional ByVal bForce As Boolean = False)

        ' Unforced calls leave any existing tag, so ProcessNEF's default only fills in missing
        ' profiles.
        If bForce = False Then
            ' keep an existing profile
            If Not Image.ColorProfile Is Nothing Then
                Exit Sub
            End If
        End If
        Try


            Image.ColorProfile = AdobeRGB
        Catch ex As Exception
            ' RECOVERY ROUTINE, WE HOPE!

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Converts Image to sRGB for output. The profile is looked up once per workspace, because a
    ''' Static local in an instance method is kept per instance; the sICC_WEB file is used if the
    ''' library lookup throws. The method does nothing when no sRGB profile is available.
    ''' </summary>
    Friend Sub ConvertToSRGB()
        ' convert to 24-bit/sRGB for display, printing, etc 
        Static srgbProfile As ColorProfile

        Dim tempImage As Atalasoft.Imaging.AtalaImage

        ' Once the Static is set, later calls skip both the library call and the file fallback.
        If srgbProfile Is Nothing Then
            Try
                srgbProfile = ColorProfile.FromSrgb

            Catch ex As Exception
                DP.dpEx(ex, "Failed to get sRGB from Libs, setting manually", False)
                Try
                    If srgbProfile Is Nothing Then
                        srgbProfile = New ColorProfile(DP.dpAppSettings.sICC_WEB)
                    End If

                Catch ex2 As Exception
                    DP.dpEx(ex2, "Failed to set sRGB profile", False)
                Finally

                End Try
            End Try
        End If

        If srgbProfile Is Nothing Then
            Exit Sub
        End If

        ' check existing profile
        If Image.ColorProfile Is Nothing Then
            Try
                ' Untagged images that are not 24-bit are reformatted without color management and
                ' then tagged sRGB. An untagged 24-bit image is left as it is and stays untagged.
                If Image.PixelFormat <> AtalaImaging.PixelFormat.Pixel24bppBgr Then
                    tempImage = Image.GetChangedPixelFormat(AtalaImaging.PixelFormat.Pixel24bppBgr)
                    Image = tempImage
                    Image.ColorProfile = srgbProfile
                End If

            Catch ex As Exception
                DP.dpEx(ex, "Converting image to 24-bit", False)
            End Try

        Else


            ' Profiles are compared by description only, so any profile described the same as sRGB
            ' counts as already converted.
            If Image.ColorProfile.Description = srgbProfile.Description Then
                Exit Sub
            End If

            ' A profile with an empty description cannot be identified, so the image is left
            ' unconverted and only a log entry records it.
            If Image.ColorProfile.Description = "" Then
                DP.dpLog("Un-usable profile found", "", True)
            Else
                tempImage = Image
                ' dpImaging.FixFormat receives a local copy of the reference, and its result is
                ' assigned back so a replacement image from FixFormat becomes the workspace image.
                dpImaging.FixFormat(tempImage, srgbProfile)
                Image = tempImage
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs each time the base Workspace raises DisposeImage, which logs the event; the disposal
    ''' itself goes ahead.
    ''' </summary>
    Private Sub dpWorkspace_DisposeImage(ByVal sender As Object, ByVal e As Atalasoft.Imaging.ImageCancelEventArgs) Handles MyBase.DisposeImage
        DP.dpLog("IMAGE DISPOSING!", "", False)
        If False Then e.Cancel = True
    End Sub
End Class
