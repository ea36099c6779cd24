' Turns a source image into a finished output file for submission or archiving, reads IPTC data
' back from a file, and sets up an image object's path and title. ProcessImage loads the image at
' sFullPath together with its metadata and applies the optional adjustments, preview refresh,
' resize, HSL tweak, sharpening, watermark and drop shadow. It then picks an encoder from the
' requested format, keeps the metadata, and converts to CMYK where needed. It saves either a
' hand-built TIFF carrying EXIF, IPTC and XMP tags or a file written through the chosen encoder,
' and returns the new path or "" on failure. The shared state is sFullPath, Meta and
' ImageMetaData, so Init must have set sFullPath before ProcessImage runs.
Imports DigitalPro
#Region "imports"

Imports System.IO
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.WinControls
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.ImageProcessing.Effects
Imports Atalasoft.Imaging.ImageProcessing.Transforms
Imports Atalasoft.Imaging.ImageProcessing.Channels
Imports Atalasoft.Imaging.Drawing
Imports Atalasoft.Imaging.Metadata
Imports System.Text
Imports RalroMex.DPImaging
Imports Atalasoft.Imaging.Codec.Tiff

#End Region

Namespace Global.DigitalPro
Partial Public Class clImage

#Region "Properties"



#End Region

#Region "Methods"

    ''' <summary>
    ''' used to process (resize, Transform) the image before it is submitted or archived
    ''' </summary>
    ''' <param name="sToName"></param>
    ''' <param name="aTransform"></param>
    ''' <param name="ctlImagePreview"></param>
    ''' <returns></returns>
    ''' <remarks>returns the new path or filename after the file extension changes or the metadata is processed</remarks>
    Friend Function ProcessImage(ByVal sToName As String, _
      ByVal aTransform As Submissions.DP_Submission_Settings, _
       ByRef ctlImagePreview As WorkspaceViewer) As String

        DP.dpLog("Beginning of processimage for: ", sToName, True)

        Dim bJPEG As Boolean
        Dim bUseClassEncoder As Boolean
        Dim DRet As Integer
        Dim CommonEncoder As ImageEncoder

        Dim FileProcessed As String

        Dim aProfile As Atalasoft.Imaging.ColorManagement.ColorProfile = Nothing
        Dim newImage As New dpWorkspace
        Dim bProcessed As Boolean = False
        Dim CreateICCInfo As New dpImaging.DisplayInfo()
        ' outputType starts as "File" and is switched to "Web" only when the target profile is
        ' sRGB.
        CreateICCInfo.outputType = "File"

        Try

            ' An sRGB target uses the application's web ICC profile; any other target uses the
            ' "Data" profile with outputProfileData set from aProfile, which is still Nothing at
            ' this point.
            Dim bSaveWebColors As Boolean = (aTransform.sConvertToProfile = "sRGB")
            If bSaveWebColors Then
                CreateICCInfo.outputType = "Web"
                CreateICCInfo.outputProfile = DP.dpAppSettings.sICC_WEB
            Else
                CreateICCInfo.outputProfile = "Data"

                CreateICCInfo.outputProfileData = aProfile

            End If

            ' use web settings if we're not using a custom ICC profile AND resize to < 1280
            Dim nQuality As Integer
            ' Web quality needs an sRGB target and lResize below 1280; bResize is not checked, so
            ' sRGB with lResize 0 also gets web quality, while sRGB at 2000 or any non-sRGB target
            ' gets the standard quality.
            If aTransform.sConvertToProfile = "sRGB" AndAlso aTransform.lResize < 1280 Then
                nQuality = DP.dpAppSettings.JPEGQualityWeb
            Else
                nQuality = DP.dpAppSettings.JPEGQuality
            End If

            ' MetaLoad runs before LoadFile so that Meta is ready to be passed in; DRet is then
            ' overwritten by LoadFile's result, so only a load failure stops processing.
            DRet = MetaLoad(DP.DPDB.dbSession, False, False, False, True)

            ' A non-zero return means the load failed; the early Return "" leaves bProcessed
            ' False, so the Finally below disposes newImage.
            DRet = Me.LoadFile(newImage, -1, dpImaging.imageType.dp_image_full, CreateICCInfo, True, False, Meta, False)

            DP.dpLog("Processimage Loaded File for: ", sToName, False)

            If DRet <> 0 Then
                DP.dpError("Error #: " & Format(DRet) & " in process image of: " & sFullPath & ", from Load File")
                Return ""
            End If

            '......................................................... Auto level ONLY ******************

            Try
                ' All three enhancements share one Try, so an exception in one skips the ones
                ' after it, and processing then continues with whatever was already applied.
                If aTransform.bAutoLevel Then
                    AutoLevels(newImage.Image, 0.001, 1)
                End If
                If aTransform.bMagicColor Then
                    DPImaging.MagicColor(newImage.Image)
                End If
                If aTransform.bPortraitMagic Then
                    DPImaging.PortraitMagic(newImage.Image)
                End If

            Catch ex As Exception
                DP.dpEx(ex, "Failed to adjust for Auto Levels with image: " & sFullPath, False)

            End Try

            aProfile = newImage.Image.ColorProfile

            '.......................................... We must update the preview when done, but we need to dispose old first
            If Not ctlImagePreview Is Nothing Then
                If Not newImage.Image Is Nothing Then
                    If Not ctlImagePreview.Image Is Nothing Then
                        ctlImagePreview.Image.Dispose()
                        ctlImagePreview.Image = Nothing
                    End If
                    ctlImagePreview.Image = newImage.ImageClone
                End If
            End If

            DP.dpLog("Processimage Loaded Preview for: ", sToName, False)

            Dim sINterpolation As String

            '...................................................................... resize, if necessary
            If aTransform.bResize AndAlso aTransform.lResize > 0 Then
                ' The same lResize value is passed as both the width and the height bound; an
                ' empty interpolation name leaves the method choice to BitmapSizeToFit.
                If aTransform.bInterpolateLanczos Then
                    sINterpolation = "Lanczos"
                Else
                    sINterpolation = ""
                End If

                DPImaging.BitmapSizeToFit(newImage,
                                          aTransform.lResize, aTransform.lResize,
                                          True, True, dpImaging.imageType.dp_image_full, sINterpolation)

                DP.dpLog("Processimage Loaded RESIZE for: ", sToName, False)

            End If

            '...................................................................... contrast and saturation targeted for CS2
            If aTransform.sConvertToProfile = "sRGB" Then
                Try
                    ' The HSL adjustment is applied only for sRGB output; a failure is logged and
                    ' does not stop processing.
                    Dim aAdjust As New Atalasoft.Imaging.ImageProcessing.Channels.AdjustHslCommand(True, -1, 12, 1)
                    newImage.ApplyCommand(aAdjust)
                    DP.dpLog("Processimage Loaded HSL for: ", sToName, False)
                Catch ex As Exception
                    DP.dpEx(ex, "Failed to adjust HSL for: " & sToName, False)
                End Try
            End If

            '...................................................................... Adjust UnsharpMask if necessary
            Try

                ' Sharpen amounts are scaled differently per mode, e.g. lSharpenAmount 150 gives
                ' 0.3 for adaptive (/500) and 1.5 for standard (/100); only the standard path
                ' limits the amount to 1..1000.
                If aTransform.bSharpenAdaptive Then
                    Dim aMask As New Atalasoft.Imaging.ImageProcessing.Filters.AdaptiveUnsharpMaskCommand(
                    aTransform.lSharpenThreshhold,
                    aTransform.lSharpenAmount / 500,
                    Atalasoft.Imaging.ImageProcessing.Filters.AdaptiveUnsharpQuality.Good)

                    newImage.ApplyCommand(aMask)
                Else
                    If aTransform.lSharpenAmount > 0 AndAlso aTransform.lSharpenAmount < 1001 Then
                        Dim aMask As New Atalasoft.Imaging.ImageProcessing.Filters.UnsharpMaskCommand(aTransform.lSharpenThreshhold, aTransform.lSharpenAmount / 100, aTransform.fSharpenRadius)

                        newImage.ApplyCommand(aMask)
                    End If
                End If

                DP.dpLog("Processimage Loaded USM for: ", sToName, False)

            Catch ex As Exception
                DP.dpEx(ex, "Failed to sharpen image", False)
            End Try

            '...................................................................... draw copyright if necessary
            If aTransform.sWatermark <> "" Then
                Try
                    Dim Canvas As New Atalasoft.Imaging.Drawing.Canvas(newImage.Image)

                    ' Font size in pixels follows the shorter side of the image, e.g. 2800x2100
                    ' gives 2100/28 = 75 px; with a custom font it is multiplied by
                    ' SizeInPoints/8, so a 16 pt font gives 150 px.
                    Dim fontSize As Single = Math.Min(newImage.Image.Height, newImage.Image.Width) / 28

                    Dim aFont As System.Drawing.Font
                    If aTransform.fontWatermark Is Nothing Then
                        aFont = New System.Drawing.Font("Arial", fontSize, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
                    Else
                        fontSize = aTransform.fontWatermark.SizeInPoints / 8 * fontSize
                        aFont = New System.Drawing.Font(aTransform.fontWatermark.FontFamily, fontSize,
                       aTransform.fontWatermark.Style, System.Drawing.GraphicsUnit.Pixel)
                    End If


                    Dim gHiRes As Graphics

                    gHiRes = newImage.Image.GetGraphics

                    ' The text is anchored at the bottom right with a 30 px margin on the right
                    ' and 20 px at the bottom; text wider or taller than the image gives negative
                    ' coordinates.
                    Dim left As Integer = newImage.Image.Width - CInt(gHiRes.MeasureString(aTransform.sWatermark, aFont).Width) - 30
                    Dim top As Integer = newImage.Image.Height - CInt(gHiRes.MeasureString(aTransform.sWatermark, aFont).Height) - 20
                    Dim aPoint As New System.Drawing.Point(left, top)

                    DP.dpLog("Processimage Before SolidFill for: ", sToName, False)

                    Dim aFill As New SolidFill(aTransform.fontColor)
                    Canvas.DrawText(aTransform.sWatermark, aPoint, aFont, aFill)

                    DP.dpLog("Processimage After DrawText for: ", sToName, False)

                    gHiRes.Dispose()
                    aFont.Dispose()
                    ' The Canvas is disposed only when it implements IDisposable.
                    Dim canvasDisposable As IDisposable = TryCast(CObj(Canvas), IDisposable)
                    If Not canvasDisposable Is Nothing Then canvasDisposable.Dispose()

                Catch ex As Exception
                    ' When an inner exception is present, it is logged instead of the wrapper
                    ' exception.
                    If Not ex.InnerException Is Nothing Then
                        DP.dpEx(ex.InnerException, "Internal Error drawing watermark: ", True)
                    Else
                        DP.dpEx(ex, "Drawing Watermark text for image: " & sFullPath, True)
                    End If

                Finally

                End Try
            End If


            '...................................................................... Add drop shadow, if necessary
            Try
                ' Two shadows are applied, one offset (7,7) at alpha 127 and one offset (-3,-3) at
                ' alpha 64; the canvas then grows by DROP_SHADOW_CANVAS_SIZE in each dimension
                ' with the image offset by half of that on a white fill, and alpha is flattened
                ' onto white.
                If aTransform.AddDropShadow Then
                    Dim aDropPoint As New System.Drawing.Point(7, 7)
                    Dim dropCommand As DropShadowCommand = New DropShadowCommand(aDropPoint, Color.FromArgb(127, 0, 0, 0), 4, True)
                    Dim dropCommand2 As DropShadowCommand = New DropShadowCommand(New Point(-3, -3), Color.FromArgb(64, 0, 0, 0), 4, True)
                    newImage.ApplyCommand(dropCommand)
                    newImage.ApplyCommand(dropCommand2)

                    Dim aPoint As New System.Drawing.Point((DROP_SHADOW_CANVAS_SIZE / 2), (DROP_SHADOW_CANVAS_SIZE / 2))
                    newImage.ApplyCommand(New ResizeCanvasCommand(New Size(newImage.Image.Width + DROP_SHADOW_CANVAS_SIZE, newImage.Image.Height + DROP_SHADOW_CANVAS_SIZE), aPoint, Color.White))
                    newImage.ApplyCommand(New FlattenAlphaCommand(Color.White))
                End If

            Catch ex As Exception
                DP.dpEx(ex, "Unable to add drop shadow", False)
            End Try


            '...................................................................... Transform to CMYK if necessary
            bJPEG = False
            ' Every branch sets lQuality to nQuality; bJPEG is set True only for the two CMYK TIFF
            ' formats, and it is the flag that triggers the CMYK conversion further down.
            Select Case aTransform.eFormat
                Case Submissions.DP_Image_Format.DP_EXIF_JPEG
                    CommonEncoder = New JpegEncoder(nQuality)
                    FileProcessed = "jpg"
                    bUseClassEncoder = True
                    aTransform.lQuality = nQuality
                Case Submissions.DP_Image_Format.DP_TIFF_RGB
                    CommonEncoder = New TiffEncoder(TiffCompression.Default)
                    DirectCast(CommonEncoder, TiffEncoder).SaveRichTiffIptc = True
                    FileProcessed = "tif"
                    aTransform.lQuality = nQuality
                    bUseClassEncoder = True
                Case Submissions.DP_Image_Format.DP_PSD
                    CommonEncoder = New PsdEncoder
                    FileProcessed = "psd"
                    bUseClassEncoder = True
                    aTransform.lQuality = nQuality
                Case Submissions.DP_Image_Format.DP_PNG
                    CommonEncoder = New PngEncoder
                    FileProcessed = "png"
                    bUseClassEncoder = False
                    aTransform.lQuality = nQuality
                Case Submissions.DP_Image_Format.DP_TIFF_CMYK
                    CommonEncoder = New TiffEncoder(TiffCompression.Default)
                    DirectCast(CommonEncoder, TiffEncoder).SaveRichTiffIptc = True
                    FileProcessed = "tif"
                    bUseClassEncoder = True
                    bJPEG = True
                    aTransform.lQuality = nQuality
                Case Submissions.DP_Image_Format.DP_TIFF_CMYK_COMPRESSED
                    CommonEncoder = New TiffEncoder(TiffCompression.Lzw)
                    DirectCast(CommonEncoder, TiffEncoder).SaveRichTiffIptc = True
                    FileProcessed = "tif"
                    bUseClassEncoder = True
                    bJPEG = True
                    aTransform.lQuality = nQuality
                Case Submissions.DP_Image_Format.DP_TGA
                    CommonEncoder = New TgaEncoder()
                    FileProcessed = "tga"
                    bUseClassEncoder = True
                    aTransform.lQuality = nQuality
                Case Submissions.DP_Image_Format.DP_TIFF_RGB_COMPRESSED
                    CommonEncoder = New TiffEncoder(TiffCompression.Lzw)
                    DirectCast(CommonEncoder, TiffEncoder).SaveRichTiffIptc = True
                    FileProcessed = "tif"
                    bUseClassEncoder = True
                    aTransform.lQuality = nQuality
                ' An unknown format is logged and falls back to JPEG output.
                Case Else
                    DP.dpLog("Asking for unknown type in Submission of file: ", sFullPath, False)
                    CommonEncoder = New Atalasoft.Imaging.Codec.JpegEncoder(nQuality)
                    FileProcessed = "jpg"
                    aTransform.lQuality = nQuality
                    bUseClassEncoder = True

            End Select

            ' An all-upper-case source extension such as ".JPG" makes the new extension upper case
            ' too, e.g. "TIF".
            Dim fInfoCurrent As New FileInfo(sFullPath)

            ' should we preserve the extension case of original file?
            If UCase(fInfoCurrent.Extension) = fInfoCurrent.Extension Then FileProcessed = UCase(FileProcessed)
            fInfoCurrent = Nothing

            ' This flag follows lResize > 0 alone, regardless of bResize or bInterpolateLanczos.
            Dim bInterpolationLanczos As Boolean
            If aTransform.lResize > 0 Then
                bInterpolationLanczos = True
            Else
                bInterpolationLanczos = False
            End If

            ' A DPI of 0 is passed when bSetDPI is off.
            If aTransform.bSetDPI Then
                Me.PreserveMetaData(CommonEncoder, False, newImage, aTransform.lDPI, bInterpolationLanczos)
            Else
                Me.PreserveMetaData(CommonEncoder, False, newImage, 0, bInterpolationLanczos)
            End If

            Try
                ' The CMYK conversion runs after PreserveMetaData; if GetChangedPixelFormat
                ' returns Nothing, or throws, the image keeps its current pixel format and is
                ' saved that way.
                If bJPEG Then
                    DP.dpLog("Processimage Converting to CMYK for: ", sToName, False)

                    Dim adtoTarget As Atalasoft.Imaging.AtalaImage = newImage.Image.GetChangedPixelFormat(Atalasoft.Imaging.PixelFormat.Cmyk32)

                    If Not adtoTarget Is Nothing Then newImage.Image = adtoTarget
                End If
            Catch ex As Exception
                DP.dpEx(ex, "Error converting image to CMYK", True)
            End Try

            '.................................. set file name with proper extension and save
            Dim sname = System.IO.Path.GetDirectoryName(sToName)
            sname = Path.Combine(sname, Path.GetFileNameWithoutExtension(sToName))
            sToName = sname & "." & FileProcessed

            Try
                If TypeOf CommonEncoder Is JpegEncoder Then
                    DP.dpLog("Processimage Creating JPEGEncoder for: ", sToName, False)

                    Try

                        ' Quality is applied again from lQuality, which every branch above set to
                        ' nQuality.
                        DirectCast(CommonEncoder, JpegEncoder).Quality = aTransform.lQuality

                    Catch ex As Exception
                        DP.dpEx(ex, "Failed to set JPEG quality", False)

                    End Try


                End If

            Catch ex As Exception
                DP.dpEx(ex, "Error: " & Str(DRet) & " saving the processed version of: " & sToName & ". Image skipped.", True)
                Return ""
            End Try

            ' Marking success keeps newImage alive past the Finally for the save phase below.
            bProcessed = True

        Finally

            ' This Finally covers only the early returns; after them the save phase and its
            ' Finally never run, so this is where the workspace is released.
            If Not bProcessed Then newImage.Dispose()

        End Try

        DP.dpLog("Processimage After IPTC for: ", sToName, False)

        Try
            ' For TIFF output the file is built by hand as a single directory compressed with
            ' Deflate, so the Default or Lzw compression set on the encoder is not used here.
            If TypeOf CommonEncoder Is TiffEncoder Then
                Dim aTiffFile As TiffFile
                Dim streamRead As FileStream = Nothing
                Dim streamWrite As FileStream = Nothing
                Try
                    aTiffFile = New TiffFile
                    aTiffFile.Images.Add(New TiffDirectory(newImage.Image, TiffCompression.Deflate))
                    ' PreserveMetaData released its copy of the tags; they are read again for the TIFF written here.
                    ImageMetaData = New dpMeta(Me)
                    ' The standard tags are read again from this object's source file and the
                    ' reader is closed before the tags are copied.
                    ImageMetaData.GetStandardTags()
                    ImageMetaData.Close()
                    Dim imageTIFF = aTiffFile.Images(0)

                    ' add EXIF tags from the original image if they exist ...
                    If Not (ImageMetaData Is Nothing) AndAlso Not (ImageMetaData.EXIFTags Is Nothing) Then
                        imageTIFF.ExifTags = ImageMetaData.EXIFTags
                    End If

                    ' if the EXIF tag is from Atalasoft then tweak it to say its from RalroMex... otherwise leave it alone!
                    If Not (imageTIFF.Tags Is Nothing) Then
                        ' A Software tag starting with "Atalasoft" is replaced with the
                        ' application's own name; any other value is left as it is.
                        Dim tag As TiffTag = imageTIFF.Tags.LookupTag(Atalasoft.Imaging.Metadata.TiffTagID.Software)
                        If Left(tag.Data.ToString, 9) = "Atalasoft" Then
                            imageTIFF.Tags.Remove(tag)
                            imageTIFF.Tags.Add(New TiffTag(Atalasoft.Imaging.Metadata.TiffTagID.Software, "RalroMex", Atalasoft.Imaging.Metadata.TiffTagDataType.ASCII))
                        End If

                    End If

                    ' add IPTC and XMP data if it exists ...

                    If Not ImageMetaData Is Nothing Then
                        ' An IPTC block is added only when at least one IPTC tag exists.
                        If Not (ImageMetaData.IPTCTags) Is Nothing AndAlso ImageMetaData.IPTCTags.Count > 0 Then
                            imageTIFF.Tags.Add(New TiffTag(Atalasoft.Imaging.Metadata.TiffTagID.IptcData, ImageMetaData.IPTCTags.CreateIptcDataBlock))
                        End If

                        If Not (ImageMetaData.XMPDocument Is Nothing) Then
                            ' XMP is serialized as UTF-8 bytes into the XmlPacket tag.
                            Dim xmpstring As String = ImageMetaData.XMPDocument.OuterXml
                            Dim xmpstringbytes() As Byte
                            xmpstringbytes = System.Text.Encoding.UTF8.GetBytes(xmpstring)
                            Dim XMPTIFF As TiffTag = New TiffTag(Atalasoft.Imaging.Metadata.TiffTagID.XmlPacket, xmpstringbytes)
                            imageTIFF.Tags.Add(XMPTIFF)
                        End If
                    End If

                    ' FileMode.Create overwrites any existing file at the target path.
                    streamWrite = New FileStream(sToName, FileMode.Create, FileAccess.Write)

                    aTiffFile.Save(streamWrite)


                Catch ex As Exception
                    DP.dpEx(ex, "Failed to save processed TIFF", False)
                    ' On a TIFF save failure "" is returned; the inner Finally closes the stream
                    ' and the outer Finally disposes the image.
                    Return ""
                Finally
                    If Not streamRead Is Nothing Then streamRead.Close()
                    If Not streamWrite Is Nothing Then streamWrite.Close()
                End Try

            Else

                Try

                    ' Non-TIFF formats are saved through the workspace with the chosen encoder; if
                    ' that throws, a default JpegEncoder writes to the same path, so a ".png" name
                    ' can end up holding JPEG data.
                    newImage.Save(sToName, CommonEncoder)


                Catch ex As Exception
                    DP.dpEx(ex, "Failed to save with our JPEG encoder, trying new one!", False)

                    Try

                        newImage.Image.Save(sToName, New Atalasoft.Imaging.Codec.JpegEncoder, Nothing)
                    Catch ex2 As Exception
                        DP.dpEx(ex2, "Unable to save image to: " & sToName, True)
                        Return ""
                    End Try

                End Try

            End If

            ' The returned path differs from the input whenever the extension changed.
            Return sToName

        Catch ex As Exception
            DP.dpEx(ex, "Failed to save processed image: " & sToName, True)
            Return ""

        Finally

            ' This runs on every exit from the save phase, whether it succeeds, returns early or
            ' throws.
            If Not newImage Is Nothing Then
                newImage.Dispose()
                newImage = Nothing
            End If


        End Try


    End Function


    ''' <summary>
    ''' Returns the IPTC collection of a file, or Nothing when there is none, the tag type is not
    ''' handled, or reading fails.
    ''' </summary>
    Friend Function GetIPTCfromFile(FileName As String) As Atalasoft.Imaging.Metadata.IptcCollection

        Dim streamRead As StreamReader = Nothing

        'Lookup the IPTC tags.

        Try

            Dim IPTC_TIFFParser As New Atalasoft.Imaging.Metadata.IptcParser
            ' TIFF files are read through their IptcData tag; other formats are handed to the
            ' parser's ParseFromImage.
            Dim bTIFF = DP.dpIsTIFF(FileName)


            'look if we have IPTC tags. If this is a tiff, look first.

            If bTIFF Then

                Dim aTiffFile As New TiffFile
                streamRead = New StreamReader(FileName)

                aTiffFile.Read(streamRead.BaseStream)

                ' Only the first directory (page) of the TIFF is searched.
                Dim myTIFFTAG As TiffTag = aTiffFile.Images(0).Tags.LookupTag(Atalasoft.Imaging.Metadata.TiffTagID.IptcData)

                If Not myTIFFTAG Is Nothing Then
                    ' The tag type decides how Data is read: byte-like types are parsed directly,
                    ' and any type not listed falls through to Return Nothing.
                    Select Case myTIFFTAG.Type

                        Case Metadata.TiffTagDataType.Byte,
                         Metadata.TiffTagDataType.ASCII,
                         Metadata.TiffTagDataType.Undefined
                            'The IPTC tag is here.
                            Dim myValue As IptcCollection
                            Try
                                myValue = IPTC_TIFFParser.ParseFromByteArray(myTIFFTAG.Data)
                                Return myValue

                            Catch ex As Exception
                                DP.dpEx(ex, "Failed to parse IPTC from image", False)
                                Return Nothing
                            End Try

                        Case Metadata.TiffTagDataType.Long
                            'Not sure when this will happen.

                            Try
                                ' Long data is copied as raw memory, 4 bytes per UInt32 in machine
                                ' byte order, e.g. 10 values become 40 bytes.
                                Dim myBytes() As UInt32 = myTIFFTAG.Data
                                Dim binaryData(myBytes.Length * 4 - 1) As Byte
                                Buffer.BlockCopy(myBytes, 0, binaryData, 0, myBytes.Length * 4)
                                Dim myValue As IptcCollection
                                myValue = IPTC_TIFFParser.ParseFromByteArray(binaryData)
                                Return myValue

                            Catch ex As Exception
                                DP.dpEx(ex, "Failed to parse IPTC from image", False)
                                Return Nothing
                            End Try

                    End Select

                End If

            Else
                'Not TIFF
                Return IPTC_TIFFParser.ParseFromImage(FileName)

            End If

            ' Reached for a TIFF with no IPTC tag or with a tag type that is not handled.
            Return Nothing

        Catch ex As Exception
            ' After logging, the function falls through and returns Nothing.
            DP.dpEx(ex, "Failed getting IPTC from file: " & FileName, False)

        Finally
            ' Closing the reader also closes the stream it wraps.
            If Not streamRead Is Nothing Then streamRead.Close()
        End Try


    End Function

    ''' <summary>
    ''' Stores the path and sets the title to FileTitle, or to the file name part of the path when
    ''' none is given, e.g. "photos\a.jpg" gives "a.jpg"; lDisplayIndex is reset to -1 only when
    ''' bNewDisplay is True, which is the default.
    ''' </summary>
    Public Sub Init(sFileName As String, Optional FileTitle As String = Nothing, Optional bNewDisplay As Boolean = True)
        '............................................. Copy orig path and file name
        Try
            Me.sFullPath = sFileName
            If Not FileTitle Is Nothing Then
                Me.sTitle = FileTitle

            Else
                Me.sTitle = IO.Path.GetFileName(sFileName)
            End If

            '....................................................... Don't show image already
            If bNewDisplay Then Me.lDisplayIndex = -1


        Catch ex As Exception
            DP.dpEx(ex, "Error initializing image object.", True)

        End Try

    End Sub

#End Region

End Class
End Namespace
