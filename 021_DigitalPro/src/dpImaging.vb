Option Strict Off
Option Explicit On 
Imports DigitalPro
Imports System.IO
Imports System.Configuration
Imports System.Runtime.InteropServices
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.ColorManagement
Imports Atalasoft.Imaging.ImageProcessing
Imports DevExpress.XtraEditors
Imports DevExpress.Xpo
Imports RalroMex.dpUtil

Namespace Global.DigitalPro
Partial Public Class dpImaging

#Region " dpImaging Declarations "

    'Different types of Image Control available
    Enum eImageType
        dp_ignore       'We don't do anything with the image
        dp_show         'We just display an clImage from a dl
        dp_image        'We have to load and work with an image
    End Enum

    Enum imageType      'Quality level for displaying the image 
        dp_image_full   'Raw/full sized image
        dp_image_large  'Close to full sized image
        dp_image_half   'Half sized image
        dp_image_thumb_large 'Thumbnail
        dp_image_thumb_any 'Might display an image instead of a thumbnail if an image can be downsized adequately
        dp_image_actual 'Not Bitmap, but KB16 or file stream
        dp_image_medium
        dp_image_low
        dp_image_preview
    End Enum

    'The types of image files which have custom loading procedures
    Enum imageFileType
        dp_image_file_JPEG
        dp_image_file_TIF
        dp_image_file_d1raw
        dp_image_file_d1hraw 'Nikon half size RAW
        dp_image_file_d1xraw 'Nikon full size RAW
        dp_image_file_d100raw
        dp_image_file_NikonJPEG
        dp_image_file_NikonTIFF
        dp_image_file_1DRaw
        dp_image_file_CanonJPEG
        dp_image_file_D30Raw
        dp_image_file_Cache
        dp_image_file_other
    End Enum

    'Fixed size byte buffer used for file streaming
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Private Structure fixedBuf
        ''' <summary>
        ''' SizeConst must stay equal to TURBO_LEN, 40000.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40000)> _
        Public byteArray() As Byte
    End Structure

    Public Enum DeMosaicMode    'Murren D1-unbalanced demosaic modes
        FullSize                'Optimised mosaic algorithm at full (pixel) size
        HalfSize                'Optimised mosaic algorithm at 50% size (used for camera-RAW)
        HalfNarrowSize            'Half size on narrow mosaic kernel (used for camera-RAW)
        NarrowSize                'Optimised mosaic algorithm at full size, with narrow kernel
        QuarterSize                'Optimised mosaic algorithm at quarter size (1/4 original)
        QuarterNarrowSize   'Quarter size on narrow mosaic kernel
        RawData                    'Red, green (each row is half red, half blue) & blue subsampling
    End Enum

    Public Structure DisplayInfo
        Public imageIsType As imageFileType
        Public outputType As String      'Working, Printing or Web image?
        Public rawProfile As String      'What space does the raw file come to us in (if no profile)
        Public inputProfile As String    'The source color space
        Public outputProfile As String  'The targeted color space (original location of outputProfileData)
        Public outputProfileData As ColorProfile
        Public proofProfile As String       'If proofing, what is the target devlink profile
        Public bDeleteInputProfile As Boolean
    End Structure


    Public Structure tImageArea
        Public sAreaName As String      'The name of the area
        Public iAreaColumns As Short    'Not including gutter space
        Public iAreaRows As Short       'Not including gutter space
        Public sAspect As String        'Square or Landscape?
        Public iWidth As Integer
        Public iHeight As Integer
    End Structure

#End Region

#Region " Globals "

    Friend Shared TIFFReadRegion As Boolean
    Friend Shared TIFFReadFast As Boolean

    ''' <summary>
    ''' This is a fraction of the pixel count: 0.001 cuts 0.1% at each end of the histogram.
    ''' </summary>
    Const CLIP_DEFAULT = 0.001
    Const GAMMA_DEFAULT = 1.0
    Const CONTRAST_HIGH_DEFAULT = 255
    Const CONTRAST_LOW_DEFAULT = 0

    Const TURBO_LEN = 40000 'File streaming library used this length of byte array

    Private Shared OUT_LOW_DEFAULT As Color = Color.FromArgb(0, 0, 0)
    Private Shared OUT_HIGH_DEFAULT As Color = Color.FromArgb(255, 255, 255)

    Private Shared bInShow As Boolean
    Private Shared bInNextPage As Boolean
    Private Shared bInPreviousPage As Boolean

    Public Shared pNoFileBitmap As Bitmap

    'Some Image settings info
    Private Shared pPreviewWidth As Integer
    Private Shared pPreviewHeight As Integer
    Private Shared pPreviewBits As Integer
    Private Shared pFirstImage As Integer
    Private Shared pLastImage As Integer

    ' pubCache is implemented over in clImage's class module.
    Friend Shared pubCache As clICache 'We create a cache for the current image here

    ''' <summary>
    ''' Index i matches the DP_IMAGEMODE_ constant with value i, from 0 for slides up to 8 for the
    ''' fixed 200 x 200 mode.
    ''' </summary>
    Public Shared pImageArea(8) As tImageArea

    Public Const DP_IMAGEMODE_SLIDES As Short = 0
    Public Const DP_IMAGEMODE_SLIDES_WIDE As Short = 1
    Public Const DP_IMAGEMODE_LARGE As Short = 2
    Public Const DP_IMAGEMODE_FILES As Short = 3
    Public Const DP_IMAGEMODE_SLIDES_VERTICAL As Short = 4
    Public Const DP_IMAGEMODE_SLIDES_VERTICAL_WIDE As Short = 5
    Public Const DP_IMAGEMODE_THUMBS As Short = 6
    Public Const DP_IMAGEMODE_PANO As Short = 7
    Public Const DP_IMAGEMODE_FIXED_200 As Short = 8
    ''' <summary>
    ''' This is the highest mode index, not a count, and it equals the upper bound of pImageArea.
    ''' </summary>
    Public Const DP_IMAGEMODE_NUMBER As Short = 8

    Public Const gINIPrioritySection As String = "Priority_Tags"
    Public Const gALLTagsSection As String = "All"

    Const DP_DEFAULT_MONITOR_PROFILE = "monitor.icm"
    Const DP_DEFAULT_WEB_PROFILE = "sRGB.icm"
    Const DP_DEFAULT_WORKING_PROFILE = "AdobeRGB.icc"

    Public Const dp_TAG_TYPE_PRIORITY As Short = 1
    Public Const dp_TAG_TYPE_ROTATION As Short = 2
    Public Const dp_TAG_TYPE_PROXY As Short = 3
    Public Const dp_TAG_TYPE_VOLSERIAL As Short = 4
    Public Const dp_TAG_TYPE_VOLNAME As Short = 5
    Public Const dp_TAG_TYPE_FILEPATH As Short = 6
    Public Const dp_TAG_TYPE_ALL As Short = 0

    Public Shared pcurrentImageArea As Integer
    Public Const DP_IMAGE_FILE_FILTER As String = "*.jpg;*.pdf;*.cmp;*.tif;*.psd;*.nef;*.bmp;*.pcs;*.psb;*.jpeg"
    Private Const LoadDirectly As Boolean = False

    Public Shared gBrowseIndex As Integer
    Public Shared gImageFileName As String

    Private Shared gCalcCols As Short
    Private Shared gCalcRows As Short
    Private Shared pCurPage As Short

    Private Shared cArray() As Byte

    Public Shared lWidth As Integer
    Public Shared lX As Integer
    Public Shared lY As Integer
    Public Shared lHeight As Integer

    Private Const gDesiredHorizontalSpacing As Short = 3
    Private Const gDesiredVerticalSpacing As Short = 3
    Private Const gDesiredSlidesWide As Short = 5
    Private Const gDesiredSlidesHigh As Short = 4
    Private Const gMinSlideWidth As Short = 128
    Private Const gMinSlideHeight As Short = 84
    Private Const gSlideEdges As Short = 30
    Private Const gSlideTopBottom As Short = 25

    Public Const gPreviewWidth As Short = 570
    Public Const gPreviewHeight As Short = 375
    Public Const gPreviewSaveQuality As Integer = 70
    Public Const gThumbnailSaveQuality As Integer = 40
    Public Const gWebQuality As Short = 12

    Public Shared gThumbnailBitmap As Integer
    Public Shared glImage As Integer
    Public Shared glItems As Integer

    Public Shared MainStatusBar As String = "StatusBar Lock"
    Public Shared gPreviewFormat As New Atalasoft.Imaging.Codec.JpegEncoder(75)
    Public Shared gWebFormat As New Atalasoft.Imaging.Codec.JpegEncoder(30)
#End Region

