' Reads values of the EXIF tag that the DPEXIFCtrl currently exposes, formats EXIF fields as
' display text, opens a map search for GPS positions, and writes edited metadata back to image
' files. The readers take no tag id. They read the control's current tag, return their value
' through a ByRef argument, and return a length or byte width. exifHiddenInfo unpacks Nikon red
' and blue bias from maker note bytes into the metadata structure. The display functions share
' displayNormalRational, and the rational formatters first pass values through exifRoundRational.
' WriteMetaDataToFile picks a writing route by file type and may add an XMP sidecar.
Imports DigitalPro.imageDB
Imports DPEXIFLib
Partial Public Module exifCode

    Private Function exifGPSASCII(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef sString As String) As Integer

        'get the tag length
        Try
            ' If this call throws, the assignment never happens, so sString keeps whatever the
            ' caller passed in.
            sString = ctlEXIF.GetTagDataVBString

            ' The result is the character count of the tag text, not a byte width as the numeric
            ' readers return.
            Return Len(sString)
        Catch ex As Exception
            ' Errors are reported through dpEx, and the caller gets length 0 instead of an
            ' exception.
            dpEx(ex, "Error reading GPS info.", True)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' iForceSwap can force the byte order: 0 reads as stored and 1 swaps. Any other value,
    ''' including the default -1, follows the tag's own byte order.
    ''' </summary>
    Private Function exifShort(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef ishort As Short, Optional ByVal iForceSwap As Short = -1) As Integer
        Dim iByteFlag As Short
        Dim tbytes(2) As Byte

        Dim iVal As Short
        Dim bByteSwap As Short

        Select Case iForceSwap
            Case 0, 1
                '0 = no swap, 1 = swap
                bByteSwap = iForceSwap
            Case Else
                If ctlEXIF.GetTagByteOrder <> 0 Then
                    'swap
                    bByteSwap = 1
                Else
                    'no swap
                    bByteSwap = 0
                End If
        End Select

        'make short
        iVal = ctlEXIF.GetTagDataShort(0, bByteSwap)
        ishort = iVal

        ' Returns the byte width of a Short, not the value.
        Return 2

    End Function

    Private Function exifEDiffShort(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef ishort As Short) As Integer

        Dim iByteFlag As Short
        Dim tbytes(2) As Byte
        Dim iVal As Short
        Dim bByteSwap As Short

        If ctlEXIF.GetTagByteOrder <> 0 Then
            'swap
            bByteSwap = 1
        Else
            'no swap
            bByteSwap = 0
        End If

        ' The swap flag is always 1 here. Integer division by 256 then keeps only the upper byte,
        ' so a raw value of 768 becomes 3.
        iVal = ctlEXIF.GetTagDataShort(0, 1)
        iVal = iVal \ 256
        ishort = iVal

        Return 2

    End Function

    Private Function exifShortArray(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef ishort() As Short) As Integer
        Dim tbytes(2) As Byte
        Dim iCount As Integer
        Dim iLength As Integer
        Dim bByteSwap As Short

        If ctlEXIF.GetTagByteOrder <> 0 Then
            'swap
            bByteSwap = 1
        Else
            'no swap
            bByteSwap = 0
        End If

        'make short array
        iLength = ctlEXIF.GetTagLength
        ' ReDim with iLength makes iLength+1 slots, and only indexes 0 to iLength-1 are filled.
        ' Callers should bound loops by the returned count. A zero-length tag gives one empty slot
        ' and returns 0.
        ReDim ishort(iLength)

        For iCount = 0 To (iLength - 1)
            ishort(iCount) = ctlEXIF.GetTagDataShort(iCount, bByteSwap)
        Next

        Return iLength

    End Function

    Private Function exifLong(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef lParam As Integer) As Integer
        Dim individualBytes(2) As Byte
        Dim bNumber3 As Boolean
        bNumber3 = ctlEXIF.GetTagByteOrder <> 0


        'find byte order (litte endian, or big endian) 
        Dim bByteSwap As Short
        If ctlEXIF.GetTagByteOrder <> 0 Then
            'swap
            bByteSwap = 1
        Else
            'no swap
            bByteSwap = 0
        End If


        'get the long value
        Dim lResultLong As Integer
        ' Only element 0 is read, so a multi-value LONG tag yields just its first value.
        lResultLong = ctlEXIF.GetTagDataLong(0, bByteSwap)

        'should now return long
        lParam = lResultLong

        ' Returns the byte width of a 32-bit value.
        Return 4
    End Function

    Private Function exifByte(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef tbyte As Byte) As Integer

        'sample code shows array of max 260
        Dim vbytes(260) As Byte
        Dim iErr As Integer

        Try
            iErr = ctlEXIF.GetTagData(vbytes, 260)
            'return vbytes to tbyte
            tbyte = vbytes(0)
            ' Passes on GetTagData's own return value. Only the first byte goes back to the
            ' caller, and any exception yields 0.
            exifByte = iErr
        Catch ex As Exception
            exifByte = 0
        End Try

    End Function

    Private Function exifBytes(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef tbytes() As Byte) As Integer

    End Function

    ''' <summary>
    ''' Returns without changes for any model not listed below. The returned Integer is never set,
    ''' so callers get 0.
    ''' </summary>
    Private Function exifHiddenInfo(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByVal eStruct As ImageMetaData) As Integer
        'decode other camera stuff (nikon mostly)

        Dim sMaker As String
        sMaker = UCase(eStruct.EXIF.Model)

        Dim fBias As Single
        Dim iFirst As Integer
        Dim iSecond As Integer
        Dim iOffset As Integer
        Dim sExtract As String
        Dim iRead As Integer
        Dim lOffset As Integer
        Dim iOffset2 As Integer
        Dim fNew As Single

        ' The offset is where the red and blue bias pair starts inside the maker note string for
        ' each model.
        Select Case sMaker

            Case "NIKON D100"
                lOffset = 72
            Case "NIKON D70"
                lOffset = 20
            Case "NIKON D2H", "NIKON D2HS"
                lOffset = 9

            Case Else
                'not a compatible file yet...
                Exit Function
        End Select

        sExtract = ""
        ' Every Chars index below is relative to lOffset and reaches lOffset+7. A shorter maker
        ' note raises an exception that this function does not catch.
        iRead = exifString(ctlEXIF, ifd, sExtract)

        'byte order of the maker note (nikon's own internal tags)
        If ctlEXIF.GetMakerNoteByteOrder = 0 OrElse UCase(eStruct.EXIF.Model) = "NIKON D2H" OrElse UCase(eStruct.EXIF.Model) = "NIKON D2X" OrElse UCase(eStruct.EXIF.Model) = "NIKON D2HS" Then
            ' Weights 1 and 256 read each two-character pair low byte first. Example: codes 128
            ' then 1 give 1*128 + 256*1 = 384.
            iFirst = 1
            iSecond = 256
        Else
            iFirst = 256
            iSecond = 1
        End If

        'r bias
        iOffset = Asc(sExtract.Chars(lOffset + 1)) * iSecond + Asc(sExtract.Chars(lOffset)) * iFirst
        If eStruct.EXIF.Model = "NIKON D100" Then
            iOffset2 = 256
        Else
            iOffset2 = Asc(sExtract.Chars(lOffset + 3)) * iSecond + Asc(sExtract.Chars(lOffset + 2)) * iFirst
        End If

        'r bias as float value
        fNew = iOffset / iOffset2

        ' Only ratios strictly between 0.25 and 4.0 are kept, and 0 marks an unusable value.
        ' Example: 384/256 = 1.5 is stored.
        If fNew > 0.25 AndAlso fNew < 4.0 Then
            eStruct.EXIF.BiasArray_RBias = fNew
        Else
            eStruct.EXIF.BiasArray_RBias = 0.0
        End If

        'b bias
        If eStruct.EXIF.Model = "NIKON D100" Then
            ' The D100 stores blue right after red, over a fixed 256. Other models store blue as a
            ' numerator/denominator pair at lOffset+4 and lOffset+6.
            iOffset = Asc(sExtract.Chars(lOffset + 3)) * iSecond + Asc(sExtract.Chars(lOffset + 2)) * iFirst
            iOffset2 = 256
        Else
            iOffset = Asc(sExtract.Chars(lOffset + 5)) * iSecond + Asc(sExtract.Chars(lOffset + 4)) * iFirst
            iOffset2 = Asc(sExtract.Chars(lOffset + 7)) * iSecond + Asc(sExtract.Chars(lOffset + 6)) * iFirst
        End If

        If eStruct.EXIF.Model = "NIKON D100" Then
            iOffset2 = 256
        End If

        fBias = iOffset / iOffset2

        ' Blue is kept only if red was accepted, so the two are either both set or blue is 0.
        If eStruct.EXIF.BiasArray_RBias > 0 AndAlso fBias > 0.25 AndAlso fBias < 4.0 Then
            eStruct.EXIF.BiasArray_BBias = fBias
        Else
            eStruct.EXIF.BiasArray_BBias = 0
        End If

        ' Green is the reference channel and is fixed at 1.0.
        eStruct.EXIF.BiasArray_GBias = 1.0

    End Function

