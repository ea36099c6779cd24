' Reads an image's metadata through the DPEXIFLib control into its ImageMetaData record. exifLoad
' makes sure the record exists and opens the file through dpMeta. It then walks each section that
' reports a first tag (EXIF, IFD0, maker note, the Nikon sub-IFDs, GPS) with exifReadTags, which
' loops over the tags and hands each one to a parser chosen by section. IPTC has its own loop in
' IPTCReadTags, and file times, file size, XMP data and IPTC urgency are folded into the same
' record. The control works as a shared cursor: every reader relies on FirstTag or IPTCFirstTag
' having placed it on a section's first tag, and exifLoad frees the COM object only when it
' created it itself. The constant blocks name EXIF field types and EXIF, maker-note, GPS and IPTC
' tag numbers.
Imports System.Windows.Forms
Imports DPEXIFLib
Imports System.IO
Imports DevExpress.Xpo
Imports Atalasoft.dotImage.Lib
Imports DigitalPro.DP

Partial Public Module exifCode

#Region "Variable Declaration"

    ' Module level to set the time to the local system time.
    Public tTZ As TimeZone = TimeZone.CurrentTimeZone
    Private sBuffer As String
    Const BUF_LEN As Integer = 2048

    ''' <summary>
    ''' These follow the TIFF/EXIF field type numbering: 1 byte, 2 ASCII, 3 short, 4 long, 5
    ''' rational, 7 undefined, 9 signed long, 10 signed rational; there is no constant here for 6 or
    ''' 8.
    ''' </summary>
    Const EXIF_TYPE_BYTE As Short = 1
    Const EXIF_TYPE_ASCII As Short = 2
    Const EXIF_TYPE_SHORT As Short = 3
    Const EXIF_TYPE_LONG As Short = 4
    Const EXIF_TYPE_RATIONAL As Short = 5
    Const EXIF_TYPE_UNDEFINED As Short = 7
    Const EXIF_TYPE_SLONG As Short = 9
    Const EXIF_TYPE_SRATIONAL As Short = 10

    ''' <summary>
    ''' Tags above &amp;H7FFF are declared Integer because they do not fit in a Short; &amp;H829A is
    ''' 33434, past the Short limit of 32767.
    ''' </summary>
    Const EXIF_TAG_EXPOSURE As Integer = &H829A        ' uint32, exposure time in s, rational
    Const EXIF_TAG_FSTOP As Integer = &H829D           ' uint32, fnumber, rational
    Const EXIF_TAG_PROGRAM As Integer = &H8822         ' uint16, Program, short
    Const EXIF_TAG_ISO As Integer = &H8827             ' uint16, ISO Speed rating, short
    Const EXIF_TAG_TIME_ORIG As Integer = &H9003       ' datetimeoriginal
    Const EXIF_TAG_COMPONENT_CONFIGURATION As Integer = &H9101 ' ycbcr descriptor,Byte Array
    Const EXIF_TAG_COMPPRESSED_BITS_PER_PIXEL As Integer = &H9102
    Const EXIF_TAG_SHUTTER_SPEED As Integer = &H9201
    Const EXIF_TAG_EXP_COMP As Integer = &H9204        ' Exposure Compensation, long+long
    Const EXIF_TAG_MAX_AP As Integer = &H9205          ' Max Aperture, long+long APEX
    Const EXIF_TAG_METER_MODE As Integer = &H9207      ' METER MODE, short
    Const EXIF_TAG_LIGHT_SOURCE As Integer = &H9208    ' Light Source, short
    Const EXIF_TAG_FLASH As Integer = &H9209           ' Flash, short
    Const EXIF_TAG_FOCAL As Integer = &H920A           ' FOCAL
    Const EXIF_TAG_ORIG_SUBSEC As Integer = &H9290     ' Original Time Subseconds, ascii

    ' Exif2 Tags
    Const EXIF_TAG_FLASH_PIX_VERSION As Integer = &HA000
    ''' <summary>
    ''' &amp;HA001 and up lie past the Short range, so this block stays Integer like the one above.
    ''' </summary>
    Const EXIF_TAG_EXIF_COLOR_SPACE As Integer = &HA001 ' short
    Const EXIF_TAG_PIXELX As Integer = &HA002 ' pImage width.
    Const EXIF_TAG_PIXELY As Integer = &HA003 ' pImage heigth.
    Const EXIF_TAG_INTEROPERABILITY_POINTER As Integer = &HA005
    Const EXIF_TAG_SENSING As Integer = &HA217 'short.
    Const EXIF_TAG_SCENE As Integer = &HA301 'scene type.
    Const EXIF_TAG_CFA As Integer = &HA302 'CFA Pattern.

    ''' <summary>
    ''' This is the same value as GPS_TAG_DEGREE_OF_PRECISION below; it only has meaning for the GPS
    ''' section.
    ''' </summary>
    Const EXIF_TAG_GPS_DOP As Short = 11

    ' Copyright Info
    Const EXIF_TAG_ARTIST As Short = &H13B
    ''' <summary>
    ''' Written in decimal and held as Integer for the same reason as the block above: 33432 exceeds
    ''' 32767.
    ''' </summary>
    Const EXIF_TAG_COPYRIGHT As Integer = 33432 ' string

    ' Camera Definitions. Used for parsing camera specific tags.
    Const EXIF_TAG_CAM_VERSION As Short = 1 ' Nikon MakerNote version
    ''' <summary>
    ''' Maker-note tag numbers count within the camera maker's own IFD, so small values such as 1 to
    ''' 42 repeat across makers and across the GPS list.
    ''' </summary>
    Const EXIF_TAG_NIKON_ISO As Short = 2 ' ISO
    Const EXIF_TAG_NIKON_COLOR As Short = 3 ' Color Mode
    Const EXIF_TAG_NIKON_QUALITY As Short = 4 ' Optimization
    Const EXIF_TAG_NIKON_WB As Short = 5
    Const EXIF_TAG_NIKON_SHARPEN As Short = 6
    Const EXIF_TAG_NIKON_FOCUS_MODE As Short = 7
    Const EXIF_TAG_NIKON_FLASH_MODE As Short = 8
    Const EXIF_TAG_NIKON_FLASH_SETTING As Short = 9
    Const EXIF_TAG_NIKON_WB_ADJUST As Short = 11
    Const EXIF_TAG_NIKON_COLOR_BIAS As Short = 12
    Const EXIF_TAG_NIKON_PROGRAM_SHIFT As Short = 13
    Const EXIF_TAG_NIKON_EXPOSURE_DIFFERENCE As Short = 14
    Const EXIF_TAG_NIKON_ISO_SELECTION As Short = 15
    Const EXIF_TAG_NIKON_THUMB_IFD_OFFSET As Short = 17
    Const EXIF_MAGIC_THUMB_IFD_LENGTH As Short = 118

    'extended makernote tags
    Const EXIF_TAG_NIKON_FLASH_COMP As Short = 18  ' flash compensation
    Const EXIF_TAG_NIKON_ISO_REQUESTED As Short = 19
    Const EXIF_TAG_NIKON_FLASH_COMP_NEW As Short = 23
    Const EXIF_TAG_NIKON_IMAGE_PROCESSING As Short = 26
    Const EXIF_TAG_NIKON_HI_SPEED_CROP As Short = 27
    Const EXIF_TAG_NIKON_D2X_SERIAL_NUMBER As Short = 29
    Const EXIF_TAG_NIKON_COLOR_SPACE As Short = 30
    Const EXIF_TAG_NIKON_VR_INFO As Short = 31
    Const EXIF_TAG_NIKON_IMAGE_AUTHENTICATION As Short = 32
    Const EXIF_TAG_NIKON_DLIGHT As Short = 34
    Const EXIF_TAG_NIKON_PICTURE_CONTROL As Short = 35
    Const EXIF_TAG_NIKON_WORLD_TIME As Short = 36
    Const EXIF_TAG_NIKON_ISO_INFO As Short = 37
    Const EXIF_TAG_NIKON_VIGNETTE_CONTROL As Short = 42

    ''' <summary>
    ''' This range, &amp;H80 to &amp;HB8, reuses values from other makers' lists, for example
    ''' Olympus WB (&amp;H80) and Canon custom functions (&amp;H90).
    ''' </summary>
    Const EXIF_TAG_NIKON_IMAGE_ADJUSTMENT As Short = &H80
    Const EXIF_TAG_TONE As Short = &H81        ' TONE
    Const EXIF_TAG_NIKON_AUXILIARY_LENS As Short = &H82
    Const EXIF_TAG_LENS_TYPE As Short = &H83        ' Lens Tags
    Const EXIF_TAG_LENS_INFO As Short = &H84        ' LENSINFO
    Const EXIF_TAG_MANUAL_FOCUS_DISTANCE As Short = &H85   ' MANUAL FOCUS DISTANCE
    Const EXIF_TAG_NIKON_FLASH_COMMAND_MODE As Short = &H87
    Const EXIF_TAG_AFPOS As Short = &H88    ' AFPOS
    Const EXIF_TAG_NIKON_SHOOTING_MODE As Short = &H89
    Const EXIF_TAG_NIKON_AUTO_BRACKET_RELEASE As Short = &H8A 'aka autobracketing
    Const EXIF_TAG_NIKON_LENS_F_STOPS As Short = &H8B
    Const EXIF_TAG_NIKON_TONE_CURVE As Short = &H8C
    Const EXIF_TAG_NIKON_COLOR_HUE As Short = &H8D
    Const EXIF_TAG_NIKON_COLOR_BALANCE As Short = &H8E
    Const EXIF_TAG_NIKON_SCENE_MODE As Short = &H8F
    Const EXIF_TAG_NIKON_LIGHTSOURCE As Short = &H90
    Const EXIF_TAG_NIKON_IMAGE_INFO As Short = &H91
    Const EXIF_TAG_NIKON_HUE As Short = &H92
    Const EXIF_TAG_NIKON_NEF_COMPRESSION As Short = &H93
    Const EXIF_TAG_NIKON_SATURATION As Short = &H94
    Const EXIF_TAG_NIKON_NR As Short = &H95
    Const EXIF_TAG_NIKON_ALTERNATE_TONE_CURVE As Short = &H96
    Const EXIF_TAG_NIKON_HIDDEN_INFO As Short = &H97
    Const EXIF_TAG_NIKON_NIKON_LENS_DATA As Short = &H98
    Const EXIF_TAG_NIKON_NIKON_RAW_IMAGE_CENTER As Short = &H99
    Const EXIF_TAG_NIKON_NIKON_SENSOR_PIXEL_SIZE As Short = &H9A
    Const EXIF_TAG_NIKON_SCENE_ASSIST As Short = &H9C
    Const EXIF_TAG_NIKON_RETOUCH_HISTORY As Short = &H9E

    Const EXIF_TAG_NIKON_SERIAL_NUMBER As Short = &HA0
    Const EXIF_TAG_NIKON_COMPRESSED_DATA_LENGTH As Short = &HA2
    Const EXIF_TAG_NIKON_IMAGE_COUNT As Short = &HA5 ' D70 NEF specifications 1
    Const EXIF_TAG_NIKON_DELETED_IMAGE_COUNT As Short = &HA6 ' we won't do anything with these
    Const EXIF_TAG_NIKON_SHUTTER_RELEASES As Short = &HA7
    Const EXIF_TAG_NIKON_FLASH_INFO As Short = &HA8
    Const EXIF_TAG_NIKON_IMAGE_OPTIMIZATION As Short = &HA9
    Const EXIF_TAG_NIKON_IMAGE_SATURATION As Short = &HAA
    Const EXIF_TAG_NIKON_VARI_PROGRAM As Short = &HAB
    Const EXIF_TAG_NIKON_IMAGE_STABILIZATION As Short = &HAC
    Const EXIF_TAG_NIKON_AF_RESPONSE As Short = &HAD
    Const EXIF_TAG_NIKON_MULTI_EXPOSURE As Short = &HB0
    Const EXIF_TAG_NIKON_HIGH_ISO_NR As Short = &HB1
    Const EXIF_TAG_NIKON_TONING_EFFECT As Short = &HB3
    Const EXIF_TAG_NIKON_AF_INFO_2 As Short = &HB7
    Const EXIF_TAG_NIKON_FILE_INFO As Short = &HB8

    Const EXIF_TAG_NIKON_CAPTURE_PREVIEW_OFFSET As Short = &HE0E
    Const EXIF_TAG_NC2_COLOR_TEMP As Short = &HE10

    ' EXIF Tags that are used in the program.
    Const EXIF_TAG_IMAGEWIDTH As Short = &H100
    Const EXIF_TAG_IMAGELENGTH As Short = &H101
    Const EXIF_TAG_DESCRIPTION As Short = &H10E
    Const EXIF_TAG_MAKE As Short = &H10F ' string
    Const EXIF_TAG_MODEL As Short = &H110
    Const EXIF_TAG_XRES As Short = &H11A ' RATIONAL +
    Const EXIF_TAG_YRES As Short = &H11B 'RATIONAL +
    Const EXIF_TAG_RESUNIT As Short = &H128
    Const EXIF_TAG_SOFTWARE As Short = &H131
    Const EXIF_TAG_FILEDATE As Short = &H132
    Const EXIF_TAG_USER_COMMENT As Integer = &H9286         ' Comment.
    Const EXIF_TAG_SENSING_METHOD As Integer = &HA217

    Const EXIF_TAG_SCENE_TYPE As Integer = &HA301

    Const EXIF_TAG_ORIENTATION As Short = &H112         ' orientation UInt16

    'Maker Note Tags in specific Makernote Maps
    Const EXIF_TAG_NIKON_CCD_LAYOUT As Integer = &H828E       ' D2h specific field
    ''' <summary>
    ''' These Nikon thumbnail codes sit in the same low numeric range as the standard IFD0 tags
    ''' listed below, so the section being read decides which meaning applies.
    ''' </summary>
    Const EXIF_TAG_NIKON_THUMB_OFFSET As Short = &H201        ' Nikon Thumbnail Offset
    Const EXIF_TAG_NIKON_THUMB_LENGTH As Short = &H202        ' Nikon Thumbnail Length.
    Const EXIF_TAG_NIKON_CAPTURE_INFO As Short = &HE01         ' Nikon Capture Pinp.

    ''' <summary>
    ''' The Canon codes 1 and 4 collide with Nikon's version and quality codes, and &amp;H90 with
    ''' Nikon light source; exifReadTags therefore picks ParseCanonTag or ParseTag by the camera
    ''' make instead of by tag number.
    ''' </summary>
    Const EXIF_TAG_CANON_DATA1 As Short = &H1
    Const EXIF_TAG_CANON_DATA4 As Short = &H4
    Const EXIF_TAG_CANON_IMAGE_TYPE As Short = 6
    Const EXIF_TAG_CANON_FIRMWARE_VERSION As Short = 7
    Const EXIF_TAG_CANON_OWNER_NAME As Short = 9
    Const EXIF_TAG_CANON_SERIAL_NUMBER As Short = &HC
    Const EXIF_TAG_CANON_PREVIEW_OFFSET As Short = &H111
    Const EXIF_TAG_CANON_PREVIEW_LENGTH As Short = &H117
    Const EXIF_TAG_CANON_CUSTOM_FUNCTIONS As Short = &H90

    ''' <summary>
    ''' Maker notes from makes other than Nikon and Canon are skipped by exifReadTags, so no code in
    ''' this module dispatches this value.
    ''' </summary>
    Const EXIF_TAG_OLYMPUS_WB As Short = &H80

#End Region

#Region "Constants"

    ' GPS Tags that are used
    Const GPS_TAG_VERSION As Short = &H0
    ''' <summary>
    ''' GPS tags number from GPS_TAG_VERSION (0) up through &amp;H1E. The numbering belongs to the
    ''' GPS IFD alone, so these values overlap the maker-note lists and only mean something while
    ''' reading IFD_GPS.
    ''' </summary>
    Const GPS_TAG_LAT_REF As Short = &H1
    Const GPS_TAG_LAT As Short = &H2
    Const GPS_TAG_LONG_REF As Short = &H3
    Const GPS_TAG_LONG As Short = &H4
    Const GPS_TAG_ALT_REF As Short = &H5
    Const GPS_TAG_ALT As Short = &H6
    Const GPS_TAG_TIME As Short = &H7
    Const GPS_TAG_SATELLITES As Short = &H8
    Const GPS_TAG_STATUS As Short = &H9
    Const GPS_TAG_MEASURE_MODE As Short = &HA
    Const GPS_TAG_DEGREE_OF_PRECISION As Short = &HB
    Const GPS_TAG_SPEED_REF As Short = &HC
    Const GPS_TAG_SPEED As Short = &HD
    Const GPS_TAG_TRACK_REF As Short = &HE
    Const GPS_TAG_TRACK As Short = &HF
    Const GPS_TAG_IMAGE_DIRECTION_REF As Short = &H10
    Const GPS_TAG_IMAGE_DIRECTION As Short = &H11
    Const GPS_TAG_DATUM As Short = &H12
    Const GPS_TAG_DEST_LATITUDE_REF As Short = &H13
    Const GPS_TAG_DEST_LATITUDE As Short = &H14
    Const GPS_TAG_DEST_LONGITUDE_REF As Short = &H15
    Const GPS_TAG_DEST_LONGITUDE As Short = &H16
    Const GPS_TAG_DEST_BEARING_REF As Short = &H17
    Const GPS_TAG_DEST_BEARING As Short = &H18
    Const GPS_TAG_DEST_DISTANCE_REF As Short = &H19
    Const GPS_TAG_DEST_DISTANCE As Short = &H1A
    Const GPS_TAG_PROCESSING_METHOD As Short = &H1B
    Const GPS_TAG_AREA_INFORMATION As Short = &H1C
    Const GPS_TAG_DATE_STAMP As Short = &H1D
    Const GPS_TAG_DIFFERENTIAL As Short = &H1E