#Region " FixFormat "

    ''' <summary>
    ''' Force an image to be in a format (and if included, color space) we prefer
    ''' </summary>
    ''' <param name="ourImage">IMAGE we want to change to our preferred format</param>
    ''' <param name="ourProfile">Color space profile we want to convert the image to</param>
    ''' <returns>True if Image changed successfully, false if it didn't</returns>
    ''' <remarks></remarks>
    Friend Shared Function FixFormat(ByRef ourImage As AtalaImage, Optional ByVal ourProfile As ColorProfile = Nothing) As Boolean
        ' ourImage is ByRef and is replaced by the converted image. The caller's previous image
        ' object is not disposed here.
        Try
            Dim newImage As AtalaImage
            If ourProfile IsNot Nothing Then
                'We have a specific color profile to convert to
                Dim cTran As New ColorTransform(ourImage.ColorProfile, ourProfile)
                newImage = cTran.ConvertColorSpace(ourImage, PixelFormat.Pixel24bppBgr)
                ourImage = newImage
                ' The transform always outputs 24-bit BGR. If the result carries no profile, it is
                ' tagged sRGB.
                If ourImage.ColorProfile Is Nothing Then
                    ourImage.ColorProfile = ColorProfile.FromSrgb()
                End If
            Else
                'If it's a grayscale, CMYK, Indexed, or high bit depth image, convert to 24-bit RGB.
                Select Case ourImage.PixelFormat
                    ' Formats not named in this Select, such as 24-bit and 32-bit BGR, pass
                    ' through unchanged.
                    Case PixelFormat.Pixel16bppGrayscale, PixelFormat.Pixel16bppGrayscaleAlpha, _
                            PixelFormat.Pixel1bppIndexed, PixelFormat.Pixel4bppIndexed, _
                            PixelFormat.Pixel8bppGrayscale, PixelFormat.Pixel8bppIndexed
                        newImage = ourImage.GetChangedPixelFormat(PixelFormat.Pixel24bppBgr)
                        ourImage = newImage
                    ' Untagged CMYK is changed in pixel format only and then labelled AdobeRGB.
                    ' Tagged CMYK goes through a real transform to AdobeRGB.
                    Case PixelFormat.Pixel32bppCmyk
                        'Convert to RGB, AdobeRGB
                        If ourImage.ColorProfile Is Nothing Then
                            newImage = ourImage.GetChangedPixelFormat(PixelFormat.Pixel24bppBgr)
                            newImage.ColorProfile = dpWorkspace.AdobeRGB
                        Else
                            Dim newTran As New ColorTransform(ourImage.ColorProfile, dpWorkspace.AdobeRGB)
                            newImage = newTran.ConvertColorSpace(ourImage, PixelFormat.Pixel24bppBgr)
                        End If
                        ourImage = newImage
                    ' Images with 16 bits per channel are cut to 8 bits per channel.
                    Case PixelFormat.Pixel48bppBgr, _
                            PixelFormat.Pixel64bppBgra
                        newImage = ourImage.GetChangedPixelFormat(PixelFormat.Pixel24bppBgr)
                        ourImage = newImage
                End Select
            End If
            Return True
        Catch ex As Exception
            DP.dpEx(ex, "Converting image to fixed format and color space", False)

            ' The fallback only aims at 24-bit BGR. If this also fails, ourImage keeps whatever it
            ' held when the first attempt failed.
            Try        'We want to ensure it at least is 24-bit
                If ourImage.PixelFormat <> PixelFormat.Pixel24bppBgr Then
                    Dim newImage As AtalaImage = ourImage.GetChangedPixelFormat(PixelFormat.Pixel24bppBgr)
                    ourImage = newImage
                End If
            Catch ex2 As Exception
                DP.dpEx(ex2, "Converting image to 24-bit", False)
                Return False
            End Try
        End Try
    End Function
#End Region

#Region " dpImaging Public Members "

    'This sub gets called to initialize the static class dpImaging
    Friend Shared Sub Init()

        Try

            'Set the settings for the various preview framework sizes for islides and changed images
            pImageArea(0).sAreaName = "Slide sheet Preview"
            pImageArea(0).iAreaColumns = 5
            pImageArea(0).iAreaRows = 4
            pImageArea(0).sAspect = "Square"

            pImageArea(1).sAreaName = "Wide Slide sheet Preview"
            pImageArea(1).iAreaColumns = 4
            pImageArea(1).iAreaRows = 3
            pImageArea(1).sAspect = "Landscape"

            pImageArea(2).sAreaName = "Large Previews"
            pImageArea(2).iAreaColumns = 2
            pImageArea(2).iAreaRows = 2
            pImageArea(2).sAspect = "Square"

            pImageArea(3).sAreaName = "Full Page Preview"
            pImageArea(3).iAreaColumns = 1
            pImageArea(3).iAreaRows = 1
            pImageArea(3).sAspect = "Square"

            pImageArea(4).sAreaName = "Vertical Slide Page"
            pImageArea(4).iAreaColumns = 5
            pImageArea(4).iAreaRows = 3
            pImageArea(4).sAspect = "Portrait"

            pImageArea(5).sAreaName = "Wide Vertical Slide Preview"
            pImageArea(5).iAreaColumns = 4
            pImageArea(5).iAreaRows = 2
            pImageArea(5).sAspect = "Portrait"

            pImageArea(6).sAreaName = "Thumbnail Preview"
            ' Columns and rows of 0 mark a mode sized by iWidth (and iHeight) instead of by a
            ' grid.
            pImageArea(6).iAreaColumns = 0
            pImageArea(6).iAreaRows = 0
            pImageArea(6).sAspect = "Square"
            pImageArea(6).iWidth = 160

            pImageArea(7).sAreaName = "Panoramic Images"
            pImageArea(7).iAreaColumns = 1
            pImageArea(7).iAreaRows = 8
            pImageArea(7).sAspect = "Panoramic"

            pImageArea(8).sAreaName = "200 x 200 fixed size"
            pImageArea(8).iAreaColumns = 0
            pImageArea(8).iAreaRows = 0
            pImageArea(8).sAspect = "Square"
            pImageArea(8).iWidth = 200
            pImageArea(8).iHeight = 200

            Dim sSetting As String = "Before Setting Thumbnail Quality"
            resCode.tracePrint(sSetting)

            Dim sQuality As String
            Try
                sQuality = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "ThumbnailQuality", "High")
                ' Low quality halves the preview box from 570 x 375 to 285 x 187, uses 8 bits and
                ' switches on JPEG stamps. Any other stored value leaves the preview size as it
                ' was, and a failure reading the setting is swallowed.
                Select Case sQuality
                    Case "High", "Medium"
                        Call SetPreview(570, 375, 24)
                        DP.dpAppSettings.UseJPEGStamps = False
                    Case "Low"
                        Call SetPreview(285, 187, 8)
                        DP.dpAppSettings.UseJPEGStamps = True
                End Select
            Catch ex As Exception

            End Try

            sSetting = "End of imginit"
            resCode.tracePrint(sSetting)

        Catch ex As Exception
            DP.dpEx(ex, "Unable to initialize Image Display", True)
        End Try

        Try
        Catch ex As Exception
            DP.dpEx(ex, "Failed to initialize JPEG 2000 support", False)
        End Try

        Try
            'Register the RAW decoder ahead of the other decoders
            Dim rd As New RawDecoder
            rd.Interpolation = RawInterpolationMethods.Smooth
            ' Each call to Init inserts another RawDecoder at the front of the shared decoder
            ' list.
            RegisteredDecoders.Decoders.Insert(0, rd)
            Dim sSetting As String = "Registered Raw file decoder"
            resCode.tracePrint(sSetting)
        Catch ex As Exception
            DP.dpEx(ex, "Failed to register J2K decoder", False)
        End Try

        Dim sTIFFReadRegion() As String
        Dim sTIFFReadFast() As String
        sTIFFReadRegion = ConfigurationManager.AppSettings.GetValues("tiff_read_region")
        sTIFFReadFast = ConfigurationManager.AppSettings.GetValues("tiff_read_fast")

        ' Only the first value of the key counts, and it matches "true" in any case. A missing key
        ' or any other value turns the option off.
        If sTIFFReadRegion IsNot Nothing AndAlso sTIFFReadRegion.Length > 0 AndAlso (LCase(sTIFFReadRegion(0)) = "true") Then
            TIFFReadRegion = True
        Else
            TIFFReadRegion = False
        End If

        If sTIFFReadFast IsNot Nothing AndAlso sTIFFReadFast.Length > 0 AndAlso (LCase(sTIFFReadFast(0)) = "true") Then
            TIFFReadFast = True
        Else
            TIFFReadFast = False
        End If

    End Sub

    Friend Shared Function EmptyImage() As AtalaImage
        ' Static keeps one sRGB profile for all calls. If building it fails, the next call tries
        ' again, and images made meanwhile have no profile.
        Static sRGBProfile As ColorProfile
        Try
            If sRGBProfile Is Nothing Then sRGBProfile = ColorProfile.FromSrgb()
        Catch ex As Exception
            DP.dpEx(ex, "Failed to set sRGB profile", False)
        End Try
        Try
            ' Each call returns a new 100 x 100 gray image, or Nothing if it cannot be created.
            Dim emptyAtala As New AtalaImage(100, 100, PixelFormat.Pixel32bppBgr, Color.Gray)
            'Need to set this image to the sRGB profile, or the GetHbitmap will output a black image!!
            If emptyAtala.ColorProfile Is Nothing AndAlso (sRGBProfile IsNot Nothing) Then
                emptyAtala.ColorProfile = sRGBProfile
            End If
            Return emptyAtala
        Catch ex As Exception
            DP.dpEx(ex, "Unable to create empty image", False)
            Return Nothing
        End Try
    End Function


    'Returns true if it was able to use the pEditor specified to edit the 
    'image file imageName.
    Friend Shared Function EditImage(ByVal FileName As String, ByVal UseEditor As String, ByVal iRotate As Short, ByVal bAlternate As Boolean, ByVal ImageIsRaw As Boolean) As Boolean

        Dim sAction As String = Nothing
        Dim cSaveCursor As Windows.Forms.Cursor = Nothing

        Dim psGP As String = Nothing
        Dim sMsg As String = ""
        If ImageIsRaw Then
            sMsg = "RAW"
        End If

        Try
            cSaveCursor = resCode.fMain.Cursor
            resCode.fMain.Cursor = Cursors.AppStarting
            ' With no usable editor, the first configured editor is tried, then the shell Edit
            ' verb. Both paths return True straight away.
            If UseEditor = "" OrElse Not File.Exists(UseEditor) Then
                If File.Exists(PSUtil.PS.GetEditorLocation(1)) Then
                    Dim sTestEditor As String = PSUtil.PS.GetEditorLocation(1)
                    Call DP.RunFileEditor(sTestEditor, FileName, False, "Edit", AppWinStyle.NormalFocus, False)
                    Return True
                Else
                    Call DP.RunFile(FileName, False, "Edit", AppWinStyle.NormalFocus)
                    Return True
                End If
            Else
                Call DP.RunFileEditor(UseEditor, FileName, False, "Edit", AppWinStyle.NormalFocus, False)
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failed editing image: " & FileName & " with editor: " & UseEditor, True)
            Return False
        Finally
            ' Finally runs for every Return as well, so the saved cursor is always restored.
            resCode.fMain.Cursor = cSaveCursor
        End Try
        Return True

    End Function

    Friend Shared Function HBitmap(ByVal tWorkspace As dpWorkspace) As Integer

        Try
            Dim bColorCorrect As String
            bColorCorrect = DP.dpAppSettings.sColorCorrect
            ' Only "ICC" converts to the monitor profile. "Off", "Proof" and unknown values show
            ' the image as it is, and a failed conversion is logged before the image is shown
            ' unconverted.
            Select Case bColorCorrect
                Case "Off"
                    'We aren't color correcting this bitmap
                Case "ICC"
                    'We have to color correct this bitmap before we view it
                    tWorkspace.ConvertToMonitor()
                Case "Proof"
            End Select
        Catch ex As Exception
            DP.dpEx(ex, "Error color managing light table", False)
        End Try

        ' The bitmap gets an Int32 handle in the shared handle table. Whoever receives this handle
        ' owns it and must release it with DeleteObject.
        Return Atalasoft.Imaging.HBitmapTable.Add(tWorkspace.Image.ToBitmap)

    End Function

#Region " AutoWB "
    ''' <summary>
    ''' Passing 1 for the first percentage and zero for the others makes WhiteBalance compute all
    ''' three from the image.
    ''' </summary>
    Friend Shared Function AutoWB(ByRef tImage As AtalaImage) As Integer
        'Code modified from that in the Atalasoft Demo Imageviewer, module formdefault, onexecutebuttonclicked
        Call WhiteBalance(tImage, 1)
    End Function


    ''' <summary>
    ''' Shifts red and blue against each other by a dampened share of their measured difference and
    ''' leaves green alone; tImage may be replaced when it is converted to 24-bit.
    ''' </summary>
    Private Shared Function WhiteBalance(ByRef tImage As AtalaImage, _
                                        Optional ByVal cOnePercent As Double = 0.0, _
                                        Optional ByVal cTwoPercent As Double = 0.0, _
                                        Optional ByVal cThreePercent As Double = 0.0, _
                                        Optional ByVal Dampen As Double = 2.0) As Integer

        'Get the histograms for each of the channels we use
        Dim hBlues() As Integer
        Dim hGreens() As Integer
        Dim hReds() As Integer
        Dim lBlues As Integer
        Dim lGreens As Integer
        Dim lReds As Integer

        Try
            'If the image is 32-bit, convert it to 24-bit before proceeding
            Select Case tImage.PixelFormat
                ' Only 32-bit BGR is reduced to 24-bit. tImage is ByRef, so the caller's image can
                ' be replaced here. If the conversion fails, it is logged and the 32-bit image is
                ' processed as it is.
                Case PixelFormat.Pixel32bppBgr
                    Dim CommandPixelFormat As New ChangePixelFormatCommand(PixelFormat.Pixel24bppBgr)
                    If CommandPixelFormat.InPlaceProcessing Then
                        CommandPixelFormat.Apply(tImage)
                    Else
                        Dim clonedTImage As AtalaImage = CommandPixelFormat.Apply(tImage).Image
                        tImage = DirectCast(clonedTImage.Clone(), AtalaImage)
                        clonedTImage.Dispose()
                    End If
            End Select
        Catch ex As Exception
            DP.dpEx(ex, "Failed to convert image to 24-bit", False)
        End Try

        'Get the average of each channel
        Dim myHistogram As New Histogram(tImage)

        'Get the histogram into the right bins

        hBlues = myHistogram.GetChannelHistogram(0)
        ' Channel 0 above is blue, 1 is green and 2 is red in BGR pixel order, matching the
        ' variable names.
        hGreens = myHistogram.GetChannelHistogram(1)
        hReds = myHistogram.GetChannelHistogram(2)

        lBlues = DP.dpAverage(hBlues)
        lGreens = DP.dpAverage(hGreens)
        lReds = DP.dpAverage(hReds)

        'Do a whitebalance
        'We have to know what color space we're dealing with
        If cThreePercent = 0 OrElse cTwoPercent = 0 OrElse cOnePercent = 0 Then
            If ((tImage.PixelFormat = PixelFormat.Pixel24bppBgr) OrElse
                    (tImage.PixelFormat = PixelFormat.Pixel32bppBgr)) Then
                ' Example: average red 120, blue 100 and Dampen 2 give cThreePercent = 100 x
                ' (20/100)/2 = 10 and cOnePercent = 100 x (-20/120)/2 ≈ -8.3. Green stays 0, and
                ' Dampen 2 applies half of the full difference.
                cThreePercent = 100 * (((lReds - lBlues) / lBlues) / Dampen)
                cTwoPercent = 0
                cOnePercent = 100 * (((lBlues - lReds) / lReds) / Dampen)
            Else
                ' For formats other than 24-bit or 32-bit BGR, the two percentages swap places.
                cOnePercent = 100 * (((lReds - lBlues) / lBlues) / Dampen)
                cTwoPercent = 0
                cThreePercent = 100 * (((lBlues - lReds) / lReds) / Dampen)
            End If
        End If

        Dim cmd As New Atalasoft.Imaging.ImageProcessing.Channels.AdjustChannelCommand(True, cOnePercent, cTwoPercent, cThreePercent)
        Try
            If cmd.InPlaceProcessing Then
                cmd.Apply(tImage)
            Else
                XtraMessageBox.Show("NOT INPLACE!")
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failed applying channel command", False)
        End Try

    End Function
#End Region

#Region " Magic Color (ACR RT, Lightroom, and Nik)"

    Friend Shared Function MagicColor(ByRef tImage As AtalaImage) As AtalaImage
        ' Returns the command's result image; callers work with the return value.
        Dim cmd4 As Effects.PhotoColorMagicCommand = New Effects.PhotoColorMagicCommand()
        Return cmd4.Apply(tImage).Image
    End Function

    Friend Shared Function PortraitMagic(ByRef tImage As AtalaImage) As AtalaImage
        Dim cmd As New Effects.PhotoPortraitCommand
        Return cmd.Apply(tImage).Image
    End Function

#End Region

#Region " Levels (not used for color correct)"

    Friend Shared Sub AutoLevels(ByVal tImage As AtalaImage, Optional ByVal Clip As Double = CLIP_DEFAULT, _
      Optional ByVal Gamma As Double = GAMMA_DEFAULT)

        ' The defaults map to black and white, clip 0.1% of pixels at each end and use gamma 1.
        Levels(tImage, OUT_LOW_DEFAULT, OUT_HIGH_DEFAULT, Clip, Gamma)

    End Sub

    Friend Shared Sub Levels(ByVal tImage As AtalaImage, ByVal [Out_Low] As Color, ByVal [Out_High] As Color, _
     Optional ByVal Clip As Double = CLIP_DEFAULT, Optional ByVal Gamma As Double = GAMMA_DEFAULT)

        'Levels is NOT Auto Color or AutoContrast or AutoTone

        'get the histograms for each of the channels we use
        Dim histoData(3)() As Integer
        Dim myHistogram As New Histogram(tImage)

        ' Get the histogram into the right bins
        Dim lutData(3)() As Byte

        Dim Command As Channels.ApplyLutCommand
        Select Case tImage.PixelFormat
            ' Grayscale uses the green component of Out_Low and Out_High as its gray level.
            Case PixelFormat.Pixel8bppGrayscale, PixelFormat.Pixel16bppGrayscaleAlpha
                histoData(0) = myHistogram.GetChannelHistogram(0)
                lutData(0) = AutoLevelsLUT(histoData(0), Clip, [Out_Low].G, [Out_High].G, Gamma)
                Command = New Channels.ApplyLutCommand(lutData(0))

            Case PixelFormat.Pixel24bppBgr, PixelFormat.Pixel32bppBgr, PixelFormat.Pixel32bppBgra
                ' Histogram channels 0, 1 and 2 are blue, green and red, which is why Out_Low.B
                ' pairs with channel 0.
                histoData(0) = myHistogram.GetChannelHistogram(0)
                histoData(1) = myHistogram.GetChannelHistogram(1)
                histoData(2) = myHistogram.GetChannelHistogram(2)
                lutData(0) = AutoLevelsLUT(histoData(0), Clip, [Out_Low].B, [Out_High].B, Gamma)
                lutData(1) = AutoLevelsLUT(histoData(1), Clip, [Out_Low].G, [Out_High].G, Gamma)
                lutData(2) = AutoLevelsLUT(histoData(2), Clip, [Out_Low].R, [Out_High].R, Gamma)
                Command = New Channels.ApplyLutCommand(lutData(0), lutData(1), lutData(2))

            Case PixelFormat.Pixel32bppCmyk
                histoData(0) = myHistogram.GetChannelHistogram(0)
                histoData(1) = myHistogram.GetChannelHistogram(1)
                histoData(2) = myHistogram.GetChannelHistogram(2)
                histoData(3) = myHistogram.GetChannelHistogram(3)
                lutData(0) = AutoLevelsLUT(histoData(0), Clip, 0, CONTRAST_HIGH_DEFAULT, Gamma)
                lutData(1) = AutoLevelsLUT(histoData(1), Clip, 0, CONTRAST_HIGH_DEFAULT, Gamma)
                lutData(2) = AutoLevelsLUT(histoData(2), Clip, 0, CONTRAST_HIGH_DEFAULT, Gamma)
                lutData(3) = AutoLevelsLUT(histoData(3), Clip, 0, CONTRAST_HIGH_DEFAULT, Gamma)
                Command = New Channels.ApplyLutCommand(lutData(0), lutData(1), lutData(2))

            Case Else
                ' Any other pixel format leaves the image untouched.
                Exit Sub
        End Select

        Try
            'The commands using luts can wipe out grayscale or JPG or CMYk as do others.
            If Command.InPlaceProcessing Then
                Command.Apply(tImage)
            Else
                XtraMessageBox.Show("Doesn't run in place")
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failed to remap LUTs for AutoLevels", False)
        End Try

    End Sub

    Friend Shared Sub AutoContrast(ByVal tImage As AtalaImage, Optional ByVal Clip As Double = CLIP_DEFAULT, _
          Optional ByVal Out_Low As Integer = CONTRAST_LOW_DEFAULT, Optional ByVal Out_High As Integer = CONTRAST_HIGH_DEFAULT, _
          Optional ByVal Gamma As Double = GAMMA_DEFAULT)

        ' Get the histogram
        Dim histoData() As Integer
        Dim myHistogram As New Histogram(tImage)
        Try
            Select Case tImage.PixelFormat
                Case PixelFormat.Pixel8bppGrayscale, PixelFormat.Pixel16bppGrayscaleAlpha
                    histoData = myHistogram.GetChannelHistogram(0)
                Case Else
                    ' One brightness histogram drives a single LUT applied equally to every
                    ' channel, so the channels move together rather than being balanced
                    ' separately.
                    histoData = myHistogram.GetBrightnessHistogram()
            End Select
        Catch ex As Exception
            DP.dpEx(ex, "Failed to get brightness histogram", False)
            Exit Sub
        End Try

        Dim lutData() As Byte = AutoLevelsLUT(histoData, Clip, Out_Low, Out_High, Gamma)

        ' Apply the LUT
        Try
            Dim command As Channels.ApplyLutCommand = New Channels.ApplyLutCommand()
            Select Case tImage.PixelFormat
                Case PixelFormat.Pixel8bppGrayscale, PixelFormat.Pixel16bppGrayscaleAlpha
                    command = New Channels.ApplyLutCommand(lutData)
                Case PixelFormat.Pixel24bppBgr, PixelFormat.Pixel32bppBgr, PixelFormat.Pixel32bppBgra
                    command = New Channels.ApplyLutCommand(lutData, lutData, lutData)
                Case PixelFormat.Pixel32bppCmyk
                    command = New Channels.ApplyLutCommand(lutData, lutData, lutData, lutData)
                Case Else
                    'poor, unsupported elegance
            End Select

            ' The commands using luts can wipe out grayscale or JPG or CMYk as do others.
            If command.InPlaceProcessing Then
                command.Apply(tImage)
            Else
                XtraMessageBox.Show("Runs in place")
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failed to remap LUTs for AutoLevels", False)
        End Try

    End Sub

#End Region

#Region " AutoColor (color correct from neutral gray from ACR RT and Lightroom)"
    'Finds the average color of the darkest and the lightest tones of the image, and
    'builds a LUT for each channel that maps those colors to neutral black and white.
    Friend Shared Sub AutoColor(ByVal tImage As AtalaImage, Optional ByVal Clip As Double = CLIP_DEFAULT)

        Dim lOx As Integer
        Dim lOy As Integer
        Dim histoBright() As Integer
        Dim histoOrig As New Histogram(tImage)

        Try
            Select Case tImage.PixelFormat
                Case PixelFormat.Pixel8bppGrayscale, PixelFormat.Pixel16bppGrayscaleAlpha
                    XtraMessageBox.Show("Autocolor is not supported for Grayscale images--nothing to color--use AutoContrast instead.")
                    Exit Sub
                Case PixelFormat.Pixel24bppBgr, PixelFormat.Pixel32bppBgr, PixelFormat.Pixel32bppBgra
                    histoBright = histoOrig.GetBrightnessHistogram()
                Case PixelFormat.Pixel32bppCmyk
                    XtraMessageBox.Show("Need Brightness histogram & CMYK Pixel color support to do AutoColor for CMYK")
                    Exit Sub
                Case Else
                    XtraMessageBox.Show("AutoColor is only supported for continuous tone images.")
                    Exit Sub
            End Select
        Catch ex As Exception
            DP.dpEx(ex, "Failed to get brightness histogram", False)
            XtraMessageBox.Show("Autocolor is not supported for this image because BrightnessHistogram is not available.", DP.SPLicense.AppName & " Dialog")
            Exit Sub
        End Try

        'Find the darkest and lightest tones, leaving out the clipped tones
        Dim lowClip As Integer = GetLowThreshhold(histoBright, Clip)
        Dim highClip As Integer = GetHighThreshhold(histoBright, Clip)

        Dim lChannelDelta(2) As Integer
        Dim lhChannelDelta(2) As Integer

        ' Every pixel is read through GetPixelColor, so the cost grows with width times height.
        For lx As Integer = 0 To tImage.Width - 1
            For ly As Integer = 0 To tImage.Height - 1
                Dim tcolor As Color = tImage.GetPixelColor(lx, ly)
                ' Luminance is weighted 0.3 / 0.59 / 0.11 and rounded to a whole level before
                ' comparing with the thresholds. The dark set takes tones within one level of
                ' lowClip; the light set takes only tones exactly at highClip.
                Dim lLum As Double = Math.Round(tcolor.R * 0.3 + tcolor.G * 0.59 + tcolor.B * 0.11)

                'Sum the pixels that are close to the darkest gray
                If Math.Abs(lLum - lowClip) <= 1 Then
                    lChannelDelta(0) += tcolor.B
                    lChannelDelta(1) += tcolor.G
                    lChannelDelta(2) += tcolor.R
                    lOx += 1
                End If

                'Sum the pixels that are at the lightest gray
                If lLum = highClip Then
                    lhChannelDelta(0) += tcolor.B
                    lhChannelDelta(1) += tcolor.G
                    lhChannelDelta(2) += tcolor.R
                    lOy += 1
                End If
            Next ly
        Next lx

        ' These are averages of the matched pixels, counted by lOx and lOy. Color.FromArgb with
        ' three arguments takes R, G, B in that order, which are sums 2, 1 and 0 of the BGR
        ' arrays. A tone that no pixel matched takes the neutral gray of its threshold.
        If lOx = 0 Then lOx = 1 : lChannelDelta = New Integer() {lowClip, lowClip, lowClip}
        If lOy = 0 Then lOy = 1 : lhChannelDelta = New Integer() {highClip, highClip, highClip}
        Dim lowColor As Color = Color.FromArgb( _
                    lChannelDelta(2) \ lOx, lChannelDelta(1) \ lOx, lChannelDelta(0) \ lOx)
        Dim highColor As Color = Color.FromArgb( _
                    lhChannelDelta(2) \ lOy, lhChannelDelta(1) \ lOy, lhChannelDelta(0) \ lOy)

        Dim lutData(3)() As Byte
        Dim histoData(3)() As Integer

        Dim gammaRed As Double = CalculateGamma(lowColor.R, highColor.R)
        Dim gammaGreen As Double = CalculateGamma(lowColor.G, highColor.G)
        Dim gammaBlue As Double = CalculateGamma(lowColor.B, highColor.B)

        Try
            'Setting up a LUT for each channel, from the dark color to the light color
            Select Case tImage.PixelFormat
                Case PixelFormat.Pixel24bppBgr, PixelFormat.Pixel32bppBgr, PixelFormat.Pixel32bppBgra
                    histoData(0) = histoOrig.GetChannelHistogram(0)
                    histoData(1) = histoOrig.GetChannelHistogram(1)
                    histoData(2) = histoOrig.GetChannelHistogram(2)
                    ' Each channel is stretched on its own so its dark average maps to 0 and its
                    ' light average to 255, which makes both tones neutral. Example: blue dark 20
                    ' and light 220 maps blue 120 to 128.
                    lutData(0) = LevelsLUT(histoData(0), CONTRAST_LOW_DEFAULT, CONTRAST_HIGH_DEFAULT, GAMMA_DEFAULT, lowColor.B, highColor.B)
                    lutData(1) = LevelsLUT(histoData(1), CONTRAST_LOW_DEFAULT, CONTRAST_HIGH_DEFAULT, GAMMA_DEFAULT, lowColor.G, highColor.G)
                    lutData(2) = LevelsLUT(histoData(2), CONTRAST_LOW_DEFAULT, CONTRAST_HIGH_DEFAULT, GAMMA_DEFAULT, lowColor.R, highColor.R)
                Case PixelFormat.Pixel32bppCmyk
                    histoData(0) = histoOrig.GetChannelHistogram(0)
                    histoData(1) = histoOrig.GetChannelHistogram(1)
                    histoData(2) = histoOrig.GetChannelHistogram(2)
                    histoData(3) = histoOrig.GetChannelHistogram(3)
                    lutData(0) = LevelsLUT(histoData(0), CONTRAST_LOW_DEFAULT, CONTRAST_HIGH_DEFAULT, GAMMA_DEFAULT, lowColor.B, highColor.B)
                    lutData(1) = LevelsLUT(histoData(1), CONTRAST_LOW_DEFAULT, CONTRAST_HIGH_DEFAULT, GAMMA_DEFAULT, lowColor.G, highColor.G)
                    lutData(2) = LevelsLUT(histoData(2), CONTRAST_LOW_DEFAULT, CONTRAST_HIGH_DEFAULT, GAMMA_DEFAULT, lowColor.R, highColor.R)
                    lutData(3) = LevelsLUT(histoData(2), CONTRAST_LOW_DEFAULT, CONTRAST_HIGH_DEFAULT, GAMMA_DEFAULT, lowColor.G, highColor.G)
            End Select
        Catch ex As Exception
            DP.dpEx(ex, "Failed to get brightness histogram", False)
            Exit Sub
        End Try

        ' Apply the LUT
        Try
            Dim command As Channels.ApplyLutCommand = New Channels.ApplyLutCommand()
            Select Case tImage.PixelFormat
                Case PixelFormat.Pixel24bppBgr, PixelFormat.Pixel32bppBgr, PixelFormat.Pixel32bppBgra
                    command = New Channels.ApplyLutCommand(lutData(0), lutData(1), lutData(2))
                Case PixelFormat.Pixel32bppCmyk
                    command = New Channels.ApplyLutCommand(lutData(0), lutData(1), lutData(2), lutData(3))
            End Select

            'The commands using luts can wipe out grayscale or JPG or CMYk as do others.
            If command.InPlaceProcessing Then
                command.Apply(tImage)
            Else
                XtraMessageBox.Show("Runs in place")
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failed to remap LUTs for AutoLevels", False)
        End Try

    End Sub

    Private Shared Function GetLowThreshhold(ByVal Channel() As Integer, ByVal Clip As Double) As Integer

        ' Given an image channel and a percentage to clip, find the
        ' threshhold for saturating the low side of an image:
        '     - Find the total number of pixels in the channel
        '     - Starting at the darkest pixel, find the first location where
        '       the accumulated pixel count exceeds the clip percentage
        '       of the total.

        Dim accumPixelCount As Integer
        Clip = Clamp(Clip, 0, 1)

        Dim threshhold As Integer
        Dim idx As Integer
        Dim pixelCount As Integer = 0

        For idx = 0 To Channel.Length - 1
            pixelCount += Channel(idx)
        Next

        threshhold = 0
        For idx = 0 To Channel.Length - 1
            accumPixelCount += Channel(idx)
            ' Example: 1,000,000 pixels with Clip 0.001 put the threshold at the first bin where
            ' the running count passes 1,000. With Clip 1 the count can never pass the total, so
            ' the result stays 0.
            If accumPixelCount > (pixelCount * Clip) Then
                threshhold = idx
                Exit For
            End If
        Next

        Return threshhold

    End Function

    Private Shared Function GetHighThreshhold(ByVal channel() As Integer, ByVal Clip As Double) As Integer

        ' Given an image channel and a percentage to clip, find the
        ' threshhold for saturating the high side of an image:
        '     - Find the total number of pixels in the channel
        '     - Starting at the lightest pixel, find the first (from the right) 
        '       location where
        '       the accumulated pixel count exceeds the clip percentage
        '       of the total.

        Dim threshhold As Integer
        Clip = Clamp(Clip, 0, 1)

        Dim idx As Integer
        Dim pixelCount As Integer = 0

        For idx = 0 To channel.Length - 1
            pixelCount += channel(idx)
        Next

        Dim accumPixelCount As Integer = 0
        ' Scans from the brightest bin down. threshhold keeps its default of 0 when the histogram
        ' is empty or Clip is 1.
        For idx = channel.Length - 1 To 0 Step -1
            accumPixelCount += channel(idx)
            If accumPixelCount > (pixelCount * Clip) Then
                threshhold = idx
                Exit For
            End If
        Next

        Return threshhold

    End Function
#End Region

#Region "Exposure Stuff"
    Private Shared Function AutoLevelsLUT(ByVal Channel() As Integer, ByVal Clip As Double, ByVal Out_Low As Integer, ByVal Out_High As Integer, ByVal Gamma As Double) As Byte()
        ' Calculate low and high thresholds
        Dim [In_Low] As Integer = GetLowThreshhold(Channel, Clip)
        Dim [In_High] As Integer = GetHighThreshhold(Channel, Clip)

        ' Equal thresholds mean the channel holds a single tone, or no pixels at all, since both
        ' threshold functions return 0 on an all-zero histogram. An identity LUT leaves such a
        ' channel unchanged instead of mapping everything to one value.
        If ([In_Low] <> [In_High]) Then

            ' Build LUT from In_Low, etc...
            Return LevelsLUT(Channel, [Out_Low], [Out_High], Gamma, [In_Low], [In_High])

        Else

            ' Empty channel... just return a 1:1 LUT
            Dim lut(255) As Byte
            For idx As Integer = 0 To CONTRAST_HIGH_DEFAULT
                lut(idx) = CType(idx, Byte)
            Next
            Return lut

        End If

    End Function

    Private Shared Function LevelsLUT(ByVal Channel() As Integer, ByVal Out_Low As Integer, ByVal Out_High As Integer, ByVal Gamma As Double, _
                               ByVal clipMin As Integer, ByVal clipMax As Integer) As Byte()


        ' Write the LUT brightness for every possible intensity value
        ' Conditions:
        '   1. Value <= clipMin... set to Out_Low
        '   2. Value >= clipMax... set to Out_High
        '   3. Between clipMin and clipMax, calculate the pseudo exposure
        '      of the values
        Try

            Dim lut(255) As Byte
            Dim idx As Integer

            For idx = 0 To 255

                ' The two clip tests come first, so the division below only runs for clipMin < idx
                ' < clipMax. Its denominator is therefore always positive, even when clipMin >=
                ' clipMax.
                If idx <= clipMin Then
                    ' CType to Byte checks for overflow, so an Out_Low or Out_High outside 0–255
                    ' throws. The Catch then returns Nothing instead of a LUT.
                    lut(idx) = CType(Out_Low, Byte)

                ElseIf (idx >= clipMax) Then
                    lut(idx) = CType(Out_High, Byte)

                Else

                    ' Between clip limits... calculate LUT value
                    Dim temp As Double
                    ' Example with clipMin 20, clipMax 220 and Gamma 1: idx 120 gives 0.5 and a
                    ' LUT value of 128. With Gamma 2 the 0.5 becomes about 0.707, giving 181.
                    Dim [in] As Double = (idx - clipMin) / (clipMax - clipMin)
                    ' A gamma of 0 is treated as 1 so the exponent 1/Gamma is never a division by
                    ' zero.
                    If Gamma <> 0 Then
                        temp = [in] ^ (1.0 / Gamma)
                    Else
                        temp = [in]
                    End If

                    lut(idx) = CType(temp * 255 + 0.5, Byte)

                End If

            Next

            Return lut
        Catch ex As Exception
            DP.dpEx(ex, "Failed to calculate LUT for AutoLevels", False)
            Return Nothing
        End Try

    End Function


    Private Shared Function CalculateGamma(ByVal LowValue As Double, ByVal HighValue As Double) As Double

        ' Given the LowValue and HighValue in a normalized range [0,1],
        ' calculate a gamma value that (will, hopefully)
        ' reproject that midpoint to the midpoint of a straight line
        '   LowValue = 0, HighValue = 1

        ' Current calculation:
        '  Mid = (high - low) / 2
        '  Percent = (Mid - low) / (high - low)
        '  Gamma = -1.4427 * ln (Percent)

        Dim mid As Double = (HighValue - LowValue) / 2
        Dim [Verbose] As Double = (mid - LowValue) / (HighValue - LowValue)
        Try
            ' Example: LowValue 0.2 and HighValue 0.8 give mid 0.3, a ratio of 0.1 / 0.6 ≈ 0.167
            ' and a gamma of about 2.58. Every result is held to the range 0.1–10.
            Return Clamp(-1.4427 * (Math.Log([Verbose])), 0.1, 10)
        Catch exc As Exception
            Return GAMMA_DEFAULT
        End Try

    End Function

    Private Shared Function Clamp(ByVal InputVariable As Double, ByVal Minimum As Double, ByVal Maximum As Double) As Double
        If (InputVariable < Minimum) Then Return Minimum
        If (InputVariable > Maximum) Then Return Maximum
        Return InputVariable
    End Function
#End Region

#Region " SetMemory"
    'This subroutine is called to switch Memory mapping.  Since
    'moving the image occurs 10X as often as DL moves,the (long)
    'overhead of memory mapping the image is spared in form of a stall
    'on each move.  Moves will now only show images that are already loaded into memory via a WM_PAINT message
    Public Shared Sub SetMemoryMap(ByVal bOn As Boolean)

    End Sub

#End Region

#Region " IsJPEG """
    Public Shared Function IsJPEG(ByVal sFileName As String) As Boolean

        IsJPEG = False
        ' Cache previews (.cmp) and .ofl files count as JPEG here. The extension is lower-cased
        ' first, so the test ignores case.
        Select Case LCase(DP.dpExt(sFileName))
            Case "jpg", "jpeg", "cmp", "ofl"
                IsJPEG = True
        End Select
    End Function

    Public Shared Function IsCRW(ByVal sImageName As String) As Boolean
        If LCase(DP.dpExt(sImageName)) = "crw" OrElse
                LCase(DP.dpExt(sImageName)) = "cr2" Then
            IsCRW = True
        Else
            IsCRW = False
        End If
    End Function

    Public Shared Function IsRawPath(ByVal sImagename As String) As Boolean
        If IsCRW(sImagename) Then Return True
        Dim sExt As String
        sExt = DP.dpExt(sImagename)

        ' TIF paths count as RAW here as well as the camera formats.
        Select Case sExt
            Case "nef", "raf", "orf", "mrw", "dcr", "mos", "cr2",
                "dng", "erf", "nrw", "x3f", "rw2", "arw"
                Return True
            Case "tif"
                Return True
            Case "crw"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Shared Function IsDNG(ByVal sImageName As String) As Boolean
        If LCase(DP.dpExt(sImageName)) = "dng" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function IsMedia(ByVal sImageName As String) As Boolean
        Dim sExt As String = LCase(DP.dpExt(sImageName))
        Dim s(19) As String
        s(0) = "avi"
        s(1) = "mts"
        s(2) = "avchd"
        s(3) = "mp3"
        s(4) = "mp4"
        s(5) = "wma"
        s(6) = "wmv"
        s(7) = "mpg"
        s(8) = "mov"
        s(9) = "ai"
        s(10) = "eps"
        s(11) = "mpo"
        s(12) = "mp3"
        s(13) = "mp4"
        s(14) = "avc"
        s(15) = "avchd"
        s(16) = "wmi"
        s(17) = "vob"
        s(18) = "mpeg"
        s(19) = "srt"
        ' The extension is lower-cased before the exact match, and repeated entries do no harm.
        ' The list also includes ai, eps and srt.
        If (Array.IndexOf(s, sExt) < 0) Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Shared Function IsPSD(ByVal sImageName As String) As Boolean
        If LCase(DP.dpExt(sImageName)) = "psd" Then
            Return True
        Else
            Return False
        End If
    End Function

    'Returns true if a file is a cache file (.cmp)
    Public Shared Function IsCacheFile(ByVal sPathName As String) As Boolean
        Dim sExt As String = DP.dpExt(sPathName)
        Select Case LCase(sExt)
            Case "cmp"
                Return True
            Case Else
                Return False
        End Select
    End Function

    'Returns dp_image if a file is a viewable image, 
    '        eImageType.dp_show if a file is any other file type,
    '        eImageType.dp_ignore if the file is one we won't load ever.
    Public Shared Function IsImageFile(ByRef sPathName As String) As eImageType
        ' An empty path is ignored. sPathName is ByRef but is never changed.
        If sPathName = "" Then Return eImageType.dp_ignore
        Dim sExt As String = DP.dpExt(sPathName)
        ' Select Case takes the first matching Case, so jp2 and j2k are caught by the first list.
        ' The later JPEG 2000 case only adds j2c, jpc and jpf.
        Select Case LCase(sExt)
            Case "jpg", "jpeg", "png", _
                 "pcx", "pcd", "tif", "tiff", "psd", "nef", "bmp", "pcs", _
                  "crw", "cr2", "gif", "wmf", "emf", _
                 "tga", "wbmp", "jp2", "j2k", "cal", "srf", "cr2", "dcr", "tla", "nrw", _
                 "rw2", "orf", "nrw", "ofl"
                Return eImageType.dp_image
            Case "psb"
                Return eImageType.dp_image
            Case "jp2", "j2k", "j2c", "jpc", "jpf"
                Return eImageType.dp_image
            Case "raf", "erf", "x3f"
                Return eImageType.dp_image
            Case "dng"
                Return eImageType.dp_image
            Case "cmp"
                Return eImageType.dp_show   'Cache file
            Case "hdr"
                Return eImageType.dp_show
            Case "thm", "wav", "ndf"
                Return eImageType.dp_ignore
            Case "doc"
                Return eImageType.dp_show  'Word files load an icon that can be clicked on
            Case "stn", "mov"
                Return eImageType.dp_show  'We don't display images in stn files, just show stn file exists
            Case "zip", "log"
                Return eImageType.dp_show  'Don't need to read the .log file, just display a graphic that the file exists
            Case "pdf"
                Return eImageType.dp_show  'For now, just show a PDF icon for PDF files
            Case "raw", "eps", "arw"
                Return eImageType.dp_image
            Case "avi", "mts", "mp3", "mp4", "mpg", "mpo", "vob"
                Return eImageType.dp_show  'We don't display images in avi files, just show avi file exists
            Case "ai"
                Return eImageType.dp_show  'For now, just show an EPS icon for EPS files
            Case Else
                Return eImageType.dp_ignore
        End Select
    End Function
#End Region

#Region " PlayAVI, PlayMPG, Medias"

#End Region

#Region " SetWallpaper "

#End Region

#Region " Binning and reorganizing "

    Public Overloads Shared Sub SetFirst(ByRef lLong As Integer)
        pFirstImage = lLong
    End Sub

    Public Overloads Shared Sub SetLast(ByRef lLong As Integer)
        pLastImage = lLong
    End Sub

#End Region

#Region " Image Loading "

    Public Shared Function LoadPreview(ByRef ctlImage As DigitalPro.dpWorkspace, ByRef tmpImage As clImage) As Boolean
        Dim previewFileName As String
        Try
            previewFileName = PreviewPath(tmpImage.sFullPath)
            ' ctlImage is replaced only when a preview exists and is not older than the image.
            ' When False comes from this test, ctlImage is left as it was.
            If previewFileName <> "" AndAlso PreviewOkay(tmpImage.sFullPath, Nothing) Then
                ctlImage = New DigitalPro.dpWorkspace
                ctlImage.Open(previewFileName)
            Else
                Return False
            End If
            Return True
        Catch ex As Exception
            DP.dpError("Loading image preview")
            Return False
        End Try
    End Function

    Public Shared Function BackGeneratePreview(ByVal sFileName As String, ByVal iSelected As Short, ByVal bUseTurbo As Boolean, Optional ByVal tImage As clImage = Nothing, Optional ByRef ctlPreview As DigitalPro.dpWorkspace = Nothing) As clImage
        'Loads a bitmap and file from a clGalleryImage
        'This only loads full/raw images for some of the file formats here
        Dim bUseExistingControl As Boolean
        Dim iReturn As Integer
        Dim finfo As System.IO.FileInfo
        Dim tDisplayInfo As DisplayInfo
        Static sPreview As String
        bUseExistingControl = True
        Dim resultImage As clImage = Nothing

        Try
            If tImage Is Nothing Then
                resultImage = New clImage()
                resultImage.Init(sFileName, Nothing, True)
            Else
                ' A passed tImage is used and changed in place rather than copied.
                resultImage = tImage
            End If

            'Don't try to generate previews for nonimage files
            finfo = New System.IO.FileInfo(sFileName)
            If finfo.Exists Then
                ' Media files pass here even when IsImageFile would ignore them.
                If IsImageFile(finfo.FullName) <> eImageType.dp_image AndAlso Not IsMedia(finfo.FullName) Then
                    Return Nothing
                End If
            Else
                'Image file must no longer exist
                Return Nothing
            End If

            Call resultImage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)

            tDisplayInfo.outputType = "Working"

            ' When no workspace is passed, a new one is created and handed back through
            ' ctlPreview.
            If ctlPreview Is Nothing Then
                ctlPreview = New DigitalPro.dpWorkspace
                bUseExistingControl = False
            End If

            iReturn = resultImage.LoadFile(ctlPreview, -1, imageType.dp_image_thumb_large, tDisplayInfo, bUseTurbo, False, Nothing, True)

            If iReturn <> 0 Then
                Return Nothing
            End If

        Catch ex As Exception
            DP.dpEx(ex, "Failed generating preview for: " & sFileName, False)
        Finally
            sPreview = ""
        End Try
        Return resultImage

    End Function

    Public Shared Function BitmapSizeToFit(ByRef imgControl As DigitalPro.dpWorkspace, ByVal lWidth As Integer, ByVal lHeight As Integer, ByVal bAdjust As Boolean, ByVal bUpscale As Boolean, Optional ByVal eSize As imageType = imageType.dp_image_half, Optional ByVal InterpolationType As String = "") As Boolean
        'lWidth and lHeight in this procedure should be a little larger than the 
        'real X,Y lenghts needed as the calling funciton's PictureBox doesn't
        'have the same scaled DPI, which may differ across different monitor DPI
        'settings and different fonts enlarged because an individual user
        'can be visually challenged
        Dim lNewHeight As Single, lNewWidth As Single
        Dim Quality As Atalasoft.Imaging.ImageProcessing.ResampleMethod
        Dim newSize As Size
        If eSize = imageType.dp_image_thumb_any Then
            If imgControl.Image.Width < lWidth AndAlso imgControl.Image.Height < lHeight Then
                'Don't convert images that are already within 80% of the size
                If imgControl.Image.Width > 0.8 * lWidth OrElse imgControl.Image.Height > 0.8 * lHeight Then
                    Return True
                End If
            End If
        End If
        Try
            Try
                If Not bUpscale AndAlso imgControl.Image.Width < lWidth AndAlso imgControl.Image.Height < lHeight Then
                    ' Return Nothing in a Boolean function yields False. So a skipped resize and a
                    ' failed resize both come back False; only the 80% shortcut and a completed
                    ' resample return True.
                    Return Nothing
                End If
            Catch ex As Exception
                DP.dpEx(ex, "Invalid bitmap passed to resize routine.", True)
            End Try

            Try
                ' Example: for a 400 x 300 box, any image up to 600 x 450 is left as it is unless
                ' bAdjust is set.
                If Not bAdjust AndAlso imgControl.Image.Width <= 1.5 * lWidth AndAlso imgControl.Image.Height <= 1.5 * lHeight Then
                    'If the image is this much close to the size needed
                    'and not set to maximize its size to the user actual
                    'screen setting, don't monkey with the scaling.
                    Return Nothing
                End If
                ' The smaller of the two scale ratios limits the fit. Example: 3000 x 2000 into
                ' 570 x 375 gives width ratio 5.26 and height ratio 5.33, so height is fixed at
                ' 375 and width is 375 x 1.5 = 562.5. CInt rounds that half to even, giving 562.
                If CDbl(imgControl.Image.Width) / CDbl(lWidth) > CDbl(imgControl.Image.Height) / CDbl(lHeight) Then
                    lNewWidth = lWidth
                    lNewHeight = lNewWidth * imgControl.Image.Height / imgControl.Image.Width
                Else
                    lNewHeight = lHeight
                    lNewWidth = lNewHeight * imgControl.Image.Width / imgControl.Image.Height
                End If
                newSize.Width = CInt(lNewWidth)
                newSize.Height = CInt(lNewHeight)
                If newSize.Width <= 0 OrElse newSize.Height <= 0 Then Return Nothing
                If InterpolationType = "Lanczos" Then
                    Quality = Atalasoft.Imaging.ImageProcessing.ResampleMethod.LanczosFilter
                ElseIf InterpolationType = "Thumbnail" Then
                    Quality = Atalasoft.Imaging.ImageProcessing.ResampleMethod.NearestNeighbor
                Else
                    Select Case DP.dpAppSettings.ImageDisplayQuality
                        Case DP.dpImageQuality.Higher
                            Select Case eSize
                                Case imageType.dp_image_thumb_large, imageType.dp_image_thumb_any 'at scale, too small to show
                                    Quality = Atalasoft.Imaging.ImageProcessing.ResampleMethod.Default
                                Case Else
                                    Quality = Atalasoft.Imaging.ImageProcessing.ResampleMethod.BiCubic
                            End Select
                        Case DP.dpImageQuality.Normal
                            Select Case eSize
                                Case imageType.dp_image_thumb_large, imageType.dp_image_thumb_any 'at scale, too small to show
                                    Quality = Atalasoft.Imaging.ImageProcessing.ResampleMethod.Default
                                Case Else
                                    Quality = Atalasoft.Imaging.ImageProcessing.ResampleMethod.Default
                            End Select
                        Case DP.dpImageQuality.Fast
                            Select Case eSize
                                Case imageType.dp_image_thumb_large, imageType.dp_image_thumb_any 'at scale, too small to show
                                    Quality = Atalasoft.Imaging.ImageProcessing.ResampleMethod.Default
                                Case imageType.dp_image_large, imageType.dp_image_half
                                    Quality = Atalasoft.Imaging.ImageProcessing.ResampleMethod.Default
                                Case imageType.dp_image_full
                                    Quality = Atalasoft.Imaging.ImageProcessing.ResampleMethod.Default
                            End Select
                        Case Else
                            'Not defined yet.
                            Quality = Atalasoft.Imaging.ImageProcessing.ResampleMethod.Default   'Fastest viewing method
                    End Select
                End If
            Catch ex As Exception
                DP.dpEx(ex, "Error setting bitmap size in resize routine", True)
            End Try

            DP.dpLog("Before resize: " & imgControl.Image.Width.ToString & " x " & imgControl.Image.Height.ToString & " Quality: " & Quality.ToString, "", False)
            ' Only the longer side of newSize is passed to the resample command.
            imgControl.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.ResampleCommand(Math.Max(newSize.Width, newSize.Height), Quality))
            DP.dpLog("After resize: " & newSize.ToString, "", False)
            Return True
        Catch ex As Exception
            DP.dpEx(ex, "Error resizing bitmap", False)
        End Try
    End Function

    Public Shared Function UseStamp(ByRef sFileName As String) As Boolean
        ' Only the last three letters are kept, so .jpeg becomes "peg". Only .jpg can use stamps,
        ' and only when stamps are switched on.
        Dim dp_FileType As String = Right(LCase(Trim(DP.dpExt(sFileName))), 3)
        Select Case dp_FileType
            Case "jpg"
                If DP.dpAppSettings.UseJPEGStamps Then
                    UseStamp = True
                Else
                    UseStamp = False
                End If
            Case Else
                UseStamp = False
        End Select
    End Function

    Public Shared Sub Properties(ByRef sType As String)
        Dim tmpImages As New Collections.SortedList
        '
        resCode.fMain.pubImages.GetSelected(tmpImages, False)
        If tmpImages.Count > 0 Then
            Dim tmpImage As clImage = CType(tmpImages.GetByIndex(0), clImage)
            gImageFileName = tmpImage.sFullPath
        Else
            XtraMessageBox.Show("Please select an image to view its properties.")
        End If
    End Sub


#End Region

#Region " Thumbnailing and displaying metadata"
    Public Shared Sub ReThumbnailSelected()
        Dim tmpImages As New DP.dpImages
        Call resCode.fMain.pubImages.GetSelected(tmpImages, False)
        If tmpImages.Count > 0 Then Call ReThumbnailCollection(tmpImages)
    End Sub

    ' Drops the cached previews of the images, makes them again and shows each in its cell.
    Public Shared Sub ReThumbnailCollection(ByVal tmpImages As DP.dpImages)
        For Each tmpImage As clImage In tmpImages
            pubCache.DeleteImage(tmpImage.sFullPath)
            BackGeneratePreview(tmpImage.sFullPath, 0, True, tmpImage)
            resCode.fMain.pubImages.SetCell(tmpImage.lDisplayIndex, tmpImage, True, False)
        Next
    End Sub

    Public Shared Sub SetWallpaperSelected()
        Dim tmpImages As New Collections.SortedList
        '
        resCode.fMain.pubImages.GetSelected(tmpImages, False)
        Try
            If tmpImages.Count > 0 Then
                ' Uses the first entry in sorted order.
                Dim tmpImage As clImage = CType(tmpImages.GetByIndex(0), clImage)
                Call winCode.SetWallpaper(tmpImage.sFullPath)
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Unable to set wallpaper", False)
        End Try
    End Sub

    Public Shared Sub RenameSelected()
        Dim tmpImages As New DP.dpImages
        '
        resCode.fMain.pubImages.GetSelected(tmpImages, True)

        If tmpImages.Count > 0 Then
            Dim tmpImage As clImage
            For Each tmpImage In tmpImages
                ' The first False stops the loop, and later images are not renamed.
                If Not tmpImage.RenameImage("") Then Exit For
            Next
        End If
    End Sub

    Public Shared Sub DeleteRawSelected()
        Dim tmpImages As New DP.dpImages
        '
        resCode.fMain.pubImages.GetSelected(tmpImages, True)

        If tmpImages.Count > 0 Then
            Dim tmpImage As clImage
            For Each tmpImage In tmpImages
                ' Acts only on non-RAW images that have a paired RAW file, and redraws each cell
                ' it changes.
                If Not tmpImage.IsRaw Then
                    If tmpImage.HasRaw(False) <> "" Then
                        tmpImage.DeleteRaw()
                        resCode.fMain.pubImages.SetCell(tmpImage.lDisplayIndex, tmpImage, True, False)
                    End If
                End If
            Next
        End If
    End Sub
#End Region

#Region " SetPreviewInfo GetPreviewInfo PreviewWidth PreviewHeight PreviewBits  """
    'save preview information
    Public Shared Sub SetPreview(ByRef lWidth As Integer, ByRef lHeight As Integer, ByRef lBits As Integer)
        ' Only stores the values. Init fills them from the thumbnail-quality setting, and the
        ' ByRef arguments are not changed.
        pPreviewWidth = lWidth
        pPreviewHeight = lHeight
        pPreviewBits = lBits
    End Sub

    'Get the current width that the active project is using for previewing images
    Public Shared Function PreviewWidth() As Integer
        PreviewWidth = pPreviewWidth
    End Function

    'Get the current height that the active project is using for previewing images
    Public Shared Function PreviewHeight() As Integer
        PreviewHeight = pPreviewHeight
    End Function

    'Get the current bit depth that the active project is using for previewing images
    Public Shared Function PreviewBits() As Integer
        PreviewBits = pPreviewBits
    End Function

#End Region

#Region "Displaying information about what's under the mouse"

    'Clears the shooting information in the status bar after an image was deleted
    Public Shared Sub DeletedImage(ByVal Path As String, ByVal lIndex As Integer)

        Dim tmpImage As clImage = CType(Nothing, clImage)

        ' Always passes Nothing, whatever Path and lIndex hold.
        UpdateStatus(tmpImage)

    End Sub

    'Shows the shooting data of an image in the status bar
    Public Shared Sub UpdateStatus(ByRef ourImage As clImage)

        Dim iGal As Integer
        Dim msgStr As String
        If ourImage Is Nothing Then
            ' Nothing shows placeholder text instead of shooting data.
            msgStr = "show next status"
        Else
            iGal = ourImage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
            If iGal = 0 Then
                ' Str puts a leading space before a non-negative number.
                msgStr = "   " & exifCode.displayNormalRational(ourImage.Meta.EXIF.ShutterSpeed) & "s, at f/" & _
                         exifCode.displayRational(ourImage.Meta.EXIF.FStop) & ", E.Comp:" & exifCode.displayRational(ourImage.Meta.EXIF.EComp) & ", " & _
                         exifCode.displayRational(ourImage.Meta.EXIF.FocalLength) & "mm. WB: " & ourImage.Meta.EXIF.WB & " " & Str(ourImage.Meta.EXIF.WBAdj) & "."
            Else
                msgStr = "No shooting data found"
            End If
        End If

        Call BackgroundCode.backSetStatus("", msgStr, "", False, False)

    End Sub

#End Region

#Region " PreviewPath "

    'Returns a valid CMP path for a given image
    'sPath is the image file full Path
    Public Shared Function PreviewPath(ByRef sPath As String) As String

        Dim sDirPrev As String      'The path containing the preview image
        Dim PrevFile As String  'Filename only of the preview image
        Dim sExt As String          'Extension of the image file
        Dim sPrevFile As String
        Dim PrevPath As String  'Path of the preview image
        Dim dDir As String          'The base directory, only contains the path
        Dim sDir As String
        Try
            dDir = Path.GetDirectoryName(sPath)
            ' A root folder such as C:\ is exactly three characters and passes. A bare file name
            ' gives an empty directory and is refused, returning "".
            If Len(dDir) < 3 Then
                XtraMessageBox.Show("Panic: source file folder is: " & dDir & " for image: " & sPath)
                Return ""
            End If
            ' The drive colon becomes an underscore, so the source drive turns into an ordinary
            ' folder name under the preview folder. For example, C:\Photos\2004 becomes
            ' C_\Photos\2004.
            sDir = Replace(dDir, ":", "_")
            If Len(DP.dpAppSettings.sPreviewDir) < 3 Then
                XtraMessageBox.Show("Panic: preview folder is: " & DP.dpAppSettings.sPreviewDir)
                Return ""
            End If
            ' Leading backslashes (and slashes) are stripped because Path.Combine returns its second argument
            ' alone when that argument is rooted. A UNC folder such as \\server\share would
            ' otherwise land outside the preview folder.
            While Left(sDir, 1) = "\" OrElse Left(sDir, 1) = "/"
                sDir = Right(sDir, Len(sDir) - 1)
            End While
            sDirPrev = Path.Combine(DP.dpAppSettings.sPreviewDir, sDir)
            ' If the preview directory does not exist, create it.
            If Not dpUtil.Files.DirectoryPathOkay(sDirPrev) Then DP.dpMkDir(sDirPrev)

            ' Make path for preview image
            PrevFile = Path.GetFileNameWithoutExtension(sPath)
            sExt = DP.dpExt(sPath)
            If LCase(sExt) <> "jpeg" AndAlso LCase(sExt) <> "jpg" AndAlso LCase(sExt) <> "jpeg" Then
                PrevFile = PrevFile & "-" & Trim(sExt)
            End If

            ' Example: with a preview folder of D:\Prev, C:\Photos\2004\img.nef gives
            ' D:\Prev\C_\Photos\2004\img-nef.CMP, and img.jpg gives ...\img.CMP. The extension
            ' keeps the case it had in the source name.
            sPrevFile = PrevFile & ".CMP"
            PrevPath = Path.Combine(sDirPrev, sPrevFile)
            If PrevPath = sPath Then
                XtraMessageBox.Show("Panic: Got same preview path as image path for: " & sPath)
                Return ""
            End If
            '
            Return PrevPath
        Catch ex As Exception
            DP.dpEx(ex, "Error generating Preview Path!", True)
            Return ""
        End Try
    End Function
#End Region

#Region " GetLast GetFirst IncrementLast IncrementFirst DecrementLast DecrementFirst  """
    Public Shared Function GetLast() As Integer
        GetLast = pLastImage
    End Function

    Public Shared Function GetFirst() As Integer
        GetFirst = pFirstImage
    End Function

    Public Shared Sub DecrementFirst()
        pFirstImage = pFirstImage - 1
    End Sub

    Public Shared Sub DecrementLast()
        pLastImage = pLastImage - 1
    End Sub
#End Region

#Region "Priority"
    'Tags all the selected images with the given priority
    Public Shared Sub TagSelected(ByRef iPriority As Short)
        resCode.fMain.pubImages.TagSelected(iPriority, "")
    End Sub

    Public Shared Sub MakePriority(ByRef tmpImages As DP.dpImages, ByVal iPriority As Integer, ByRef sKeyword As String)
        Dim Image As clImage
        For Each Image In tmpImages
            Image.MakePriority(iPriority, sKeyword, True)
        Next Image
    End Sub

    'This function returns the color used to draw a priority in the preview window
    Public Shared Function previewDrawSelected(ByRef Priority As Integer) As Color
        ' Static loads the collection on the first call and reuses it afterwards.
        Static pPriorities As XPCollection = New XPCollection(GetType(DigitalPro.imageDB.Priority))
        Dim tPriority As DigitalPro.imageDB.Priority
        ' Priority is ByRef, so a caller's 10 becomes 0.
        If Priority = 10 Then Priority = 0
        tPriority = CType(pPriorities.Object(CInt(Val(Priority.ToString))), DigitalPro.imageDB.Priority)
        ' Only priorities 1 to 9 get their stored color; 0 and 10 draw black.
        Select Case Val(Priority)
            Case 1, 2, 3, 4, 5, 6, 7, 8, 9
                Return Color.FromArgb(tPriority.Color)
            Case Else
                Return Color.Black
        End Select

    End Function

#End Region

#Region " bAvailable  bModified "
#End Region

#Region " BackPreviewSize "

    'Check to see if the image preview needs to be updated.  Note that if the image has the modification date 
    '  earlier than the preview file, then there is an earlier preview available for this image.
    Public Shared Function PreviewOkay(ByRef sFileName As String, ByVal fImage As System.IO.FileInfo) As Boolean
        Dim sPrevPath As String
        Dim fDraft As System.IO.FileInfo
        Err.Clear()
        Try
            If sFileName Is Nothing OrElse Len(sFileName) = 0 Then Return False
            ' PreviewPath may create the preview folder as a side effect.
            sPrevPath = PreviewPath(sFileName)
            If sPrevPath = "" Then Return False
            If File.Exists(sPrevPath) Then
                If fImage Is Nothing Then fImage = New FileInfo(sFileName)
                fDraft = New FileInfo(sPrevPath)
                ' A preview with the same timestamp as the image counts as current. Only a newer
                ' image forces regeneration; a stamp copied onto the preview may lose a fraction of a
                ' millisecond, which is still the same time.
                If (fImage.LastWriteTime - fDraft.LastWriteTime).TotalMilliseconds >= 1 Then
                    Return False
                Else
                    Return True
                End If
            Else
                If Not fImage Is Nothing Then fImage = New FileInfo(sFileName)
                Return False 'no preview exists
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function


    Public Shared Sub BackPreviewSize(ByRef imgloadcontrol As DigitalPro.dpWorkspace, ByVal lWidth As Integer, ByVal lHeight As Integer, Optional ByVal Tiny As Boolean = False)
        Dim lNewHeight As Single, lNewWidth As Single

        Dim newSize As Size
        Try
            ' A square image takes the portrait branch. Example: 3000 x 2000 with lWidth 160 gives
            ' 160 x 107.
            If imgloadcontrol.Image.Width > imgloadcontrol.Image.Height Then
                'Landscape format, resize to be the proper width
                lNewWidth = lWidth
                lNewHeight = lNewWidth * imgloadcontrol.Image.Height / imgloadcontrol.Image.Width
                newSize.Width = CInt(lNewWidth)
                newSize.Height = CInt(lNewHeight)
            Else
                'Portrait Image
                lNewHeight = lHeight
                lNewWidth = lNewHeight * imgloadcontrol.Image.Width / imgloadcontrol.Image.Height
                newSize.Width = CInt(lNewWidth)
                newSize.Height = CInt(lNewHeight)
            End If

            ' Shrinking in both directions uses the default method. Enlarging, or a change in only
            ' one direction, uses bicubic.
            If lNewWidth < imgloadcontrol.Image.Width AndAlso lNewHeight < imgloadcontrol.Image.Height AndAlso IsValid(imgloadcontrol.Image) Then
                imgloadcontrol.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.ResampleCommand(newSize, Atalasoft.Imaging.ImageProcessing.ResampleMethod.Default))
            ElseIf IsValid(imgloadcontrol.Image) Then
                imgloadcontrol.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.ResampleCommand(newSize, Atalasoft.Imaging.ImageProcessing.ResampleMethod.BiCubic))
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Error resizing thumbnail image.", False)
        End Try

    End Sub

#End Region

#Region " Red Green Blue Bias"

    'Bias variables
    Public Shared iGreen As Short
    Public Shared iRed As Short
    Public Shared iBlue As Short

    ''' <summary>
    ''' Only values from 51 to 300 are stored; 0 or any other value is ignored. An icolor of 0 is
    ''' red, 1 is green and 2 is blue.
    ''' </summary>
    Public Shared Sub SetColorBias(ByRef icolor As Short, ByRef iValue As Short)

        'Function forces zero to be bad colors
        If (iValue > 50) And (iValue < 301) Then

            Select Case icolor
                Case 0
                    iRed = iValue
                Case 1
                    iGreen = iValue
                Case 2
                    iBlue = iValue
            End Select

        End If

    End Sub

    Public Shared Function GetColorBias(ByRef icolor As Short) As Integer

        ' A red bias of 0 means the settings have not been loaded yet. An unknown icolor returns
        ' 0.
        If iRed = 0 Then Call initColorBias(False)

        Select Case icolor
            Case 0
                GetColorBias = iRed
            Case 1
                GetColorBias = iGreen
            Case 2
                GetColorBias = iBlue
        End Select

    End Function


    Private Shared Sub initColorBias(ByVal bReset As Boolean)
        If bReset Then
            iRed = 240
            iGreen = 100
            iBlue = 125
        Else
            iRed = CShort(Val(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "R-RedBias", "240")))
            iGreen = CShort(Val(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "R-GreenBias", "100")))
            iBlue = CShort(Val(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "R-BlueBias", "125")))
        End If
    End Sub

    Friend Shared Sub SaveColorBias()

    End Sub

    Private Shared Function MatrixAmplify(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl) As Boolean


    End Function


    ''' <summary>
    ''' The identity is written while the matrix is enabled, then the matrix is switched off again.
    ''' </summary>
    Private Shared Sub ZeroMatrix(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl)

        'Reset the color matrix to identity
        ctlEXIF.EnableMatrix(1)
        ctlEXIF.SetMatrixValue(0, 0, 1, 1)
        ctlEXIF.SetMatrixValue(0, 1, 0, 1)
        ctlEXIF.SetMatrixValue(0, 2, 0, 1)
        ctlEXIF.SetMatrixValue(1, 0, 0, 1)
        ctlEXIF.SetMatrixValue(1, 1, 1, 1)
        ctlEXIF.SetMatrixValue(1, 2, 0, 1)
        ctlEXIF.SetMatrixValue(2, 0, 0, 1)
        ctlEXIF.SetMatrixValue(2, 1, 0, 1)
        ctlEXIF.SetMatrixValue(2, 2, 1, 1)
        ctlEXIF.EnableMatrix(0)

    End Sub

    'Rotates an image file by the given amount and saves it as a JPEG, keeping
    'the file's modification time from going backwards.
    ' <example>FileRotate("C:\Photos\test.jpg", 90, gPreviewFormat, gPreviewQuality)</example>
    Public Shared Sub FileRotate(ByVal sFileName As String, ByVal lAmount As Integer, ByVal gPreviewFormat As ImageEncoder, ByVal iSaveQuality As Integer)
        ' One workspace is kept across calls, so each Load replaces the image from the previous
        ' call.
        Static tmpDL As dpWorkspace = New dpWorkspace
        Dim Result As Integer
        Dim fAfter As FileInfo
        Dim fBefore As FileInfo
        Try
            fBefore = New FileInfo(sFileName)
            Result = tmpDL.Load(sFileName, JpegScaleFactor.None)
            ' Any other amount, including 0, still re-encodes and saves the file unrotated.
            Select Case lAmount
                Case 90, -270
                    Call tmpDL.Rotate(90)
                Case 180, -180
                    Call tmpDL.Rotate(180)
                Case 270, -90
                    Call tmpDL.Rotate(270)
            End Select

            Dim newEncoder As New Atalasoft.Imaging.Codec.JpegEncoder
            ' The file is overwritten as a JPEG using a default encoder, whatever its original
            ' format, so each call recompresses it.
            Call tmpDL.Save(sFileName, newEncoder)
            fAfter = New FileInfo(sFileName)
            ' Saving normally moves the time forward. The old time is restored only if the new one
            ' is earlier.
            If fAfter.LastWriteTime < fBefore.LastWriteTime Then
                fAfter.LastWriteTime = fBefore.LastWriteTime
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Rotating file: " & sFileName, True)
        End Try
    End Sub