#Region "exifOtherDecodes"

    ''' <summary>
    ''' lType is the EXIF field type code. Codes 1, 2, 3 and 5 read and label a value; 4, 7, 9 and
    ''' 10 give a placeholder label without reading; any other code gives "".
    ''' </summary>
    Private Function exifOther(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef lType As Integer) As String

        Dim lResponse As String = ""
        Dim sOther As String = ""
        Dim eTest As eRational
        Dim pShort, sShort As Short
        Dim ePixel As eRational
        Dim bChar As Byte
        Dim lReason As String

        Try

            eTest = New eRational
            'find the point in which to field
            Select Case lType
                Case 1
                    exifByte(ctlEXIF, ifd, bChar)
                    ' Str puts a space before non-negative numbers, so byte 5 shows as "Byte:  5".
                    lResponse = "Byte: " & Str(bChar)
                Case 2
                    exifString(ctlEXIF, ifd, sOther)
                    lResponse = "ASCII: " & sOther
                Case 3
                    exifShort(ctlEXIF, ifd, sShort)
                    lResponse = "Short: " & Str(sShort)
                Case 4
                    'int here
                    lResponse = "Long?"
                Case 5
                    exifRationalLoad(ctlEXIF, ifd, eTest)
                    lResponse = "Rational: " & displayRational(eTest)
                Case 7
                    'complete blank...
                    lResponse = "Undefined?"
                Case 9
                    'signed int32
                    lResponse = "Signed Long?"
                Case 10
                    'signed rational (2 longs...)
                    lResponse = "Signed Rational?"

            End Select

            exifOther = lResponse

        Catch Ex As Exception
            ' Errors are logged through dpEx and turned into an empty string.
            dpEx(Ex, "Failed in exif other", False)
            Return ""
        End Try

    End Function

