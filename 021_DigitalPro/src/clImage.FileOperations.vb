' Handles file-level work for one image: correcting its orientation, finding the file that
' actually holds its pixels, deleting or moving its sidecar files, renaming it, recording sales
' and events against its database record, and deciding whether turbo loading applies. Most methods
' work from the image's sFullPath and its Meta record. Metadata is loaded through MetaLoad before
' Meta is read, and changes are written back with MetaSave. During a rename the sidecars are moved
' while sFullPath still holds the old path, and only then is sFullPath updated. GetActualImage
' caches the path it resolves so later calls skip the tag reads and volume prompts.
Imports DigitalProDB
Imports System.IO
Imports ICSharpCode
Imports ICSharpCode.SharpZipLib.Zip
Imports Atalasoft.Imaging.Codec
Imports DevExpress.XtraEditors
Imports DigitalPro.dpUtil

Partial Public Class clImage
#Region "Variable Declarations"

#End Region

    ''' <summary>
    ''' Rotates the workspace bitmap to upright from the stored rotation. With bUseTag the
    ''' metadata's Rotation value is undone by rotating the opposite way, and no tag is written.
    ''' Otherwise only rotations of exactly 90 or 270 are applied, in the same direction as the
    ''' stored value, and the angle is then written back with WriteTag. Errors are logged rather
    ''' than thrown.
    ''' </summary>
    Friend Sub RotateBitmap(ByVal cImage As dpWorkspace, ByVal bUseTag As Boolean, ByRef exifStruct As imageDB.ImageMetaData, Optional ByVal bValidateOrientation As Boolean = False)
        'Correct orientation of image

        Dim cRotate As Atalasoft.Imaging.ImageProcessing.Transforms.RotateCommand
        ' Stays True when bUseTag is False, or when the tag path finds a zero rotation, so that
        ' control reaches the second block.
        Dim RotateNeeded As Boolean = True
        Dim lRetVal As Integer

        ' Exits quietly when there is no usable image, so nothing is rotated or logged.
        If Not dpImaging.IsValid(cImage.Image) Then Exit Sub
        ' With bValidateOrientation, an image whose orientation already matches its rotation is
        ' left alone, which stops it being turned a second time.
        If bValidateOrientation = True AndAlso OrientationMatchesRotation() = True Then Exit Sub

        Try
            If bUseTag = True Then
                'If not a Nikon or Canon CR2, use the EXIF to rotate as opposed to the Maker's tag
                SyncLock Me
                    ' Locked on this instance so two threads working on the same image do not run
                    ' MetaLoad at the same time.
                    MetaLoad(DP.DPDB.dbSession, False, True, False, True)
                End SyncLock
                ' Without metadata there is no rotation to apply, so the method ends here before
                ' Meta is dereferenced.
                If Meta Is Nothing Then Exit Sub
                ' An Integer used as a condition is True for any nonzero value, so a zero rotation
                ' skips this block.
                If Meta.Rotation Then
                    RotateNeeded = False
                    Select Case Meta.Rotation
                        ' Each stored angle maps to its inverse. For example, a Rotation of 90
                        ' builds RotateCommand(270), and -90 builds RotateCommand(90).
                        Case 90, -270
                            cRotate = New Atalasoft.Imaging.ImageProcessing.Transforms.RotateCommand(270)
                        Case 180, -180
                            cRotate = New Atalasoft.Imaging.ImageProcessing.Transforms.RotateCommand(180)
                        Case 270, -90
                            cRotate = New Atalasoft.Imaging.ImageProcessing.Transforms.RotateCommand(90)
                        Case Else
                            ' Any other angle is simply negated. For example, 45 becomes a
                            ' rotation of -45.
                            cRotate = New Atalasoft.Imaging.ImageProcessing.Transforms.RotateCommand(CDbl(Meta.Rotation * -1))
                    End Select

                    ' The log lines before and after the rotation give the operation a start and
                    ' end marker for this path.
                    dpLog("Prior to rotating image: ", sFullPath)
                    cImage.ApplyCommand(cRotate)
                    dpLog("After rotating image: ", sFullPath)
                End If
            End If

            If RotateNeeded = True Then
                ' Rotation is compared to exact values here, so 180 or negative angles cause no
                ' rotation on this path.
                If Meta.Rotation = 90 Then
                    ' Rotates by the stored angle itself, not its inverse, and then records 90
                    ' through WriteTag with the same arguments as the 270 branch.
                    cRotate = New Atalasoft.Imaging.ImageProcessing.Transforms.RotateCommand(90)
                    cImage.ApplyCommand(cRotate)
                    'Correct Orientation in the EXIF
                    lRetVal = WriteTag(2, 90, "", True, False)
                ElseIf Meta.Rotation = 270 Then
                    cRotate = New Atalasoft.Imaging.ImageProcessing.Transforms.RotateCommand(270)
                    cImage.ApplyCommand(cRotate)
                    'Correct Orientation in the EXIF
                    lRetVal = WriteTag(2, 270, "", True, False)
                End If
            End If

        Catch ex As Exception
            ' Any failure in loading, rotating or writing the tag is logged and swallowed, so the
            ' caller gets no sign that the rotation did not happen.
            dpEx(ex, "Error rotating bitmap")
        End Try

    End Sub

    ''' <summary>
    ''' Resolves the path of the file that really holds the image. A non-empty cached value is
    ''' returned at once, and each lookup path fills its cache after a successful lookup. Offline
    ''' images are found by asking offlineCode for the volume's current root, and the user is
    ''' prompted until that volume is loaded or the prompt is cancelled. An empty string means no
    ''' usable file.
    ''' </summary>
    Friend ReadOnly Property GetActualImage(Optional ByVal bRaw As Boolean = False, Optional ByVal bFake As Boolean = False) As String
        'Returns 1. cached path if any
        'Returns 2. In disk JPG
        'Returns 3. RAW
        'Returns 4. Original image if no JPG and online
        'Uses Fake JPG based on RAW with no flattening
        'Returns 5. Original image if no JPG and offline

        Get
            Dim sImageName As New Text.StringBuilder
            Dim sVolumeTitle As New Text.StringBuilder
            Dim sVolumeName As New Text.StringBuilder
            Dim sAns As New Text.StringBuilder
            Dim retVal As Integer
            Dim FullPath2 As String
            Dim sRelName As New Text.StringBuilder

            ' The JPG and Raw answers have separate caches, so a cached JPG path is never returned
            ' for a Raw request and a cached Raw path is never returned for a JPG request.
            If bRaw = False Then
                If Not (mvar_ActualImage Is Nothing) AndAlso mvar_ActualImage <> "" Then
                    Return mvar_ActualImage
                End If
            Else
                If Not (mvar_ActualRawImage Is Nothing) AndAlso mvar_ActualRawImage <> "" Then
                    Return mvar_ActualRawImage
                End If
            End If
            ' The Raw branch is used only when Raw is requested, the image is not itself Raw, and
            ' a Raw companion exists. Every other case resolves the image's own file, and its
            ' result goes into the JPG cache.
            If bRaw = False OrElse IsRaw = True OrElse HasRaw = "" Then
                retVal = ReadTag(3, sImageName, "", False)
                ' The value "Offline" means the file lives on a removable volume, whose title and
                ' name are read from the next two tags.
                If sImageName.ToString() = "Offline" Then
                    retVal = ReadTag(4, sVolumeTitle, "", False)
                    retVal = ReadTag(5, sVolumeName, "", False)

                    ' Repeats until the volume is found or the user cancels, so a user can insert
                    ' the volume and press Retry.
                    Do
                        Dim tempStr As String = sVolumeTitle.ToString()
                        Dim tempStr2 As String = sVolumeName.ToString()
                        sAns = New Text.StringBuilder(offlineCode.offlineIsLoaded(tempStr, tempStr2))
                        If sAns.ToString() <> "" Then
                            retVal = ReadTag(6, sRelName, "", False)
                            ' The root from offlineIsLoaded and the stored relative name are
                            ' joined by plain concatenation, so any separator must already be part
                            ' of one of them.
                            FullPath2 = sAns.ToString() + sRelName.ToString()
                            If IO.File.Exists(FullPath2) = False Then
                                XtraMessageBox.Show("The original image file: " + FullPath2 + " is not available, even though its volume is online. Please restore the file to enable editing.", "Restore Volume", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                ' The path is not cached on failure, so the next call checks the
                                ' volume and file again.
                                Return ""
                            Else
                                mvar_ActualImage = FullPath2
                                Return FullPath2
                            End If
                        Else
                            retVal = XtraMessageBox.Show("Please load Volume #: " + sVolumeTitle.ToString() + " with name: " + sVolumeName.ToString() + " in order to access your image: " + sTitle, "Restore Volume", MessageBoxButtons.RetryCancel)
                            ' Any answer other than Retry, including closing the box, ends the
                            ' lookup with an empty string.
                            If retVal <> Windows.Forms.DialogResult.Retry Then
                                Return ""
                            End If
                        End If
                    Loop
                Else
                    ' An image that is online is its own actual file, so its full path is cached
                    ' unchanged.
                    mvar_ActualImage = sFullPath
                    Return sFullPath
                End If
            Else
                ' The result of HasRaw is cached as is. If it is empty, the cache test fails next
                ' time and the lookup runs again.
                mvar_ActualRawImage = HasRaw(bFake)
                Return mvar_ActualRawImage
            End If
        End Get

    End Property

    ''' <summary>
    ''' Cleans up after the image file has been deleted. bDisplayOnly limits the work to removing
    ''' the image from the display window. Otherwise the preview file, the cached thumbnail and the
    ''' metadata record are also removed. Returns 0 on success and -10 on any exception.
    ''' </summary>
    Friend Function DeleteCleanup(ByVal sKey As Object, ByVal bDisplayOnly As Boolean, Optional ByVal bDelay As Boolean = False) As Integer
        'Performs cleanup after a success deletion of:
        '1. Thumbnail
        '2. Preview
        '3. Associated sidecar files
        '4. Meta-data (optionally)
        '5. Irregular display in viewer

        'Returns 0 if success
        Try
            If bDisplayOnly = False Then
                Dim sPrevPath As String

                'Find preview name
                sPrevPath = dpImaging.PreviewPath(sFullPath)

                ' A missing preview is not an error. The file is deleted only when a preview path
                ' exists on disk.
                If sPrevPath <> "" AndAlso IO.File.Exists(sPrevPath) Then dpSafeDelete(sPrevPath)

                'Delete thumbnail from cache
                dpImaging.pubCache.DeleteImage(sFullPath)

                WriteTag(0, 0, "", True, False)
            End If

            'Delete all occurences of this image in the display window
            resCode.fMain.pubImages.DeleteAllDisplayed(sFullPath)

            ' Metadata is reloaded through the database so that Meta refers to this image's
            ' current record before it is deleted.
            If bDisplayOnly = False Then
                DP.DPDB.LoadImageMetaData(DP.DPDB.dbSession, Me, True)

                If Not Meta Is Nothing Then
                    ' With bDelay the record is left in place and Meta keeps it, so the deletion
                    ' has to be done later by other code.
                    If bDelay = False Then
                        Meta.CleanDelete(True)
                        Meta = Nothing
                    Else
                        'We will delete the meta-data only when Physical workspaces are recreated
                    End If
                End If
            End If

            Return 0
        Catch ex As Exception
            dpEx(ex, "Error in cleanup after deleting image: " + sFullPath)
            ' -10 is the only failure code returned here, and the exception has already been
            ' logged.
            Return -10
        End Try

    End Function

    ''' <summary>
    ''' Decides from the file extension alone, compared case-insensitively, whether the image counts
    ''' as correctable. For example, "JPG" and "nrw" give True, while "png" or an empty extension
    ''' give False.
    ''' </summary>
    Friend Function CanCorrect() As Boolean
        'Is this file correctable, i.e., has EXIF metadata 
        'that writes the metadata or can be rotated

        Dim sExt As String = dpExt(sFullPath)

        Select Case LCase(sExt)
            ' Cases with no body fall out of the Select and reach Return True. Only the Case Else
            ' branch returns False.
            Case "tif", "jpg"
            Case "nef"
            Case "jp2"
            Case "j2k"
            Case "j2c"
            Case "nrw"
            Case Else
                Return False
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Removes every known kind of sidecar file, either to the recycle bin or permanently. Each
    ''' helper catches and logs its own errors, so one failed deletion does not stop the rest.
    ''' </summary>
    Friend Function DeleteSideCars(ByVal bRecycle As Boolean) As Boolean
        'Delete all sidecar files

        DeleteTHM(bRecycle)
        DeleteAudio(bRecycle)
        DeleteXMP(bRecycle)
        DeleteBibble(bRecycle)
        DeleteRSE(bRecycle)
        DeleteLightZone(bRecycle)
        ' DXO and DOP sidecars have no dedicated delete method, so their paths go straight to the
        ' shared helper.
        DeleteSidecarFile(HasDXO(), bRecycle)
        DeleteSidecarFile(HasDOP(), bRecycle)
    End Function

    ''' <summary>
    ''' Shared deletion step for all sidecars. An empty name or a file that does not exist is
    ''' skipped silently, and errors are logged, not raised.
    ''' </summary>
    Private Sub DeleteSidecarFile(ByVal sFileName As String, ByVal bRecycle As Boolean)
        Try
            If sFileName <> "" AndAlso IO.File.Exists(sFileName) Then
                ' bRecycle sends the file to the recycle bin through fileCode. Otherwise it is
                ' deleted permanently with File.Delete.
                If bRecycle Then fileCode.fileRecycle(sFileName, False) Else IO.File.Delete(sFileName)
            End If
        Catch ex As Exception
            dpEx(ex, "Error deleting sidecar file: " + sFileName)
        End Try
    End Sub

    ''' <summary>
    ''' Moves or copies every known kind of sidecar so that it follows the image to sFinalImageName.
    ''' This must run while sFullPath still names the old image, because each helper finds the
    ''' existing sidecar from the current path. Each helper logs its own errors.
    ''' </summary>
    Friend Function MoveSidecars(ByVal sFinalImageName As String, ByVal bCopy As Boolean) As Boolean
        'Move all sidecar files

        'Needed for Optimization
        MoveTHM(sFinalImageName, bCopy)
        MoveAudio(sFinalImageName, bCopy)
        MoveXMP(sFinalImageName, bCopy)
        MoveBibble(sFinalImageName, bCopy)
        MoveRSE(sFinalImageName, bCopy)
        MoveLightZone(sFinalImageName, bCopy)
        MoveDXO(sFinalImageName, bCopy)
        MoveDOP(sFinalImageName, bCopy)
    End Function

    ''' <summary>
    ''' THM sidecars exist only for CRW images. For any other image type this returns at once
    ''' without touching the disk.
    ''' </summary>
    Friend Function DeleteTHM(ByVal bRecycle As Boolean) As Boolean
        Dim sFileName As String = ""

        Try
            If dpImaging.IsCRW(sFullPath) = False Then Exit Function

            sFileName = GetTHMPath()

            DeleteSidecarFile(sFileName, bRecycle)

        Catch ex As Exception
            dpEx(ex, "Error deleting sidecar file: " + sFileName)
        End Try

    End Function

    ''' <summary>
    ''' Same shape as the other delete methods: HasLightZone supplies the sidecar path, and
    ''' DeleteSidecarFile deletes it if the file exists.
    ''' </summary>
    Friend Function DeleteLightZone(ByVal bRecycle As Boolean) As Boolean
        Dim sFileName As String = ""

        Try
            sFileName = HasLightZone()

            DeleteSidecarFile(sFileName, bRecycle)

        Catch ex As Exception
            dpEx(ex, "Error deleting sidecar file: " + sFileName)
        End Try

    End Function

    ''' <summary>
    ''' Deletes the audio sidecar found by HasAudio, if any.
    ''' </summary>
    Friend Function DeleteAudio(ByVal bRecycle As Boolean) As Boolean
        Dim sFileName As String = ""

        Try

            sFileName = HasAudio()

            DeleteSidecarFile(sFileName, bRecycle)

        Catch ex As Exception
            dpEx(ex, "Error deleting sidecar file: " + sFileName)
        End Try

    End Function

    ''' <summary>
    ''' Deletes the Bibble sidecar found by HasBibble, if any.
    ''' </summary>
    Friend Function DeleteBibble(ByVal bRecycle As Boolean) As Boolean
        Dim sFileName As String = ""

        Try

            sFileName = HasBibble()

            DeleteSidecarFile(sFileName, bRecycle)

        Catch ex As Exception
            dpEx(ex, "Error deleting sidecar file: " + sFileName)
        End Try

    End Function

    ''' <summary>
    ''' Deletes the RSE sidecar found by HasRSE, if any.
    ''' </summary>
    Friend Function DeleteRSE(ByVal bRecycle As Boolean) As Boolean
        Dim sFileName As String = ""

        Try

            sFileName = HasRSE()

            DeleteSidecarFile(sFileName, bRecycle)

        Catch ex As Exception
            dpEx(ex, "Error deleting sidecar file: " + sFileName)
        End Try

    End Function

    ''' <summary>
    ''' Deletes the XMP sidecar found by HasXMP(False), if any.
    ''' </summary>
    Friend Function DeleteXMP(ByVal bRecycle As Boolean) As Boolean
        Dim sXMPFile As String = ""

        Try
            sXMPFile = HasXMP(False)

            DeleteSidecarFile(sXMPFile, bRecycle)
        Catch ex As Exception
            dpEx(ex, "Error deleting sidecar file: " + sXMPFile)
        End Try

    End Function

    ''' <summary>
    ''' Moves or copies the XMP sidecar to the name that matches sFinalImageName. Nothing happens
    ''' when no XMP sidecar exists.
    ''' </summary>
    Friend Function MoveXMP(ByVal sFinalImageName As String, ByVal bCopy As Boolean) As Boolean
        Dim XMPFileName As String = HasXMP(False)
        If XMPFileName <> "" AndAlso IO.File.Exists(XMPFileName) Then
            ' A temporary clImage is set up on the new image name so that its XMPFilePath gives
            ' the destination. The sidecar naming rule therefore stays inside clImage and is not
            ' rebuilt here.
            Dim newclImage As New clImage()
            newclImage.Init(sFinalImageName, Nothing, True)

            Dim NewPath As String = newclImage.XMPFilePath()
            Try
                If bCopy = True Then
                    ' The two-argument File.Copy throws if the destination already exists. That
                    ' exception is caught and logged, so an existing sidecar at the new name is
                    ' kept.
                    IO.File.Copy(XMPFileName, NewPath)
                Else
                    ' File.Move fails if the destination exists, so any file already there is
                    ' deleted first and the moved sidecar replaces it.
                    If IO.File.Exists(NewPath) Then IO.File.Delete(NewPath)
                    IO.File.Move(XMPFileName, NewPath)
                End If
            Catch ex As Exception
                dpEx(ex, "Error copying XMP file")
            End Try
        End If
    End Function

    ''' <summary>
    ''' Same pattern as MoveXMP, for the Bibble sidecar and BibbleFilePath.
    ''' </summary>
    Friend Function MoveBibble(ByVal sFinalImageName As String, ByVal bCopy As Boolean) As Boolean
        Dim BibbleFileName As String = HasBibble()
        If BibbleFileName <> "" AndAlso IO.File.Exists(BibbleFileName) Then
            Dim newclImage As New clImage()
            newclImage.Init(sFinalImageName, Nothing, True)

            Dim NewPath As String = newclImage.BibbleFilePath()
            Try
                If bCopy = True Then
                    IO.File.Copy(BibbleFileName, NewPath)
                Else
                    If IO.File.Exists(NewPath) Then IO.File.Delete(NewPath)
                    IO.File.Move(BibbleFileName, NewPath)
                End If
            Catch ex As Exception
                dpEx(ex, "Error copying Bibble file")
            End Try
        End If
    End Function

    ''' <summary>
    ''' Same pattern as MoveXMP, for the LightZone sidecar.
    ''' </summary>
    Friend Function MoveLightZone(ByVal sFinalImageName As String, ByVal bCopy As Boolean) As Boolean
        Dim LightZoneFileName As String = HasLightZone()
        If LightZoneFileName <> "" AndAlso IO.File.Exists(LightZoneFileName) Then
            Dim newclImage As New clImage()
            newclImage.Init(sFinalImageName, Nothing, True)

            Dim NewPath As String = newclImage.LightZoneFilePath()
            Try
                If bCopy = True Then
                    IO.File.Copy(LightZoneFileName, NewPath)
                Else
                    If IO.File.Exists(NewPath) Then IO.File.Delete(NewPath)
                    IO.File.Move(LightZoneFileName, NewPath)
                End If
            Catch ex As Exception
                dpEx(ex, "Error copying LightZone file")
            End Try
        End If
    End Function

    ''' <summary>
    ''' Same pattern as MoveXMP, for the DXO sidecar.
    ''' </summary>
    Friend Function MoveDXO(ByVal sFinalImageName As String, ByVal bCopy As Boolean) As Boolean
        Dim DXOFileName As String = HasDXO()
        If DXOFileName <> "" AndAlso IO.File.Exists(DXOFileName) Then
            Dim newclImage As New clImage()
            newclImage.Init(sFinalImageName, Nothing, True)

            Dim NewPath As String = newclImage.DXOFilePath()
            Try
                If bCopy = True Then
                    IO.File.Copy(DXOFileName, NewPath)
                Else
                    If IO.File.Exists(NewPath) Then IO.File.Delete(NewPath)
                    IO.File.Move(DXOFileName, NewPath)
                End If
            Catch ex As Exception
                dpEx(ex, "Error copying DXO file")
            End Try
        End If
    End Function

    ''' <summary>
    ''' Same pattern as MoveXMP, for the DOP sidecar, whose destination comes from DOPFilePath.
    ''' </summary>
    Friend Function MoveDOP(ByVal sFinalImageName As String, ByVal bCopy As Boolean) As Boolean
        Dim DopFileName As String = HasDOP()
        If DopFileName <> "" AndAlso IO.File.Exists(DopFileName) Then
            Dim newclImage As New clImage()
            newclImage.Init(sFinalImageName, Nothing, True)

            Dim NewPath As String = newclImage.DOPFilePath()
            Try
                If bCopy = True Then
                    IO.File.Copy(DopFileName, NewPath)
                Else
                    If IO.File.Exists(NewPath) Then IO.File.Delete(NewPath)
                    IO.File.Move(DopFileName, NewPath)
                End If
            Catch ex As Exception
                dpEx(ex, "Error copying DXO DOP file")
            End Try
        End If
    End Function


    ''' <summary>
    ''' Same pattern as MoveXMP, for the RSE sidecar.
    ''' </summary>
    Friend Function MoveRSE(ByVal sFinalImageName As String, ByVal bCopy As Boolean) As Boolean
        Dim RSEFileName As String = HasRSE()
        If RSEFileName <> "" AndAlso IO.File.Exists(RSEFileName) Then
            Dim newclImage As New clImage()
            newclImage.Init(sFinalImageName, Nothing, True)

            Dim NewPath As String = newclImage.RSEFilePath()
            Try
                If bCopy = True Then
                    IO.File.Copy(RSEFileName, NewPath)
                Else
                    If IO.File.Exists(NewPath) Then IO.File.Delete(NewPath)
                    IO.File.Move(RSEFileName, NewPath)
                End If
            Catch ex As Exception
                dpEx(ex, "Error copying Bibble file")
            End Try
        End If
    End Function


    ''' <summary>
    ''' Unlike the other move helpers, this applies only to CRW images, and it takes the destination
    ''' straight from dpImaging.THMPath instead of from a temporary clImage.
    ''' </summary>
    Friend Function MoveTHM(ByVal sFinalImageName As String, ByVal bCopy As Boolean) As Boolean
        'Move an associated THM file

        Dim sTHMName As String
        Dim sTHMPath As String

        If dpImaging.IsCRW(sFullPath) = False Then 'THM File not associated with this file
            Return False
        End If

        sTHMPath = GetTHMPath()
        If IO.File.Exists(sTHMPath) = True Then
            Try
                ' The THM name is derived from the new image name in the same way that GetTHMPath
                ' derives it from the current one.
                sTHMName = dpImaging.THMPath(sFinalImageName)

                If bCopy = True Then
                    IO.File.Copy(sTHMPath, sTHMName)
                Else
                    If IO.File.Exists(sTHMName) Then IO.File.Delete(sTHMName)
                    IO.File.Move(sTHMPath, sTHMName)
                End If
            Catch ex As Exception
                dpEx(ex, "Error copying THM file")
            End Try
        End If
    End Function

    ''' <summary>
    ''' Same pattern as MoveXMP, for the audio sidecar.
    ''' </summary>
    Friend Function MoveAudio(ByVal sFinalImageName As String, ByVal bCopy As Boolean) As Boolean
        Dim AudioFileName As String = HasAudio()
        If AudioFileName <> "" AndAlso IO.File.Exists(AudioFileName) Then
            Dim newclImage As New clImage()
            newclImage.Init(sFinalImageName, Nothing, True)

            Dim NewPath As String = newclImage.AudioFilePath()
            Try
                If bCopy = True Then
                    IO.File.Copy(AudioFileName, NewPath)
                Else
                    If IO.File.Exists(NewPath) Then IO.File.Delete(NewPath)
                    IO.File.Move(AudioFileName, NewPath)
                End If
            Catch ex As Exception
                dpEx(ex, "Error copying Wave file")
            End Try
        End If
    End Function

    ''' <summary>
    ''' Single source of the THM path, used by DeleteTHM, MoveTHM and MetaPath.
    ''' </summary>
    Friend Function GetTHMPath() As String
        'Get fullpath to associated THM file

        Return dpImaging.THMPath(sFullPath)
    End Function

    ''' <summary>
    ''' Returns True for NEF files, for images whose EXIF has a positive TurboOff value, and for
    ''' JPGs whose camera make starts with "NIKON". In each of these cases it returns False instead
    ''' when the file is a JPG that was last written after it was created. Whenever the result is
    ''' False, TurboOff is reset to 0 on the loaded metadata, but nothing here saves that change.
    ''' </summary>
    Public Function TurboOkay() As Boolean
        'Turbo loading not for UnscaleImage creation (because that function is not available)
        ' or if we recently edited the EXIF (because then the PSA is invalid)
        Dim DirInfo As IO.FileInfo
        Dim bOnOff As Boolean

        SyncLock Me
            MetaLoad(DP.DPDB.dbSession, False, True, False, False)
        End SyncLock

        ' OrElse stops evaluation once dpIsNEF is True, and the Meta null check comes before EXIF
        ' is read.
        If dpIsNEF(sFullPath) OrElse (Not Meta Is Nothing AndAlso Meta.EXIF.TurboOff > 0) Then
            bOnOff = True

            'Precheck at the File level
            DirInfo = New IO.FileInfo(sFullPath)

            'If file was written to and we are JPG, then turn turbo off and enable full EXIF read
            If DirInfo.LastWriteTime > DirInfo.CreationTime And LCase(dpExt(sFullPath)) = "jpg" Then
                ' A JPG whose last write time is later than its creation time has been changed
                ' since creation, so the result becomes False and the TurboOff flag is cleared.
                bOnOff = False
                Meta.EXIF.TurboOff = 0
            End If
            DirInfo = Nothing
        ElseIf dpIsJPG(sFullPath) AndAlso Not Meta Is Nothing AndAlso Left(Meta.EXIF.Make, 5) = "NIKON" Then
            bOnOff = True

            'Precheck at the File level
            DirInfo = New IO.FileInfo(sFullPath)

            'If file was written to and we are JPG, then turn turbo off and enable full EXIF read
            If DirInfo.LastWriteTime > DirInfo.CreationTime And LCase(dpExt(sFullPath)) = "jpg" Then
                bOnOff = False
                Meta.EXIF.TurboOff = 0
            End If
            DirInfo = Nothing
        Else
            'Turn Turbo on if possible
            bOnOff = False
            ' Every other image gets False, and its TurboOff flag is cleared when EXIF is present.
            If Not Meta Is Nothing AndAlso Meta.HasEXIF = True Then Meta.EXIF.TurboOff = 0
        End If

        Return bOnOff
    End Function

    ''' <summary>
    ''' Builds a Sale event in the database session, links it to the customer and to this image's
    ''' metadata, saves it, and then adds it to the image's event log and saves the metadata.
    ''' EventType is always "Sale", whatever type is passed in.
    ''' </summary>
    Friend Function RecordSale(ByVal Cust As DigitalPro.imageDB.Customer, ByVal Name As String, ByVal description As String, ByVal type As String, ByVal RecordDate As Date, ByVal iValue As Integer, ByVal sRights As String) As Boolean
        'Add an XPO Sales Event and write it to the Database
        Dim EventX As New imageDB.Sale(DP.DPDB.dbSession, Name)

        MetaLoad(DP.DPDB.dbSession, False, True, False, True)

        EventX.EventDescription = description
        EventX.CustomerData = Cust
        EventX.ImageUsed = Meta
        EventX.EventDate = RecordDate
        EventX.EventType = "Sale"
        EventX.Value = iValue
        EventX.Rights = sRights
        ' The event is saved before it is added to Meta.EventLog, so the log entry refers to a
        ' stored record.
        EventX.Save()

        Meta.EventLog.Add(EventX)
        MetaSave(True)
    End Function

    ''' <summary>
    ''' Same flow as RecordSale, but for a general event whose type is given by the caller and which
    ''' has no value or rights.
    ''' </summary>
    Friend Function RecordEvent(ByVal cust As DigitalPro.imageDB.Customer, ByVal Name As String, ByVal description As String, ByVal EventType As String, ByVal RecordDate As Date) As Boolean
        'Add an XPO Event and write it to the Database

        Dim EventX As New imageDB.DPEvent(DP.DPDB.dbSession, Name)

        MetaLoad(DP.DPDB.dbSession, False, True, False, True)

        EventX.EventDescription = description
        EventX.EventType = EventType
        EventX.CustomerData = cust
        EventX.ImageUsed = Meta
        EventX.EventDate = RecordDate
        EventX.Save()

        Meta.EventLog.Add(EventX)
        MetaSave(True)
    End Function

    ''' <summary>
    ''' Renames the image file on disk, together with its sidecars, and updates the metadata, the
    ''' title and the caption in the list. It can also rename the matching Raw file. Returns True
    ''' only after a rename has been carried out. A cancelled prompt, a name that is already taken,
    ''' or an error give False.
    ''' </summary>
    Public Function RenameImage(Optional ByVal NewName As String = "") As Boolean
        'Change the image's name
        Dim sFinal As String
        Dim sNewName As String
        Dim bVerify As Boolean = False
        Dim lData As Integer
        Dim sText As String

        Try
            ' With no name passed in, the user is prompted, and the current base name is offered
            ' as the default.
            If NewName = "" Then        'Ask for the name first
                sFinal = dpUtil.Utility.InputBox("Enter new filename for the image: " + sTitle + ".", "Rename image", IO.Path.GetFileNameWithoutExtension(sFullPath), bVerify)
            Else
                sFinal = NewName
            End If

            ' An empty answer, such as a cancelled prompt, skips the rename and returns False.
            If sFinal <> "" Then
                'We must now change the EXIF tag and possibly the XMP, THM, WAV before 
                'Any optimization takes place  If no EXT is specified, add the current one
                If InStr(1, sFinal, ".") > 0 Then
                    ' A name containing a dot is taken as already having an extension. For
                    ' example, renaming C:\pics\IMG_1.jpg to "beach" gives C:\pics\beach.jpg,
                    ' while "beach.v2" gives C:\pics\beach.v2.
                    sNewName = IO.Path.Combine(IO.Path.GetDirectoryName(sFullPath), sFinal)
                Else
                    sNewName = IO.Path.Combine(IO.Path.GetDirectoryName(sFullPath), sFinal + IO.Path.GetExtension(sFullPath))
                End If

                ' An existing target is refused and not overwritten. Exit Function returns the
                ' default value, False.
                If IO.File.Exists(sNewName) Then
                    XtraMessageBox.Show("File: " + sNewName + " already exists. Please choose another.", "Rename", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Function
                End If

                ' Metadata is loaded before the move, so that the record found is the one for the
                ' old path.
                MetaLoad(DP.DPDB.dbSession, False, True, False, True)

                Try
                    'Move the file and all the sidecars
                    IO.File.Move(sFullPath, sNewName)
                    ' Sidecars are moved while sFullPath still names the old file, because each
                    ' helper finds its source from that path.
                    MoveSidecars(sNewName, False)
                Catch ex As Exception
                    dpEx(ex, "Error moving image and sidecars for: " + sFullPath, True)
                    Return False
                End Try

                'At this point we should have all the names changed.

                'Change the full name in the collection, and save it
                sFullPath = sNewName
                ' The path and title are updated only after the files have moved, so the metadata
                ' never points at a file that was not renamed.
                sTitle = IO.Path.GetFileName(sNewName)
                Meta.SetFullPath(sFullPath)
                Meta.FileTitle = sTitle           'Save the title
                MetaSave(True)                      'Save the updates
                sText = resCode.fMain.pubImages.MakeCaption(lDisplayIndex, Me)

                'Update the caption in the ImageListBox
                SyncLock resCode.fMain.pubImages.ImgList
                    ' The image list is locked while the cell's bitmap is read and the cell is
                    ' repainted, so other threads do not change the list in between.
                    lData = resCode.fMain.pubImages.ImgList.GetCellBitmap(lDisplayIndex)
                    resCode.fMain.pubImages.PaintCell(lDisplayIndex, lData, Me, lIndex, True)
                End SyncLock

                'Rename Raw if asked for

                'Ask the user if they attempted to name the JPG
                If DP.dpAppSettings.bJPEGRaw = True AndAlso HasRaw <> "" Then
                    'Ask the user if he or she wants to rename the RAW
                    If XtraMessageBox.Show("This image has a corresponding Raw image. Do you wish to rename it also?", "Rename Raw?", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                        'Rename the RAW image
                        Dim newclImage As New clImage()
                        ' The Raw file is renamed by a recursive call on a new clImage for it.
                        ' Given a name with no extension, the Raw file keeps its own extension,
                        ' and the user is not asked about this again.
                        newclImage.Init(HasRaw, Nothing, True)
                        newclImage.RenameImage(sFinal)
                    End If
                End If

                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            dpEx(ex, "Error renaming image: " + sFullPath)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' CRW images keep their metadata in the THM sidecar, so its path is returned when that file
    ''' exists. Every other image, or a CRW without a THM file, uses the image's own path.
    ''' </summary>
    Friend Function MetaPath() As String
        'If image is CRW, use THM path, else use image path
        If LCase(dpExt(sFullPath)) = "crw" AndAlso File.Exists(GetTHMPath()) Then
            Return GetTHMPath()
        Else
            Return sFullPath
        End If
    End Function

End Class
