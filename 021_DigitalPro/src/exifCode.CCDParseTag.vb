' Reads IFD0 image-size tags and embedded-JPEG offset and length tags from the EXIF control into
' the image metadata record. It returns the status from the read helper, or 100 when the tag code
' is not handled.
Partial Public Module exifCode

#Region "EXIF for IFD0"

    Private Function CCDParseTag(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, _
        ByRef eStruct As imageDB.ImageMetaData, ByRef ifd As IFD_Type, ByRef lCode As Integer, _
        ByRef lType As Integer, ByRef txtMisc As String) As Integer

        Dim lReturn As Integer
        Dim iTemp As Short
        Dim lTemp As Integer
        Dim pTemp(128) As Byte
        Dim rTemp(2) As Integer

        ' 100 stays the result for any unlisted tag code, and also when an exception is caught
        ' before a helper returns.
        lReturn = 100

        Try
            Select Case lCode
                Case &H100  ' Width
                    ' Type 3 is the EXIF SHORT type, so the value is read into a Short and then
                    ' widened; any other type is read as a long directly into the field.
                    If ctlEXIF.GetTagType = 3 Then
                        lReturn = exifShort(ctlEXIF, ifd, iTemp, -1)
                        eStruct.Width = iTemp
                    Else
                        lReturn = exifLong(ctlEXIF, ifd, eStruct.Width)
                    End If
                Case &H101  ' Height
                    If ctlEXIF.GetTagType = 3 Then
                        lReturn = exifShort(ctlEXIF, ifd, iTemp, -1)
                        eStruct.Height = iTemp
                    Else
                        lReturn = exifLong(ctlEXIF, ifd, eStruct.Height)
                    End If
                Case &H201  ' Offset to JPEG image
                    lReturn = exifLong(ctlEXIF, ifd, lTemp)
                    ' A new offset replaces the stored one only if it is larger, so repeated tags
                    ' keep the maximum seen.
                    If lTemp > eStruct.EXIF.JPEGOff Then eStruct.EXIF.JPEGOff = lTemp
                Case &H202  ' JPEG Image Length
                    lReturn = exifLong(ctlEXIF, ifd, lTemp)
                    If lTemp > eStruct.EXIF.JPEGLen Then eStruct.EXIF.JPEGLen = lTemp
            End Select
        Catch ex As Exception
            ' Errors are reported with the IFD and tag code and are not rethrown, so parsing can
            ' go on with the next tag.
            DP.dpEx(ex, "Error parsing image data in IFD: " & Str(ifd) & " for code: " & Str(lCode), False)
        End Try

        Return lReturn

    End Function

#End Region

End Module