#End Region

    Public Function swapLongBytes(ByVal lIn As Long) As Long

        Return lIn

    End Function

#Region "exifDisplay"

#Region "displayShort"

    Public Function displayShort(ByRef sIn As Short) As String

        ' Trim drops the leading space that Str adds for non-negative values.
        Return Trim(Str(sIn))
    End Function

    Public Function displayLong(ByRef sIn As Integer) As String

        ' No Trim here, so 42 shows as " 42" with a leading space.
        Return Str(sIn)
    End Function

#End Region

#Region "displayMeteringMode"

    'these tags need to be sent with MAKE and MODEL tag info
    Public Function displayMeteringMode(ByRef eStruct As ImageMetaData, ByRef sIn As Short) As String
        Select Case sIn
            Case 0
                Return "Un-Identified"
            Case 1
                Return "Center-weighted"
            Case 2
                Return "Ave. Center-weighted"
            Case 3
                Return "Spot"
            Case 4
                Return "Multi-Spot"
            Case 5
                ' A case-insensitive test of the first five characters of Make picks Nikon's name
                ' for the same mode.
                If LCase(Left(eStruct.EXIF.Make, 5)) = "nikon" Then
                    Return "Matrix"
                Else
                    Return "Evaluative"
                End If
            Case 6
                Return "Partial"
            Case 7
                Return "Un-Identified"
            Case Else
                Return "Unknown"
        End Select
    End Function

#End Region

#Region "displayShutterAperture"

#End Region

#Region "exifFlashStroboscopics"

#End Region

