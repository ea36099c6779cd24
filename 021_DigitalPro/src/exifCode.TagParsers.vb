' Copies individual metadata tags, read one at a time through a DPEXIFCtrl control, into an
' imageDB.ImageMetaData structure. ParseCanonTag, GPSParseTag and IPTCParseTag each switch on the
' tag code and hand the work to small readers that pull the current tag's data from the control:
' exifShortArray, exifString, exifRationalLoad, exifGPSNumber, exifGPSTime and IPTCString. None of
' the readers pass a tag identifier to the control, so the caller must position the control on a
' tag before calling a parser. The GPS coordinate values are converted using reference letters
' stored by earlier GPS tags on the same structure. exifAFSensor decodes the raw bytes of a Nikon
' autofocus tag into one readable line.
Option Strict Off
Option Explicit On
Imports DPEXIFLib
Partial Public Module exifCode

    ' Parse Canon Tags
    Private Function ParseCanonTag(ByRef ctlEXIF As DPEXIFCtrl, ByRef eStruct As imageDB.ImageMetaData, ByRef ifd As IFD_Type, ByRef lCode As Integer, ByRef lType As Integer, ByRef txtMisc As String) As String
        ' Four zeroed elements are the starting point; the sections below check shortArray.Length,
        ' so elements past index 3 are read only if exifShortArray has grown the array.
        Dim shortArray(3) As Short
        shortArray(0) = 0
        shortArray(1) = 0
        shortArray(2) = 0
        shortArray(3) = 0

        Dim shortArrayLength As Integer
        Dim lLong As Integer
        Dim sTemp As String
        sTemp = ""

        Dim lRead As Integer = 100
        Dim u1, u2, u3, u4 As Short

        Try
            Select Case lCode
                Case 1
                    ' Camera settings tag: one array of shorts carries quality, flash mode, focus
                    ' mode and zoom range at fixed positions.
                    shortArrayLength = exifShortArray(ctlEXIF, ifd, shortArray)

                    ' Quality
                    If shortArray.Length >= 4 Then
                        ' Element 3 holds quality, for example 3 gives "Fine". Values 0 and 1, and
                        ' any value not listed, leave Quality as it was.
                        Select Case shortArray(3)
                            Case 0, 1 ' Invalid/Unknown
                            Case 2
                                eStruct.EXIF.Quality = "Normal"
                            Case 3
                                eStruct.EXIF.Quality = "Fine"
                            Case 4
                                eStruct.EXIF.Quality = "RAW"
                            Case 5
                                eStruct.EXIF.Quality = "Superfine"
                        End Select
                    End If

                    ' Flash
                    If shortArray.Length >= 5 Then
                        ' Element 4 holds flash mode, for example 16 gives "External". Unlisted
                        ' values leave FlashMode unchanged.
                        Select Case shortArray(4)
                            Case 0
                                eStruct.EXIF.FlashMode = "(none)"
                            Case 1
                                eStruct.EXIF.FlashMode = "Auto"
                            Case 2
                                eStruct.EXIF.FlashMode = "On"
                            Case 3
                                eStruct.EXIF.FlashMode = "Red-eye"
                            Case 4
                                eStruct.EXIF.FlashMode = "Slow sync"
                            Case 5
                                eStruct.EXIF.FlashMode = "Auto + Red-eye"
                            Case 6
                                eStruct.EXIF.FlashMode = "On + Red-eye"
                            Case 16
                                eStruct.EXIF.FlashMode = "External"
                        End Select
                    End If

                    ' Focus Mode
                    If shortArray.Length >= 8 Then

                        ' Element 7 holds focus mode, for example 2 gives "AI Focus". Unlisted
                        ' values leave FocusMode unchanged.
                        Select Case shortArray(7)
                            Case 0
                                eStruct.EXIF.FocusMode = "One Shot"
                            Case 1
                                eStruct.EXIF.FocusMode = "AI Servo"
                            Case 2
                                eStruct.EXIF.FocusMode = "AI Focus"
                            Case 3
                                eStruct.EXIF.FocusMode = "Manual"
                            Case 4
                                eStruct.EXIF.FocusMode = "Single AF"
                            Case 5
                                eStruct.EXIF.FocusMode = "Continuous Focus"
                            Case 6
                                eStruct.EXIF.FocusMode = "Manual Focus"
                        End Select
                    End If

                    ' Focal Max & Min for zoom
                    If shortArrayLength > 23 Then
                        ' The zoom range is stored as whole millimetre values with a denominator
                        ' of 1. This step is gated on the count returned by exifShortArray, not on
                        ' the array length.
                        eStruct.EXIF.FocalMax.Numerator = shortArray(23)
                        eStruct.EXIF.FocalMax.Denominator = 1
                        eStruct.EXIF.FocalMin.Numerator = shortArray(24)
                        eStruct.EXIF.FocalMin.Denominator = 1
                    End If

                Case 4
                    lRead = exifShortArray(ctlEXIF, ifd, shortArray)
                    ' In the shot-information tag, element 7 is the white balance. Unlike the
                    ' sections above, unknown values are still recorded, through Case Else.
                    If shortArray.Length >= 8 Then
                        Select Case shortArray(7)
                            Case 0
                                eStruct.EXIF.WB = "Auto"
                            Case 1
                                eStruct.EXIF.WB = "Daylight"
                            Case 2
                                eStruct.EXIF.WB = "Cloudy"
                            Case 3
                                eStruct.EXIF.WB = "Tungsten"
                            Case 4
                                eStruct.EXIF.WB = "Flourescent"
                            Case 5
                                eStruct.EXIF.WB = "Flash"
                            Case 6
                                eStruct.EXIF.WB = "Manual"
                            Case 7
                                eStruct.EXIF.WB = "Custom"
                            Case 8
                                eStruct.EXIF.WB = "Shade"
                            Case 9
                                eStruct.EXIF.WB = "Personal"
                            Case Else
                                ' For example, an unknown value of 12 is stored as "Setting: 12".
                                eStruct.EXIF.WB = "Setting: " & Format(shortArray(7), "")
                        End Select
                    End If

                Case 6 ' Image Type
                    lRead = exifString(ctlEXIF, ifd, sTemp)

                Case 7 ' Firmware
                    lRead = exifString(ctlEXIF, ifd, sTemp)
                    eStruct.EXIF.CameraVersion = sTemp

                Case 9
                    lRead = exifString(ctlEXIF, ifd, sTemp)
                    ' Trim removes only the leading and trailing spaces around the owner name.
                    eStruct.EXIF.OwnerName = Trim(sTemp)

                Case 12
                    exifLong(ctlEXIF, ifd, lLong)
                    ' The serial number comes from a single long value read from the tag, not from
                    ' a string.
                    eStruct.EXIF.SerialNumber = lLong

                Case 144
                    lRead = exifShortArray(ctlEXIF, ifd, shortArray)
                    ' The array read for this tag is stored as a whole in aCanonCF. Arrays are
                    ' reference types, so the structure holds this call's own local array.
                    eStruct.EXIF.aCanonCF = shortArray

                Case Else

            End Select

        Catch ex As Exception
            ' Any exception here is reported through dpEx, and the function still returns an empty
            ' string. Fields already set before the failure keep their values.
            dpEx(ex, "Parsing Canon EXIF tag", True)
        End Try

        Return ""

    End Function
    Private Function GPSParseTag(ByRef ctlEXIF As DPEXIFCtrl, ByRef eStruct As imageDB.ImageMetaData, ByRef ifd As IFD_Type, ByRef lCode As Integer, ByRef lType As Integer, ByRef txtMisc As String) As Integer

        Dim lLong As Integer
        Dim lRead As Integer = 100

        ' The reader calls return a size or length in lRead. Codes that are not listed, and code
        ' 0, return the starting value of 100.
        Select Case lCode
            Case 0 'GPS Version

            Case 1 'Latitude
                lRead = exifGPSASCII(ctlEXIF, ifd, eStruct.GPS.sGPSLatRef)

            Case 2 'Latitude Value
                lRead = exifGPSNumber(ctlEXIF, ifd, eStruct.GPS.lGPSLattitude)

                ' The decimal conversion uses whatever sGPSLatRef holds at this moment. The
                ' reference tag (code 1) must therefore already have been parsed into the same
                ' eStruct for the sign to be right.
                eStruct.GPS.GPSLatitude = clGPS.ToDecimal(eStruct.GPS.lGPSLattitude, eStruct.GPS.sGPSLatRef)

            Case 3 ' Longitude
                lRead = exifGPSASCII(ctlEXIF, ifd, eStruct.GPS.sGPSLongRef)

            Case 4 ' Longitude
                lRead = exifGPSNumber(ctlEXIF, ifd, eStruct.GPS.lGPSLongitude)
                ' The same rule applies here: sGPSLongRef from code 3 must already be set before
                ' this conversion runs.
                eStruct.GPS.GPSLongitude = clGPS.ToDecimal(eStruct.GPS.lGPSLongitude, eStruct.GPS.sGPSLongRef)

            Case 5 ' Altitude Reference
                lRead = exifString(ctlEXIF, ifd, eStruct.GPS.sGPSAltRef)

            Case 6 ' Altitude
                lRead = exifRationalLoad(ctlEXIF, ifd, eStruct.GPS.lGPSAltitude)

                ' The altitude is the rational's quotient, for example 1234/10 gives 123.4. The
                ' reference stored by code 5 is not applied to this value.
                eStruct.GPS.GPSAltitude = eStruct.GPS.lGPSAltitude.Numerator / eStruct.GPS.lGPSAltitude.Denominator

            Case 7  ' Time
                ' Time is kept as three raw rationals; no decimal or clock value is derived from
                ' it here.
                lRead = exifGPSTime(ctlEXIF, ifd, eStruct.GPS.lGPSTime)

            Case 8  ' Statellites
                lRead = exifString(ctlEXIF, ifd, eStruct.GPS.sGPSSatellites)

            Case 18 ' Map Datum
                lRead = exifString(ctlEXIF, ifd, eStruct.GPS.sGPSMapDatum)

            Case 16  ' Image Direction Reference
                lRead = exifString(ctlEXIF, ifd, eStruct.GPS.sGPSImageDirectionRef)

            Case 17 'Image Direction
                ' Only the raw rational is stored for the image direction; no decimal value is
                ' computed for it.
                lRead = exifRationalLoad(ctlEXIF, ifd, eStruct.GPS.lGPSImageDirection)

        End Select

        Return lRead

    End Function
    ' 50841 - Photoshop Image Resource Block
    Private Function IPTCParseTag(ByRef ctlEXIF As DPEXIFCtrl, ByRef eStruct As imageDB.ImageMetaData, ByRef ifd As IFD_Type, ByRef lCode As Integer, ByRef lType As Integer, _
                ByRef txtMisc As String) As Integer
        Dim lLong As Integer
        Dim sRead As String = ""
        Dim lRead As Integer = 100
        Try

            Dim dummy As String = ""
            ' Each recognised code reads the tag data twice: first into its own field, then into
            ' sRead. The second read is what txtMisc reports and what the returned length
            ' measures.
            Select Case lCode
                Case 5
                    lRead = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Object_Name)
                    lRead = IPTCString(ctlEXIF, ifd, sRead)
                Case 10
                    lRead = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Urgency)
                    lRead = IPTCString(ctlEXIF, ifd, sRead)
                Case 15
                    lRead = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Category)
                    lRead = IPTCString(ctlEXIF, ifd, sRead)

                Case 20
                    lRead = IPTCString(ctlEXIF, ifd, dummy)
                    ' Each category becomes a path under "IPTC\", so "Sports" is added as
                    ' "IPTC\Sports". The two False arguments are passed through to IPTCAddCategory
                    ' unchanged.
                    IPTCAddCategory(eStruct, dummy, "IPTC\" & dummy, False, False)
                    lRead = IPTCString(ctlEXIF, ifd, sRead)
                Case 25
                    lRead = IPTCString(ctlEXIF, ifd, dummy)
                    ' This inner Try means a failed keyword add is only logged, and parsing goes
                    ' on to the second read and to the txtMisc line.
                    Try
                        IPTCAddKeyword(eStruct, dummy, False, False)
                    Catch ex2 As Exception
                        dpEx(ex2, "Error adding keyword in iptc: " & dummy, False)
                    End Try
                    lRead = IPTCString(ctlEXIF, ifd, sRead)
                Case 40
                    lRead = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Special_Instructions)
                    lRead = IPTCString(ctlEXIF, ifd, sRead)
                Case 55
                    lRead = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Creation_Date)
                    lRead = IPTCString(ctlEXIF, ifd, sRead)
                Case 60
                    lRead = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Creation_Time)
                    lRead = IPTCString(ctlEXIF, ifd, sRead)
                Case 65
                    lRead = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Originating_Program)
                    lRead = IPTCString(ctlEXIF, ifd, sRead)
                Case 80
                    lRead = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Byline)
                    lRead = IPTCString(ctlEXIF, ifd, sRead)
                Case 85
                    lRead = IPTCString(ctlEXIF, ifd, eStruct.IPTC.ByTitle)
                    lRead = IPTCString(ctlEXIF, ifd, sRead)
                Case 90
                    lRead = IPTCString(ctlEXIF, ifd, eStruct.IPTC.City)
                    lRead = IPTCString(ctlEXIF, ifd, sRead)
                Case 95
                    lRead = IPTCString(ctlEXIF, ifd, eStruct.IPTC.State)
                    lRead = IPTCString(ctlEXIF, ifd, sRead)
                Case 100 '0 or 1
                    lRead = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Country_0)
                    lRead = IPTCString(ctlEXIF, ifd, sRead)
                Case 101 ' Country
                    lRead = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Country_1)
                    lRead = IPTCString(ctlEXIF, ifd, sRead)

                Case 103
                    lRead = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Transref)
                    lRead = IPTCString(ctlEXIF, ifd, sRead)
                Case 105
                    lRead = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Headline)
                    lRead = IPTCString(ctlEXIF, ifd, sRead)
                Case 110
                    lRead = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Credit)
                    lRead = IPTCString(ctlEXIF, ifd, sRead)
                Case 115
                    lRead = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Source)
                    lRead = IPTCString(ctlEXIF, ifd, sRead)
                Case 120
                    lRead = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Caption)
                    lRead = IPTCString(ctlEXIF, ifd, sRead)
                Case 122 ' Caption Writer
                    lRead = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Caption_Writer)
                    lRead = IPTCString(ctlEXIF, ifd, sRead)
                Case 116
                    lRead = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Copyright)
                    lRead = IPTCString(ctlEXIF, ifd, sRead)

                Case Else
                    ' Unknown codes still read the data into sRead, so their text still appears in
                    ' txtMisc.
                    lRead = IPTCString(ctlEXIF, ifd, sRead)
            End Select


            ' txtMisc is replaced, not added to, on every call. Str puts a leading space before
            ' positive numbers, so code 25 with text "dog" gives "Code:  25 dog" followed by CR
            ' LF.
            If Not txtMisc Is Nothing Then
                txtMisc = "Code: " & Str(lCode) & " " & sRead & Chr(13) & Chr(10)
            End If

        Catch ex As Exception
            dpEx(ex, "Error parsing IPTC tag code: " & lCode.ToString, False)
        End Try

        ' The result is normally the last IPTCString result: the length of sRead, or -1 if the
        ' read failed. It stays 100 only if an exception occurs before any read finishes.
        Return lRead

    End Function
    ''' <summary>
    ''' Reads long values 0 and 1 of the current tag as numerator and denominator, using the
    ''' control's byte order. The result is always 8, two four-byte longs, whatever was read.
    ''' </summary>
    Private Function exifRationalLoad(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef eRat As eRational) As Integer

        ' Load a Long Rational with two different values
        Dim lNum As Integer
        Dim lDenom As Integer
        Dim byteOrder As Short
        byteOrder = ctlEXIF.GetTagByteOrder

        lNum = ctlEXIF.GetTagDataLong(0, byteOrder)
        lDenom = ctlEXIF.GetTagDataLong(1, byteOrder)
        eRat.Numerator = lNum
        eRat.Denominator = lDenom

        Return 8

    End Function
    ''' <summary>
    ''' This works like the indexed exifRationalLoad, but it returns the two parts in separate
    ''' integers instead of an eRational.
    ''' </summary>
    Private Function exifRationalOffset(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef num As Integer, ByRef denom As Integer, ByRef iIndex As Short) As Integer
        ' Load a Long Rational with two different values
        Dim lNum As Integer
        Dim lDenom As Integer
        Dim byteOrder As Short
        byteOrder = ctlEXIF.GetTagByteOrder
        lNum = ctlEXIF.GetTagDataLong(iIndex, byteOrder)
        lDenom = ctlEXIF.GetTagDataLong(iIndex + 1, byteOrder)
        num = lNum
        denom = lDenom
        Return 8

    End Function
    ''' <summary>
    ''' Rational number n of a tag starts at long index 2n, so an iIndex of 2 reads the second
    ''' rational. No check is made that iIndex + 1 is within the tag.
    ''' </summary>
    Private Function exifRationalLoad(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef eRat As eRational, ByRef iIndex As Short) As Integer
        ' Load a Long Rational with two different values
        Dim lNum As Integer
        Dim lDenom As Integer
        Dim byteOrder As Short
        byteOrder = ctlEXIF.GetTagByteOrder

        lNum = ctlEXIF.GetTagDataLong(iIndex, byteOrder)
        lDenom = ctlEXIF.GetTagDataLong(iIndex + 1, byteOrder)
        eRat.Numerator = lNum
        eRat.Denominator = lDenom

        Return 8

    End Function
    ''' <summary>
    ''' lArray is passed ByRef, so the caller's GPS structure is filled in place, one field at a
    ''' time.
    ''' </summary>
    Private Function exifGPSNumber(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef lArray As GPSInfo) As Integer

        Dim lBytes(8) As Byte
        Dim byteOrder As Short
        byteOrder = ctlEXIF.GetTagByteOrder

        ' Six longs form three rationals: degrees, minutes and seconds. The byte-order argument is
        ' taken from GetTagByteOrder. 24 = 6 x 4 bytes.
        lArray.Degrees.Numerator = ctlEXIF.GetTagDataLong(0, byteOrder)
        lArray.Degrees.Denominator = ctlEXIF.GetTagDataLong(1, byteOrder)
        lArray.Minutes.Numerator = ctlEXIF.GetTagDataLong(2, byteOrder)
        lArray.Minutes.Denominator = ctlEXIF.GetTagDataLong(3, byteOrder)
        lArray.Seconds.Numerator = ctlEXIF.GetTagDataLong(4, byteOrder)
        lArray.Seconds.Denominator = ctlEXIF.GetTagDataLong(5, byteOrder)

        Return 24

    End Function
    ''' <summary>
    ''' The result is a fixed 24, the same as exifGPSNumber, and it does not depend on the tag's
    ''' actual size.
    ''' </summary>
    Private Function exifGPSTime(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef lArray As GPSTime) As Integer
        Dim byteOrder As Short
        byteOrder = ctlEXIF.GetTagByteOrder

        ' Same layout as exifGPSNumber: hours, minutes and seconds as rationals, in the tag's byte
        ' order.
        lArray.Hours.Numerator = ctlEXIF.GetTagDataLong(0, byteOrder)
        lArray.Hours.Denominator = ctlEXIF.GetTagDataLong(1, byteOrder)
        lArray.Minutes.Numerator = ctlEXIF.GetTagDataLong(2, byteOrder)
        lArray.Minutes.Denominator = ctlEXIF.GetTagDataLong(3, byteOrder)
        lArray.Seconds.Numerator = ctlEXIF.GetTagDataLong(4, byteOrder)
        lArray.Seconds.Denominator = ctlEXIF.GetTagDataLong(5, byteOrder)

        Return 24

    End Function
    ''' <summary>
    ''' sString receives the tag text after the clean-up below. If an error occurs first, sString
    ''' keeps its previous value and the function returns 0.
    ''' </summary>
    Private Function exifString(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef sString As String) As Integer
        Dim tmp As String = "none"

        Dim cDChar As String
        Dim cZChar As String
        ' Each Chr(255) character in the tag text is turned into Chr(0).
        cDChar = Chr(255)

        cZChar = Chr(0)

        On Error GoTo errorhandler
        tmp = ctlEXIF.GetTagDataVBString()
        ' Text longer than one million characters is logged and then treated as empty, so sString
        ' becomes "" and the function returns 0.
        If Len(tmp) > 1000000 Then
            dpLog("Found really long exif string, with: ", Len(tmp).ToString, True)
            tmp = ""
        End If
        ' Trim on the next line removes only spaces, so any Chr(0) characters produced here stay
        ' in the result and count toward its length.
        Dim xx As String = Replace(tmp, cDChar, cZChar)

        sString = Trim(xx)

        exifString = Len(sString)

        Exit Function

