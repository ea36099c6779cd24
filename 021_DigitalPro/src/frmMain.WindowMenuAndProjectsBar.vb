' Builds the main window's startup state: it recovers docked panels that were left off screen,
' fills the projects nav bar, restores light-table preferences, handles two light-table shortcut
' keys, and labels the priority buttons. InitBar is the entry point. It restores the window layout
' while IsInitializingDP is set, then calls InitWindowMenu. Next it scans the shoot, submission,
' archive and offline folders, and any saved searches, into cProjects groups. It then sorts every
' group and hooks ItemLinks_CollectionChanged, and finally reads the JPEG, IPTC, style and caption
' settings. IsInitializingDP is shared state between InitBar and InitWindowMenu, and FormClosing
' writes back the caption buttons that InitBar reads.
#Region "Imports"

#Region "Namespaces"

Imports System
Imports System.IO
Imports System.Environment
Imports DevExpress.Data
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.XtraVerticalGrid.Rows
Imports DevExpress.XtraVerticalGrid.Events
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout
Imports DevExpress.Xpo
Imports DevExpress.Data.Filtering


#End Region

#Region "Partners"
Imports LogicNP
Imports ActiproSoftware
Imports Microsoft.Office.Interop
Imports Atalasoft
#End Region

#End Region

Partial Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' The caption buttons written back here are the ones InitBar reads through DP.GetDefault, plus
    ''' Title, which InitBar shows without reading a setting. A caption button added to one list
    ''' needs adding to the other.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' revert changes made to captions once we close frmMain
        DP.SetDefault(btnLightTableCaptionApertureShutter)
        DP.SetDefault(btnLightTableCaptionCamera)
        DP.SetDefault(btnLightTableCaptionCaptureDate)
        DP.SetDefault(btnLightTableCaptionDateSize)
        DP.SetDefault(btnLightTableCaptionTitle)
        DP.SetDefault(btnLightTableCaptionCompensation)
    End Sub

    ''' <summary>
    ''' Shortcuts apply only while the light table's image list has focus: S tags the selection with
    ''' 5 and C tags it with 0, and both mark the key handled. Other keys pressed while the list is
    ''' focused keep whatever Handled value they arrived with.
    ''' </summary>
    Private Sub frmMain_KeyDown(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Keys = eventArgs.KeyCode

        If cLightTable.ImgList.Focused Then
            Select Case KeyCode
                Case Keys.S
                    pubImages.TagSelected(5, "") ' for slug
                    eventArgs.Handled = True
                Case Keys.C
                    pubImages.TagSelected(0, "")
                    eventArgs.Handled = True
            End Select
        Else
            eventArgs.Handled = False
        End If

    End Sub

    Friend Sub InitWindowMenu()
        ' bReset records whether this call raised IsInitializingDP, so only that call clears it.
        ' When InitBar calls in with the flag already set, the flag stays on for InitBar's Finally
        ' block to clear.
        Dim bReset As Boolean = False

        If Not IsInitializingDP Then
            bReset = True
            IsInitializingDP = True         ' flag so change in screen size (docking of windows)
        End If                              ' doesn't trigger any messages.

        ' The recovery runs only with one monitor, because a position beyond the primary screen
        ' may be valid on a second one. Example: on a 1920-wide primary screen, dockProjects.Left
        ' = 2500 exceeds Bounds.Right, so it moves to Bounds.Left + 100.
        If System.Windows.Forms.Screen.AllScreens.Length <= 1 Then       'turn this OFF for 2 screens...
            ' looks for a lost window and resets it
            If Me.dockFileCabinet.Left > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Right Then
                ' The file cabinet is the only panel that tells the user it moved, and it lands at
                ' +400 rather than +100. Only its Left is checked, not its Top.
                DevExpress.XtraEditors.XtraMessageBox.Show("File cabinet was placed off current screen. Resetting")
                Me.dockFileCabinet.Left = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Left + 400
            End If

            If Me.dockProjects.Left > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Right Then
                Me.dockProjects.Left = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Left + 100
            End If

            ' Vertical position is compared with the screen's Height rather than its Bottom edge.
            If Me.dockProjects.Top > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height Then
                Me.dockProjects.Top = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Top + 100
            End If

            If Me.dockImagePreview.Left > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Right Then
                Me.dockImagePreview.Left = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Left + 100
            End If

            If Me.dockImagePreview.Top > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height Then
                Me.dockImagePreview.Top = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Top + 100
            End If

            If Me.dockSBS.Left > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Right Then
                Me.dockSBS.Left = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Left + 100
            End If

            If Me.dockSBS.Top > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height Then
                Me.dockSBS.Top = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Top + 100
            End If

            If Me.dockImageInfo.Left > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Right Then
                Me.dockImageInfo.Left = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Left + 100
            End If

            If Me.dockImageInfo.Top > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height Then
                Me.dockImageInfo.Top = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Top + 100
            End If

        End If

        If bReset Then
            IsInitializingDP = False
        End If
    End Sub

    ''' <summary>
    ''' Startup sequence for the main window. Each stage sits in its own Try, so a failure is logged
    ''' through DP.dpEx and the later stages still run.
    ''' </summary>
    Private Sub InitBar()
        Dim shootsFolder As System.IO.DirectoryInfo
        Dim newFolder As dpFolder
        Dim subFolders() As DirectoryInfo
        Dim folder As DirectoryInfo

        Try
            IsInitializingDP = True
            ' Restore window will change visible/invisible state of winodws
            ' ignore applicable events.

            DP.dpLog("Before RestoreWindow in FrmMain", "", True)
            ' The order matters: restoreWindow sets the fPartners values, doWindowReset then
            ' forces hidden windows visible, and InitWindowMenu finally pulls any off-screen docks
            ' back.
            restoreWindow() ' do this first so fPartners have values properly set.
            DP.dpLog("After RestoreWindow in FrmMain", "", True)

            DP.dpLog("Before Window Reset", "", False)
            Me.doWindowReset("User") ' makes sure windows are visisble (not left hidden)
            DP.dpLog("After Window Reset", "", False)

            InitWindowMenu()

        Catch ex As Exception
            DP.dpEx(ex, "Failed to restore main window", False)
        Finally
            ' The flag is cleared here even if restoring failed. InitWindowMenu saw it already set
            ' and so left the clearing to this block.
            IsInitializingDP = False
        End Try


        Try
            ' First create the Shoots folder & scan for shoots
            Dim grpShoots As New DevExpress.XtraNavBar.NavBarGroup
            grpShoots = cProjects.Groups.Item(DP_GROUP_SHOOTS)

            ' Create (if required) & Scan for shoots...
            DP.CreateDefaultShootFolder()
            shootsFolder = New DirectoryInfo(DP.dpAppSettings.sShootDir)

            ' The preview directory is created when missing; the shoot directory is handled by
            ' DP.CreateDefaultShootFolder just before.
            If System.IO.Directory.Exists(DP.dpAppSettings.sPreviewDir) Then
                ' do nothing
            Else
                System.IO.Directory.CreateDirectory(DP.dpAppSettings.sPreviewDir)
            End If


            subFolders = shootsFolder.GetDirectories
            Dim nbItem As DevExpress.XtraNavBar.NavBarItem

            DP.dpLog("Before creating folders for shoots", "", True)

            Try
                ' Batches every nav-bar insertion in the scans below; the matching EndUpdate is in
                ' the Finally block so the control is released even when a scan throws.
                cProjects.BeginUpdate()

                ' A folder that fails DirectoryValid is skipped and not counted in the stats. A
                ' folder whose item creation throws is still counted as a shoot. AddUnfiled
                ' receives only the files directly inside the folder, so a folder holding 12 files
                ' and a subfolder adds 12.
                For Each folder In subFolders
                    ' check to ensure that both:
                    ' 1) we have enough rights
                    ' 2) The folder actually exists
                    If dpUtil.Files.DirectoryValid(folder.FullName) Then
                        ' empty folders ARE NOT be added on startup.
                        Try
                            nbItem = Shoots.ItemCreate(cProjects, grpShoots, folder, dp_IMAGE_INDEX_SHOOTS, True)
                        Catch ex As Exception
                            DP.dpEx(ex, "Error creating Shoot item for folder: " & folder.Name, True)
                        End Try
                        gStats.AddShoot(False)
                        Try
                            gStats.AddUnfiled(folder.GetFiles.Length, False)
                        Catch ex As Exception
                            DP.dpEx(ex, "unable to add stats", False)
                        End Try
                    End If
                Next

                Dim thumbsDir As New dpFolder

                DP.dpLog("After creating folders for shoots", "", True)


                ' Second create submissions & scan for subdirs
                grpShoots = cProjects.Groups.Item(DP_GROUP_SUBMISSIONS)
                shootsFolder = New DirectoryInfo(Submissions.getSubmissionsDir)
                subFolders = shootsFolder.GetDirectories

                DP.dpLog("Before creating items for submissions", "", True)

                For Each folder In subFolders
                    If dpUtil.Files.DirectoryValid(folder.FullName) Then
                        Try
                            ' Submissions use ItemCreateFast with the folder name and full path
                            ' instead of the DirectoryInfo passed to ItemCreate for shoots.
                            nbItem = Shoots.ItemCreateFast(cProjects, grpShoots, folder.Name, folder.FullName, dp_IMAGE_INDEX_SUBMISSIONS)
                        Catch ex As Exception
                            DP.dpEx(ex, "Error creating Submission item for folder: " & folder.Name, True)
                        End Try
                        gStats.AddSubmission(False)
                    End If
                Next

                DP.dpLog("After creating items for submissions", "", True)


                ' Saved searches are listed only under the IsDP6 license check. Each
                ' imageDB.Search in the database session becomes an item with an empty path and
                ' image index 6.
                If DP.SPLicense.IsDP6(True) Then
                    grpShoots = cProjects.Groups.Item(DP_GROUP_SEARCHES)
                    Dim taggedImages As XPCollection = New XPCollection(DP.DPDB.dbSession, GetType(imageDB.Search))

                    If taggedImages IsNot Nothing Then
                        For Each savedSearch As imageDB.Search In taggedImages
                            Shoots.ItemCreateFast(cProjects, grpShoots, savedSearch.Name, "", 6)
                        Next
                    End If

                End If

                Dim subDir As New dpFolder
                ' Resolves the backup folder. When no setting exists, it uses Archives under the
                ' working directory, and the setting is saved only when that directory had to be
                ' created. A configured folder that is missing is created, and if that fails the
                ' Directory.Exists check below skips the archive scan.
                Dim folderName As String = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", _
                "image_backup_folder", "")
                If folderName = "" Then
                    Try
                        folderName = IO.Path.Combine(DP.dpAppSettings.sWorkingDir, "Archives")
                        If Not IO.Directory.Exists(folderName) Then
                            IO.Directory.CreateDirectory(folderName)
                            DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", _
                            "image_backup_folder", folderName)
                        End If
                    Catch ex As Exception
                        DP.dpEx(ex, "Failed to set backup folder to default: " & folderName, False)
                    End Try
                Else
                    If Not IO.Directory.Exists(folderName) Then
                        Try
                            IO.Directory.CreateDirectory(folderName)
                        Catch ex As Exception
                            DP.dpEx(ex, "failed creating Archive folder: " & folderName, False)
                        End Try
                    End If
                End If

                ' Now scan archives, so we can prune...
                Try
                    If folderName <> "" Then
                        If Directory.Exists(folderName) Then
                            Dim ArchivesGroup As New NavBarGroup
                            grpShoots = cProjects.Groups.Item(DP_GROUP_ARCHIVES)
                            shootsFolder = New DirectoryInfo(folderName)
                            subFolders = shootsFolder.GetDirectories

                            ' lDays comes from the stored BackupDays setting, defaulting to
                            ' dp_BACKUP_DAYS. A value CInt cannot convert throws to the outer
                            ' catch, which skips the whole archive scan.
                            Dim lDays As Integer = CInt(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", _
                            "BackupDays", Format(fMain.dp_BACKUP_DAYS, ""))) ' assumes days 
                            Dim tsDeleteInterval As New TimeSpan(lDays, 0, 0, 0)

                            tracePrint("Before creating items for archives")

                            ' Set when the user answers Cancel; every later archive folder is then
                            ' listed without being offered for deletion.
                            Dim bDoNotTouch As Boolean = False
                            For Each folder In subFolders
                                If dpUtil.Files.DirectoryValid(folder.FullName) Then

                                    Dim bDelete As Boolean = False
                                    If lDays > 0 Then
                                        If Not bDoNotTouch Then
                                            ' A folder is due once its last write time plus lDays
                                            ' is earlier than now. With lDays = 30, a folder last
                                            ' written 31 days ago is offered for deletion, while
                                            ' one written 29 days ago is simply listed. lDays of 0
                                            ' or less never offers deletion.
                                            If folder.LastWriteTime.Add(tsDeleteInterval) < Now Then ' Now is the time right now
                                                bDelete = True
                                            End If
                                        End If
                                    End If

                                    ' Yes deletes the folder, No keeps and lists it, and Cancel
                                    ' keeps and lists it and also stops further prompts.
                                    If bDelete Then
                                        Dim answer As DialogResult = XtraMessageBox.Show(Me, "DigitalPro is set to delete your automatic backups after " & _
                                            Format(lDays, "") & "days. (These are the backups " & _
                                            "made when loading your digital film cards. Is it okay to delete backup folder: " & _
                                            folder.Name & ". You can change the interval in Tools->Options. " & _
                                            "Set it to 0 to turn off automatic deletion.", _
                                            "DigitalPro Backup Auto-Deletion Confirmation.", MessageBoxButtons.YesNoCancel, _
                                            MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                                        If answer = DialogResult.Yes Then
                                            Try
                                                ' The database records for the folder are removed
                                                ' before the files. If the disk delete then fails,
                                                ' the folder is listed again so it stays visible.
                                                DP.DPDB.DeleteFolder(folder.FullName)
                                                folder.Delete(True)
                                            Catch ex As Exception
                                                DP.dpEx(ex, "Error deleting folder: " & folder.FullName & " One or more of the files are probably read-only. Please delete them by hand.", True)
                                                nbItem = Shoots.ItemCreate(cProjects, grpShoots, folder, dp_IMAGE_INDEX_BACKUPS, True)
                                            End Try


                                        Else
                                            Try
                                                nbItem = Shoots.ItemCreate(cProjects, grpShoots, folder, dp_IMAGE_INDEX_BACKUPS, True)
                                            Catch ex As Exception
                                                DP.dpEx(ex, "Error creating Backup item for folder: " & folder.Name, True)
                                            End Try
                                            If answer = DialogResult.Cancel Then
                                                bDoNotTouch = True
                                            End If
                                        End If
                                    Else
                                        ' This creation has no Try of its own, so an exception
                                        ' here reaches the outer catch and ends the rest of the
                                        ' archive scan.
                                        nbItem = Shoots.ItemCreate(cProjects, grpShoots, folder, dp_IMAGE_INDEX_BACKUPS, True)
                                    End If

                                End If
                            Next
                            tracePrint("After creating items for archives")
                        End If
                    End If

                Catch ex As Exception
                    DP.dpEx(ex, "Unable to set the backup/archive folders", False)
                End Try

                DP.dpLog("Before setting offline folder", "", True)

                ' The offline folder is scanned only under the HasOffline license check, after
                ' SetOfflineDir has set sOfflineDir. An empty or missing directory adds nothing.
                If DP.SPLicense.HasOffline() Then
                    Try
                        SetOfflineDir()
                        tracePrint("After setting offline directory")
                        If DigitalPro.DP.dpAppSettings.sOfflineDir = "" Then
                        Else
                            If Directory.Exists(DigitalPro.DP.dpAppSettings.sOfflineDir) Then
                                Dim OfflineGroup As New NavBarGroup
                                OfflineGroup = cProjects.Groups.Item(DP_GROUP_OFFLINE)
                                shootsFolder = New DirectoryInfo(DigitalPro.DP.dpAppSettings.sOfflineDir)
                                subFolders = shootsFolder.GetDirectories


                                For Each folder In subFolders
                                    ' check to ensure that both:
                                    ' 1) we have enough rights
                                    ' 2) The folder actually exists
                                    If dpUtil.Files.DirectoryValid(folder.FullName) Then
                                        Try
                                            nbItem = Shoots.ItemCreate(cProjects, OfflineGroup, folder, dp_IMAGE_INDEX_OFFLINE, True)
                                        Catch ex As Exception
                                            DP.dpEx(ex, "Error creating Offline item for folder: " & folder.Name, True)
                                        End Try
                                    End If
                                Next
                                tracePrint("After creating offline items")
                            End If
                        End If

                    Catch ex As Exception
                        DP.dpEx(ex, "Unable to set offline folder", False)
                    End Try
                End If

                Dim iX As Integer = 0

                ' Each group is sorted by caption after all items are in, and the
                ' CollectionChanged handler is attached only afterwards. As a result, it does not
                ' fire for the startup insertions.
                For iX = 0 To cProjects.Groups.Count - 1
                    cProjects.Groups(iX).ItemLinks.SortByCaption()
                    AddHandler cProjects.Groups(iX).ItemLinks.CollectionChanged, AddressOf ItemLinks_CollectionChanged
                Next
            Catch ex As Exception
                DP.dpEx(ex, "Error initializing project Links.", True)
            Finally
                cProjects.EndUpdate()
            End Try

            DP.dpLog("After setting offline folder", "", True)
            ' setup IPTC folder for pictures

            newFolder = New dpFolder

            ' here we get initial settings for iCOPS
            If Val(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "IPTC_Urgency", "1")) <> 0 Then
                ' Val yields 0 for text that does not start with a number, so such a setting
                ' counts as off. An absent setting takes its default: "1" turns IPTC sync and the
                ' Intel decoder on, and "0" leaves JPEG_RAW off.
                DP.dpAppSettings.bIPTCSync = True
            Else
                DP.dpAppSettings.bIPTCSync = False
            End If

            If Val(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Performance", "useinteljpegdecoder", "1")) <> 0 Then
                DP.dpAppSettings.bUseIntelJPEGDecoder = True
            Else
                DP.dpAppSettings.bUseIntelJPEGDecoder = False
            End If

            ' load app settings:
            If Val(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "JPEG_RAW", "0")) <> 0 Then
                DP.dpAppSettings.bJPEGRaw = True
                ' The toolbar toggle is kept in step with the setting so the button shows the mode
                ' in use.
                btnViewJPEGRAW.Down = True
            Else
                DP.dpAppSettings.bJPEGRaw = False
                btnViewJPEGRAW.Down = False
            End If
        Catch ex As Exception
            ' This catch covers the whole nav-bar population and settings block, not only the
            ' sorting.
            DP.dpEx(ex, "Failed to register for navbar sort", False)
        End Try

        ' Glyph preferences load outside the Try blocks, so an exception here is not caught in
        ' this method.
        DP.dpLoadGlyphPref(DP.dpAppSettings) ' handles setting sClientName to a valid slug

        ' Restore light table style:
        Try
            Dim sStyle As String = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "light_table_style", "")

            ' A stored style is used only when it lies within the bounds of pImageArea. An empty
            ' or out-of-range value falls back to 6. For instance, "3" selects area 3 if
            ' pImageArea's bounds include 3.
            If sStyle <> "" AndAlso Val(sStyle) >= LBound(pImageArea) AndAlso Val(sStyle) <= UBound(pImageArea) Then
                pcurrentImageArea = CShort(Val(sStyle))
            Else
                pcurrentImageArea = 6 ' default, I think...
            End If
            fMain.cLightTable.imgMode(pcurrentImageArea)
        Catch ex As Exception
            DP.dpEx(ex, "Restoring Light Table Style", True)
        End Try

        tracePrint("before displaying ctlbar items")

        Try
            ' A loupe failure is logged and does not stop the caption setup that follows.
            mainStartLoupe()
        Catch ex As Exception
            DP.dpEx(ex, "Error starting DigitalLoupe", False)
        End Try

        Try
            ' captions counts the lines to reserve under each image. Title always adds one, and
            ' each enabled button adds one more, so Camera plus CaptureDate gives 3. A stored
            ' value CBool cannot convert throws, which skips the remaining captions and
            ' CaptionLines.
            Dim captions As Integer = 0
            pubImages.ShowCaption("Title") = True ' always show this string. we should make it a setting tho...
            captions += 1
            If CBool(DP.GetDefault(btnLightTableCaptionApertureShutter, "")) Then
                pubImages.ShowCaption("ApertureShutter") = True
                captions += 1
            End If
            If CBool(DP.GetDefault(btnLightTableCaptionCamera, "")) Then
                pubImages.ShowCaption("Camera") = True
                captions += 1
            End If
            If CBool(DP.GetDefault(btnLightTableCaptionCompensation, "")) Then
                pubImages.ShowCaption("Compensation") = True
                captions += 1
            End If
            If CBool(DP.GetDefault(btnLightTableCaptionCaptureDate, "")) Then
                pubImages.ShowCaption("CaptureDate") = True
                captions += 1
            End If
            If CBool(DP.GetDefault(btnLightTableCaptionDateSize, "")) Then
                pubImages.ShowCaption("DateSize") = True
                captions += 1
            End If
            pubImages.ImgList.CaptionLines = CShort(captions)

        Catch ex As Exception
            DP.dpEx(ex, "Error setting caption menu defaults", False)
        End Try

        Try
            ' Each browsing control loads its defaults under its own key, "ImageFiling" or
            ' "ImageBrowsing".
            ctlFileImages.SetDefaults("ImageFiling")
            ctlBrowseImages.SetDefaults("ImageBrowsing")
        Catch ex As Exception
            DP.dpEx(ex, "Failure initializing custom browsing", False)
        End Try

    End Sub

    ' Get priorities
    Friend Sub initPriorities()

        ' The shared DPDB.priorities collection is reused and reloaded so labels edited elsewhere
        ' show up. Without it, a new collection of imageDB.Priority is created.
        Dim xpcPriorities As XPCollection
        If DPDB.priorities Is Nothing Then
            xpcPriorities = New XPCollection(GetType(imageDB.Priority))
        Else
            xpcPriorities = DPDB.priorities
            xpcPriorities.Reload()
        End If

        ' set captions to valid captions from priorities...
        Me.btnPriority0.Caption = String.Format("Clear - {0}", CType(xpcPriorities.Item(0), imageDB.Priority).Label)
        Me.btnPriority1.Caption = String.Format("1 - {0}", CType(xpcPriorities.Item(1), imageDB.Priority).Label)
        Me.btnPriority2.Caption = "2 - " & CType(xpcPriorities.Item(2), imageDB.Priority).Label
        Me.btnPriority3.Caption = "3 - " & CType(xpcPriorities.Item(3), imageDB.Priority).Label
        Me.btnPriority4.Caption = "4 - " & CType(xpcPriorities.Item(4), imageDB.Priority).Label
        Me.btnPriority5.Caption = "5 - " & CType(xpcPriorities.Item(5), imageDB.Priority).Label
        Me.btnPriority6.Caption = "6 - " & CType(xpcPriorities.Item(6), imageDB.Priority).Label
        Me.btnPriority7.Caption = "7 - " & CType(xpcPriorities.Item(7), imageDB.Priority).Label
        Me.btnPriority8.Caption = "8 - " & CType(xpcPriorities.Item(8), imageDB.Priority).Label
        Me.btnPriority9.Caption = "9 - " & CType(xpcPriorities.Item(9), imageDB.Priority).Label
    End Sub
End Class
