' Converts camera metadata into display and storage forms: it maps a Canon EV shutter value to a
' fraction, builds a one-line shooting summary, copies four rationals from an IFD into bias or
' white-balance fields, decodes a flash-info string into readable labels, and writes IPTC creation
' date and time strings. The IFD readers depend on exifRationalOffset for each value. The flash
' decoder and the shutter mapper work only on their arguments. The IPTC routines update the
' metadata structure they are given, and the date routine also uses the tTZ time-zone object.
Option Strict On
Option Explicit On

Imports DPEXIFLib
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports CsXmpToolkit


Partial Public Module exifCode



#Region "- Data Type Conversion Functions -"
    ''' <summary>
    ''' Only the file-name part of tmpString is used as the category name, so "C:\Cats\Birds" adds
    ''' "Birds". The call acts on the structure returned by DP.DPDB.ThreadSafe, and bWrite and bSave
    ''' are passed through unchanged.
    ''' </summary>
    Private Sub IPTCAddCategory(ByRef eStruct As imageDB.ImageMetaData, ByRef tmpString As String, ByVal sFullPath As String, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)
    ' ****************************************************************************
        CType(DP.DPDB.ThreadSafe(eStruct, False), imageDB.ImageMetaData).AddCategoryByName(System.IO.Path.GetFileName(tmpString), sFullPath, bWrite, bSave)
    End Sub
    ' ****************************************************************************

    ' ****************************************************************************
    ' ****************************************************************************

    ' ****************************************************************************
    Private Sub exifCanonShutter(ByRef lShutter() As Int32, ByRef fShutter As Double)
        '  This routine takes the fShutter value that's in EV and translates it
        '  to a shutter speed as a numerator and denominator pair.
        '  ----------------------------------------------------------------------
        Select Case fShutter
            ' lShutter needs at least two elements: element 0 is the numerator and element 1 the
            ' denominator. Negative EV gives whole seconds and positive EV gives fractions, so 7.0
            ' maps to 1/125. Select Case uses the first range that matches, so -3.75 falls in the
            ' earlier range and gives 15 seconds.
            Case -5.25 To -4.75
                lShutter(0) = 30 : lShutter(1) = 1
            Case -4.74 To -4.25
                lShutter(0) = 20 : lShutter(1) = 1
            Case -4.24 To -3.75
                lShutter(0) = 15 : lShutter(1) = 1
            Case -3.75 To -3.25
                lShutter(0) = 10 : lShutter(1) = 1
            Case -3.24 To -2.75
                lShutter(0) = 8 : lShutter(1) = 1
            Case -2.74 To -2.25
                lShutter(0) = 6 : lShutter(1) = 1
            Case -2.24 To -1.75
                lShutter(0) = 4 : lShutter(1) = 1
            Case -1.74 To -1.25
                lShutter(0) = 3 : lShutter(1) = 1
            Case -1.24 To -0.75
                lShutter(0) = 2 : lShutter(1) = 1
            Case -0.74 To -0.25
                lShutter(0) = 15 : lShutter(1) = 10
            Case -0.24 To 0.24
                lShutter(0) = 1 : lShutter(1) = 1
            Case 0.25 To 0.74
                lShutter(0) = 7 : lShutter(1) = 10
            Case 0.75 To 1.24
                lShutter(0) = 5 : lShutter(1) = 10
            Case 1.25 To 1.74
                lShutter(0) = 3 : lShutter(1) = 10
            Case 1.75 To 2.24
                lShutter(0) = 1 : lShutter(1) = 4
            Case 2.25 To 2.74
                lShutter(0) = 1 : lShutter(1) = 5
            Case 2.75 To 3.24
                lShutter(0) = 1 : lShutter(1) = 8
            Case 3.25 To 3.74
                lShutter(0) = 1 : lShutter(1) = 10
            Case 3.75 To 4.24
                lShutter(0) = 1 : lShutter(1) = 15
            Case 4.25 To 4.74
                lShutter(0) = 1 : lShutter(1) = 20
            Case 4.75 To 5.24
                lShutter(0) = 1 : lShutter(1) = 30
            Case 5.25 To 5.74
                lShutter(0) = 1 : lShutter(1) = 45
            Case 5.75 To 6.24
                lShutter(0) = 1 : lShutter(1) = 60
            Case 6.25 To 6.74
                lShutter(0) = 1 : lShutter(1) = 90
            Case 6.75 To 7.24
                lShutter(0) = 1 : lShutter(1) = 125
            Case 7.25 To 7.74
                lShutter(0) = 1 : lShutter(1) = 180
            Case 7.75 To 8.24
                lShutter(0) = 1 : lShutter(1) = 250
            Case 8.25 To 8.74
                lShutter(0) = 1 : lShutter(1) = 350
            Case 8.75 To 9.24
                lShutter(0) = 1 : lShutter(1) = 500
            Case 9.25 To 9.74
                lShutter(0) = 1 : lShutter(1) = 750
            Case 9.75 To 10.24
                lShutter(0) = 1 : lShutter(1) = 1000
            Case 10.25 To 10.74
                lShutter(0) = 1 : lShutter(1) = 1500
            Case 10.75 To 11.24
                lShutter(0) = 1 : lShutter(1) = 2000
            Case 11.25 To 11.74
                lShutter(0) = 1 : lShutter(1) = 3000
            Case 11.75 To 12.24
                lShutter(0) = 1 : lShutter(1) = 4000
            Case 12.25 To 12.74
                lShutter(0) = 1 : lShutter(1) = 6000
            Case 12.75 To 13.24
                lShutter(0) = 1 : lShutter(1) = 8000
            ' Anything outside -5.25 to 13.24 gets 1/1. So does any value between two adjacent
            ' ranges, such as 0.245.
            Case Else
                lShutter(0) = 1 : lShutter(1) = 1
        End Select
    End Sub
    ' ****************************************************************************

    ' ****************************************************************************
    ''' <summary>Returns a formatted string giving all the information available for the active image.</summary>
    ''' <param name="eStruct">Meta data structure containing the EXIF info.</param>
    ''' <param name="bSep">Boolean determining if a characters are inserted between discrete data fields.</param>
    Public Function exifShowInfo(ByRef eStruct As imageDB.ImageMetaData, ByRef bSep As Boolean) As String
    ' ****************************************************************************
        Dim sData As String = ""
        ' The separator sits between fields. With bSep it is " || "; otherwise it is a single
        ' space, so the output stays on one line.
        Dim sSeperator As String


        If bSep Then
            sSeperator = " || "
        Else
            sSeperator = " "
        End If

        ' Without EXIF data, none of the EXIF fields are read and a fixed message is returned.
        If eStruct.HasEXIF() Then

            '' Build the string
            ''  [Shutter] s, at f/[Fstop] || E.Comp: [etc] || [Focal Length]mm || WB: [Balance] [WBAdj]. || ISO: [iso] || Tone: [toneCurve]
            sData = " " & displayNormalRational(eStruct.EXIF.ShutterSpeed) & "s, at f/" & _
                displayRational(eStruct.EXIF.FStop) & sSeperator & "E.Comp:" & displayRational(eStruct.EXIF.EComp) & sSeperator & _
                displayRational(eStruct.EXIF.FocalLength) & "mm" & sSeperator & "WB: " & eStruct.EXIF.WB & Str(eStruct.EXIF.WBAdj) & "."

            ' The Nikon-specific ISO is used when it is positive. Otherwise the standard EXIF ISO
            ' is used, so a zero Nikon value never hides the standard one.
            Dim ISOspd As Int64 = 0
            If eStruct.EXIF.NikonISO > 0 Then
                ISOspd = eStruct.EXIF.NikonISO
            Else
                ISOspd = eStruct.EXIF.ISO
            End If

            ' Appends ISO, tone, sharpening, camera model and capture time after the exposure,
            ' focal length and white-balance fields built above.
            sData = sData & sSeperator & "ISO: " & Format(ISOspd, "") & sSeperator & "Tone: " & eStruct.EXIF.Tone & sSeperator & _
            "Sharp: " & eStruct.EXIF.Sharpen & sSeperator & "Camera: " & eStruct.EXIF.Model & "on: " & eStruct.EXIF.DateTime

            Return sData
        Else
            Return "No Shooting Data."
        End If
    End Function
    ' ****************************************************************************

    ' ****************************************************************************
    Private Function exifBiasArray(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef eStruct As imageDB.ImageMetaData) As Short
        ' ****************************************************************************
        Dim iResult As Integer
        ' iBounds(0) receives the numerator and iBounds(1) the denominator from each
        ' exifRationalOffset call, and both are reused for all four reads.
        Dim iBounds(1) As Integer

        ' Four rationals are read with the last argument stepping 0, 2, 4, 6, one step per value.
        ' A value is stored only when the call returns nonzero and the denominator is positive;
        ' otherwise the field keeps its previous value. For example, 3/2 is stored as 1.5.
        iResult = exifRationalOffset(ctlEXIF, ifd, iBounds(0), iBounds(1), 0S)
        If Not iResult = 0 And iBounds(1) > 0 Then eStruct.EXIF.BiasArray_RBias = CSng(iBounds(0) / iBounds(1))
        iResult = exifRationalOffset(ctlEXIF, ifd, iBounds(0), iBounds(1), 2S)
        If Not iResult = 0 And iBounds(1) > 0 Then eStruct.EXIF.BiasArray_BBias = CSng(iBounds(0) / iBounds(1))
        iResult = exifRationalOffset(ctlEXIF, ifd, iBounds(0), iBounds(1), 4S)
        If Not iResult = 0 And iBounds(1) > 0 Then eStruct.EXIF.BiasArray_GBias = CSng(iBounds(0) / iBounds(1))
        iResult = exifRationalOffset(ctlEXIF, ifd, iBounds(0), iBounds(1), 6S)
        If Not iResult = 0 And iBounds(1) > 0 Then eStruct.EXIF.BiasArray_OBias = CSng(iBounds(0) / iBounds(1))

    End Function
    ' ****************************************************************************