#End Region

#Region " Thum Path swap in code"

    'Returns the path of the thumbnail (.thm) file that belongs to an image
    Public Shared Function THMPath(ByVal sImageName As String) As String
        ' Example: C:\a\IMG_1.CRW gives C:\a\IMG_1.thm.
        Return Path.Combine(System.IO.Path.GetDirectoryName(sImageName), System.IO.Path.GetFileNameWithoutExtension(sImageName) & ".thm")
    End Function
#End Region

#Region "Balance and Unbalance Nikon D1 Raw Color Information"
    'This function handles either balancing or unbalancing the raw color matrix
    ' <param name="eStruct">The image's EXIF metadata structure</param>
    Public Shared Function BalanceCRW(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef eStruct As DigitalPro.imageDB.ImageMetaData, _
                                 Optional ByVal Balance As Boolean = True) As Boolean
        If Balance Then
            'Setup color balance for Canon 10D
            ctlEXIF.EnableMatrix(1)
            ctlEXIF.SetMatrixValue(0, 0, 140, 100)
            ctlEXIF.SetMatrixValue(0, 1, -10, 100)
            ctlEXIF.SetMatrixValue(0, 2, -10, 100)
            ctlEXIF.SetMatrixValue(1, 0, -10, 100)
            ctlEXIF.SetMatrixValue(1, 1, 90, 100)
            ctlEXIF.SetMatrixValue(1, 2, -10, 100)
            ctlEXIF.SetMatrixValue(2, 0, -10, 100)
            ctlEXIF.SetMatrixValue(2, 1, -10, 100)
            ctlEXIF.SetMatrixValue(2, 2, 100, 100)
        Else
            ctlEXIF.EnableMatrix(0)
        End If
    End Function