#Region "New EXIF Elements"
    Const EXIF_TAG_VERSION As Integer = &H9000
    Const EXIF_TAG_DATE_DIGITIZED As Integer = &H9004
    ''' <summary>
    ''' Several entries in this block repeat values declared earlier under other names.
    ''' COMPONENT_CONFIG and COMPONENT_CONFIGURATION are both &amp;H9101, FLASHPIX_VERSION and
    ''' FLASH_PIX_VERSION are both &amp;HA000, INEROP_IFD and INTEROPERABILITY_POINTER are both
    ''' &amp;HA005, and CFA_PATTERN and CFA are both &amp;HA302.
    ''' </summary>
    Const EXIF_TAG_COMPONENT_CONFIG As Integer = &H9101
    Const EXIF_TAG_COMP_BITS_PER_PIXEL As Integer = &H9102
    Const EXIF_TAG_MAKER_NOTE As Integer = &H927C
    Const EXIF_TAG_DATE_ORIG_SUBSEC As Integer = &H9291
    Const EXIF_TAG_DATE_DIGI_SUBSEC As Integer = &H9292
    Const EXIF_TAG_FLASHPIX_VERSION As Integer = &HA000
    Const EXIF_TAG_INEROP_IFD As Integer = &HA005
    Const EXIF_TAG_FILE_SOURCE As Integer = &HA300
    Const EXIF_TAG_CFA_PATTERN As Integer = &HA302
