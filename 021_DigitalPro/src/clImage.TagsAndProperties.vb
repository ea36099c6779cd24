' Keeps per-image tags (priority, rotation, proxy path, volume serial and name, file path) in a
' "dpinfo.txt" INI file in the image's own folder, exposes the image's basic properties, and
' prepares an image for an external editor. ReadTag and WriteTag share one numeric tag type that
' picks the INI section and key. For priority and rotation, WriteTag can also push the value into
' the loaded metadata record and repaint matching thumbnail cells. Both tag methods build the INI
' path from sFullPath, so it must be set before either is called. Edit resolves the real image
' file, flushes metadata to XMP, optionally copies the file, and launches the editor.
Option Explicit On

Imports DigitalPro.imageDB
Imports Atalasoft.Imaging.Codec
Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.ImageProcessing
Imports System.Text
Imports Atalasoft.Imaging.WinControls
Imports Atalasoft.dotImage.Lib
Imports DigitalPro.dpImaging
Imports DigitalPro.dpUtil
Imports Microsoft.VisualBasic
Imports CsXmpToolkit
Imports DevExpress.XtraEditors

Partial Public Class clImage

#Region "Module-level Variables"

#End Region

    ''' <summary>
    ''' Reads a tag into sValue, which is replaced by a new StringBuilder. Type 1 looks up sTitle as
    ''' a key in the Priority_Tags section. Types 2–6 read keys from a section named sTitle. Missing
    ''' keys default to "0" for rotation and volume serial, and to an empty string otherwise. sText
    ''' and bConvert are not read.
    ''' </summary>
    Friend Function ReadTag(ByRef iType As Short, ByRef sValue As StringBuilder, Optional ByRef sText As String = "", Optional ByVal bConvert As Boolean = False) As Short
        Dim sIniFile As String
        Dim sDir As String
        Dim sTag As String

        Try
            ' If the folder no longer exists, the function returns 0 at once and leaves sValue
            ' untouched.
            sDir = Path.GetDirectoryName(sFullPath)
            If Not Directory.Exists(sDir) Then
                ReadTag = 0
                Exit Function
            End If
            sIniFile = Path.Combine(sDir, "dpinfo.txt")

            Select Case iType
                Case 1
                    sTag = iniCode.iniKeyGet(sIniFile, "Priority_Tags", sTitle, "")
                    sValue = New StringBuilder(sTag)
                Case 2
                    sTag = iniCode.iniKeyGet(sIniFile, sTitle, "Rotation", "0")
                    ' Rotation fallback for JPEGs. When the sTitle section gives "0", the section
                    ' named by only the file-name part of sTitle is tried. For example, "a\b.jpg"
                    ' is retried as "b.jpg". A nonzero value found there is written back through
                    ' WriteTag with bFileOnly False, so the metadata record gets the rotation too.
                    If sTag = "0" And DP.dpIsExt(sFullPath, "jpg") Then
                        sTag = iniCode.iniKeyGet(sIniFile, Path.GetFileName(sTitle), "Rotation", "0")
                        If Not (sTag = "0") Then
                            Me.WriteTag(iType, CInt(Val(sTag)), "", True, False)
                        End If
                    End If
                    sValue = New StringBuilder(sTag)
                Case 3
                    sTag = iniCode.iniKeyGet(sIniFile, sTitle, "Proxy", "")
                    sValue = New StringBuilder(sTag)
                Case 4
                    sTag = iniCode.iniKeyGet(sIniFile, sTitle, "VolSerial", "0")
                    sValue = New StringBuilder(sTag)
                Case 5
                    sTag = iniCode.iniKeyGet(sIniFile, sTitle, "VolName", "")
                    sValue = New StringBuilder(sTag)
                Case 6
                    sTag = iniCode.iniKeyGet(sIniFile, sTitle, "FilePath", "")
                    sValue = New StringBuilder(sTag)
                ' An unknown tag type only shows a message, and sValue keeps whatever the caller
                ' passed in.
                Case Else
                    XtraMessageBox.Show("Request for unknown image tag of tag type: " & Str(iType))
            End Select
        Catch ex As Exception
            DP.dpEx(ex, String.Format("Error in reading tag for image: {0}", sFullPath), True)
        End Try
    End Function

    ''' <summary>
    ''' Writes one tag. Types 2–6 use a section named by the file name of sFullPath, while priority
    ''' is keyed by sTitle in Priority_Tags. Type 0 resets priority to "0" and also calls iniKeySet
    ''' on the file-name section with an empty key. bUpdate is not read, and bFileOnly skips the
    ''' metadata update for types 1 and 2.
    ''' </summary>
    Friend Function WriteTag(ByRef iType As Short, ByRef iValue As Integer, Optional ByRef sText As String = "", Optional ByVal bUpdate As Boolean = True, Optional ByVal bFileOnly As Boolean = False) As Short
        Dim lRet As Integer
        Dim i As Integer
        Dim sIniFile As String
        Dim sDir As String

        Try
            sDir = Path.GetDirectoryName(sFullPath)
            sIniFile = Path.Combine(sDir, "dpinfo.txt")

            Select Case iType
                Case 0
                    lRet = iniCode.iniKeySet(sIniFile, "Priority_Tags", sTitle, "0")
                    lRet = iniCode.iniKeySet(sIniFile, Path.GetFileName(sFullPath), "", "0")
                Case 1
                    ' Priority 10 is stored as 0 in the INI file, yet Meta.Priority and the
                    ' thumbnail highlight still receive 10. Str adds a leading space to
                    ' non-negative numbers, so 5 is written as " 5" and reads back with that
                    ' space.
                    If Not (iValue = 10) Then
                        lRet = iniCode.iniKeySet(sIniFile, "Priority_Tags", sTitle, Str(iValue))
                    Else
                        lRet = iniCode.iniKeySet(sIniFile, "Priority_Tags", sTitle, Str(0))
                    End If
                    If Not bFileOnly Then
                        ' The metadata is loaded first so the other fields stay intact when
                        ' MetaSave persists the changed priority.
                        MetaLoad(DP.DPDB.dbSession, False, True, False, True)
                        Meta.Priority = iValue
                        MetaSave(True)
                    End If
                    ' Walks every thumbnail cell backwards and repaints each one whose user string
                    ' equals sFullPath, so duplicate cells for the same file are all updated.
                    For i = resCode.fMain.pubImages.ImgList.CellTotal - 1 To 0 Step -1
                        If BackgroundCode.backGetCellUserString(resCode.fMain.pubImages.ImgList, i) = sFullPath Then
                            resCode.fMain.pubImages.PaintHighlight(i, Str(iValue))
                        End If
                    Next i
                Case 2
                    lRet = iniCode.iniKeySet(sIniFile, Path.GetFileName(sFullPath), "Rotation", Str(iValue))
                    If Not bFileOnly Then
                        MetaLoad(DP.DPDB.dbSession, False, True, False, True)
                        Meta.Rotation = iValue
                        MetaSave(True)
                    End If
                Case 3
                    lRet = iniCode.iniKeySet(sIniFile, Path.GetFileName(sFullPath), "Proxy", sText)
                Case 4
                    lRet = iniCode.iniKeySet(sIniFile, Path.GetFileName(sFullPath), "VolSerial", Str(iValue))
                Case 5
                    lRet = iniCode.iniKeySet(sIniFile, Path.GetFileName(sFullPath), "VolName", sText)
                Case 6
                    lRet = iniCode.iniKeySet(sIniFile, Path.GetFileName(sFullPath), "FilePath", sText)
            End Select
        Catch ex As Exception
            DP.dpEx(ex, "Writing tag for file: " & sTitle, True)
        End Try
    End Function

    Public Property iCompression() As Short
        Get
            Return mvariCompression
        End Get
        Set(ByVal value As Short)
            mvariCompression = value
        End Set
    End Property

    Friend Property lFormat() As Short
        Get
            Return mvarlFormat
        End Get
        Set(ByVal value As Short)
            mvarlFormat = value
        End Set
    End Property

    Friend Property lResolution() As Short
        Get
            Return mvarlResolution
        End Get
        Set(ByVal value As Short)
            mvarlResolution = value
        End Set
    End Property

    Friend Property lHeight() As Integer
        Get
            Return mvarlHeight
        End Get
        Set(ByVal value As Integer)
            mvarlHeight = value
        End Set
    End Property

    Public Property lWidth() As Integer
        Get
            Return mvarlWidth
        End Get
        Set(ByVal value As Integer)
            mvarlWidth = value
        End Set
    End Property

    ''' <summary>
    ''' ReadTag and WriteTag take the folder, and so the dpinfo.txt location, from this path.
    ''' </summary>
    Public Property sFullPath() As String
        Get
            Return mvarsFullPath
        End Get
        Set(ByVal value As String)
            mvarsFullPath = value
        End Set
    End Property

    Public Property lIndex() As Integer
        Get
            Return mvarlIndex
        End Get
        Set(ByVal value As Integer)
            mvarlIndex = value
        End Set
    End Property

    Public Property lDisplayIndex() As Integer
        Get
            Return mvarlDisplayIndex
        End Get
        Set(ByVal value As Integer)
            mvarlDisplayIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Used as the INI key for priority and as the section name when tags are read.
    ''' </summary>
    Public Property sTitle() As String
        Get
            Return mvarsTitle
        End Get
        Set(ByVal value As String)
            mvarsTitle = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the path given to the editor, which is the resolved image or its working copy.
    ''' Returns Nothing when the resolved file is missing or an error occurs. With Batch set, the
    ''' XMP write and the optional copy still happen, but no editor is launched.
    ''' </summary>
    Friend Function Edit(ByVal UseEditor As String, ByVal bRaw As Boolean, ByVal bAlternate As Boolean, ByVal bCopy As Boolean, Optional ByVal Batch As Boolean = False) As String
        Dim bRawFile As Boolean
        Dim sImage As String = GetActualImage(bRaw, False)
        Dim sRotation As StringBuilder
        Dim bNoOrientation As Boolean
        Dim sCopy As String

        If sImage = "" OrElse Not File.Exists(sImage) Then
            Edit = Nothing
        Else
            bRawFile = False
            ' The file is treated as raw when the image itself is raw, or when bRaw resolves to a
            ' different file than sFullPath, compared case-insensitively.
            If IsRaw() OrElse (bRaw AndAlso LCase(GetActualImage(bRaw, False)) <> LCase(sFullPath)) Then
                bRawFile = True
            End If

            Try
                MetaLoad(DP.DPDB.dbSession, False, True, False, True)
                ' The stored rotation is kept as text here and converted back with Val when the
                ' editor is called.
                sRotation = New StringBuilder(Format(Meta.Rotation, ""))
                ' Metadata is written out to XMP before editing so the editor opens the file with
                ' current metadata.
                XMPWriteFile(Meta, Meta, False, True, True)

                bNoOrientation = False
                ' A rotation is passed to the editor only when EXIF orientation is 0 or 1. If
                ' there is no EXIF block, or any other orientation applies, the editor gets
                ' rotation 0.
                If Meta.HasEXIF() AndAlso (Meta.EXIF.Orientation = 1 OrElse Meta.EXIF.Orientation = 0) Then
                    bNoOrientation = True
                End If

                If bCopy Then
                    ' File.Copy is called without overwrite, so an existing file of the same name
                    ' in the working directory raises an error. That error is logged, and sImage
                    ' stays on the original, so the editor opens the original file.
                    If dpUtil.Files.DirectoryPathOkay(DP.dpAppSettings.WorkingEditDirectory) Then
                        Try
                            sCopy = Path.Combine(DP.dpAppSettings.WorkingEditDirectory, Path.GetFileName(sImage))
                            File.Copy(sImage, sCopy)
                            sImage = sCopy
                        Catch ex As Exception
                            DP.dpEx(ex, "Unable to copy image: " & sImage & " to working directory.", False)
                        End Try
                    End If
                End If

                If Not Batch Then
                    If sRotation IsNot Nothing AndAlso sRotation.ToString() <> "" AndAlso bNoOrientation Then
                        dpImaging.EditImage(sImage, UseEditor, CShort(Val(sRotation.ToString())), bAlternate, bRawFile)
                    Else
                        dpImaging.EditImage(sImage, UseEditor, 0, bAlternate, bRawFile)
                    End If
                End If
                Edit = sImage
            Catch ex As Exception
                DP.dpEx(ex, "Getting image and editor information for image.", True)
                Edit = Nothing
            End Try
        End If
    End Function

End Class