#End Region

#Region " Testing Images "
    Public Shared Function IsValid(ByVal cImage As Atalasoft.Imaging.AtalaImage) As Boolean
        Try
            ' The image needs attached pixel memory and positive dimensions. Any exception counts
            ' as invalid.
            If cImage IsNot Nothing AndAlso
                    Not Atalasoft.Imaging.Memory.PixelMemory.PixelDataFromPixelMemory(cImage).ToInt32 = 0 AndAlso
                    cImage.Height > 0 AndAlso
                    cImage.Width > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Invalid Image", False)
            Return False
        End Try
    End Function
#End Region


    'Opens each image of the collection in the editor; holding Ctrl uses the alternate editor
    Public Shared Sub EditRaw(ByVal UseEditor As String, ByVal tCollection As DP.dpImages)
        Dim AlternateEditor As Boolean = False
        Dim tImage As clImage
        ' Ctrl is read once, so it applies to every image in the collection.
        If My.Computer.Keyboard.CtrlKeyDown Then
            AlternateEditor = True
        End If

        For Each tImage In tCollection
            tImage.Edit(UseEditor, True, False, AlternateEditor, False)
        Next
    End Sub


    Public Shared Sub PlayAudio(ByVal tCollection As DP.dpImages)
        Dim tImage As clImage
        Dim strvalue As String

        For Each tImage In tCollection
            If tImage.HasAudio <> "" Then
                strvalue = tImage.HasAudio
                DP.SoundClass.PlaySoundFile(strvalue)
            End If
        Next


    End Sub
#End Region
End Class
End Namespace