#Region " - Flash Info decoder - "
    ' ****************************************************************************
    Friend Function ShowFlashInfo(ByVal sFlash As String) As String
        ' ****************************************************************************
        Dim chr() As Char
        ' Each character of sFlash is treated as one byte, with Asc giving its value. The byte
        ' positions read below fix the layout this decoder expects.
        Dim sResults, sHex, sHold, sVerify, sMainLbl, sGrpALbl, sGrpBLbl As String
        Dim nFL, nComp, nSRE, nComm, nGrpRtCntrl As Integer
        Dim dHold, dGrpA, dGrpB As Double
        Dim bOld As Boolean
        Dim fFlash, fGrpA, fGrpB As exifCode.FlashMode
        Dim iSkip As Integer

        Try
            chr = sFlash.ToCharArray()
            ' Decode sReturn into per-unit values
            sVerify = chr(3) & chr(2) & chr(1) & chr(0)

            ' The first four characters, read in reverse, form a version string. "2010" selects
            ' the newer layout. Otherwise, a leading digit below 3 selects the older layout, so
            ' "0100" reverses to "0010" and counts as old. Without the explicit "2010" test, that
            ' version's leading 2 would also count as old.
            bOld = False
            If sVerify = "2010" Then
                ' bOld is already False
            ElseIf Val(chr(3)) < 3 Then
                bOld = True
            End If

            ' Byte 8 holds flag bits. Bit 0x10 marks a wide-angle adapter in the result.
            nComp = Asc(chr(8)) ' 0x02
            ' Only the low three bits of byte 9 give the main flash mode. Bit 128 of the same byte
            ' is tested later for group data.
            fFlash = CType((Asc(chr(9)) And 7), FlashMode)
            dHold = 0.0
            sMainLbl = ""


            If fFlash = FlashMode.Manual Then
                ' In manual mode, byte 10 is an exponent, so a value of 3 gives an output of 8.
                dHold = Math.Pow(2, Asc(chr(10)))
                sMainLbl = "Main: " & fFlash.ToString & ", output: " & dHold.ToString
            ElseIf fFlash = FlashMode.Off Then
                sMainLbl = "Main Flash Off"
            ElseIf Asc(chr(10)) = &HFF Then
                sMainLbl = "Main: " & fFlash.ToString & ", E.Comp: n/a"
            Else
                ' Otherwise compensation is minus the byte value in sixths, so a byte of 3 becomes
                ' -3/6 before displayNormalRational formats it.
                sMainLbl = "Main: " & fFlash.ToString & ", E.Comp: " & _
                    displayNormalRational(New exifCode.eRational(-1 * Asc(chr(10)), 6))
            End If

            sResults = ""
            If (nComp And &H10) > 0 Then sResults = "Wide Angle Adapter Used" & vbCrLf

            ' The focal length byte is at position 11 in the older layout and 12 in the newer one.
            If bOld Then
                nFL = Asc(chr(11))
            Else
                nFL = Asc(chr(12))
            End If
            ' byte 0x08   (96) Flash focal length '
            nSRE = Asc(chr(13)) ' 0x07

            ' byte 0x09 (97) Shutter release externally controlled

            ' byte 0x0A (98)
            nGrpRtCntrl = Asc(chr(14)) ' 0x0C

            dGrpB = 0.0 : dGrpA = 0.0
            sGrpALbl = "" : sGrpBLbl = ""

            ' Group A and B labels are decoded only when bit 128 of byte 9 is set; otherwise both
            ' labels stay empty in the result.
            If (Asc(chr(9)) And 128) > 0 Then
                If bOld Then
                    fGrpA = CType((Asc(chr(15)) And 7), FlashMode)
                Else
                    fGrpA = CType((Asc(chr(16)) And 7), FlashMode)
                End If
                If bOld Then
                    fGrpB = CType((Asc(chr(16)) And 7), FlashMode)
                Else
                    fGrpB = CType((Asc(chr(17)) And 7), FlashMode)
                End If

                ' iSkip is the byte holding Group A's output or compensation value, and Group B's
                ' value follows at iSkip + 1. It uses the same manual, off, 0xFF and sixths rules
                ' as the main flash.
                iSkip = If(bOld, 17, 18)

                If fGrpA = FlashMode.Manual Then
                    dGrpA = Math.Pow(2, Asc(chr(iSkip)))
                    sGrpALbl = "Group A: " & fGrpA.ToString & ", output: " & dGrpA.ToString
                ElseIf fGrpA = FlashMode.Off Then
                    sGrpALbl = "Group A Off"
                ElseIf Asc(chr(iSkip)) = &HFF Then
                    sGrpALbl = "Group A: " & fGrpA.ToString & ", E.Comp: n/a"
                Else
                    sGrpALbl = "Group A: " & fGrpA.ToString & ", E.Comp: " & _
                        displayNormalRational(New exifCode.eRational(-1 * Asc(chr(iSkip)), 6))
                End If

                If fGrpB = FlashMode.Manual Then
                    dGrpB = Math.Pow(2, Asc(chr(iSkip + 1)))
                    sGrpBLbl = "Group B: " & fGrpB.ToString & ", output: " & dGrpB.ToString
                ElseIf fGrpB = FlashMode.Off Then
                    sGrpBLbl = "Group B Off"
                ElseIf Asc(chr(iSkip + 1)) = &HFF Then
                    sGrpBLbl = "Group B: " & fGrpB.ToString & ", E.Comp: n/a"
                Else
                    sGrpBLbl = "Group B: " & fGrpB.ToString & ", E.Comp: " & _
                        displayNormalRational(New exifCode.eRational(-1 * Asc(chr(iSkip + 1)), 6))
                End If
            End If

            ' The result has five line-separated parts: main label, focal length, adapter notice,
            ' Group A and Group B. Empty parts still leave their line breaks.
            ShowFlashInfo = sMainLbl & vbCrLf & "Flash Focal Length: " & nFL.ToString & "mm, " & vbCrLf & sResults & vbCrLf & sGrpALbl & vbCrLf & sGrpBLbl


        Catch ex As Exception
            ' Any exception, such as a string too short for the byte positions read or a Nothing
            ' argument, is reported through DP.dpEx and gives a fixed message instead.
            DP.dpEx(ex, "Error parsing flash info", False)
            Return "No flash info found."

        End Try

    End Function
    ' ****************************************************************************
