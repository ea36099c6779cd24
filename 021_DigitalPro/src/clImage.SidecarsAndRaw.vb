' Finds the files stored beside an image on disk and caches their paths, all derived from
' sFullPath: a .wav audio note, an XMP sidecar, .bib, .lzn, .dxo, .dop and .rse files, and a raw
' file that shares the image's base name. Each Has* function caches its answer in an mvar field,
' where Nothing means not yet checked and "" means checked and not found. HasRaw first excludes
' images that IsRaw already classes as raw. It then tries RawFilePath, then SuperRawFilePath, and
' checks each candidate on disk. DeleteRaw wraps the found raw path in a separate clImage, calls
' DeleteFile on it, and clears the cache. XMPWriteFile merges new metadata into the existing or
' seed XMP document and saves it as a sidecar only when the XMPWriteSideCar option is set.
Imports System.IO
Imports System.Security.Cryptography
Imports DevExpress.Xpo
Imports System.Management
Imports Microsoft.Office.Interop
Imports Atalasoft.Codecs
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging
Imports Atalasoft.dotImage.Lib
Imports Atalasoft.dotImage.WinControls
Imports System.Xml
Imports DevExpress.XtraEditors
Imports System.Windows.Forms

Partial Public Class clImage


#Region "File Checks"
    ''' <summary>
    ''' Once mvarHasAudio holds a value, even "" for no file, later calls skip the disk check. A
    ''' .wav added afterwards is not seen until the field is set back to Nothing.
    ''' </summary>
    Friend Function HasAudio() As String
        If mvarHasAudio Is Nothing Then
            'Check for audio and set value
            If File.Exists(AudioFilePath()) Then
                mvarHasAudio = AudioFilePath()
            Else
                mvarHasAudio = ""
            End If
        End If

        Return mvarHasAudio
    End Function

    ''' <summary>
    ''' Unlike the other Has* functions, a cached "" is checked again, so a missing XMP is searched
    ''' for on every call. With SideCar True the computed path is returned and cached even when no
    ''' file exists. Later calls with SideCar False then return that path as well.
    ''' </summary>
    Friend Function HasXMP(Optional ByVal SideCar As Boolean = False) As String
        If (mvarHasXMP Is Nothing OrElse mvarHasXMP = "") Then 'Check for XMP and set value
            If File.Exists(XMPFilePath()) Then
                mvarHasXMP = XMPFilePath()
            ElseIf SideCar Then
                'look to see if we have a sidecar file
                'just calculate the path, don't check existence
                mvarHasXMP = XMPFilePath()
            Else
                mvarHasXMP = ""
            End If
        End If

        Return mvarHasXMP
    End Function

    ''' <summary>
    ''' Follows the same caching rule as HasAudio: the first answer, including "" for absent, sticks
    ''' until mvarHasBibble is reset to Nothing.
    ''' </summary>
    Friend Function HasBibble() As String
        If mvarHasBibble Is Nothing Then
            'Check for bib and set value
            If File.Exists(BibbleFilePath()) = True Then
                mvarHasBibble = BibbleFilePath()
            Else
                mvarHasBibble = ""
            End If
        End If

        Return mvarHasBibble
    End Function

    ''' <summary>
    ''' Same caching pattern, using the .lzn path built by LightZoneFilePath.
    ''' </summary>
    Friend Function HasLightZone() As String
        If mvarHasLightZone Is Nothing Then
            'Check for lzn and set value
            If File.Exists(LightZoneFilePath()) = True Then
                mvarHasLightZone = LightZoneFilePath()
            Else
                mvarHasLightZone = ""
            End If
        End If

        Return mvarHasLightZone
    End Function
    ''' <summary>
    ''' Relies on DXOFilePath, which appends ".dxo" to the whole file name instead of replacing the
    ''' extension.
    ''' </summary>
    Friend Function HasDXO() As String
        If mvarHasDXO Is Nothing Then
            'Check for dxo and set value
            If File.Exists(DXOFilePath()) = True Then
                mvarHasDXO = DXOFilePath()
            Else
                mvarHasDXO = ""
            End If
        End If

        Return mvarHasDXO
    End Function
    ''' <summary>
    ''' Relies on DOPFilePath, which also appends to the full name, so IMG_1.jpg looks for
    ''' IMG_1.jpg.dop.
    ''' </summary>
    Friend Function HasDOP() As String
        If mvarHasDOP Is Nothing Then
            'Check for dop and set value
            If File.Exists(DOPFilePath()) = True Then
                mvarHasDOP = DOPFilePath()
            Else
                mvarHasDOP = ""
            End If
        End If

        Return mvarHasDOP
    End Function

    ''' <summary>
    ''' Same caching pattern for the .rse file; a cached "" is not searched again.
    ''' </summary>
    Friend Function HasRSE() As String
        If mvarHasRSE Is Nothing Then
            'Check for rse and set value
            If File.Exists(RSEFilePath()) = True Then
                mvarHasRSE = RSEFilePath()
            Else
                mvarHasRSE = ""
            End If
        End If

        Return mvarHasRSE
    End Function
#End Region

    ''' <summary>
    ''' Replaces the extension, so C:\Pics\IMG_1.jpg gives C:\Pics\IMG_1.wav. IMG_1.nef in the same
    ''' folder resolves to the same .wav.
    ''' </summary>
    Friend Function AudioFilePath() As String
        Dim sParentDir, sFileNoExt, sWavFileName As String

        sParentDir = Path.GetDirectoryName(Me.sFullPath)
        sFileNoExt = Path.GetFileNameWithoutExtension(Me.sFullPath)
        sWavFileName = sFileNoExt & ".wav"

        Return Path.Combine(sParentDir, sWavFileName)
    End Function

    ''' <summary>
    ''' Replaces the extension: C:\Pics\IMG_1.jpg gives C:\Pics\IMG_1.xmp. Images that differ only
    ''' by extension therefore share one XMP path.
    ''' </summary>
    Friend Function XMPFilePath() As String
        Dim sParentDir As String
        Dim sFileNoExt As String
        sParentDir = Path.GetDirectoryName(Me.sFullPath)
        sFileNoExt = Path.GetFileNameWithoutExtension(Me.sFullPath)
        Dim sXMPFileName As String
        sXMPFileName = sFileNoExt & ".xmp"
        Return Path.Combine(sParentDir, sXMPFileName)
    End Function

    ''' <summary>
    ''' Same base-name rule as AudioFilePath, with ".bib".
    ''' </summary>
    Friend Function BibbleFilePath() As String
        Dim sParentDir, sFileNoExt, sBibFileName As String

        sParentDir = Path.GetDirectoryName(Me.sFullPath)
        sFileNoExt = Path.GetFileNameWithoutExtension(Me.sFullPath)
        sBibFileName = sFileNoExt & ".bib"

        Return Path.Combine(sParentDir, sBibFileName)
    End Function


    ''' <summary>
    ''' Same base-name rule, with ".lzn".
    ''' </summary>
    Friend Function LightZoneFilePath() As String
        Dim sParentDir As String
        Dim sFileNoExt As String
        sParentDir = Path.GetDirectoryName(Me.sFullPath)
        sFileNoExt = Path.GetFileNameWithoutExtension(Me.sFullPath)
        Dim sLZNFileName As String
        sLZNFileName = sFileNoExt & ".lzn"
        Return Path.Combine(sParentDir, sLZNFileName)
    End Function

    ''' <summary>
    ''' Appends rather than replaces: C:\Pics\IMG_1.jpg gives C:\Pics\IMG_1.jpg.dxo, so each source
    ''' file has its own .dxo.
    ''' </summary>
    Friend Function DXOFilePath() As String
        Return Me.sFullPath & ".dxo"
    End Function
    ''' <summary>
    ''' Appends like DXOFilePath: IMG_1.jpg gives IMG_1.jpg.dop.
    ''' </summary>
    Friend Function DOPFilePath() As String
        Return Me.sFullPath & ".dop"
    End Function

    ''' <summary>
    ''' Same base-name rule, with ".rse".
    ''' </summary>
    Friend Function RSEFilePath() As String
        Dim sParentDir As String
        Dim sFileNoExt As String
        sParentDir = Path.GetDirectoryName(Me.sFullPath)
        sFileNoExt = Path.GetFileNameWithoutExtension(Me.sFullPath)
        Dim sRSEFileName As String
        sRSEFileName = sFileNoExt & ".rse"
        Return Path.Combine(sParentDir, sRSEFileName)
    End Function

    ''' <summary>
    ''' An image that IsRaw reports as raw has no separate raw, so "" is returned without touching
    ''' the cache. A cached "" is searched again on each call. The setter stores any string and
    ''' ignores bFake; DeleteRaw uses it to clear the cache.
    ''' </summary>
    Friend Property HasRaw(Optional ByVal bFake As Boolean = False) As String
        Get
            Dim sPath As String

            If IsRaw() = True Then
                Return ""
            End If

            If mvarHasRaw Is Nothing Or mvarHasRaw = "" Then
                'Check for raw image
                sPath = RawFilePath(bFake, True)
                ' Both path builders can return "", for example with no EXIF and bFake False, or
                ' after an exception. Existence is checked here because neither builder checks it
                ' on the EXIF path.
                If sPath <> "" AndAlso File.Exists(sPath) Then
                    mvarHasRaw = sPath
                Else  'quick check for certain cameras
                    ' For every make except DxO, SuperRawFilePath builds the same path as
                    ' RawFilePath. This second try only finds something new for DxO cameras, where
                    ' it looks for .dxo instead of .dng.
                    sPath = SuperRawFilePath(bFake, True)
                    If sPath <> "" AndAlso File.Exists(sPath) Then
                        mvarHasRaw = sPath
                    Else
                        mvarHasRaw = ""
                    End If
                End If
            End If

            Return mvarHasRaw
        End Get
        Set(ByVal Value As String)
            mvarHasRaw = Value
        End Set
    End Property

    ''' <summary>
    ''' A separate clImage is built on the raw path so that DeleteFile acts on the raw file, not on
    ''' this image. Passing True sends it to the recycle path.
    ''' </summary>
    Friend Sub DeleteRaw()

        Try
            Dim iX As New clImage
            iX.Init(Me.HasRaw, Nothing, True)

            iX.DeleteFile(True)
            ' The cache is cleared once DeleteFile returns, whatever it returned.
            Me.HasRaw = ""
        Catch ex As Exception
            DP.dpEx(ex, "Deleting Raw: " & Me.sFullPath, False)
        End Try

    End Sub

    ''' <summary>
    ''' Has two modes. Without EXIF, the result is "" unless bFake is True. With bFake True, fixed
    ''' extensions are probed in order and the first match wins. With EXIF, the extension is chosen
    ''' from camera make and model and returned without an existence check, so NeedsToExist only
    ''' matters on the probe path.
    ''' </summary>
    Friend Function RawFilePath(Optional ByVal bFake As Boolean = False, Optional ByVal NeedsToExist As Boolean = True) As String
        Dim sParentDir, sFileNoExt, sRawFName, sRawFilePath As String
        sParentDir = Path.GetDirectoryName(Me.sFullPath)
        sFileNoExt = Path.GetFileNameWithoutExtension(Me.sFullPath)

        Try

            ' Probe order is nef, nrw, cr2, crw, rw2, arw, dxo, dng, raf. With NeedsToExist False
            ' the first candidate always matches, so the .nef path is returned.
            If Me.Meta Is Nothing OrElse Me.Meta.HasEXIF = False Then
                'see if it is NEF file first
                If bFake Then
                    sRawFilePath = Path.Combine(sParentDir, sFileNoExt & ".nef")
                    If Not NeedsToExist OrElse File.Exists(sRawFilePath) Then
                        Return sRawFilePath
                    End If
                    sRawFilePath = Path.Combine(sParentDir, sFileNoExt & ".nrw")
                    If Not NeedsToExist OrElse File.Exists(sRawFilePath) Then
                        Return sRawFilePath
                    End If
                    sRawFilePath = Path.Combine(sParentDir, sFileNoExt & ".cr2")
                    If Not NeedsToExist OrElse File.Exists(sRawFilePath) Then
                        Return sRawFilePath
                    End If
                    sRawFilePath = Path.Combine(sParentDir, sFileNoExt & ".crw")
                    If Not NeedsToExist OrElse File.Exists(sRawFilePath) Then
                        Return sRawFilePath
                    End If
                    sRawFilePath = Path.Combine(sParentDir, sFileNoExt & ".rw2")
                    If Not NeedsToExist OrElse File.Exists(sRawFilePath) Then
                        Return sRawFilePath
                    End If
                    sRawFilePath = Path.Combine(sParentDir, sFileNoExt & ".arw")
                    If Not NeedsToExist OrElse File.Exists(sRawFilePath) Then
                        Return sRawFilePath
                    End If
                    sRawFilePath = Path.Combine(sParentDir, sFileNoExt & ".dxo")
                    If Not NeedsToExist OrElse File.Exists(sRawFilePath) Then
                        Return sRawFilePath
                    End If
                    sRawFilePath = Path.Combine(sParentDir, sFileNoExt & ".dng")
                    If Not NeedsToExist OrElse File.Exists(sRawFilePath) Then
                        Return sRawFilePath
                    End If
                    sRawFilePath = Path.Combine(sParentDir, sFileNoExt & ".raf")
                    If Not NeedsToExist OrElse File.Exists(sRawFilePath) Then
                        Return sRawFilePath
                    End If
                    Return ""
                Else
                    Return ""
                End If
            End If

            Dim sMake, sModel As String
            ' Only the first five characters are compared, after upper-casing. "Canon" becomes
            ' "CANON", "NIKON CORPORATION" becomes "NIKON", "FUJIFILM" becomes "FUJIF" and
            ' "Panasonic" becomes "PANAS".
            sMake = UCase(Left(Me.Meta.EXIF.Make, 5))
            If sMake = "CANON" Then
                ' The full model is trimmed and upper-cased before comparison. EOS-1D and EOS-1DS
                ' map to .tif, which IsRaw also treats as raw for those models. Any Canon model
                ' not listed falls back to .cr2.
                sModel = UCase(Trim(Me.Meta.EXIF.Model))
                If sModel = "CANON EOS-1DS" OrElse sModel = "CANON EOS-1D" Then
                    sRawFName = sFileNoExt & ".tif"
                ElseIf sModel = "CANON EOS-1D MARK II" OrElse sModel = "CANON EOS-1D MARK II N" _
                    OrElse sModel = "CANON EOS 20D" _
                    OrElse sModel = "CANON EOS 5D" OrElse sModel = "CANON EOS-5D" Then
                    sRawFName = sFileNoExt & ".cr2"
                ElseIf sModel = "CANON EOS D30" OrElse sModel = "CANON EOS D60" Then
                    sRawFName = sFileNoExt & ".crw"
                Else
                    sRawFName = sFileNoExt & ".cr2"
                End If

            ElseIf sMake = "NIKON" OrElse sMake = "NIKON CORPORATION" Then
                ' Any Nikon model whose first nine characters upper-case to "COOLPIX P" maps to
                ' .nrw; every other Nikon model maps to .nef.
                If UCase(Left(Me.Meta.EXIF.Model, 9)) = "COOLPIX P" Then
                    sRawFName = sFileNoExt & ".nrw"
                Else
                    sRawFName = sFileNoExt & ".nef"
                End If

            ElseIf sMake = "LEICA" Then
                sRawFName = sFileNoExt & ".raw"

            ElseIf sMake = "PANAS" Then
                'not sure if ever going to check for raw in this file type
                sRawFName = sFileNoExt & ".rw2"

            ElseIf sMake = "SONY" Then
                sRawFName = sFileNoExt & ".arw"

            ElseIf sMake = "FUJIF" Then
                'Fuji says RAF, but has image extension also
                'may be a different method of getting the raw file
                sRawFName = sFileNoExt & ".raf"

            ElseIf sMake = "DxO" OrElse sMake = "DXO" OrElse sMake = "DxO O" OrElse sMake = "DXO O" Then
                ' Makes starting with DxO map to .dng here; SuperRawFilePath maps them to .dxo
                ' instead.
                sRawFName = sFileNoExt & ".dng"

            Else
                'we have an unassigned camera type
                sRawFName = sFileNoExt & ".dng"

            End If

            ' Every branch above sets sRawFName, so the EXIF path always returns a combined path.
            ' Whether the file exists is left to callers such as HasRaw.
            If sRawFName <> "" Then
                Return Path.Combine(sParentDir, sRawFName)
            End If
            Return ""

        Catch ex As Exception
            ' Errors, for example while reading EXIF fields, are logged and the function returns
            ' "". Callers therefore treat a failure the same as having no raw file.
            DP.dpEx(ex, "Failed getting Rawfile path for: " & Me.sFullPath, False)
        End Try
        Return ""

    End Function

    ''' <summary>
    ''' Duplicates RawFilePath, including the no-EXIF probe list, except that DxO makes map to .dxo.
    ''' HasRaw calls it only after RawFilePath's candidate is missing.
    ''' </summary>
    Friend Function SuperRawFilePath(Optional ByVal bFake As Boolean = False, Optional ByVal NeedsToExist As Boolean = True) As String
        Dim sParentDir, sFileNoExt, sRawFName, sRawFilePath As String
        sParentDir = Path.GetDirectoryName(Me.sFullPath)
        sFileNoExt = Path.GetFileNameWithoutExtension(Me.sFullPath)

        Try

            If Me.Meta Is Nothing OrElse Me.Meta.HasEXIF = False Then
                'see if it is NEF file first
                If bFake Then
                    sRawFilePath = Path.Combine(sParentDir, sFileNoExt & ".nef")
                    If Not NeedsToExist OrElse File.Exists(sRawFilePath) Then
                        Return sRawFilePath
                    End If
                    sRawFilePath = Path.Combine(sParentDir, sFileNoExt & ".nrw")
                    If Not NeedsToExist OrElse File.Exists(sRawFilePath) Then
                        Return sRawFilePath
                    End If
                    sRawFilePath = Path.Combine(sParentDir, sFileNoExt & ".cr2")
                    If Not NeedsToExist OrElse File.Exists(sRawFilePath) Then
                        Return sRawFilePath
                    End If
                    sRawFilePath = Path.Combine(sParentDir, sFileNoExt & ".crw")
                    If Not NeedsToExist OrElse File.Exists(sRawFilePath) Then
                        Return sRawFilePath
                    End If
                    sRawFilePath = Path.Combine(sParentDir, sFileNoExt & ".rw2")
                    If Not NeedsToExist OrElse File.Exists(sRawFilePath) Then
                        Return sRawFilePath
                    End If
                    sRawFilePath = Path.Combine(sParentDir, sFileNoExt & ".arw")
                    If Not NeedsToExist OrElse File.Exists(sRawFilePath) Then
                        Return sRawFilePath
                    End If
                    sRawFilePath = Path.Combine(sParentDir, sFileNoExt & ".dxo")
                    If Not NeedsToExist OrElse File.Exists(sRawFilePath) Then
                        Return sRawFilePath
                    End If
                    sRawFilePath = Path.Combine(sParentDir, sFileNoExt & ".dng")
                    If Not NeedsToExist OrElse File.Exists(sRawFilePath) Then
                        Return sRawFilePath
                    End If
                    sRawFilePath = Path.Combine(sParentDir, sFileNoExt & ".raf")
                    If Not NeedsToExist OrElse File.Exists(sRawFilePath) Then
                        Return sRawFilePath
                    End If
                    Return ""
                Else
                    Return ""
                End If
            End If

            Dim sMake, sModel As String
            sMake = UCase(Left(Me.Meta.EXIF.Make, 5))
            If sMake = "CANON" Then
                sModel = UCase(Trim(Me.Meta.EXIF.Model))
                If sModel = "CANON EOS-1DS" OrElse sModel = "CANON EOS-1D" Then
                    sRawFName = sFileNoExt & ".tif"
                ElseIf sModel = "CANON EOS-1D MARK II" OrElse sModel = "CANON EOS-1D MARK II N" _
                    OrElse sModel = "CANON EOS 20D" _
                    OrElse sModel = "CANON EOS 5D" OrElse sModel = "CANON EOS-5D" Then
                    sRawFName = sFileNoExt & ".cr2"
                ElseIf sModel = "CANON EOS D30" OrElse sModel = "CANON EOS D60" Then
                    sRawFName = sFileNoExt & ".crw"
                Else
                    sRawFName = sFileNoExt & ".cr2"
                End If

            ElseIf sMake = "NIKON" OrElse sMake = "NIKON CORPORATION" Then
                    If UCase(Left(Me.Meta.EXIF.Model, 9)) = "COOLPIX P" Then
                        sRawFName = sFileNoExt & ".nrw"
                    Else
                        sRawFName = sFileNoExt & ".nef"
                    End If

            ElseIf sMake = "LEICA" Then
                sRawFName = sFileNoExt & ".raw"

            ElseIf sMake = "PANAS" Then
                'not sure if ever going to check for raw in this file type
                sRawFName = sFileNoExt & ".rw2"

            ElseIf sMake = "SONY" Then
                sRawFName = sFileNoExt & ".arw"

            ElseIf sMake = "FUJIF" Then
                'Fuji says RAF, but has image extension also
                'may be a different method of getting the raw file
                sRawFName = sFileNoExt & ".raf"

            ElseIf sMake = "DxO" OrElse sMake = "DXO" OrElse sMake = "DxO O" OrElse sMake = "DXO O" Then
                ' This is the only mapping that differs from RawFilePath, which gives .dng for
                ' these makes.
                sRawFName = sFileNoExt & ".dxo"

            Else
                'we have an unassigned camera type
                sRawFName = sFileNoExt & ".dng"

            End If

            If sRawFName <> "" Then
                Return Path.Combine(sParentDir, sRawFName)
            End If
            Return ""
        Catch ex As Exception
            DP.dpEx(ex, "Failed getting Super Rawfile path for: " & Me.sFullPath, False)
        End Try
        Return ""

    End Function

    ''' <summary>
    ''' Classification compares whatever DP.dpExt returns for the path against lowercase, dot-less
    ''' extensions. Any extension not listed is treated as not raw.
    ''' </summary>
    Friend Function IsRaw() As Boolean
        Dim sExt, sMake, sModel As String
        Dim sStart As String = ""


        sStart = DP.dpExt(sFullPath)

        sExt = sStart
        Select Case sExt
            Case "nef", "raf", "orf", "mrw", "dcr", "mos", "cr2", "dng", "erf", "nrw", "rw2", "x3f", "arw"
                Return True
            Case "raw", "dxo"
                Return True
            ' A .tif counts as raw only when EXIF says Canon EOS-1D or EOS-1DS. This mirrors
            ' RawFilePath, which points those cameras at a .tif, so HasRaw on that .tif returns
            ' "".
            Case "tif"
                If Me.Meta Is Nothing OrElse Me.Meta.HasEXIF() = False Then
                    Return False
                End If
                sMake = UCase(Left(Me.Meta.EXIF.Make, 5))
                If sMake = "CANON" Then
                    sModel = UCase(Trim(Me.Meta.EXIF.Model))
                    If sModel = "CANON EOS-1DS" OrElse sModel = "CANON EOS-1D" Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Case "crw"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' ReadOnly is cleared first so the delete or recycle is not refused. Returns True on success.
    ''' On an exception the error is logged and the function ends without a Return, so it yields
    ''' False.
    ''' </summary>
    Friend Function DeleteFile(ByVal bRecycle As Boolean) As Boolean
        Dim fiOrig As FileInfo, sTmpStr As String
        Try
            fiOrig = New FileInfo(sFullPath)
            fiOrig.Attributes = fiOrig.Attributes And Not FileAttributes.ReadOnly
            If bRecycle = False Then
                DP.dpLog("Delete Selected: Before Deleting File: ", sFullPath, False)
                File.Delete(sFullPath)
                DP.dpLog("Delete Selected: After Deleting File: ", sFullPath, False)
            Else
                DP.dpLog("Delete Selected: Before Recycling File: ", sFullPath, False)
                ' A copy of the path is handed to fileCode.fileRecycle, and whatever it holds
                ' afterwards is written back to sFullPath.
                sTmpStr = sFullPath
                Call fileCode.fileRecycle(sTmpStr, False)
                sFullPath = sTmpStr
                DP.dpLog("Delete Selected: After Recycling File: ", sFullPath, False)
            End If
            Return True
        Catch ex As Exception
            DP.dpEx(ex, "Failure deleting: " & sFullPath, False)
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when Meta exists and has a non-empty FileTitle. Exit Function otherwise
    ''' yields the default False.
    ''' </summary>
    Friend Function IsCataloged() As Boolean
        If Me.Meta Is Nothing OrElse Me.Meta.FileTitle = "" Then
            'Did not find Image To update
            Exit Function
        Else
            'Updating Existing Image in DB
        End If

        Return True
    End Function
    ''' <summary>
    ''' Metadata is loaded before the check. Without EXIF, Exit Function yields False.
    ''' </summary>
    Private Function OrientationMatchesRotation() As Boolean
        '20050204, I think Orientation changing may be the cause of annoying "Rotation has Changed" messages
        'this function will return true only if we have a certain camera orientation
        MetaLoad(DP.DPDB.dbSession, False, True, False, False)

        Dim bTest As Boolean
        If Me.Meta Is Nothing OrElse Me.Meta.HasEXIF = False Then
            Exit Function
        Else
        End If
        ' Orientation 2 or 6 is True only if Rotation is 270, and 8 only if Rotation is 90. The
        ' values 0 and 1, and any unlisted value such as 3, leave bTest at its default False.
        Select Case Me.Meta.EXIF.Orientation
            Case 0, 1  'Top left
                'OK, so straight up, no rotation required
                bTest = False  'don't really need a set to false
            Case 2, 6 'right side top (rotate 90)
                'OK so I have a rotate 90 rotatefile on this image
                bTest = (Me.Meta.Rotation = 270)
            Case 8  'bottom left side
                'OK, so we have a run of the mill rotate 270 to correct this image
                bTest = (Me.Meta.Rotation = 90)
        End Select
        Return bTest
    End Function

    ''' <summary>
    ''' Event handler that receives a thumbnail as a stream. The stream is rewound to 0 so that
    ''' decoding starts from the first byte even if it was already read.
    ''' </summary>
    Private Sub GetThumbnail(ByVal sender As Object, ByVal e As Atalasoft.Imaging.ImageStreamEventArgs)
        Try
            e.Stream.Position = 0
            Dim ThumbBits As Atalasoft.Imaging.AtalaImage
            ThumbBits = New Atalasoft.Imaging.AtalaImage(e.Stream)
            If ThumbBits IsNot Nothing Then
                'Actually clone this so it is in memory
                pThumbBits = ThumbBits.Clone
                ThumbBits.Dispose()
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Error in thumbnail callback", False)
        End Try

    End Sub

    ''' <summary>
    ''' Delegates the formatting to exifCode.ShowAllData for this image's Meta, with sOutputType
    ''' selecting the output format.
    ''' </summary>
    Friend Function ShowAllData(ByVal sOutputType As String) As String

        Return exifCode.ShowAllData(Me.Meta, sOutputType)

    End Function
    ''' <summary>
    ''' Builds the XMP document in memory, writes newMeta into it, and saves it to disk only when
    ''' the XMPWriteSideCar option is set. Returns True after any path that does not throw. Errors
    ''' are logged and yield False.
    ''' </summary>
    Friend Function XMPWriteFile(ByVal OldMeta As imageDB.ImageMetaData, ByVal newMeta As imageDB.ImageMetaData, _
                        ByVal bBatch As Boolean, ByVal bSync As Boolean, Optional ByVal bForce As Boolean = False) As Boolean
        Dim clX As New clXMP
        Dim sXMPFilePath As String
        Dim xmpdoc As System.Xml.XmlDocument

        Try

            ' If the old metadata has no XMP document, LoadXMP(False) is tried first. RawData is
            ' then checked again to decide between the loaded document and the seed.
            If OldMeta.XMP.RawData Is Nothing Then LoadXMP(False)

            If OldMeta.XMP.RawData IsNot Nothing Then
                ' This is the same XmlDocument object as OldMeta.XMP.RawData, so WriteToXMP's
                ' edits also show through OldMeta.
                xmpdoc = OldMeta.XMP.RawData
            Else
                'Start a new XMP Doc
                xmpdoc = clXMP.XMPSeed
            End If

            clX.WriteToXMP(newMeta, xmpdoc) 'write any changes to the XML data
            ' The option defaults to "False", so unless it is set the changes stay only in the
            ' in-memory document.
            If DP.GetOption("XMPWriteSideCar", "False") Then
                'write an updated XMP file, either as a sidecar or an XMP file
                sXMPFilePath = Me.HasXMP(True)

                ' HasXMP(True) returns a path even when no file exists yet, so a new sidecar is
                ' created beside the image if none was there.
                If Not sXMPFilePath Is Nothing AndAlso sXMPFilePath <> "" Then
                    xmpdoc.Save(sXMPFilePath)

                    'Update the meta with the new file date
                    Dim fi As New FileInfo(sXMPFilePath)
                    ' The saved file's UTC write time is stored on Meta so the record matches the
                    ' file just written.
                    Me.Meta.XMP.XMPFileDateUTC = fi.LastWriteTimeUtc
                    ' A failure to save Meta is logged without undoing the XMP file save, and the
                    ' function still returns True.
                    Try
                        Me.Meta.Save()
                    Catch ex As Exception
                        DP.dpEx(ex, "Failed to save updated XMP write date", False)
                    End Try
                End If

            End If

            Return True
        Catch ex As Exception
            DP.dpEx(ex, "Failure in XMP Write file", False)
        End Try

    End Function
End Class