errorhandler:
        ' dpError reports the failure; the Return that follows gives the caller 0.
        dpError("Reading EXIF String")
        Return 0


    End Function
    ''' <summary>
    ''' Returns the length of the IPTC text read from the control, so an empty tag gives 0.
    ''' </summary>
    Private Function IPTCString(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef sString As String) As Integer
        Try
            sString = ctlEXIF.IPTCGetTagDataVBString
            IPTCString = Len(sString)

        Catch dex As Exception
            ' On failure sString is left unchanged and -1 is returned. This lets callers tell a
            ' failed read apart from an empty one.
            dpEx(dex, "Error reading IPTC info.", True)
            Return -1
        End Try

    End Function
    ''' <summary>
    ''' Builds "point, Set: selection, In Focus: focus" from the tag's bytes. Each byte is read as
    ''' Asc of one character of the tag string. Only "AFInfo" and "AFInfo2" are decoded in full; any
    ''' other AFType gets the point mode from byte 5 and an empty selection and focus.
    ''' </summary>
    Private Function exifAFSensor(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef sString As String, ByVal eStruct As imageDB.ImageMetaData, ByVal AFType As String) As Integer
        Try


            ' D1, D1H and D1X models count as Nikon_Old; any other model name counts as Nikon_New.
            ' A missing model also stays Nikon_Old. This choice changes only the meaning of focus
            ' values 1 and 2.
            Dim cameraModelType As CameraType = CameraType.Nikon_Old
            If Not eStruct.EXIF.Model Is Nothing Then

                Select Case eStruct.EXIF.Model
                    Case "NIKON D1", "NIKON D1H", "NIKON D1X"
                        cameraModelType = CameraType.Nikon_Old
                    Case Else
                        cameraModelType = CameraType.Nikon_New
                End Select
            End If


            Dim sTemp As String = ctlEXIF.GetTagDataVBString
            Dim sAFPoint As String = ""
            Dim sAFFocus As String = ""

            Dim loc As Integer = 0


            ' loc is added only in the AFInfo branches, where it stays 0. The AFInfo2 branches
            ' read fixed positions 5, 6 and 8 onward.
            If AFType = "AFInfo2" Then
                loc = 4
            End If

            If AFType = "AFInfo" Then
                ' Byte 0 is the AF point mode, for example 3 gives "Group". Values not listed
                ' leave sAFPoint empty.
                Dim lData As Integer = Asc(sTemp.Chars(loc))

                Select Case lData
                    Case 0, 255
                        sAFPoint = "Single"
                    Case 1
                        sAFPoint = "Dynamic"
                    Case 2
                        sAFPoint = "Closest"
                    Case 3
                        sAFPoint = "Group"
                    Case 4
                        sAFPoint = "Single Wide"
                    Case 5
                        sAFPoint = "Dynamic Wide"
                End Select
            Else
                ' For every type except AFInfo, byte 5 is the point mode. Any value not listed
                ' becomes "New".
                Dim lData As Integer = Asc(sTemp.Chars(5))

                Select Case lData
                    Case 0, 255
                        sAFPoint = "Single"
                    Case 4, 6, 7
                        sAFPoint = "Dynamic"
                    Case 8
                        sAFPoint = "AutoArea"
                    Case Else
                        sAFPoint = "New"
                End Select
            End If


            Dim sAFSelection As String = ""

            If AFType = "AFInfo" Then

                ' Byte 1 is the selected point, for example 9 gives "Far Left". Values not listed
                ' leave the selection empty.
                Dim lData As Integer = Asc(sTemp.Chars(loc + 1))

                Select Case lData
                    Case 0, 255
                        sAFSelection = "Center"
                    Case 1
                        sAFSelection = "Top"
                    Case 2
                        sAFSelection = "Bottom"
                    Case 3
                        sAFSelection = "Left"
                    Case 4
                        sAFSelection = "Right"
                    Case 5
                        sAFSelection = "Up Left"
                    Case 6
                        sAFSelection = "Up Right"
                    Case 7
                        sAFSelection = "Low Left"
                    Case 8
                        sAFSelection = "Low Right"
                    Case 9
                        sAFSelection = "Far Left"
                    Case 10
                        sAFSelection = "Far Right"
                End Select

            ElseIf AFType = "AFInfo2" Then
                ' For AFInfo2 the selection is shown as the raw number of byte 6, for example "3".
                Dim lData As Integer = Asc(sTemp.Chars(6))
                sAFSelection = lData.ToString

            Else
                sAFSelection = ""
            End If

            Dim lData2 As Integer

            If AFType = "AFInfo" Then
                lData2 = Asc(sTemp.Chars(loc + 2))

                Select Case lData2
                    Case 0, 128
                        sAFFocus = "Center"
                    Case 1
                        ' Value 1 means "Top" on Nikon_Old models and "Lw. Right" on Nikon_New
                        ' models. Value 2 works the same way, giving "Bottom" on old models and
                        ' "Left" on new ones.
                        Select Case cameraModelType
                            Case CameraType.Nikon_Old
                                sAFFocus = "Top"

                            Case CameraType.Nikon_New
                                sAFFocus = "Lw. Right"

                        End Select

                    Case 2
                        Select Case cameraModelType
                            Case CameraType.Nikon_Old
                                sAFFocus = "Bottom"

                            Case CameraType.Nikon_New
                                sAFFocus = "Left"

                        End Select
                    Case 3, 8
                        sAFFocus = "Left"
                    Case 4, 16
                        sAFFocus = "Right"
                    Case 255
                        ' A 255 in byte 2 means byte 3 holds the in-focus point, but only when the
                        ' tag is exactly four characters long. For example, 8 gives "Nr. Left", an
                        ' unlisted value gives "Extended", and any other length gives "Other".
                        If sTemp.Length = 4 Then
                            Dim tl As Integer = Asc(sTemp.Chars(loc + 3))
                            If tl = 4 Then
                                sAFFocus = "Bottom"
                            ElseIf tl = 1 Then
                                sAFFocus = "Center"
                            ElseIf tl = 2 Then
                                sAFFocus = "Top"
                            ElseIf tl = 8 Then
                                sAFFocus = "Nr. Left"
                            ElseIf tl = 16 Then
                                sAFFocus = "Md. Right"
                            ElseIf tl = 32 Then
                                sAFFocus = "Up. Left"
                            ElseIf tl = 64 Then
                                sAFFocus = "Up. Right"
                            ElseIf tl = 128 Then
                                sAFFocus = "Low Left"
                            ElseIf tl = 256 Then
                                sAFFocus = "Low Right"
                            ElseIf tl = 512 Then
                                sAFFocus = "Far Left"
                            ElseIf tl = 1024 Then
                                sAFFocus = "Far Right"
                            Else
                                sAFFocus = "Extended"
                            End If
                        Else
                            sAFFocus = "Other"
                        End If
                    Case Else
                        ' Unmapped values are shown with their number, for example 42 gives "#:
                        ' 42".
                        sAFFocus = "#: " & Asc(sTemp.Chars(loc + 2)).ToString

                End Select

            ElseIf AFType = "AFInfo2" Then

                ' huge ending string here...
                For i As Integer = 8 To sTemp.Length - 1
                    ' Bytes from index 8 onward are added as numbers until the first 255 byte.
                    ' Because sAFFocus starts empty, bytes 1, 2, 255 give ", 1, 2".
                    If Asc(sTemp.Chars(i)) <> 255 Then
                        sAFFocus = sAFFocus & ", " & Asc(sTemp.Chars(i)).ToString
                    Else
                        Exit For
                    End If
                Next
            Else
                sAFFocus = ""

            End If

            ' For example, AFInfo bytes 1, 0, 2 on a NIKON D1 give "Dynamic, Set: Center, In
            ' Focus: Bottom".
            sString = sAFPoint & ", Set: " & sAFSelection & ", In Focus: " & sAFFocus

            Return Len(sString)
        Catch ex As Exception
            ' Any exception, including a tag too short for the byte positions used, returns -1 and
            ' leaves sString unchanged.
            Return -1

        End Try

    End Function

End Module