#End Region

    ' ****************************************************************************
    Private Function exifBalanceArray(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef aBalance As exifCode.ColorBalanceArray) As Short
        ' ****************************************************************************
        Dim iResult As Integer
        ' aBalance is passed ByRef, so each value that is read lands in the caller's structure.
        Dim iBounds(1) As Integer

        ' Same four-step read as exifBiasArray: positions 0, 2, 4, 6 fill VOne to VFour. A value
        ' is written only when the read returns nonzero and the denominator is positive.
        iResult = exifRationalOffset(ctlEXIF, ifd, iBounds(0), iBounds(1), 0S)
        If Not iResult = 0 And iBounds(1) > 0 Then aBalance.VOne = CSng(iBounds(0) / iBounds(1))
        iResult = exifRationalOffset(ctlEXIF, ifd, iBounds(0), iBounds(1), 2S)
        If Not iResult = 0 And iBounds(1) > 0 Then aBalance.VTwo = CSng(iBounds(0) / iBounds(1))
        iResult = exifRationalOffset(ctlEXIF, ifd, iBounds(0), iBounds(1), 4S)
        If Not iResult = 0 And iBounds(1) > 0 Then aBalance.VThree = CSng(iBounds(0) / iBounds(1))
        iResult = exifRationalOffset(ctlEXIF, ifd, iBounds(0), iBounds(1), 6S)
        If Not iResult = 0 And iBounds(1) > 0 Then aBalance.VFour = CSng(iBounds(0) / iBounds(1))

   End Function
    ' ****************************************************************************

    ' ****************************************************************************
    Public Function exifMakeBias(ByRef fInput As Single) As Integer
        ' ****************************************************************************
        If fInput > 0 Then
            ' Positive factors are scaled by 100 and rounded by CInt, so 1.25 becomes 125. Zero or
            ' negative input returns 100, the same as a factor of 1.0.
            Return CInt((fInput * 100))
        Else
            Return 100
        End If
    End Function
    ' ****************************************************************************

    Public Function IPTCSetDateTime(ByRef vDateOrig As DateTime, ByVal eStruct As imageDB.ImageMetaData) As Boolean
        ' sDate and sTime hold the IPTC strings, and tOffset holds the zone offset used for the
        ' time suffix.
        Dim sDate, sTime As String
        Dim tOffset As TimeSpan
        Dim tmpDateTime As DateTime

        tmpDateTime = New DateTime()
        tOffset = New TimeSpan()

        ' Any error from the time-zone calls or formatting jumps to the handler, which returns
        ' False. Creation_Date may already have been written by then.
        On Error GoTo Err_IPTCSetDateTime
        ' The date and time strings are formatted from the UTC conversion of vDateOrig.
        tmpDateTime = tTZ.ToUniversalTime(vDateOrig)

        ' Date Created in "CCYYMMDD" format, remove any other characters than numbers.
        sDate = Format(tmpDateTime, "yyyyMMdd")
        eStruct.IPTC.Creation_Date = sDate

        ' Time cooked "HHMMSS" + UTC offset in create to minutes away from UTC time "+0100"
        sTime = Format(tmpDateTime, "HHmmss")
        ' The offset is taken for the original vDateOrig value, not the converted one.
        tOffset = tTZ.GetUtcOffset(vDateOrig)

        ' The offset in minutes becomes hours times 100 plus the remaining minutes. For example,
        ' -330 minutes gives 5 * 100 + 30 = 530, which formats as "-0530"; zero offset gives
        ' "+0000".
        If tOffset.Ticks < 0 Then
            sTime = sTime & "-" & Format((((Math.Abs(CLng(tOffset.TotalMinutes)) \ 60) * 100) + (Math.Abs(CLng(tOffset.TotalMinutes)) Mod 60)), "0000")
        Else
            sTime = sTime & "+" & Format((((Math.Abs(CLng(tOffset.TotalMinutes)) \ 60) * 100) + (Math.Abs(CLng(tOffset.TotalMinutes)) Mod 60)), "0000")
        End If
        eStruct.IPTC.Creation_Time = sTime

        ' The handler label below is reached only through On Error, because this Return exits
        ' first.
        Return True

Err_IPTCSetDateTime:
        Return False

    End Function
#End Region


End Module
