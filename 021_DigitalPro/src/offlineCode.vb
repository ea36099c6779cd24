Option Strict Off
Option Explicit On
Imports System.IO
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec
Imports DevExpress.XtraEditors
Public Module offlineCode
    ''' <summary>
    ''' JPEG quality given to each proxy's JpegEncoder; lowering it shrinks proxy files at the cost
    ''' of preview detail.
    ''' </summary>
    Const offline_PROXY_QUALITY = 32


    ''' <summary>
    ''' Extension passed to dpSafeName with each image name to form the proxy file name.
    ''' </summary>
    Public Const DP_OFFLINE_EXTENSION = "ofl"
    ''' <summary>
    ''' Tries the custom offline_archive_dir setting first, if it names an existing folder.
    ''' Otherwise uses "offline" under sWorkingDir, creating it if missing. Returns True only when
    ''' sOfflineDir was set; on failure it keeps its old value.
    ''' </summary>
    Function SetOfflineDir() As Boolean
        Dim newFolder As DirectoryInfo
        Dim sReturn As String
        Try
            '   see if the client named his custom offline folder
            sReturn = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "offline_archive_dir", "")
            If sReturn <> "" And Directory.Exists(sReturn) Then
                DP.dpAppSettings.sOfflineDir = sReturn
                SetOfflineDir = True
            Else
                sReturn = Path.Combine(DP.dpAppSettings.sWorkingDir, "offline")
                If Directory.Exists(sReturn) Then

                    DP.dpAppSettings.sOfflineDir = sReturn
                    SetOfflineDir = True
                Else
                    'Folder doesn't exist - create the offline dir on the program drive
                    Try
                        newFolder = Directory.CreateDirectory(sReturn)
                        If newFolder Is Nothing Then
                            SetOfflineDir = False
                        Else
                            DP.dpAppSettings.sOfflineDir = sReturn
                            SetOfflineDir = True
                        End If
                    Catch ex As Exception
                        DP.dpEx(ex, "Unable to create offline folder: " & sReturn, True)
                    End Try


                End If

            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failed to set offline folder.", False)
        End Try
    End Function
    '   quickly grab a couple of thumbnails as we add files to the catalog if need be.
    Function offlineCreate(ByRef sName As String, ByRef sFolderPath As String, ByRef bCatalogSubFolders As Boolean) As Boolean

        Dim lError As Integer    'result code
        Dim lSN As Integer       'S/N for offline. Does this username own this offline?
        Dim bExisting As Boolean 'offline folder already there
        Dim myImage As New clImage
        Dim thumb As New clImage
        Dim myCursor As System.Windows.Forms.Cursor = System.Windows.Forms.Cursor.Current 'change while doing offline
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Dim DisplayInfo As New dpImaging.DisplayInfo  'for smart preview
        Dim FileCol As New SortedList
        Dim myFileInfo As FileInfo
        Dim myFolderInfo As DirectoryInfo
        Dim myItem As DevExpress.XtraNavBar.NavBarItem
        Dim sThumbPath As String    'new folder
        Dim sInfoPath As String     'to store ini info in same folder as offline icons
        Dim sProxyFile As String    'full path and name of offline proxy
        Dim sOrigFile As String     'orig rel path and name to store in ini file
        Dim sVolumeName As String = Nothing   'disk name
        Dim al As dpWorkspace
        Try
            If DP.SPLicense.HasOffline() Then

                '   If the folder we passed in isn't on dig pro drive make sure it exists

                If Not Directory.Exists(sFolderPath) Then
                    DevExpress.XtraEditors.XtraMessageBox.Show("The requested folder: " & sFolderPath & " does not exist or is not online. Please put it online before creating the Archive.", DP.SPLicense.AppName & " Dialog", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                    Exit Function
                End If


                ' An existing archive of the same name is reused: new proxies land beside the old
                ' ones and the Offline keys in dpinfo.txt are overwritten.
                sThumbPath = Path.Combine(DP.dpAppSettings.sOfflineDir, sName)
                '   check to see if there is already an offline with this Name
                If Directory.Exists(sThumbPath) Then
                    bExisting = True
                Else
                    bExisting = False
                    Try
                        'creating true offline since last check threw us
                        If Directory.Exists(DP.dpAppSettings.sOfflineDir) Then
                            Directory.CreateDirectory(sThumbPath)
                        Else
                            Directory.CreateDirectory(DP.dpAppSettings.sOfflineDir)
                            Directory.CreateDirectory(sThumbPath)
                        End If
                    Catch ex As Exception
                        XtraMessageBox.Show("Unable to create the offline archive folder: " & sThumbPath & " please make sure it is on a writable volume.", DP.SPLicense.AppName & " Dialog", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                        offlineCreate = False
                        Exit Function

                    End Try
                End If
                '   CREATE NEW OFFLINE----------------------------------------------------------------------------------------
                myFolderInfo = New DirectoryInfo(sFolderPath)

                ' officePrintTree reads a Filing section from a file with this same name, so both
                ' sections can share one dpinfo.txt.
                sInfoPath = Path.Combine(sThumbPath, "dpinfo.txt")

                '      add device number and Volume name to catalogue so we can identify the media when the image is offline
                offlineGetDriveInfo(sFolderPath, lSN, sVolumeName)
                iniCode.iniKeySet(sInfoPath, "Offline", "SerialNumber", Format(lSN))
                iniCode.iniKeySet(sInfoPath, "Offline", "VolumeName", sVolumeName)
                iniCode.iniKeySet(sInfoPath, "Offline", "Location", sFolderPath)

                DisplayInfo.outputType = ""
                ' FileCol is a SortedList, so files are cataloged in its key order.
                fileCode.AddFiles(FileCol, myFolderInfo, bCatalogSubFolders)
                al = New dpWorkspace
                For Each myFileInfo In FileCol.Values
                    '   open the image file at filter 3 and save a low res jpg prev.
                    If dpImaging.IsImageFile(myFileInfo.FullName) = dpImaging.eImageType.dp_image Then
                        myImage.Init(myFileInfo.FullName, Nothing, True)
                        sProxyFile = Path.Combine(sThumbPath, DP.dpSafeName(myFileInfo.Name, DP_OFFLINE_EXTENSION))
                        lError = myImage.LoadFile(al, 0, dpImaging.imageType.dp_image_full, DisplayInfo, True, False, Nothing, False)
                        ' A non-zero load result only shows a message; the run continues with the
                        ' next file.
                        If lError = 0 Then


                            ' Module-wide fields; BackPreviewSize below is handed these same
                            ' values.
                            dpImaging.lWidth = dpImaging.PreviewWidth()
                            dpImaging.lHeight = dpImaging.PreviewHeight()
                            'If user didn't resize image then do so otherwise it stays out to file at current scale
                            If al.Image.Width = 570 And al.Image.Height = 375 Then
                            Else
                                ' Shrinks when either side exceeds the preview size; with a 640
                                ' x 480 preview, a 1000 x 400 image is reduced as well.
                                If (dpImaging.lWidth < al.Image.Width) OrElse (dpImaging.lHeight < al.Image.Height) Then
                                    dpImaging.BackPreviewSize(al, dpImaging.lWidth, dpImaging.lHeight, False)
                                End If
                            End If

                            Try

                                Dim prevjpg As New JpegEncoder(offline_PROXY_QUALITY)

                                ' Must precede al.Save, which writes through this same encoder.
                                myImage.PreserveMetaData(prevjpg, True, Nothing, 0, False)
                                al.Save(sProxyFile, prevjpg)
                                ' Runs after al.Save writes the proxy, so the record is handed
                                ' sProxyFile only once that file is written.
                                Dim AorigImage As DigitalPro.imageDB.ImageMetaData = DP.DPDB.findOriginalImage(myImage)
                                If AorigImage IsNot Nothing Then
                                    AorigImage.MoveTo(sProxyFile, True)
                                End If
                                resCode.fMain.fOffline.lblStatus.Text = "Cataloging: " & myImage.sTitle
                                ' The loop runs on the UI thread, so the label only repaints when
                                ' forced here.
                                resCode.fMain.fOffline.Refresh()
                                ' Reopened on the saved proxy so the tags below go into the proxy,
                                ' not the source image.
                                thumb.Init(sProxyFile, Nothing, True)

                                '   add offline ID in tag 03 and make sure the new offline doesn't have an offline id yet.
                                thumb.WriteTag(3, 0, "Offline", True, False)
                                ' Serial and volume name repeat what dpinfo.txt holds, so each
                                ' proxy still identifies its media on its own.
                                thumb.WriteTag(4, lSN, "", True, False)
                                thumb.WriteTag(5, 0, sVolumeName, True, False)

                                ' Drops the first two characters, the drive letter and colon of a
                                ' local path: "D:\Shoots\a.tif" is stored as "\Shoots\a.tif".
                                sOrigFile = Right(myImage.sFullPath, Len(myImage.sFullPath) - 2)

                                'Save rel path and name of original image
                                thumb.WriteTag(6, 0, sOrigFile, True, False)
                            Catch ex As Exception
                                ' One failed proxy aborts the whole run: proxies already written
                                ' stay, offlineCreate returns False and the archive is not added
                                ' to the offline list.
                                DP.dpEx(ex, "Unable to save proxy preview for: " & myFileInfo.Name, True)
                                offlineCreate = False
                                Exit Function
                            End Try
                        Else
                            XtraMessageBox.Show("Error: " & Format(lError) & " generating preview for offline image: " & myImage.sFullPath, DP.SPLicense.AppName & " Dialog", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                        End If

                    Else
                        XtraMessageBox.Show("Error: " & Format(lError) & " cataloging image: " & myFileInfo.FullName, DP.SPLicense.AppName & " Dialog", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                    End If

                Next

                resCode.fMain.fOffline.lblStatus.Text = "Finished Cataloging files."

                'add new offline to offline list
                Dim myGroup As New DevExpress.XtraNavBar.NavBarGroup()
                Try
                    ' A failure here is only reported; offlineCreate still returns True since the
                    ' proxies are already written.
                    myGroup = resCode.fMain.cProjects.Groups(resCode.fMain.DP_GROUP_OFFLINE)
                    myItem = Shoots.ItemCreate(resCode.fMain.cProjects, myGroup, New DirectoryInfo(sThumbPath), resCode.fMain.dp_IMAGE_INDEX_OFFLINE, True)
                Catch ex As Exception
                    DP.dpEx(ex, "Unable to create the offline catalog since the catalog folder is not accessible.", True)

                End Try

                offlineCreate = True 'that went well
            End If

            'restore the original cursor
            System.Windows.Forms.Cursor.Current = myCursor
        Catch ex As Exception
            DP.dpEx(ex, "Creating offline catalog.", True)
            Exit Function
        End Try
    End Function

    'Gets volume information  from folder
    Sub offlineGetDriveInfo(ByRef sFolderPath As String, ByRef lSN As Integer, ByRef sVolumeName As String)
        Dim oFs As Scripting.FileSystemObject
        Dim oDrive As Scripting.Drive
        On Error GoTo offlineGetDriveInfoError
        oFs = New Scripting.FileSystemObject
        ' The first two characters are taken as the drive, e.g. "D:\Shoots" gives "D:". Any error
        ' goes to the empty handler, leaving lSN and sVolumeName as passed in.
        oDrive = oFs.GetDrive((Left(sFolderPath, 2)))
            If oDrive Is Nothing Then
                'JIC - but custom file systems can return null for network drives and so on.
            Else
                lSN = oDrive.SerialNumber
                sVolumeName = oDrive.VolumeName
            End If
            Exit Sub
offlineGetDriveInfoError:
    End Sub

    Sub offlineUpdateDrives()
    End Sub

    'Returns the root of the loaded drive that holds the offline volume, or "" when it isn't loaded
    Function offlineIsLoaded(ByRef sVolumeSN As String, ByRef sVolumeName As String) As String
        Dim oFs As New Scripting.FileSystemObject
        For Each oDrive As Scripting.Drive In oFs.Drives
            If Format(oDrive.SerialNumber) = sVolumeSN AndAlso oDrive.VolumeName = sVolumeName Then Return oDrive.Path
        Next
        Return ""
    End Function

End Module