#End Region

    ''' <summary>
    ''' Swaps the two bytes of a 16-bit value. sHalf works out to the low byte and sSecond to the
    ''' high byte, so &amp;H1234 (4660) becomes &amp;H3412 (13330).
    ''' </summary>
    Public Function swapEXIFShortBytes(ByRef sIn As Short) As Short

        Dim sBT1, sBT2, sFirst, sSecond, sHalf, sFirstHalf, sOne As Short

        sBT1 = sIn And &H1FF
        sBT2 = sIn And &H2FF
        sHalf = sBT1 And sBT2

        ' &HFFFFFF00 fits a Short as -256 (&HFF00), so it masks the high byte.
        sFirstHalf = &HFFFFFF00

        sOne = (sIn And sHalf) << 8

        sSecond = ((sIn And sFirstHalf) \ &H100) And &HFF
        swapEXIFShortBytes = sOne + sSecond

    End Function

#Region "eRational"

#End Region

    Public Function displayRational(ByVal rIn As eRational) As String

        'input: structure of long
        'output: string returning a value of rational, reducing only if
        'the resulting value is less than the denominator (like h.60...sweet)

        Dim lRemain As Long
        Dim lNumer As Long
        Dim lDenom As Long

        ' 0/0 means no value and shows blank, while any other zero numerator shows "0" before any
        ' division.
        If rIn.Numerator = 0 And rIn.Denominator = 0 Then
            Return ""
        ElseIf rIn.Numerator = 0 Then
            Return "0"
        End If

        ' swapLongBytes returns its argument as given, so the stored numerator and denominator are
        ' used directly.
        lNumer = swapLongBytes(rIn.Numerator)

        lDenom = swapLongBytes(rIn.Denominator)

        exifRoundRational(lNumer, lDenom)

        If lNumer > lDenom Then
            ' Values above 1 are shown as a decimal, for example 3/2 gives "1.5". Smaller values
            ' stay as fractions such as "1/250".
            Return Trim(Str(lNumer / lDenom))
        ElseIf lNumer = 0 Then
            Return "0/" & Trim(Str(lDenom))
        ElseIf lNumer < 0 Then
            ' A negative numerator gives a spaced form, so -1/3 shows as "-1 / 3".
            Return "-" & Trim(Str(Math.Abs(lNumer))) & " / " & Trim(Str(Math.Abs(lDenom)))
        ElseIf lNumer = lDenom Then
            Return "1"
        End If

        Return Trim(Str(lNumer)) & "/" & Trim(Str(lDenom))

    End Function