#End Region

#End Region

#Region "Public Constants"

    ''' <summary>
    ''' These are IPTC dataset numbers; they are Public, unlike the EXIF and GPS codes, so they can
    ''' be used outside this module.
    ''' </summary>
    Public Const IPTC_TAG_OBJECT_NAME As Short = &H5
    Public Const IPTC_URGENCY As Short = &HA
    Public Const IPTC_CATEGORY As Short = &HF
    Public Const IPTC_SUPP_CATEGORY As Short = &H14
    Public Const IPTC_KEYWORDS As Short = &H19
    Public Const IPTC_SPECIAL_INSTRUCTIONS As Short = &H28
    Public Const IPTC_CREATION_DATE As Short = &H37
    Public Const IPTC_CREATION_TIME As Short = &H3C
    Public Const IPTC_ORIGINATING_PROGRAM As Short = &H41
    Public Const IPTC_BYLINE As Short = &H50
    Public Const IPTC_BYTITLE As Short = &H55
    Public Const IPTC_CITY As Short = &H5A
    Public Const IPTC_STATE As Short = &H5F
    Public Const IPTC_COUNTRY_0 As Short = &H64 'ISO Country Code
    Public Const IPTC_COUNTRY_1 As Short = &H65
    Public Const IPTC_TRANSREF As Short = &H67
    Public Const IPTC_HEADLINE As Short = &H69
    Public Const IPTC_CREDIT As Short = &H6E
    Public Const IPTC_SOURCE As Short = &H73
    Public Const IPTC_COPYRIGHT As Short = &H74
    Public Const IPTC_CAPTION As Short = &H78
    Public Const IPTC_CAPTION_WRITER As Short = &H7A
    Public Const IPTC_COMPANY As Short = &HE7
    ''' <summary>
    ''' IPTC_COMPANY and IPTC_ADDR share &amp;HE7, so a tag code alone cannot tell the two apart.
    ''' </summary>
    Public Const IPTC_ADDR As Short = &HE7
    Public Const IPTC_DESCRIPTION As Short = &HE8

#End Region

#Region "Load/Close"

    ''' <summary>
    ''' Reports whether a section holds at least one tag by asking the control for its first tag; a
    ''' result of 0 means empty. IPTC is not reached through FirstTag, so siptc is treated as a
    ''' marker that switches to IPTCFirstTag. Any exception is logged and treated as an empty
    ''' section. As a side effect, the control is left positioned on that section's first tag.
    ''' </summary>
    Private Function exifSegmentExists(ByVal ctlExif As DPEXIFLib.DPEXIFCtrl, ByVal ifd As Integer) As Boolean
        Try
            If ifd = DPEXIFLib.tagSections.siptc Then
                Return Not (ctlExif.IPTCFirstTag() = 0)
            End If
            Return Not (ctlExif.FirstTag(ifd) = 0)
        Catch ex As System.Exception
            dpEx(ex, "Failed EXIF First Tag", True)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Fills tmpImage.Meta from the file at MetaPath and returns 0 on success. It returns -10 when
    ''' bLeaveOpen is asked without a control or when opening throws, -11 when dpMeta.Open returns
    ''' 0, and Err.Number for a later exception; a Nothing image exits with the Integer default 0.
    ''' With bLeaveOpen and a passed control, the control stays open for the caller to keep reading.
    ''' </summary>
    Public Function exifLoad(ByRef tmpImage As clImage, ByRef txtMisc As TextBox, ByRef bLeaveOpen As Boolean, Optional ByRef pCtlEXIF As DPEXIFLib.DPEXIFCtrl = Nothing, Optional ByVal bNoSave As Boolean = False) As Integer
        Dim lResult As Integer
        Dim bResult As Boolean = False
        Dim ctlEXIF As DPEXIFLib.DPEXIFCtrl = Nothing
        Dim lExif As clImage
        Dim meSession As Session = DPDB.dbSession
        Dim bInTransaction As Boolean = False
        Try
            If tmpImage Is Nothing Then Exit Function
            If tmpImage.Meta Is Nothing Then
                ' The record is looked up in the database first; a fresh ImageMetaData is built
                ' only if that lookup still leaves Meta empty, so every later step can write into
                ' tmpImage.Meta.
                DPDB.LoadImageMetaData(DPDB.dbSession, tmpImage, True)
                If tmpImage.Meta Is Nothing Then tmpImage.Meta = New imageDB.ImageMetaData(DPDB.dbSession, tmpImage)
            End If
            ' Initialize local variable.
            Try
                If pCtlEXIF Is Nothing Then
                    If bLeaveOpen Then
                        DevExpress.XtraEditors.XtraMessageBox.Show("Need to pass an EXIF control to EXIFLoad to leave it open.")
                        Return -10
                    End If
                    ctlEXIF = New DPEXIFLib.DPEXIFCtrl()
                    ' The flag marks that this function owns the control, and it is what makes the
                    ' Finally block close it and free the COM object.
                    bInTransaction = True  ' note this is always visable so sync with openExif
                Else
                    ctlEXIF = pCtlEXIF
                End If
            Catch ex As Exception
                dpEx(ex, "Failed to set ctlEXIF in exifLoad", False)
            End Try
            ' MetaPath is the path that is opened, logged and given to clXMP; the error message
            ' below reports sFullPath instead.
            Dim sPath As String = tmpImage.MetaPath
            dpLog("Started EXIF Load for: ", sPath, False)
            Try
                Dim dpexif As New dpMeta(tmpImage)
                lResult = dpexif.Open(ctlEXIF, sPath)
                dpLog("After EXIF Open for: ", sPath, False)
                If lResult = 0 Then
                    Return -11
                End If
            Catch ex As System.Exception
                dpEx(ex, "Error Opening image: " & tmpImage.sFullPath & " for EXIF data.", False)
                Return -10
            End Try

            Try
                If ctlEXIF.IsEXIFFile() = False Then
                    'probably no EXIF in this file
                Else
                    ' FirstTag both tests the section and positions the control on its first tag,
                    ' which exifReadTags requires because it reads the current tag before
                    ' advancing. IFD0 is read before the maker note on purpose: the maker-note
                    ' parser is chosen from EXIF.Make.
                    If ctlEXIF.FirstTag(DPEXIFLib.tagSections.sexif) Then
                        bResult = exifReadTags(ctlEXIF, IFD_Type.IFD_EXIF, tmpImage.Meta, txtMisc)
                    End If ' there may be EXIF section.
                    ' The thumbnail offset and length are cleared after the EXIF section and
                    ' before IFD0, the maker note and the Nikon sections. Any values that remain
                    ' therefore come from the sections read after this point.
                    tmpImage.Meta.EXIF.JPEGLen = 0
                    tmpImage.Meta.EXIF.JPEGOff = 0

                    If ctlEXIF.FirstTag(DPEXIFLib.tagSections.siFD0) Then
                        bResult = exifReadTags(ctlEXIF, IFD_Type.IFD_IMAGE, tmpImage.Meta, txtMisc)
                    End If ' there may not be IFD0
                    If ctlEXIF.FirstTag(DPEXIFLib.tagSections.smknote) Then
                        dpLog("Before read Makernote", "", False)
                        bResult = exifReadTags(ctlEXIF, IFD_Type.IFD_MAKERNOTE, tmpImage.Meta, txtMisc)
                        dpLog("After read Makernote", "", False)
                    End If
                    If ctlEXIF.FirstTag(DPEXIFLib.tagSections.snikonccdlayout) Then
                        bResult = exifReadTags(ctlEXIF, IFD_Type.IFD_NIKON_CCD, tmpImage.Meta, txtMisc)
                    End If
                    If ctlEXIF.FirstTag(DPEXIFLib.tagSections.snikonthumbifd) Then
                        bResult = exifReadTags(ctlEXIF, IFD_Type.IFD_NIKON_THUMB, tmpImage.Meta, txtMisc)
                    End If
                    If ctlEXIF.FirstTag(DPEXIFLib.tagSections.snikonjpeg) Then
                        bResult = exifReadTags(ctlEXIF, IFD_Type.IFD_NIKON_JPEG, tmpImage.Meta, txtMisc)
                    End If
                    If ctlEXIF.FirstTag(DPEXIFLib.tagSections.sgps) Then
                        bResult = exifReadTags(ctlEXIF, IFD_Type.IFD_GPS, tmpImage.Meta, txtMisc)
                    End If
                End If

                ' The timestamps are taken from the file on disk at Meta.FullPath, not from tags.
                ' LastWriteTimeUtc and LastWriteTime are the same instant expressed in two zones.
                Dim f As New IO.FileInfo(tmpImage.Meta.FullPath)
                tmpImage.Meta.FileModifiedUTC = f.LastWriteTimeUtc
                tmpImage.Meta.FileModifiedLocal = f.LastWriteTime
                tmpImage.Meta.FileCreated = f.CreationTime
                Try
                    ' Lengths up to 2,000,000,000 are stored as they are, which keeps them below
                    ' the Int32 maximum of 2,147,483,647. A 3,000,000,000-byte file stores 0
                    ' unless DPDB.FileLengthLarge allows the full value.
                    If f.Length > 2000000000 Then
                        If DPDB.FileLengthLarge Then
                            tmpImage.Meta.FileLength = f.Length
                        Else
                            tmpImage.Meta.FileLength = 0
                        End If
                    Else
                        tmpImage.Meta.FileLength = f.Length
                    End If
                Catch ex As System.Exception
                    dpEx(ex, "Failed to convert length to int", False)
                End Try
                dpLog("After EXIF Load Set Meta Data for: ", sPath, False)
                ' XMP is parsed into Meta and saved before IPTC is read; a failed save is only
                ' logged, so loading goes on to IPTC.
                If tmpImage.LoadXMP(True) Then
                    Dim xmp As New clXMP(sPath)
                    xmp.ReadIntoMeta(tmpImage, tmpImage.Meta.XMP.RawData, True)
                    Try
                        tmpImage.MetaSave(True)
                    Catch ex As Exception
                        dpEx(ex, "Failed to save EXIF data!", False)
                    End Try
                End If
                'does this image has IPTC tags
                If ctlEXIF.IPTCFirstTag() Then
                    ' IPTCFirstTag has already placed the control on the first IPTC tag, which
                    ' IPTCReadTags depends on.
                    bResult = IPTCReadTags(ctlEXIF, IFD_Type.IFD_IPTC, tmpImage.Meta, txtMisc)
                    dpLog("After EXIF ReadTags IPTC for: ", sPath, False)
                    If Not tmpImage.Meta.IPTC.Urgency Is Nothing Then
                        ' Val turns the urgency text into a number; "5" sets priority 5, while
                        ' "0", "12" or non-numeric text (Val gives 0) leave the priority
                        ' unchanged.
                        If Val(tmpImage.Meta.IPTC.Urgency) > 0 AndAlso Val(tmpImage.Meta.IPTC.Urgency) <= 10 Then
                            tmpImage.Priority(False, False) = Val(tmpImage.Meta.IPTC.Urgency)
                        End If
                    End If
                End If
                dpLog("After EXIF ReadTags IPTC Save for: ", sPath, False)

                ' The control is closed here only when the caller did not ask to keep it; with
                ' bLeaveOpen the caller's pCtlEXIF stays usable.
                If Not bLeaveOpen Then
                    ctlEXIF.Close()
                End If

                Return 0
            Catch ex As Exception
                dpEx(ex, "Loading EXIF Info.", False)
                ctlEXIF.Close()
                ' In a VB Catch block, Err reflects the caught exception, so the caller receives
                ' that error's number.
                Return Err.Number
            End Try

        Catch exi As Exception
            dpEx(exi, "EXIF Load failure", True)
            Return Err.Number
        Finally
            ' if this class needs to release the object in order to clean up memory
            If bInTransaction AndAlso ctlEXIF IsNot Nothing Then
                ctlEXIF.Close()
                winCode.FreeCOM(ctlEXIF)
            End If
        End Try

    End Function

#End Region

#Region "Read Tags"

    Dim ZeroChar As Char = "0"
    ''' <summary>
    ''' The string is pre-filled with 256 '0' characters so that its real length matches the 256
    ''' declared by VBFixedString.
    ''' </summary>
    <VBFixedString(256)> Dim sBuf As String = New String(ZeroChar, 256)

    ''' <summary>
    ''' Walks one section tag by tag, starting from wherever FirstTag left the control, and lets the
    ''' section's parser write into eStruct. Any text the parsers return through sIPTC is appended
    ''' to txtMisc when one is given.
    ''' </summary>
    Private Function exifReadTags(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef eStruct As imageDB.ImageMetaData, ByRef txtMisc As TextBox) As Boolean
        Dim nTag As Integer
        Dim res(1) As Integer
        Dim itemcount As Integer
        Dim ltCode, ltType, ltSize As Integer
        Dim s As String
        Dim sIPTC As String = ""
        Dim bEOB As Boolean
        Dim bResult As Boolean

        Try
            bEOB = True
            ' The loop ends when NextTag returns False or after 1000 tags, which bounds the pass
            ' if the control keeps reporting more tags.
            While bEOB AndAlso itemcount < 1000

                itemcount = itemcount + 1
                ltCode = ctlEXIF.GetTagCode()
                ltType = ctlEXIF.GetTagType()
                ltSize = ctlEXIF.GetTagSize()
                ' A tag with a type code of 64000 or more, or a size of 10,000,000 or more, is not
                ' parsed. For example, a 12,000,000-byte tag is skipped, but NextTag below still
                ' moves past it.
                If ltType < 64000 And ltSize < 10000000 Then

                    Select Case ifd
                        Case IFD_Type.IFD_GPS
                            nTag = GPSParseTag(ctlEXIF, eStruct, ifd, ltCode, ltType, sIPTC)

                        Case IFD_Type.IFD_IPTC
                            nTag = IPTCParseTag(ctlEXIF, eStruct, ifd, ltCode, ltType, sIPTC)

                        Case IFD_Type.IFD_EXIF
                            s = ParseTag(ctlEXIF, eStruct, ifd, ltCode, ltType, sIPTC)

                        Case IFD_Type.IFD_IMAGE
                            s = ParseTag(ctlEXIF, eStruct, ifd, ltCode, ltType, sIPTC)

                        Case IFD_Type.IFD_NIKON_CCD
                            s = ParseTag(ctlEXIF, eStruct, ifd, ltCode, ltType, sIPTC)

                        Case IFD_Type.IFD_MAKERNOTE
                            ' The parser is chosen from the first five characters of the trimmed,
                            ' lower-cased make. "NIKON CORPORATION" gives "nikon" and "Canon"
                            ' gives "canon", while "OLYMPUS ..." gives "olymp" and its maker-note
                            ' tags are passed over.
                            Select Case LCase(Left(Trim(eStruct.EXIF.Make), 5))
                                Case "nikon"
                                    s = ParseTag(ctlEXIF, eStruct, ifd, ltCode, ltType, sIPTC)
                                Case "canon"
                                    s = ParseCanonTag(ctlEXIF, eStruct, ifd, ltCode, ltType, sIPTC)
                                Case Else
                            End Select

                        Case IFD_Type.IFD_NIKON_THUMB
                            ' The Nikon thumbnail IFD goes to CCDParseTag, while the CCD layout
                            ' section above goes to ParseTag.
                            nTag = CCDParseTag(ctlEXIF, eStruct, ifd, ltCode, ltType, sIPTC)

                        Case Else
                            ' IFD_NIKON_JPEG, which exifLoad passes in, has no case of its own and
                            ' arrives here.
                            s = ParseTag(ctlEXIF, eStruct, ifd, ltCode, ltType, sIPTC)

                    End Select

                    If txtMisc Is Nothing Then
                        'skip writing for now
                    Else
                        ' The collected text is appended and then cleared, so each parser's output
                        ' is shown once.
                        If Not sIPTC Is Nothing AndAlso sIPTC <> "" Then
                            txtMisc.Text = txtMisc.Text & sIPTC
                            sIPTC = ""
                        End If
                    End If 'txtmisc is nothing
                Else
                    ' note a tag with lrga size so on to next one.
                End If

                ' The cursor advances for every tag, including skipped ones, so one bad tag does
                ' not stall the loop.
                bEOB = ctlEXIF.NextTag(ifd)
            End While

        Catch e As System.Exception
            ' An exception ends this section's pass, but any values the parsers already wrote into
            ' eStruct remain.
            dpEx(e, "Failure to read tags for image: " & eStruct.FullPath, False)
        End Try

    End Function

    ''' <summary>
    ''' Unlike exifReadTags this loop has no item cap and stops only when IPTCNextTag returns False.
    ''' ltType is never set, so IPTCParseTag always receives 0. An exception is logged and ends the
    ''' pass, keeping tags already read.
    ''' </summary>
    Private Function IPTCReadTags(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef eStruct As imageDB.ImageMetaData, ByRef txtMisc As TextBox) As Boolean

        Dim nTag As Integer
        Dim res(1) As Integer
        Dim ltCode, ltType, ltSize As Integer
        Dim sMisc As String = ""
        Dim bEOB As Boolean
        Dim bResult As Boolean

        Try

            bEOB = True
            While (bEOB)
                ' This reads the tag the control is on, so the caller must call IPTCFirstTag
                ' first, as exifLoad does.
                ltCode = ctlEXIF.IPTCGetTagCode()
                ltSize = ctlEXIF.IPTCGetTagLength()
                ' Text the parser returns in sMisc is not copied to txtMisc here.
                nTag = IPTCParseTag(ctlEXIF, eStruct, ifd, ltCode, ltType, sMisc)
                If txtMisc Is Nothing Then
                    'skip for now
                Else
                End If
                bEOB = ctlEXIF.IPTCNextTag
            End While

        Catch e As Exception
            dpEx(e, "Failure to read IPTC tags for image: " & eStruct.FullPath, False)
        End Try

    End Function

#End Region

End Module
