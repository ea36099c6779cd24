Imports DigitalPro.exifCode
Imports DigitalPro.imageDB
Imports DigitalPro.dpUtil

Imports LogicNP.FolderView
Imports DPEXIFLib

Imports System.Management

Partial Public Module exifCode

#Region "EXIF Tags"

    ''' <summary>
    ''' Decodes one tag, selected by lCode, into eStruct. The same code can mean different things in
    ''' different IFDs, so several branches also test ifd or the camera. Output goes only through
    ''' eStruct and txtMisc, and the function always returns "". Any exception is caught below, so
    ''' one bad tag never stops the caller's loop.
    ''' </summary>
    Private Function ParseTag(ByRef ctlEXIF As DPEXIFCtrl, ByRef eStruct As ImageMetaData, ByRef ifd As IFD_Type, ByRef lCode As Integer, ByRef lType As Integer, ByRef txtMisc As String) As String
        '-- EXIF Sub &H8769
        'shoot date &H829A /. H9003

        Dim l As Integer
        Dim iWidth As Short
        Dim iHeight As Short
        Dim iResult As Integer
        Dim iByte As Int32
        Dim iEDiff As Short
        ' This is a shared 261-byte buffer (indexes 0 to 260) for the raw-byte tags 13, 15 and
        ' 139.
        Dim i(260) As Byte                'grab any byte array
        Dim strMakerNote As String = ""             'maker note larger that 4 bytes

        Try

            l = 100
            Dim WB_ As String = ""

            Select Case lCode

                Case EXIF_TAG_IMAGEWIDTH  'image width
                    If dpIsDNG(eStruct.FullPath) AndAlso ifd = IFD_Type.IFD_NIKON_JPEG Then
                        If ctlEXIF.GetTagType = DPEXIFLib.ExifTagTye.TAG_SHORT Then  'V856
                            l = exifShort(ctlEXIF, ifd, iWidth, -1)   'iWidth,iHeight
                            ' Only a positive SHORT width replaces Width here.
                            If l > 0 AndAlso iWidth > 0 Then eStruct.Width = iWidth
                        ElseIf ifd = IFD_Type.IFD_NIKON_JPEG Then   '*** V.856
                            l = exifLong(ctlEXIF, ifd, eStruct.Width)
                        End If
                    End If
                Case EXIF_TAG_IMAGELENGTH   'image height
                    If dpIsDNG(eStruct.FullPath) AndAlso ifd = IFD_Type.IFD_NIKON_JPEG Then
                        If ctlEXIF.GetTagType = DPEXIFLib.ExifTagTye.TAG_SHORT Then  'V856
                            l = exifShort(ctlEXIF, ifd, iHeight, -1)   'iWidth,iHeight
                            If l > 0 AndAlso iHeight > 0 Then eStruct.Height = iHeight
                        Else
                            l = exifLong(ctlEXIF, ifd, eStruct.Height)
                        End If
                    End If
                Case EXIF_TAG_EXPOSURE   '33434
                    l = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.ShutterSpeed)
                    ExifPrint("Shutter: " & Str(eStruct.EXIF.ShutterSpeed.Numerator) & " over " & Str(eStruct.EXIF.ShutterSpeed.Denominator), 0)
                Case EXIF_TAG_SHUTTER_SPEED    '37377
                    Dim eTemp37377 As New eRational
                    Try
                        l = exifRationalLoad(ctlEXIF, ifd, eTemp37377)
                        eStruct.EXIF.ShutterSpeed.Numerator = 1
                        ' The tag holds an APEX value, and the shutter becomes 1 over 2 to that
                        ' power. For example, 7/1 gives 2^7 = 128, which is stored as 1/128 s. A
                        ' zero or negative value is stored as whole seconds, so -3/1 gives 8/1 s. A
                        ' zero denominator or an out-of-range power makes CInt throw, and the
                        ' Catch then leaves 0/1.
                        Dim dApex As Double = eTemp37377.Numerator / eTemp37377.Denominator
                        If dApex > 0 Then
                            eStruct.EXIF.ShutterSpeed.Denominator = CInt(Math.Pow(2, dApex))
                        Else
                            eStruct.EXIF.ShutterSpeed.Numerator = CInt(Math.Pow(2, -dApex))
                            eStruct.EXIF.ShutterSpeed.Denominator = 1
                        End If
                    Catch ex As Exception
                        eStruct.EXIF.ShutterSpeed.Numerator = 0
                        eStruct.EXIF.ShutterSpeed.Denominator = 1
                    End Try

                Case EXIF_TAG_FLASH  '37385
                    'EXIF: camera flash
                    l = exifLong(ctlEXIF, ifd, eStruct.EXIF.FlashStandardMode)
                Case EXIF_TAG_FSTOP
                    'EXFI FSTOP  33437
                    l = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.FStop)
                    ExifPrint("fStop: " & Str(eStruct.EXIF.FStop.Numerator) & " over " & Str(eStruct.EXIF.FStop.Denominator), 0)

                Case EXIF_TAG_PROGRAM        '34850
                    'EXIF program used
                    l = exifShort(ctlEXIF, ifd, eStruct.EXIF.Program, -1)
                Case EXIF_TAG_TIME_ORIG     '36867
                    'EXIF date time original (true date)
                    l = exifString(ctlEXIF, ifd, eStruct.EXIF.DateTime)
                    ' The capture date comes from the EXIF date string, with the file-created date
                    ' and any sub-second already read also passed in. If the sub-second tag came
                    ' earlier, dpMakeDate receives it here.
                    eStruct.CaptureDate = dpMakeDate(eStruct.EXIF.DateTime, eStruct.FileCreated, eStruct.EXIF.SubSecond)
                    ExifPrint("Found Date: " & eStruct.EXIF.DateTime, 0)
                Case &HB1S  '177 High ISO noise reduction
                    Dim highISON As Short = 0
                    l = exifShort(ctlEXIF, ifd, highISON, -1)   'NA
                    ' Codes 3 and 5, and any code not listed, give "n/a".
                    Select Case highISON
                        Case 0
                            eStruct.EXIF.HighISONR = "Off"
                        Case 1
                            eStruct.EXIF.HighISONR = "Minimal"
                        Case 2
                            eStruct.EXIF.HighISONR = "Low"
                        Case 4
                            eStruct.EXIF.HighISONR = "Normal"
                        Case 6
                            eStruct.EXIF.HighISONR = "High"
                        Case Else
                            eStruct.EXIF.HighISONR = "n/a"

                    End Select
                Case EXIF_TAG_EXP_COMP        '37380
                    l = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.EComp)
                    ExifPrint("Ecomp: " & Str(eStruct.EXIF.EComp.Numerator) & " over " & Str(eStruct.EXIF.EComp.Denominator), 0)
                Case EXIF_TAG_MAX_AP
                    'max aperture
                    l = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.MaxAperture)
                Case EXIF_TAG_METER_MODE
                    'metering mode
                    l = exifShort(ctlEXIF, ifd, eStruct.EXIF.MeteringMode, -1)
                    ExifPrint("Metering Mode: " & Str(eStruct.EXIF.MeteringMode), 0)
                Case EXIF_TAG_FOCAL                '37386
                    'focal length
                    l = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.FocalLength)
                    ExifPrint("Focal length: " & Str(eStruct.EXIF.FocalLength.Numerator) & " over " & Str(eStruct.EXIF.FocalLength.Denominator), 0)
                Case EXIF_TAG_ORIG_SUBSEC    '37521
                    l = exifString(ctlEXIF, ifd, eStruct.EXIF.SubSecond)
                    ' Val is zero for an empty or non-numeric string, and that case stores "00".
                    If Val(eStruct.EXIF.SubSecond) Then
                        eStruct.EXIF.SubSecond = Trim(eStruct.EXIF.SubSecond)
                        ' The sub-second is added only when a capture date exists and its
                        ' milliseconds are still zero. That way it is applied once, whichever of
                        ' the date and sub-second tags arrives first. The value is read as
                        ' hundredths: "45" adds 450 ms.
                        If (eStruct.CaptureDate <> #12:00:00 AM#) AndAlso (eStruct.CaptureDate.Millisecond = 0) Then
                            eStruct.CaptureDate = eStruct.CaptureDate.Add(New TimeSpan(0, 0, 0, 0, 10 * Val(eStruct.EXIF.SubSecond)))
                        End If
                    Else
                        eStruct.EXIF.SubSecond = "00"
                    End If

                Case &H1FS   '31 [EXIF: unknown]  26624 Canon
                    Dim txtTag31EXIF As String = ""
                    l = exifString(ctlEXIF, ifd, txtTag31EXIF)
                    If l > 4 Then
                        ' Asc of Substring(5) reads only the character at index 5.
                        Select Case Asc(txtTag31EXIF.Substring(5))
                            Case 1
                                eStruct.EXIF.VRInfo = "On"
                            Case 2
                                eStruct.EXIF.VRInfo = "Off"
                            Case Else
                                eStruct.EXIF.VRInfo = "n/a"
                        End Select
                    End If

                Case EXIF_TAG_EXIF_COLOR_SPACE  '40961
                    l = exifShort(ctlEXIF, ifd, eStruct.EXIF.iColorSpace, -1)
                    ExifPrint("Color space is: " & Str(eStruct.EXIF.iColorSpace), 0)

                ' Unlike tag 256, this applies to every IFD, and a zero SHORT still overwrites
                ' Width.
                Case EXIF_TAG_PIXELX      '40962  = Canon & Nikon also
                    'pixel x dimension
                    If ctlEXIF.GetTagType = DPEXIFLib.ExifTagTye.TAG_SHORT Then  'Nikon 856
                        l = exifShort(ctlEXIF, ifd, iWidth, -1)   'iWidth,iHeight
                        eStruct.Width = iWidth
                    Else
                        l = exifLong(ctlEXIF, ifd, eStruct.Width)
                    End If

                Case EXIF_TAG_PIXELY   '40963 = Canon & Nikon also
                    'pixel y dimension
                    If ctlEXIF.GetTagType = DPEXIFLib.ExifTagTye.TAG_SHORT Then  'Nikon 856
                        l = exifShort(ctlEXIF, ifd, iHeight, -1)   'iWidth,iHeight
                        eStruct.Height = iHeight
                    Else
                        l = exifLong(ctlEXIF, ifd, eStruct.Height)
                    End If

                Case &H1S    '1  [EXIF: unknown]

                Case &H2S    '2  Nikon ISO

                    Dim iNikonISO As Integer
                    l = exifLong(ctlEXIF, ifd, iNikonISO)
                    ' Readings of 32000 or more are treated as two 16-bit halves, and which half
                    ' holds the ISO depends on byte order. For example, little-endian 13107200 \
                    ' 65536 = 200, and big-endian 65736 And &H7FFF = 200.
                    If iNikonISO < 32000 Then
                        eStruct.EXIF.NikonISO = iNikonISO
                    Else
                        If ctlEXIF.GetTagByteOrder <> 0 Then ' big endian most likely
                            eStruct.EXIF.NikonISO = CShort(iNikonISO And &H7FFF)
                        Else ' little endian most likely
                            eStruct.EXIF.NikonISO = CShort(iNikonISO \ 65536)
                        End If
                    End If

                Case &HA0S, &H1DS  '160, 29 [MN] serial number

                    Dim txtTag28Serial As String = ""
                    l = exifString(ctlEXIF, IFD_Type.IFD_MAKERNOTE, txtTag28Serial) 'Nikon D3 HERE IS SERIAL NUMBER????
                    ' The serial is read from the maker-note IFD whatever ifd was passed, and it
                    ' is capped at 32 characters after trimming.
                    eStruct.EXIF.SerialNumberString = Left(Trim(txtTag28Serial), 32)


                Case EXIF_TAG_NIKON_HI_SPEED_CROP ' hi speed crop
                    Dim iCrop As Short
                    l = exifShort(ctlEXIF, ifd, iCrop, -1)   'iWidth,iHeight
                    eStruct.EXIF.HiSpeedCrop = iCrop '       Camera setting if any

                Case &HA8S  '168 [MN: integer] on Nikon D70

                Case EXIF_TAG_USER_COMMENT '37510
                    Dim txtUserSerial As String = ""
                    l = exifString(ctlEXIF, ifd, txtUserSerial)
                    ' The first 8 characters are skipped, as the EXIF character-code header.
                    ' Copying stops at the first character with code 0 or 255.
                    If l > 8 Then   '-- some bug in code with nikon that red 0 lenght
                        For z As Integer = 8 To l - 1
                            If Asc(txtUserSerial.Chars(z)) > 0 And Asc(txtUserSerial.Chars(z)) < 255 Then
                                strMakerNote = strMakerNote & txtUserSerial.Chars(z)
                            Else
                                Exit For
                            End If
                        Next
                        eStruct.EXIF.OwnerName = strMakerNote  '-- on cannon note ISO
                    End If

                Case &H91S  '145   [MN: unknown] = Nikon Lens info most likely ????

                    Dim txtTag145Nikon As String = ""
                    l = exifString(ctlEXIF, ifd, txtTag145Nikon)
                    If l > 45 Then
                        If Asc(txtTag145Nikon.Chars(44)) > 0 AndAlso Asc(txtTag145Nikon.Chars(44)) < 255 Then
                            ' The distance is 10^(byte/40), so a byte of 80 gives 10^2 = 100. The
                            ' byte at index 121 is used only when the byte at index 44 is 0 or
                            ' 255.
                            eStruct.EXIF.NikonDistance = CInt((Math.Pow(10, Asc(txtTag145Nikon.Chars(44)) / 40)))
                        ElseIf txtTag145Nikon.Length > 121 AndAlso Asc(txtTag145Nikon.Chars(121)) > 0 AndAlso Asc(txtTag145Nikon.Chars(121)) < 255 Then
                            eStruct.EXIF.NikonDistance = CInt((Math.Pow(10, Asc(txtTag145Nikon.Chars(121)) / 40)))
                        End If
                    End If

                Case EXIF_TAG_ISO '34855
                    Dim iISO As Short
                    l = exifShort(ctlEXIF, ifd, iISO, -1)
                    eStruct.EXIF.ISO = iISO

                Case EXIF_TAG_ORIENTATION   'orientation
                    Dim iExifOrient As Short
                    l = exifShort(ctlEXIF, ifd, iExifOrient, -1)
                    eStruct.EXIF.Orientation = iExifOrient '       Camera setting if any
                    ' The raw code is always kept in Orientation. Only 8, 6 and 3 produce a
                    ' non-zero Rotation, and 2, 5, 7 and unknown codes fall back to 0.
                    Select Case iExifOrient
                        Case &H8S
                            eStruct.Rotation = 90
                        Case &H6S
                            eStruct.Rotation = 270
                        Case &H3S
                            eStruct.Rotation = 180
                        Case &H0S, &H1S, &H2S
                            eStruct.Rotation = 0
                        Case Else
                            eStruct.Rotation = 0
                    End Select

                Case &HE01S   '3585 [MN: ] = ORIENTATION FOR CANON!!!
                    Dim rotInfo As String = "" 'hereis the rotation
                    l = exifString(ctlEXIF, ifd, rotInfo)
                    If dpIsTEST() AndAlso l > 0 Then
                        ' Only the character at index 18 matters, and 99 is subtracted from it.
                        ' Results 1 to 13 give 90, 14 gives 270, and 0 or anything else leaves
                        ' RawRotation unchanged.
                        Select Case Asc(rotInfo.Chars(18)) - 99
                            Case 0
                            Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13
                                eStruct.RawRotation = 90
                            Case 14
                                eStruct.RawRotation = 270
                            Case Else
                        End Select
                    End If

                Case EXIF_TAG_COPYRIGHT
                    l = exifString(ctlEXIF, ifd, eStruct.EXIF.Copyright)
                Case EXIF_TAG_ARTIST 'artist
                    l = exifString(ctlEXIF, ifd, eStruct.EXIF.Artist)
                Case EXIF_TAG_DESCRIPTION 'image description
                    l = exifString(ctlEXIF, ifd, eStruct.EXIF.Description)
                Case EXIF_TAG_NIKON_COLOR 'color mode
                    l = exifString(ctlEXIF, ifd, eStruct.EXIF.Color)
                    ExifPrint("Image Color: " & eStruct.EXIF.Color, 0)
                Case &H1ES 'color space
                    l = exifString(ctlEXIF, ifd, eStruct.EXIF.ColorSpace)
                    ExifPrint("Image Color space: " & eStruct.EXIF.ColorSpace, 0)
                Case &H90S 'light source
                    l = exifString(ctlEXIF, ifd, eStruct.EXIF.LightSource)
                    ExifPrint("Image Lightsource: " & eStruct.EXIF.LightSource, 0)
                Case EXIF_TAG_NIKON_QUALITY 'quality
                    l = exifString(ctlEXIF, ifd, eStruct.EXIF.Quality)
                    ExifPrint("Image Quality: " & eStruct.EXIF.Quality, 0)
                Case &H22S 'dlight mode
                    l = exifShort(ctlEXIF, ifd, eStruct.EXIF.DLight, -1)
                    ExifPrint("Image DLight: " & eStruct.EXIF.DLight, 0)
                Case &H81S 'tone comp
                    l = exifString(ctlEXIF, ifd, eStruct.EXIF.Tone)
                    ExifPrint("Image Tone: " & eStruct.EXIF.Tone, 0)
                Case EXIF_TAG_NIKON_WB 'white balance
                    l = exifString(ctlEXIF, ifd, WB_)
                    eStruct.EXIF.WB = WB_
                    ExifPrint("Image WB: " & eStruct.EXIF.WB, 0)
                Case EXIF_TAG_NIKON_WB_ADJUST 'white balance adjustment
                    l = exifShort(ctlEXIF, ifd, eStruct.EXIF.WBAdj, -1)
                    ExifPrint("Image WB Adjustment: " & Str(eStruct.EXIF.WBAdj), 0)
                Case EXIF_TAG_NIKON_SHARPEN 'image sharpening
                    l = exifString(ctlEXIF, ifd, eStruct.EXIF.Sharpen)
                    ExifPrint("Image Sharpening: " & eStruct.EXIF.Sharpen, 0)
                Case EXIF_TAG_NIKON_FOCUS_MODE 'focus mode
                    l = exifString(ctlEXIF, ifd, eStruct.EXIF.FocusMode)
                    ExifPrint("Image focus mode: " & eStruct.EXIF.FocusMode, 0)
                Case EXIF_TAG_NIKON_FLASH_MODE 'flash mode
                    l = exifString(ctlEXIF, ifd, eStruct.EXIF.FlashMode)
                    ExifPrint("Image flash mode: " & eStruct.EXIF.FlashMode, 0)
                Case EXIF_TAG_NIKON_FLASH_SETTING 'flash setting
                    l = exifString(ctlEXIF, ifd, eStruct.EXIF.FlashSetting)
                    ExifPrint("Image flash setting: " & eStruct.EXIF.FlashSetting, 0)

                Case &H88S '136 -- Canon AF Sensor Positions
                    l = exifAFSensor(ctlEXIF, ifd, eStruct.EXIF.AFPos, eStruct, "AFInfo")

                Case &HB7S   '183 [MN: int16u] = AF info for Canon 1D III
                    l = exifAFSensor(ctlEXIF, ifd, eStruct.EXIF.AFPos, eStruct, "AFInfo2")


                Case EXIF_TAG_MAKE ' camera make
                    l = exifString(ctlEXIF, ifd, eStruct.EXIF.Make)
                    ExifPrint("Camera Make: " & eStruct.EXIF.Make, 0)
                Case EXIF_TAG_MODEL  ' camera model
                    l = exifString(ctlEXIF, ifd, eStruct.EXIF.Model)
                    ExifPrint("Camera Model: " & eStruct.EXIF.Model, 0)

                Case EXIF_TAG_XRES   'x resolution
                Case EXIF_TAG_YRES   'y resolution
                Case EXIF_TAG_RESUNIT   'resolution unit
                Case EXIF_TAG_SOFTWARE   'software
                    l = exifString(ctlEXIF, ifd, eStruct.EXIF.CameraVersion)
                Case EXIF_TAG_FILEDATE   'modification time
                    ' Tag 306 is not stored. Its text goes only to txtMisc, ending with LF then
                    ' CR.
                    txtMisc = "Tag: " & Str(lCode) & " " & exifOther(ctlEXIF, ifd, lType) & vbLf & vbCr

                Case &H84S '  132  "The minimum and maximum focal lengths during zoom movement are recorded in mm units. If the original value can not be displayed as long as it is the shutter speed, these values are recorded as a tag value of 0 by the above formula."
                    ' The tag packs four values, read from positions 0, 2, 4 and 6 of the same
                    ' entry.
                    l = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.FocalMin, 0)
                    l = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.FocalMax, 2)
                    l = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.ApMaxWide, 4)
                    l = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.ApMaxLong, 6)

                Case &H83S '  131   "EXIF: lens type"
                    l = exifShort(ctlEXIF, ifd, eStruct.EXIF.LensType, 0)

                ' These codes are recognised and deliberately left undecoded, like the other empty
                ' cases.
                Case EXIF_TAG_VERSION, EXIF_TAG_DATE_DIGITIZED, 37121, 37122, EXIF_TAG_MAKER_NOTE, EXIF_TAG_DATE_ORIG_SUBSEC, EXIF_TAG_DATE_DIGI_SUBSEC, 40960, 40965, EXIF_TAG_FILE_SOURCE, 41730, 41730

                Case &HCS  '12
                    '--- LUM ADJ ---
                    l = exifBiasArray(ctlEXIF, ifd, eStruct)

                Case &H97S  '151
                    l = exifHiddenInfo(ctlEXIF, ifd, eStruct)  'EXIF hidden info Canon 1D III

                Case &H8ES   ' &H8ES=  142
                    '--- EV RANGE ---

                    '[EXIF TAG] = 513 nikon   THumb offset nikon 42720 nikon
                Case 513 '&H201S
                    '-- for tag thumb &H201S = 513 ( THUMB_JPEGIFOFFSET )jpeg offset [MAKER LOCATION]

                    '-- for Cannon, thumbails are in CReb file
                    '-- for an attempt at Nikon thumbs strip off all RAW and reseach NEF

                    '-- Turbo seems to be for JPEG only, thumbs are in NEF and CR2
                    '-- We can attempt to turbo CR#, 

                    If ifd = IFD_Type.IFD_NIKON_THUMB Then   '-- OK for APS (23384) on M5

                        l = exifLong(ctlEXIF, ifd, iByte)
                        ' The value read is added to MakerNoteOffset before it is stored as the
                        ' thumbnail offset.
                        eStruct.EXIF.TurboOff = iByte + ctlEXIF.MakerNoteOffset

                    ElseIf ifd = IFD_Type.IFD_NIKON_JPEG Then
                        ' 42720  ' is does turn off thumb length change, but not start of thumb
                        l = exifLong(ctlEXIF, ifd, iResult)
                        ' For this camera and firmware only, MakerNoteOffset is added to the JPEG
                        ' offset. For all others, repeated tags keep the largest offset seen.
                        If eStruct.IsCamera("NIKON CORPORATION", "NIKON D70", "Ver.1.00") Then 'THIS OFFSET IS WRONG
                            eStruct.EXIF.JPEGOff = iResult + ctlEXIF.MakerNoteOffset
                        Else
                            If iResult > eStruct.EXIF.JPEGOff Then
                                eStruct.EXIF.JPEGOff = iResult
                            End If
                        End If


                    End If

                    '-- 42341S = 273 = NIKON OFFSET IN THE NEF file

                    '-- 42340S = 279 NIKON only - length (CANON NO THUMBS DO NOT USE)

                    '-- 514 =  42721S = 514 Okay in 2005 Nikon turn off length  (within JPEG length can appear)
                    '-- Length is for all tags in maker note srsyd as JPEG LENGHT

                Case 273  'AttHandler.DPEXIF_TAG_TURBO

                    ' Strip offset and length are stored only for CR2 files, and only from the
                    ' main image IFD. The read count is not kept in l.
                    If ifd = IFD_Type.IFD_IMAGE AndAlso eStruct.IsCR2 Then   'enduser suggests EXIF: strip offsets
                        exifLong(ctlEXIF, ifd, eStruct.EXIF.TurboOff)
                    End If


                    'suggests EXIF: raw file location start;  2347
                Case 279  ' AttHandler.DPEXIF_TAG_TURBOLEN

                    If ifd = IFD_Type.IFD_IMAGE AndAlso eStruct.IsCR2 Then
                        exifLong(ctlEXIF, ifd, eStruct.EXIF.TurboLen)
                    End If

                Case 514 'we use 514 for JPEG Offset lenght! '&H202S  '514

                    If ifd = IFD_Type.IFD_NIKON_THUMB Then

                        ' In the thumbnail IFD, the last tag 514 read sets TurboLen.
                        l = exifLong(ctlEXIF, ifd, eStruct.EXIF.TurboLen)

                    ElseIf ifd = IFD_Type.IFD_NIKON_JPEG Then
                        l = exifLong(ctlEXIF, ifd, iResult)

                        ' Like JPEGOff, the JPEG length only grows, so the largest of repeated
                        ' tags is kept.
                        If iResult > eStruct.EXIF.JPEGLen Then eStruct.EXIF.JPEGLen = iResult

                    End If

                Case 13  '13 
                    'device unique MN tag
                    'EXIF tag: 36873 SerialNumber ' 13 Is SERIAL UID
                    'AND USER NIKON SERIAL
                    'UID Device Unique Identity Device
                    'Unique Identification information in the device. 

                    If dpIsTEST() Then 'not needed for Nikon 2005 = &HBAS
                        l = exifBytes(ctlEXIF, ifd, i)
                        If l > 0 Then
                            txtMisc = "Tag13, Bytes: "
                            ' The bytes are listed as decimals: bytes 1 and 2 give "Tag13, Bytes:
                            ' ::1::2".
                            For y As Integer = 0 To l - 1
                                txtMisc = txtMisc & "::" & Format(i(y), "")
                            Next y
                        End If
                    End If

                Case 14   '&HEs    '14

                    'tag exposuremdifference   exists in 2005+  pentax?
                    l = exifEDiffShort(ctlEXIF, ifd, iEDiff)
                    If l Then
                        ' The value is stored as twelfths: 6 becomes 6/12.
                        eStruct.EXIF.ExposureDiff.Numerator = iEDiff
                        eStruct.EXIF.ExposureDiff.Denominator = 12
                    End If

                Case 18  '18 &H12S   '18

                    '18 FLASH COMPENSATION
                    l = exifEDiffShort(ctlEXIF, ifd, iEDiff)
                    If l Then
                        eStruct.EXIF.lFComp.Numerator = iEDiff
                        eStruct.EXIF.lFComp.Denominator = 12
                    End If

                Case 23  '23  firmware on Nikon D80 and D3 shows up  'Canon Developers Inst "EXIF: Developer"

                    Dim strDevInst As String = ""
                    l = exifString(ctlEXIF, ifd, strDevInst)
                    If l Then
                        If strDevInst.Length > 2 AndAlso Asc(strDevInst.Chars(2)) > 0 Then
                            ' Flash compensation becomes a signed first character over the third
                            ' character, and the denominator defaults to 6 when the third
                            ' character is missing or zero. Tag 18 writes the same lFComp with
                            ' denominator 12, so whichever of tags 18 and 23 is parsed last wins.
                            eStruct.EXIF.lFComp.Denominator = Asc(strDevInst.Chars(2))
                        Else
                            eStruct.EXIF.lFComp.Denominator = 6
                        End If
                        ' The numerator is set only when at least three characters arrived.
                        ' Otherwise the earlier numerator stays with the new denominator.
                        If strDevInst.Length > 2 Then eStruct.EXIF.lFComp.Numerator = Utility.SignedChar(strDevInst.Chars(0))
                    End If

                Case 15  '15   Canon VR Info

                    '-- 15 &HFS
                    If dpIsTEST() Then 'not needed for Nikon 2005 = &HBAS
                        l = exifBytes(ctlEXIF, ifd, i)
                        If l > 0 Then
                            txtMisc = "Tag15, Bytes: "
                            For y As Integer = 0 To l - 1
                                txtMisc = txtMisc & "::" & Format(i(y), "")
                            Next y
                        End If
                    End If

                Case &H8BS '  139    [EXIF: unknown] = Canon Picture Style
                    If dpIsTEST() Then
                        l = exifBytes(ctlEXIF, ifd, i)
                        If l > 0 Then
                            txtMisc = "Tag139, Bytes: "
                            For y As Integer = 0 To l - 1
                                txtMisc = txtMisc & "::" & Format(i(y), "")
                            Next y
                        End If
                    End If

                Case 146 ' = tag 146 hue

                    l = exifLong(ctlEXIF, ifd, iResult)
                    If l Then
                        ' Values above 33000 are taken to sit in the upper 16 bits, so 327680 \
                        ' 65536 = 5. Only results from 0 to 99 are stored. Anything else leaves
                        ' Hue as it was.
                        If iResult > 33000 Then iResult = iResult \ 65536
                        If iResult >= 0 And iResult < 100 Then eStruct.EXIF.Hue = CShort(iResult)
                    End If

                    'NR Low=  155 S Norm=  156 S High= 157 S
                Case &H95S  '  149 NOISE REDUCTION

                    l = exifString(ctlEXIF, ifd, eStruct.EXIF.NR)

                Case Else

            End Select

        Catch ex As Exception
            ' The IFD and tag code are logged, and the exception is not rethrown. Fields written
            ' before the failure stay in eStruct.
            dpEx(ex, "Error parsing image data in IFD: " & Str(ifd) & " for code: " & Str(lCode), False) '- crawling files
        End Try

        Return ""

    End Function

#End Region

End Module