#Region "exifRoundRational"

    ''' <summary>
    ''' Formats a rational with one decimal place above 1 and as "1/ n" below 1. lFComp, focal
    ''' lengths and apertures are shown this way.
    ''' </summary>
    Public Function displayNormalRational(ByVal rIn As eRational) As String

        'input: structure of long
        'output: string returning a value of rational, reducing only if
        'the resulting value is less than the denominator (like h.60...sweet)

        Dim lRemain As Long
        Dim lNumer As Long
        Dim lDenom As Long
        Dim fNew As Single

        If rIn.Numerator = 0 And rIn.Denominator = 0 Then
            Return ""
        ElseIf rIn.Numerator = 0 Then
            Return "0"
        End If

        ' ±1 ratios are caught early from the raw fields, so 3/-3 gives "-1" without division.
        If rIn.Numerator = -1 * rIn.Denominator Then
            Return "-1"
        ElseIf rIn.Numerator = rIn.Denominator Then
            Return "1"
        End If

        'removezeros between numer & denom to reduce as we see fit...

        lNumer = swapLongBytes(rIn.Numerator)
        lDenom = swapLongBytes(rIn.Denominator)

        exifRoundRational(lNumer, lDenom)

        If lNumer > lDenom Then
            ' Example: 7/3 = 2.333 rounds to "2.3", and an aperture of 35/10 gives "3.5".
            fNew = lNumer / lDenom
            Return Trim(Str(Math.Round(fNew, 1)))

        ElseIf lNumer = 0 Then
            Return "0"
        ElseIf lNumer < 0 And Math.Abs(lNumer) > Math.Abs(lDenom) Then
            fNew = Math.Abs(lNumer / lDenom)
            If Math.Abs(lNumer) < lDenom Then
                Return "-" & Trim(Str(Math.Round(fNew, 1)))
            Else
                Return "-" & Trim(Str(Math.Round(fNew, 1)))
            End If
        ElseIf lNumer < 0 Then
            ' A negative value smaller than 1 keeps the fraction form with spaces: -1/3 gives " -
            ' 1 / 3".
            Return " - " & Trim(Str(Math.Round(Math.Abs(lNumer), 0))) & " / " & Trim(Str(Math.Round(lDenom, 0)))
        ElseIf lNumer = lDenom Then
            Return "+ 1"
        Else
            'return formal value...
            Return "1/ " & Trim(Str(lDenom \ lNumer))
        End If

    End Function

    ''' <summary>
    ''' Changes only pairs where both magnitudes exceed 10000. Same-sign pairs within 10 of each
    ''' other become 1/1, and opposite-sign pairs within 10 in magnitude become -1/1; all other
    ''' pairs pass through. Example: 10005/10000 becomes 1/1.
    ''' </summary>
    Private Sub exifRoundRational(ByRef rOne As Long, ByRef rTwo As Long)
        'both beyond 10000 with the same sign
        If (rOne > 10000 AndAlso rTwo > 10000) OrElse (rOne < -10000 AndAlso rTwo < -10000) Then

            'remove zeros between only if the remaining is one
            If Math.Abs(rOne - rTwo) < 10 Then
                rOne = 1
                rTwo = 1
            End If
        ElseIf (rOne > 10000 AndAlso rTwo < -10000) OrElse (rOne < -10000 AndAlso rTwo > 10000) Then
            'remove zeros between only if the remaining is one
            If Math.Abs(Math.Abs(rOne) - Math.Abs(rTwo)) < 10 Then
                rOne = -1
                rTwo = 1
            End If
        End If
    End Sub

#End Region

    Private Function ExifPrint(ByRef sPrint As String, ByRef iFlags As Short) As Short

    End Function

    Public Function displayNikonISO(ByRef iNikonISO As Short) As String
        Select Case iNikonISO
            Case 0
            Case 1
            Case 2
            Case 3
            Case Else
                Return Format(iNikonISO, "")
        End Select
        Return ""
    End Function


    Public Function displayNikonFlash(ByRef eStruct As ImageMetaData) As String
        Dim sName As String

        ' "(none)" is shown when the flash did not fire or no mode was recorded. Setting and
        ' compensation are then ignored.
        If eStruct.EXIF.FlashUsed = False Then
            sName = "(none)"
        ElseIf Len(eStruct.EXIF.FlashMode) = 0 Then
            sName = "(none)"
        Else

            Select Case eStruct.EXIF.FlashMode
                Case "NORMAL"
                    sName = "Front sync"
                Case "SLOW"
                    sName = "Slow sync"
                Case "REAR"
                    sName = "Rear sync"
                Case Else
                    ' Unmapped mode names are shown as stored.
                    sName = eStruct.EXIF.FlashMode
            End Select

            'flash setting
            Dim sTtl As String

            ' The setting is appended after a comma. An empty setting appends nothing, and
            ' unmapped settings appear as stored.
            If eStruct.EXIF.FlashSetting = "" Then
                sTtl = ""
            Else
                Select Case eStruct.EXIF.FlashSetting
                    Case "NEW_TTL"
                        sTtl = ", D-TTL"
                    Case "EXTERNAL"
                        sTtl = ", Auto"
                    Case "MANUAL"
                        sTtl = ", Manual"
                    Case "Optional,TTL"
                        sTtl = ", TTL"
                    Case Else
                        sTtl = ", " & eStruct.EXIF.FlashSetting
                End Select
            End If

            sName = sName & sTtl

            'flash compensation
            If eStruct.EXIF.lFComp.Numerator <> 0 Then
                ' Only positive values get an explicit "+". Negative ones get a space because
                ' displayNormalRational adds the minus. Example: NORMAL, NEW_TTL, 1/3 gives "Front
                ' sync, D-TTL +1/ 3".
                If eStruct.EXIF.lFComp.Numerator > 0 Then
                    sName &= " +"
                Else
                    sName &= " "
                End If

                sName &= displayNormalRational(eStruct.EXIF.lFComp)

            End If
        End If

        Return sName

    End Function

#Region "gps information"

    Public Sub GPSMap(ByVal pImage As clImage)
        Dim eMeta = pImage.Meta
        Dim sPath As String = "http://maps.google.com/maps?f=q&hl=en&geocode=&q="
        ' GPS data counts as absent only when the latitude degrees denominator is 0 and both
        ' decimal coordinates are 0.
        If eMeta.GPS.lGPSLattitude.Degrees.Denominator = 0 AndAlso eMeta.GPS.GPSLatitude = 0 AndAlso eMeta.GPS.GPSLongitude = 0 Then
            DevExpress.XtraEditors.XtraMessageBox.Show("Can't find GPS data in image.", "No GPS Data")
            Exit Sub
        End If
        'geo tag to google search..
        'q=Latitude+["N"|"S"],Longitude+["E"|"W"]

        sPath &= Math.Abs(eMeta.GPS.GPSLatitude).ToString(Globalization.CultureInfo.InvariantCulture)
        ' Any reference other than "s" (after trimming, any case) counts as north. Longitude
        ' likewise counts as east unless the reference is "w".
        If LCase(Trim(eMeta.GPS.sGPSLatRef)) = "s" Then
            sPath &= "S,"
        Else
            sPath &= "N,"
        End If
        sPath &= Math.Abs(eMeta.GPS.GPSLongitude).ToString(Globalization.CultureInfo.InvariantCulture)
        If LCase(Trim(eMeta.GPS.sGPSLongRef)) = "w" Then
            sPath &= "W"
        Else
            sPath &= "E"
        End If
        webBrowseURL(sPath)

    End Sub

#End Region

    Public Function displayLensInfo(ByRef eStruct As ImageMetaData) As String
        Dim sR As String
        Dim rA() As String

        ' Stored lens text takes precedence over everything built below.
        If eStruct.EXIF.LensInfo Is Nothing OrElse eStruct.EXIF.LensInfo = "" Then

        Else
            Return eStruct.EXIF.LensInfo
        End If

        ' A zero denominator in either focal length means no range is known, and the function
        ' returns an empty string.
        If eStruct.EXIF.FocalMin.Denominator = 0 Or eStruct.EXIF.FocalMax.Denominator = 0 Then
            Return ""

        ElseIf eStruct.EXIF.FocalMin.Numerator \ eStruct.EXIF.FocalMin.Denominator = eStruct.EXIF.FocalMax.Numerator \ eStruct.EXIF.FocalMax.Denominator Then
            sR = displayNormalRational(eStruct.EXIF.FocalMin) & "mm"
        Else
            sR = displayNormalRational(eStruct.EXIF.FocalMin) & "mm - " & displayNormalRational(eStruct.EXIF.FocalMax) & "mm Zoom"
        End If

        ' Without both end apertures, the function falls back to MaxAperture and returns early.
        ' The lens type suffix is then never appended.
        If eStruct.EXIF.ApMaxWide.Denominator = 0 Or eStruct.EXIF.ApMaxLong.Denominator = 0 Then
            If eStruct.EXIF.MaxAperture.Denominator = 0 Then
                Return sR
            Else
                sR &= ", f " & displayNormalRational(eStruct.EXIF.MaxAperture)
                Return sR
            End If

        ElseIf (eStruct.EXIF.ApMaxWide.Numerator / eStruct.EXIF.ApMaxWide.Denominator) = (eStruct.EXIF.ApMaxLong.Numerator / eStruct.EXIF.ApMaxLong.Denominator) Then
            sR &= ", f " & displayNormalRational(eStruct.EXIF.ApMaxWide)
        Else
            sR &= ", f " & displayNormalRational(eStruct.EXIF.ApMaxWide) & " - f " & displayNormalRational(eStruct.EXIF.ApMaxLong)
        End If

        'show whether VR, D, AF-S, etc
        Select Case eStruct.EXIF.LensType
            Case 10
                'effective with the right lens (and camera)
                sR &= " VR"
            Case 2
                'digital distance
                sR &= " D"
            Case 6
                sR &= " G"
            Case 0
                'auto-focus lens
                sR &= " AF"
            Case 1
                'manual-focus lens (AI)
                sR &= " AIS"
        End Select
        Return sR
    End Function

#Region "exposureProgram"
    Public Function displayExposureProgram(ByRef ep As ExposureProgram) As String

        Select Case ep
            ' Unknown, undefined and any unlisted program value fall through to the empty string.
            Case ExposureProgram.EP_Unknown, ExposureProgram.EP_Undefined

            Case ExposureProgram.EP_Manual
                Return "Manual mode"
            Case ExposureProgram.EP_Normal
                Return "Program mode"
            Case ExposureProgram.EP_Aperture
                Return "Aperture priority"
            Case ExposureProgram.EP_Shutter
                Return "Shutter priority"
            Case ExposureProgram.EP_Action
                Return "Action program"
            Case ExposureProgram.EP_Portrait
                Return "Portrait program"
            Case ExposureProgram.EP_Creative
                Return "Landscape program"
            Case ExposureProgram.CanonAuto
                Return "Auto"
            Case ExposureProgram.CanonBW
                Return "Black & White"
        End Select

        Return ""

    End Function
#End Region

    Public Function exifOkay(ByRef tmpImage As clImage) As Boolean
        'check for CRW
        If Trim(LCase(dpExt(tmpImage.sFullPath))) = "crw" Then

        End If
        ' Returns True for every file type, including CRW.
        Return True
    End Function

#Region "sync"

#End Region

    ''' <summary>
    ''' Writes nothing for a missing file and returns False. A function with no Return defaults to
    ''' that value.
    ''' </summary>
    Public Function WriteMetaDataToFile(ByVal eMeta As ImageMetaData, ByVal bBatch As Boolean, ByVal bSync As Boolean) As Boolean
        Dim tmpMeta As clImage
        If IO.File.Exists(eMeta.FullPath) Then
            tmpMeta = New clImage
            tmpMeta.Init(eMeta.FullPath, eMeta.FileTitle, False)
            ' The clImage carries eMeta, so the dpMeta built from it below sees the edited values.
            tmpMeta.Meta = eMeta

            Try
                ' NEF files are written as IPTC plus an optional XMP sidecar and then return. A
                ' failure here returns False before the dpMeta route is tried.
                If dpIsNEF(eMeta.FullPath) Then
                    IPTCWriteFile(eMeta, eMeta, eMeta.FullPath, bBatch, bSync)
                    If eMeta.SideCar Then tmpMeta.XMPWriteFile(eMeta, eMeta, bBatch, bSync, False)
                    Return True
                End If
            Catch ex As Exception
                dpEx(ex, "Failed writing metadata to NEF file the old way", False)
                Return False
            End Try


            'standard write file...

            Dim dpMeta As dpMeta = Nothing

            Try
                dpMeta = New dpMeta(tmpMeta)
                If Not dpMeta Is Nothing Then
                    ' Loads the file's existing standard tags before applying eMeta. Only values
                    ' eMeta holds are updated, and the others are kept.
                    dpMeta.GetStandardTags()
                    dpMeta.UpdateStandardTags(eMeta)
                End If
                ' TIFF, PSD, DNG and media files are saved through dpMeta. All other formats are
                ' written by XMPWriteImageFile.
                If dpIsTIFF(eMeta.FullPath) OrElse dpIsPSD(eMeta.FullPath) OrElse dpIsDNG(eMeta.FullPath) OrElse dpIsMedia(eMeta.FullPath) Then
                    Try
                        If dpMeta IsNot Nothing Then
                            dpMeta.SafeSave(eMeta, True)
                            dpMeta.Close()
                        End If
                        ' The sidecar is written after the file save and shares its catch block. A
                        ' sidecar failure returns False even though the file was already saved.
                        If eMeta.SideCar Then tmpMeta.XMPWriteFile(eMeta, eMeta, bBatch, bSync, False)
                    Catch ex As Exception
                        dpEx(ex, "Failed to update iptc for tiff file: " & eMeta.FullPath, False)
                        Return False
                    Finally
                        If dpMeta Is Nothing = False Then
                            dpMeta.Close()
                        End If
                    End Try
                Else
                    Call XMPWriteImageFile(eMeta, eMeta, bBatch, bSync)

                    If eMeta.SideCar Then tmpMeta.XMPWriteFile(eMeta, eMeta, bBatch, bSync, False)
                End If
                Return True
            Catch ex As Exception
                dpEx(ex, "Failed to write metadata to file: " & eMeta.FullPath, False)
                Return False
            Finally
                ' The Finally block closes dpMeta on every exit, including the Returns inside the
                ' Try block.
                If dpMeta Is Nothing = False Then
                    dpMeta.Close()
                End If

            End Try

        End If
    End Function

End Module
