' Declares the value types used for EXIF rationals and GPS triples, plus a per-channel color-bias
' holder, and reads or rewrites single EXIF and maker-note tags through the COM EXIF control.
' GetCameraColorBias works only from metadata already loaded, choosing biases from the model
' string and the white-balance text without opening any file. The tag readers share one pattern:
' create a control, Open the path, walk tags with FirstTag/NextTag on one index for at most 1000
' tags, read the wanted value through the exifLong/exifString/exifShort helpers, then Close only
' if Open succeeded and release the COM object with FreeCOM. ReloadNikonOffsets returns nothing
' useful and instead writes its results into the metadata object it is given.
Option Strict Off
Option Explicit On

Imports DPEXIFLib
Imports System.Runtime.InteropServices

Partial Public Module exifCode

    ''' <summary>
    ''' Fraction held as two integers; the value is Numerator / Denominator, so 2500/1000 stands for
    ''' 2.5.
    ''' </summary>
    Public Structure eRational
        Dim Numerator As Integer
        Dim Denominator As Integer

        ''' <summary>
        ''' Replaces a zero denominator with 1 so later division cannot divide by zero; eRational(5,
        ''' 0) becomes 5/1.
        ''' </summary>
        Friend Sub New(ByVal num As Integer, ByVal denom As Integer)
            Try
                Numerator = num
                If denom = 0& Then
                    Denominator = 1
                Else
                    Denominator = denom
                End If
            Catch ex As Exception
                DP.dpEx(ex, "Failed to create eRational", False)
            End Try
        End Sub

        ''' <summary>
        ''' Stores the value to three decimal places over a fixed denominator of 1000: 2.5 becomes
        ''' 2500/1000. CInt rounds to the nearest integer, with halves going to the even integer, so
        ''' 0.0025 gives 2/1000.
        ''' </summary>
        Friend Sub FromFloat(ByVal pSingle As Single)
            Try
                ' A value whose magnitude times 1000 does not fit in an Integer makes CInt throw;
                ' the exception is logged, and Numerator keeps whatever it held before.
                Numerator = CInt(pSingle * 1000)
            Catch ex As Exception
                DP.dpEx(ex, "Failed to create rational from single", False)
            End Try
            ' Set outside the Try, so Denominator becomes 1000 even when the conversion above
            ' failed.
            Denominator = 1000
        End Sub

        Friend Sub FromFloat(ByVal pDouble As Double)
            Try
                Numerator = CInt(pDouble * 1000)
            Catch ex As Exception
                DP.dpEx(ex, "Failed to create rational from double", False)
            End Try
            Denominator = 1000
        End Sub


    End Structure

    ''' <summary>
    ''' Degrees, minutes and seconds, each kept as its own rational.
    ''' </summary>
    Public Structure GPSInfo
        Public Degrees As eRational
        Public Minutes As eRational
        Public Seconds As eRational
        ''' <summary>
        ''' Allocate is not read. Each field gets the structure's default value, whose Denominator
        ''' is 0 and not the 1 that the two-argument eRational constructor would enforce.
        ''' </summary>
        Public Sub New(ByVal Allocate As Boolean)
            Degrees = New eRational
            Minutes = New eRational
            Seconds = New eRational
        End Sub

    End Structure


    Public Structure GPSTime
        Public Hours As eRational
        Public Minutes As eRational
        Public Seconds As eRational

        Public Sub New(ByVal Allocate As Boolean)
            Hours = New eRational
            Minutes = New eRational
            Seconds = New eRational
        End Sub


    End Structure

    ''' <summary>
    ''' Per-channel color multipliers. The Bias fields come from the constructor; the Default fields
    ''' start at 1 and are later scaled by GetCameraColorBias for white balance.
    ''' </summary>
    Public Class BiasArray
        Friend RBias As Single
        Friend GBias As Single
        Friend BBias As Single
        Friend OBias As Single
        Friend RDefault As Single
        Friend GDefault As Single
        Friend BDefault As Single
        Friend ODefault As Single
        ''' <summary>
        ''' OBias and every Default field start at 1, so a camera case that leaves a field alone
        ''' keeps a neutral multiplier.
        ''' </summary>
        Public Sub New(ByVal tr As Single, ByVal tg As Single, ByVal tb As Single)
            RBias = tr
            GBias = tg
            BBias = tb
            OBias = 1
            RDefault = 1
            GDefault = 1
            BDefault = 1
            ODefault = 1
        End Sub
    End Class

    Public Class ColorBalanceArray
        Friend VOne As Single
        Friend VTwo As Single
        Friend VThree As Single
        Friend VFour As Single
    End Class


    '-----------------------------
    ' Call and Set color bias
    '-----------------------------
    Public Function GetCameraColorBias(ByVal estruct As imageDB.ImageMetaData) As BiasArray

        ' Starts neutral at 1.0 for red, green and blue, so an unmatched model still returns
        ' usable multipliers.
        Dim ColorBiases As New BiasArray(1.0!, 1.0!, 1.0!)
        Dim WBAdjust As Single
        Dim p1 As BiasArray
        ' BiasArray is a class, so p1 refers to the same object as ColorBiases; every change made
        ' through p1 is what the caller receives.
        p1 = ColorBiases

        With estruct
            ' Matching is exact and case-sensitive on the model text, which is why several
            ' spellings are listed for the same case.
            Select Case .EXIF.Model
                Case "PowerShot 600", "Canon PowerShot 600"
                    p1.RBias = 1.137
                    p1.GBias = 1.257
                Case "PowerShot A5", "Canon PowerShot A5"
                    p1.RBias = 1.5842
                    p1.GBias = 1.2966
                    p1.BBias = 1.0419
                Case "D1", "NIKON D1"
                    p1.RBias = 1.0
                    p1.BBias = 1.0
                Case "D1H", "NIKON D1H"
                    p1.RBias = 1.0
                    p1.BBias = 1.0
                    p1.RDefault = 2.4
                    p1.BDefault = 1.22
                Case "D1X", "NIKON D1X"
                    p1.RBias = 1.0
                    p1.BBias = 1.0
                    p1.RDefault = 2.4
                    p1.BDefault = 1.22

                Case "D200", "NIKON D200"
                    p1.RBias = 1.2
                    p1.BBias = 1.2
                    p1.RDefault = 1.2
                    p1.BDefault = 1.0

                Case "D2HS", "NIKON D2HS"
                    p1.RBias = 1.7
                    p1.BBias = 1.5
                    p1.RDefault = 1.4
                    p1.BDefault = 1.2

                Case "D100", "NIKON D100", "D2H", "NIKON D2H", "D2X", "NIKON D2X"
                    p1.RBias = 1.2
                    p1.BBias = 1.2
                    p1.RDefault = 1.2
                    p1.BDefault = 1.0

                Case "D70", "D70S", "D50", "NIKON D70", "NIKON D70S", "NIKON D50"
                    p1.RBias = 1.2
                    p1.BBias = 1.1
                    p1.RDefault = 1.4
                    p1.BDefault = 1.1

                Case "Canon EOS-1D", "Canon EOS-1D Mark II", "Canon EOS-1D Mark II N", "Canon EOS 20D"
                    p1.RBias = 2.00
                    p1.BBias = 1.3
                    p1.RDefault = 1.00
                    p1.BDefault = 1.00

                Case "Canon EOS-1Ds", "Canon EOS-1DS"
                    p1.RBias = 2.04
                    p1.GBias = 1.20
                    p1.BBias = 1.32
                    p1.RDefault = 1.0
                    p1.GDefault = 1.0
                    p1.BDefault = 1.0

                Case "CANON POWERSHOT G2", "CANON POWERSHOT G3", "CANON POWERSHOT G4", "CANON POWERSHOT G5", "CANON POWERSHOT G6"
                    p1.RBias = 1.855
                    p1.GBias = 1.0
                    p1.BBias = 1.339

                ' An unknown model is only logged; the biases stay at their neutral starting
                ' values and the white-balance step below still runs.
                Case Else

                    DP.dpLog("Can't find Camera: " & .EXIF.Model, "", True)

            End Select


            ' The white-balance text is trimmed and upper-cased before matching, so " auto " and
            ' "AUTO" select the same case. Each case multiplies the defaults set by the model
            ' step, so the two steps compound.
            Select Case UCase(Trim(.EXIF.WB))
                Case "SUNNY"
                    p1.RDefault = 1.02! * p1.RDefault
                Case "FLASH"
                    p1.RDefault = 1.03! * p1.RDefault
                    p1.BDefault = 0.97! * p1.BDefault
                Case "AUTO"
                    p1.RDefault = 1.03! * p1.RDefault
                    p1.BDefault = 0.98! * p1.BDefault
                Case "SHADE", "SHADY"
                    p1.RDefault = 1.23! * p1.RDefault
                    p1.BDefault = 0.82! * p1.BDefault
                Case "OVERCAST", "CLOUDY"
                    p1.RDefault = 1.07! * p1.RDefault
                    p1.BDefault = 0.91! * p1.BDefault
                Case "FLUORESCENT"
                    p1.RDefault = 0.88! * p1.RDefault
                    p1.BDefault = 1.69! * p1.BDefault
                Case "INCANDESCENT"
                    p1.RDefault = 0.63! * p1.RDefault
                    p1.BDefault = 1.61! * p1.BDefault
                ' Any unrecognized or empty white-balance value gets the same small red boost and
                ' blue cut.
                Case Else
                    p1.RDefault = 1.02! * p1.RDefault
                    p1.BDefault = p1.BDefault * 0.98!
            End Select


            ' Each unit of adjustment moves 0.03 from red to blue. For example, a model default of
            ' 1.4 with "AUTO" gives 1.4 × 1.03 = 1.442; a WBAdj of 2 then gives WBAdjust 0.06, so
            ' RDefault becomes 1.382 and BDefault rises by 0.06. A negative WBAdj moves the value
            ' the other way.
            If .EXIF.WBAdj <> 0 Then ' Adjust WB
                WBAdjust = .EXIF.WBAdj * 0.03!
                p1.RDefault = p1.RDefault - WBAdjust
                p1.BDefault = p1.BDefault + WBAdjust
            End If
        End With
        ' Clears only the alias; ColorBiases still holds the object that is returned.
        p1 = Nothing
        Return ColorBiases

    End Function

    '-----------------------------------------------
    ' Added destructor code, unsure of the impact!!
    '--------------------------------------------
    Friend Function GetFlashInfo(ByVal sPath As String, ByRef FlashInfo As String) As Integer

        '0x00a8

        '----------------------------------
        ' Allocate an exif control
        ' Allocate structures
        '----------------------------------

        Dim Count As Integer
        ' Scans the tags under index 5 for tag &HA8 and copies its data into FlashInfo as a
        ' string. The result is the string's length, or 0 when the file cannot be opened, the tag
        ' is missing or empty, or any step throws.
        Dim TagCode As Integer
        Dim TagSize As Integer
        Dim Type1 As Integer
        Dim done As Boolean
        Dim Opened As Boolean
        Dim iResult As Integer
        ' The outer Try catches failures while creating the COM control, and any exception raised
        ' by the Finally cleanup of the inner block.
        Try
            Opened = False
            Dim myExif As DPEXIFLib.DPEXIFCtrl = New DPEXIFLib.DPEXIFCtrlClass

            ' ----------------------
            ' Open exif for the file
            '------------------------
            Try

                ' A zero result from Open means the file could not be read, and that is treated as
                ' failure.
                iResult = myExif.Open(sPath)

                '----------------------
                ' Bail on failure
                '---------------------
                If iResult = 0 Then
                    ' Returning here still runs the Finally block, but Opened is still False, so
                    ' Close is skipped and only FreeCOM runs.
                    Return 0
                End If

                Opened = True

                ' --------------------------------------------------
                ' Look for first subfile that can have a Make note
                ' --------------------------------------------------

                If myExif.FirstTag(5) Then
                    done = True
                    Do
                        Count = Count + 1

                        TagCode = myExif.GetTagCode
                        Type1 = myExif.GetTagType()
                        TagSize = myExif.GetTagSize()

                        ' The type and size limits skip entries whose type or size values fall
                        ' outside these bounds before any data is read.
                        If TagCode = &HA8 AndAlso _
                           Type1 < 64000 AndAlso _
                           TagSize < 10000000 Then


                            ' FlashInfo is ByRef, so the caller sees the string even when it is
                            ' empty and 0 is returned.
                            FlashInfo = myExif.GetTagDataVBString

                            If Not FlashInfo Is Nothing AndAlso FlashInfo.Length > 0 Then
                                Return FlashInfo.Length
                            Else
                                Return 0
                            End If
                        End If
                        ' The loop stops when NextTag reports no further tag or after 1000 tags,
                        ' so a malformed tag chain cannot loop forever.
                        done = myExif.NextTag(5)
                    Loop While done = True AndAlso Count < 1000
                End If

            Catch ex As Exception
                DP.dpEx(ex, "EXIF Load failure getting Flash Info", False)
                Return 0
            Finally
                ' Close is called only after a successful Open; FreeCOM runs on every path to
                ' release the COM object.
                If Opened Then
                    myExif.Close()
                End If
                FreeCOM(CObj(myExif))
            End Try

        Catch ex As Exception
            DP.dpEx(ex, "Failure in allocating/freeing dpexif in shutter count", False)
        End Try
        ' Reached when Open succeeded but the tag was never found, or when the outer handler
        ' caught an error.
        Return 0

    End Function

    '-------------------------------------------------------------------------
    ' Function to count the number of frames for Nikon & Canon
    '-----------------------------------------------
    ' Added destructor code, unsure of the impact!!
    '--------------------------------------------
    Friend Function GetShutterCount(ByVal sPath As String, ByRef SerialNumber As String) As Integer


        '----------------------------------
        ' Allocate an exif control
        ' Allocate structures
        '----------------------------------

        Dim Count As Integer
        ' Same scan as GetFlashInfo, but looking for tag &HA7, whose maker-note value is read as a
        ' long and returned as the shutter count.
        Dim TagCode As Integer
        Dim TagSize As Integer
        Dim Type1 As Integer
        Dim done As Boolean
        Dim Opened As Boolean
        Dim iResult As Integer
        Dim Shutter As Integer
        Try
            Opened = False
            Dim myExif As DPEXIFLib.DPEXIFCtrl = New DPEXIFLib.DPEXIFCtrlClass

            ' ----------------------
            ' Open exif for the file
            '------------------------
            Try

                iResult = myExif.Open(sPath)

                '----------------------
                ' Bail on failure
                '---------------------
                If iResult = 0 Then
                    Return 0
                End If

                Opened = True

                ' --------------------------------------------------
                ' Look for first subfile that can have a Make note
                ' --------------------------------------------------

                If myExif.FirstTag(5) Then
                    done = True

                    Do
                        Count = Count + 1

                        TagCode = myExif.GetTagCode
                        Type1 = myExif.GetTagType()
                        TagSize = myExif.GetTagSize()

                        ' The function returns as soon as this tag is seen, so the serial-number
                        ' branch below only fills SerialNumber if its tag comes earlier in the
                        ' scan.
                        If TagCode = &HA7 AndAlso _
                           Type1 < 64000 AndAlso _
                           TagSize < 10000000 Then

                            ' ----------------------
                            ' Get data for the tags
                            '------------------------

                            iResult = exifLong(myExif, IFD_Type.IFD_MAKERNOTE, Shutter)
                            ' A zero or negative helper result means the read failed, and 0 is
                            ' returned even if Shutter was partly set.
                            If iResult > 0 Then
                                Return Shutter
                            Else
                                Return 0
                            End If
                        End If
                        ' Tag &HA0 (160) or &H1D fills the ByRef SerialNumber from the maker note;
                        ' a later matching tag overwrites an earlier one.
                        Select Case TagCode
                            Case (&HA0), &H1D '160 Nikon Serial Number
                                iResult = exifString(myExif, IFD_Type.IFD_MAKERNOTE, SerialNumber)
                        End Select
                        ' Advances on the same index 5 used by FirstTag, so the whole walk stays
                        ' within that tag list.
                        done = myExif.NextTag(5)
                    Loop While done = True AndAlso Count < 1000
                End If

            Catch ex As Exception
                DP.dpEx(ex, "EXIF Load failure getting shutter count", True)
                Return 0
            Finally
                If Opened Then
                    myExif.Close()
                End If
                FreeCOM(CObj(myExif))
            End Try

        Catch ex As Exception
            DP.dpEx(ex, "Failure in allocating/freeing dpexif in shutter count", False)
        End Try
        Return 0
    End Function


    '-------------------------------------------------------------------------
    ' Function to count the number of frames for Nikon & Canon
    '-----------------------------------------------
    ' Added destructor code, unsure of the impact!!
    '--------------------------------------------
    Friend Function GetShutterAndSerialNumber(ByVal sPath As String, ByVal SerialNumber As String) As Integer


        '----------------------------------
        ' Allocate an exif control
        ' Allocate structures
        '----------------------------------

        Dim Count As Integer
        ' Follows the same scan as GetShutterCount, with the serial read limited to tag 160.
        Dim TagCode As Integer
        Dim TagSize As Integer
        Dim Type1 As Integer
        Dim done As Boolean
        Dim Opened As Boolean
        Dim iResult As Integer
        Dim Shutter As Integer
        Try
            Opened = False
            Dim myExif As DPEXIFLib.DPEXIFCtrl = New DPEXIFLib.DPEXIFCtrlClass

            ' ----------------------
            ' Open exif for the file
            '------------------------
            Try

                iResult = myExif.Open(sPath)

                '----------------------
                ' Bail on failure
                '---------------------
                If iResult = 0 Then
                    Return 0
                End If

                Opened = True

                ' --------------------------------------------------
                ' Look for first subfile that can have a Make note
                ' --------------------------------------------------

                If myExif.FirstTag(5) Then
                    done = True

                    Do
                        Count = Count + 1

                        TagCode = myExif.GetTagCode
                        Type1 = myExif.GetTagType()
                        TagSize = myExif.GetTagSize()

                        If TagCode = &HA7 AndAlso _
                           Type1 < 64000 AndAlso _
                           TagSize < 10000000 Then

                            ' ----------------------
                            ' Get data for the tags
                            '------------------------

                            iResult = exifLong(myExif, IFD_Type.IFD_MAKERNOTE, Shutter)
                            If iResult > 0 Then
                                Return Shutter
                            Else
                                Return 0
                            End If
                        End If

                        ' 160 is the same tag as &HA0 in GetShutterCount; here it is the only
                        ' serial tag checked.
                        If TagCode = 160 Then
                            Dim Serial As String = ""
                            iResult = exifString(myExif, IFD_Type.IFD_MAKERNOTE, Serial)
                            ' An empty or missing string from the helper leaves SerialNumber
                            ' unchanged.
                            If Not Serial Is Nothing AndAlso Serial <> "" Then
                                SerialNumber = Serial
                            End If
                        End If
                        done = myExif.NextTag(5)
                    Loop While done = True AndAlso Count < 1000
                End If

            Catch ex As Exception
                DP.dpEx(ex, "EXIF Load failure getting shutter count", True)
                Return 0
            Finally
                If Opened Then
                    myExif.Close()
                End If
                FreeCOM(CObj(myExif))
            End Try

        Catch ex As Exception
            DP.dpEx(ex, "Failure in allocating/freeing dpexif in shutter count", False)
        End Try
        Return 0

    End Function


    '-----------------------------------------------------------------
    ' Routine to re-get the szooom and offsets after a Nikon Rotate
    '-----------------------------------------------------------------

    Friend Function ReloadNikonOffsets(ByVal Meta As imageDB.ImageMetaData) As Integer

        ' Reads the thumbnail and embedded-JPEG offsets and lengths again from the maker-note tag
        ' lists and stores them in Meta.EXIF. Tags 513 and 514 hold an offset and a length, as in
        ' the TIFF JPEG interchange fields.
        Dim Offset As Integer
        Dim Count As Integer
        Dim TagCode As Integer
        Dim Type1 As Integer
        Dim TagSize As Integer
        Dim done As Boolean
        Dim iResult As Integer
        Dim Opened As Boolean
        Dim JOffset As Integer
        ' Returns 0 without opening anything when there is no metadata, no EXIF, or a Make that
        ' does not start with the five letters checked; the comparison is upper-cased, so the case
        ' of the Make text does not matter.
        If (Meta Is Nothing) OrElse (Meta.HasEXIF = False) OrElse UCase(Left(Meta.EXIF.Make, 5)) <> "NIKON" Then
            Exit Function
        End If

        ' ----------------------
        ' Open exif for the file
        '------------------------
        Opened = False
        ' Created outside any Try, so a failure to create the COM control passes straight to the
        ' caller.
        Dim myExif As DPEXIFLib.DPEXIFCtrl = New DPEXIFLib.DPEXIFCtrlClass

        Try

            iResult = myExif.Open(Meta.FullPath)

            '----------------------
            ' Bail on failure
            '---------------------
            If iResult = 0 Then
                Return 0
            End If
            Opened = True

            'Nikon array is VendorTag , IFD_NIKON_PREVIEW "ThumbnailOffset", IFD_NIKON_PREVIEW "ThumbnailLength"),

            done = True
            ' The first pass uses index 7 and fills the thumbnail fields.
            If myExif.FirstTag(7) Then
                Do
                    Count = Count + 1
                    TagCode = myExif.GetTagCode
                    Type1 = myExif.GetTagType()
                    TagSize = myExif.GetTagSize()
                    Select Case TagCode
                        Case 513
                            iResult = exifLong(myExif, IFD_Type.IFD_NIKON_THUMB, Offset)
                            ' The stored offset is relative to the maker note, so MakerNoteOffset
                            ' is added to make it absolute: 1000 plus a maker-note start of 2000
                            ' is stored as 3000.
                            Meta.EXIF.TurboOff = Offset + myExif.MakerNoteOffset
                        Case 514
                            iResult = exifLong(myExif, IFD_Type.IFD_NIKON_THUMB, Meta.EXIF.TurboLen)
                    End Select
                    done = myExif.NextTag(7)
                Loop While done = True AndAlso Count < 1000
            End If

            'Nikor JPEG is VendorTag, IFD_NIKON_JPEG "JpgFromRawStart", IFD_NIKON_JPEG "JpgFromRawLength") />

            If myExif.FirstTag(8) Then
                done = True
                ' Count is reset so the second tag list gets its own 1000-tag cap.
                Count = 0
                Do
                    Count = Count + 1
                    TagCode = myExif.GetTagCode
                    Type1 = myExif.GetTagType()
                    TagSize = myExif.GetTagSize()

                    Select Case TagCode
                        Case 513
                            iResult = exifLong(myExif, IFD_Type.IFD_NIKON_JPEG, JOffset)
                            ' Only this one camera and firmware combination has MakerNoteOffset
                            ' added to the JPEG offset; every other camera uses the value as read.
                            If Meta.IsCamera("NIKON CORPORATION", "NIKON D70", "Ver.1.00") Then
                                Meta.EXIF.JPEGOff = (JOffset + myExif.MakerNoteOffset)
                            ElseIf JOffset > 0 Then
                                Meta.EXIF.JPEGOff = JOffset
                            End If
                        Case 514
                            iResult = exifLong(myExif, IFD_Type.IFD_NIKON_JPEG, Meta.EXIF.JPEGLen)
                    End Select
                    done = myExif.NextTag(8)
                Loop While done = True AndAlso Count < 1000
            End If

        Catch ex As Exception
            DP.dpEx(ex, "EXIF Load failure rereading Nikon Offsets", False)
            Return 0
        Finally
            If Opened Then
                myExif.Close()
            End If
            FreeCOM(CObj(myExif))
        End Try


    End Function


    '---------------------------------------------------
    ' Remove Exif Orientation Flag
    '  Used in Submissions.  May be useful elsewhere.
    '
    ' Result AT this writing unknown.
    '----------------------------------------------------
    Public Function exifRemoveOrientation(ByVal Filename As String) As Integer

        ' Static keeps one control alive across every call, created the first time the function
        ' runs; each call opens the file on that shared instance and closes it in Finally.
        Static myExif As DPEXIFLib.DPEXIFCtrl = New DPEXIFLib.DPEXIFCtrlClass
        Dim Tag() As Char
        Dim dataPtr As IntPtr
        Dim compFold As String
        Dim Orient As Short
        Dim nChars As Integer
        Dim Result As Integer

        Try

            ' The result of Open is not checked before the tag walk; FirstTag decides whether any
            ' scanning happens.
            Result = myExif.Open(Filename)

            '-----------------------------------
            ' For a JPEG, search for exif orientation tag
            '------------------------------------
            If myExif.FirstTag(0) Then
                Dim Done As Boolean = True ' Got at least one tag
                Dim Count As Integer = 0
                Dim TagCode As Integer
                Dim TagSize As Integer
                Dim TagType As Integer

                Do
                    Count += 1
                    TagCode = myExif.GetTagCode
                    TagType = myExif.GetTagType
                    TagSize = myExif.GetTagSize

                    ' &H112 is the standard EXIF orientation tag.
                    If TagCode = &H112 Then

                        ReDim Tag(0 To 256)
                        nChars = 256
                        compFold = New String("0"c, 256)

                        Result = exifShort(myExif, IFD_Type.IFD_IMAGE, Orient, 0)
                        dataPtr = Marshal.AllocCoTaskMem(256)

                        ' Only a value greater than 1 is rewritten, so an image already at 1 is
                        ' neither changed nor saved.
                        Result = myExif.GetTagDataShort(0, 1)

                        If Result > 1 Then
                            ' Orientation 1 is the standard upright value, so the image stops
                            ' being rotated by viewers that honor the tag.
                            Result = myExif.ModifyTagShort(1)
                            If Result > 0 Then
                                ' The file is saved through the shared control and the scan ends
                                ' once the change has been written.
                                dpUtil.Files.SafeSave(myExif, Filename)
                                Exit Do
                            End If
                        End If
                    End If
                    Done = myExif.NextTag(8)
                Loop While Done = True AndAlso Count < 1000
            End If
            ' The function's return value is never assigned, so callers always get 0 whatever
            ' happened.
            Exit Function

        Catch ex As Exception

            DP.dpEx(ex, "Error removing orientation tag on submission", False)

        Finally

            ' Runs on every path, including when Open failed, so the static control is closed
            ' before the next call reuses it.
            myExif.Close()

        End Try

    End Function

End Module
