' Drives the card-loading half of the Load Card wizard: it turns the chosen card or folder and the
' filing options into a sorted file list and a target folder, then hands both to a
' BackgroundLoadCard worker thread. CreateImageList resolves the source, the copy-or-move choice
' and the destination, and fills the shared list. LoadImages then reads the tagging, backup and
' rename options, configures the worker and starts it. The worker reports through
' LoadCardCallback, which marshals progress onto the UI thread, and DoneLoading finishes a run by
' clearing the list and resetting the cancel flags. dpLoadProcessing and the worker's LoadingCard
' flag stop a second device arrival from starting an overlapping load, and saveState writes the
' dialog's choices back to settings.
Partial Friend Class frmLoadCard
	Inherits DevExpress.XtraEditors.XtraForm

#Region "Private Member Variables"
    'in Vista the "My Computer" file system object is renamed to "Computer", so when we
    'enumerate the Folder view, we need to capture both strings - to make sure we don't miss out 
    'on seeing the system drives in the Load Card drop down    
#End Region

    ''' <summary>
    ''' The three _optAddToShoot_ options choose the filing target in CreateImageList: 0 is an
    ''' existing shoot from ctlShootCombo, 1 is a new shoot named in txtNewShootName, and 2 is the
    ''' folder in lblFilingLocation. optUseFolderNames instead creates a shoot from the ShootName
    ''' argument.
    ''' </summary>
    Public WithEvents _optAddToShoot_0 As DevExpress.XtraEditors.CheckEdit
    Public WithEvents lblFilingLocation As System.Windows.Forms.Label
    Public WithEvents chkICCProfile As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkPhotoInfo As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkEXIFInfo As DevExpress.XtraEditors.CheckEdit
    Public WithEvents txtImageRename As System.Windows.Forms.TextBox
    Public WithEvents chkImageRename As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkBackupFolder As DevExpress.XtraEditors.CheckEdit
    Public WithEvents lblBackupFolder As System.Windows.Forms.Label
    Public WithEvents optUseFolderNames As DevExpress.XtraEditors.CheckEdit
    Public WithEvents chkLoadAdditionalReaders As DevExpress.XtraEditors.CheckEdit

    ''' <summary>
    ''' Cancelling has two paths. While a worker object exists, only the shared CancelLoad flag is
    ''' raised, and the form stays open so the worker can stop and DoneLoading can run. With no
    ''' worker, the form closes and fMain drops its reference to it.
    ''' </summary>
    Private Sub wizLoadCard_CancelButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles wizLoadCard.CancelButtonClick
        bLoadCancel = True
        If CardLoadThread IsNot Nothing Then
            BackgroundCode.BackgroundLoadCard.CancelLoad = True
        Else
            Me.Close()
            fMain.fGetPhotos = Nothing
        End If
    End Sub
    Friend Function GetDrive() As String
        ' The drive letter is read from the "load_card_drive" setting only while the cached value
        ' is Nothing or empty. After that the cached value, which GetPath refreshes through
        ' SetDrive, is returned without another settings read.
        If mvar_DriveLetter Is Nothing OrElse mvar_DriveLetter = "" Then
            mvar_DriveLetter = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Defaults", "load_card_drive", "")
        End If
        GetDrive = mvar_DriveLetter
        Exit Function
    End Function
#Region "Working with Directories and Images"

    ''' <summary>
    ''' The path comes from the entry selected in SystemDrives. Recording the drive through SetDrive
    ''' is a side effect of every call. When anything throws, the result is an empty string, and
    ''' CreateImageList then rejects it because Directory.Exists is False for an empty path.
    ''' </summary>
    Private Function GetPath() As String
        Try
            Dim pathRoot As String = SystemDrives.SelectedItem.Path
            ' A bare drive letter such as "E" becomes "E:\"; a root such as "/" stays as it is.
            If Len(pathRoot) = 1 AndAlso Char.IsLetter(pathRoot, 0) Then pathRoot = pathRoot & ":\"
            ' The drive letter is stored; a card with none, such as one mounted at /media/CARD, is stored whole.
            SetDrive(If(pathRoot.StartsWith(IO.Path.DirectorySeparatorChar), pathRoot, pathRoot.Substring(0, 1)), True)
            GetPath = pathRoot
        Catch ex As Exception
            dpEx(ex, "Failed to get path", False)
            GetPath = ""
        End Try
    End Function

    ''' <summary>
    ''' sToDir and bCopy are outputs passed ByRef, and the file list is filled in place. The result
    ''' is True only when the source, the copy mode, the destination and the scan all succeed. Each
    ''' failure shows its own message or log entry and returns False, so callers must not start a
    ''' load on False.
    ''' </summary>
    Private Function CreateImageList(ByRef cfFileList As SortedList, ByRef sToDir As String, ByRef bCopy As Boolean, Optional ByVal bRecurse As Boolean = True, Optional ByVal SourceDir As String = Nothing, Optional ByVal ShootName As String = Nothing, Optional ByVal AdditionalReader As Boolean = False) As Boolean
        'If SourceDir is nothing, we're getting photos from a memory card.
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Only memory-card loads leave SourceDir empty. Those fall back to the SystemDrives
            ' selection, and a bare letter like "E" is widened to "E:\" so that Directory.Exists
            ' tests the drive root.
            If SourceDir Is Nothing OrElse SourceDir = "" Then SourceDir = GetPath()
            If Len(SourceDir) = 1 AndAlso Char.IsLetter(SourceDir, 0) Then SourceDir = SourceDir & ":\"

            If Not IO.Directory.Exists(SourceDir) Then
                DevExpress.XtraEditors.XtraMessageBox.Show("The digital film location you have selected, " & SourceDir & " does not exist. Please re-specify and try again.", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                ' Both flags are cleared here so that a missing source does not leave the dialog
                ' believing a load or a cancel is still pending.
                dpLoadProcessing = False
                bLoadCancel = False
                Return False
            End If

            ' CheckState 1 is Checked. Anything else, including Indeterminate, means move, so the
            ' worker is told to remove files from the card.
            If chkCopyImages.CheckState = 1 Then
                bCopy = True
            Else
                bCopy = False
            End If

            Dim g_shoot As DevExpress.XtraNavBar.NavBarGroup

            Try
                ' If the Shoots group cannot be fetched, the error is reported with the message
                ' for a deleted Shoots folder and no destination is chosen.
                g_shoot = fMain.cProjects.Groups(fMain.DP_GROUP_SHOOTS)
            Catch ex As Exception
                'the shoots folder may have been deleted
                dpEx(ex, "You have deleted your Shoots folder. Please re-start or re-install " & SPLicense.AppName & ".", True)
                Return False
            End Try

            Try
                If _optAddToShoot_0.Checked Then
                    'add to an existing shoot
                    Dim e_shoot As DevExpress.XtraNavBar.NavBarItem
                    Dim f_shoot As dpFolder
                    ' The combo's SelectedIndex is used directly as the index into the group's
                    ' item links, so the combo must list shoots in the same order as the
                    ' navigation group. The item's Tag is the key into fMain.folderCache, and the
                    ' cached folder supplies the path on disk.
                    e_shoot = g_shoot.ItemLinks(ctlShootCombo.SelectedIndex).Item()
                    f_shoot = fMain.folderCache(e_shoot.Tag)
                    sToDir = f_shoot.sPathName
                ElseIf _optAddToShoot_1.Checked Then
                    Dim e_shoot As DevExpress.XtraNavBar.NavBarItem
                    Dim f_shoot As dpFolder
                    Dim sNewShootName As String
                    sNewShootName = txtNewShootName.Text
                    ' AddShoot returning Nothing means the shoot could not be made, and the whole
                    ' load is abandoned rather than filed elsewhere.
                    e_shoot = Shoots.AddShoot(sNewShootName, AdditionalReader)
                    If e_shoot Is Nothing Then Return False
                    f_shoot = fMain.folderCache(e_shoot.Tag)
                    sToDir = f_shoot.sPathName
                ElseIf optUseFolderNames.Checked Then
                    ' With folder-name filing, the shoot name must come from the caller. An empty
                    ' name returns False without a message, so the caller decides what to report.
                    If Not ShootName Is Nothing AndAlso ShootName <> "" Then
                        Dim e_shoot As DevExpress.XtraNavBar.NavBarItem
                        Dim f_shoot As dpFolder
                        e_shoot = Shoots.AddShoot(ShootName, AdditionalReader)
                        If e_shoot Is Nothing Then Return False
                        f_shoot = fMain.folderCache(e_shoot.Tag)
                        sToDir = f_shoot.sPathName
                    Else
                        'don't have a shoot name to use for the target folder, so bail
                        Return False
                    End If
                ElseIf _optAddToShoot_2.Checked Then
                    ' The user must agree before a missing filing folder is created. Declining
                    ' returns False and leaves sToDir unchanged.
                    If Not IO.Directory.Exists(lblFilingLocation.Text) Then
                        Dim bCreate As Boolean
                        bCreate = DevExpress.XtraEditors.XtraMessageBox.Show("The filing folder you have selected does not exist. Do you want to create it?", "Create?", MessageBoxButtons.YesNo) = MsgBoxResult.Yes
                        If bCreate Then
                            IO.Directory.CreateDirectory(lblFilingLocation.Text)
                        Else
                            Return False
                        End If
                    End If
                    sToDir = lblFilingLocation.Text
                    ' A checked sub-folder option needs a pattern. The pattern is turned into a
                    ' folder name by fileNamePattern, created under the filing folder if absent,
                    ' and then becomes the destination. An empty pattern stops the load with a
                    ' prompt instead of filing into the parent.
                    If chkSubFolder.CheckState = 1 Then
                        If txtSubFolder.Text <> "" Then
                            Dim sFolder As String
                            sFolder = fileCode.fileNamePattern(txtSubFolder.Text, Nothing, "", "")
                            If IO.Directory.Exists(IO.Path.Combine(sToDir, sFolder)) Then
                            Else
                                IO.Directory.CreateDirectory(IO.Path.Combine(sToDir, sFolder))
                            End If
                            sToDir = IO.Path.Combine(sToDir, sFolder)
                        Else
                            DevExpress.XtraEditors.XtraMessageBox.Show("Please specify a sub-folder pattern for " & SPLicense.AppName & " to use, or de-select sub-folder creation.", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                            Return False
                        End If
                    End If
                Else
                    DevExpress.XtraEditors.XtraMessageBox.Show("No filing option selected. Please select and re-try", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Return False
                End If
                ' The selected source must still exist unless it is the "My Computer" entry, under
                ' either its Vista or its earlier display name, which has no real directory path.
                ' This check runs on the SystemDrives selection even when SourceDir was passed in.
                If Not System.IO.Directory.Exists(SystemDrives.SelectedItem.Path) AndAlso SystemDrives.SelectedItem.DisplayName <> MY_COMPUTER_TEXT AndAlso SystemDrives.SelectedItem.DisplayName <> MY_COMPUTER_TEXT_VISTA Then
                    DevExpress.XtraEditors.XtraMessageBox.Show("The drive or folder you have specified: " & SystemDrives.SelectedItem.Path & " does not currently exist in Windows. If it is a Flash card or Microdrive, Windows may still be in the process of recognizing and mapping it, or may have mapped it to a different drive letter.", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Return False
                End If
            Catch ex As Exception
                dpEx(ex, "Reading Settings from Load Card Dialog", True)
                Return False
            End Try

            Try
                Dim di As IO.DirectoryInfo
                ' Files directly in the source are added first without recursion. Each
                ' subdirectory is then scanned with bRecurse, so passing bRecurse False restricts
                ' the list to the top level.
                di = New IO.DirectoryInfo(SourceDir)
                SyncLock cfFileList
                    AddFiles(cfFileList, di, False)
                End SyncLock
                If bRecurse Then
                    Dim dirFrom As IO.DirectoryInfo
                    For Each dirFrom In di.GetDirectories
                        'scan each directory and add it to the FileList.
                        SetProgress("Scanning " & dirFrom.Name, -1, -1)
                        AddFiles(cfFileList, dirFrom, bRecurse)
                    Next
                End If
            Catch ex As Exception
                dpEx(ex, "Reading digital film card", True)
                Return False
            End Try

        Catch ex As Exception
            dpEx(ex, "General error creating image list", False)
            Return False
        Finally
            ' The wait cursor set at the start is restored on every exit path, including the early
            ' returns.
            Me.Cursor = Cursors.Default
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Returns a new time-stamped folder inside the backup location, creating the location after
    ''' the user agrees. It returns an empty string when the user declines or creation fails, so
    ''' callers must treat "" as no backup.
    ''' </summary>
    Private Function ValidateBackupFolder() As String
        'checks that a new folder path is valid and makes it if it doesn't exist
        Dim archive_folder As String
        Dim iRet As Integer
        Try
            If Not IO.Directory.Exists(lblBackupFolder.Text) Then
                iRet = DevExpress.XtraEditors.XtraMessageBox.Show("You have specified an archive folder: " & lblBackupFolder.Text & ". Do you want " & SPLicense.AppName & " to create it?", "", MessageBoxButtons.YesNo)
                If iRet = MsgBoxResult.Yes Then
                    DP.dpMkDir(lblBackupFolder.Text)
                Else
                    Return ""
                End If
            End If
            ' The folder name is the month, day, two-digit year, a dash, then the 24-hour time to
            ' the second. Two loads within the same second share one folder, which the Exists
            ' check allows.
            archive_folder = IO.Path.Combine(lblBackupFolder.Text, Format(Now(), "MMddyy-HHmmss"))
            If IO.Directory.Exists(archive_folder) Then
                'already exists
            Else
                IO.Directory.CreateDirectory(archive_folder)
            End If
            Return archive_folder
        Catch ex As Exception
            dpEx(ex, "Unable to set backup folder", False)
            Return ""
        End Try
    End Function
#End Region

#Region "Callback from BackgroundLoadCard"
    ''' <summary>
    ''' Configures and starts the worker for a list built by CreateImageList. True means the thread
    ''' was launched, not that loading finished. The end of the run is reported later through
    ''' LoadCardCallback and DoneLoading.
    ''' </summary>
    Private Function LoadImages(ByRef cfFileList As SortedList, ByVal sToDir As String, ByVal bCopy As Boolean) As Boolean
        ' Re-entry guard, also while the worker of an earlier call is still loading. Exit Function
        ' here returns False, the Boolean default, without touching the running load.
        If dpLoadProcessing = True OrElse BackgroundCode.BackgroundLoadCard.LoadingCard Then
            dpLog("Got a second device arrival while processing the first", "", True)
            Exit Function
        End If
        lblInstructions.Text = "Image transfer in progress..."
        dpLoadProcessing = True
        FilingDestination = sToDir
        Try
            Try
                Dim bBackupFiles As Boolean
                Dim archive_folder As String
                Dim Credit As String
                Dim Copyright As String
                Dim bAutoTagImages As Boolean
                Dim iValue As Integer
                Dim bTagNikonImages As Boolean
                Dim bTagCanonImages As Boolean
                archive_folder = Nothing
                Credit = Nothing
                Copyright = Nothing

                ' Auto-tagging is switched on when either the ICC profile option or the photo info
                ' option is checked. It is passed separately from the specific tagging switches
                ' set below.
                If chkICCProfile.Checked OrElse chkPhotoInfo.Checked Then
                    bAutoTagImages = True
                End If

                'set up backup folders if needed:
                Try
                    ' Any CheckState other than Unchecked, including Indeterminate, turns backup
                    ' on. The archive folder is made before the worker starts, so a failure here
                    ' stops the load before any file is touched.
                    If Not (chkBackupFolder.CheckState = 0) Then
                        If Not IO.Directory.Exists(lblBackupFolder.Text) Then
                            Dim ret As Boolean
                            ret = DevExpress.XtraEditors.XtraMessageBox.Show("You have specified an archive folder: " & lblBackupFolder.Text & ". Do you want " & SPLicense.AppName & " to create it?", "", MessageBoxButtons.YesNo) = MsgBoxResult.Yes
                            If ret Then
                                DP.dpMkDir(lblBackupFolder.Text)
                            Else
                                Return False
                            End If
                        End If
                        archive_folder = IO.Path.Combine(lblBackupFolder.Text, Format(Now(), "MMddyy-HHmmss"))
                        If IO.Directory.Exists(archive_folder) Then
                            'already exists
                        Else
                            IO.Directory.CreateDirectory(archive_folder)
                        End If
                        bBackupFiles = True
                    Else
                        bBackupFiles = False
                    End If
                Catch ex As Exception
                    dpEx(ex, "Error creating backup folder for loading images.", True)
                    dpLoadProcessing = False
                    Return False
                End Try

                Try
                    If chkPhotoInfo.CheckState = 1 Then
                        Credit = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "iptc_credit", "Photo by " & SPLicense.UserName)
                        Copyright = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "copyright", "Copyright " & SPLicense.UserName)
                    End If

                    If chkICCProfile.CheckState = 1 Then
                        ' Val turns the stored text into a number, so "0", empty or non-numeric
                        ' text leaves this tagging off and any non-zero value turns it on. The
                        ' same rule is applied to the second setting.
                        iValue = Val(DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "ICC", "profile_d1_images", "0"))
                        If iValue <> 0 Then
                            bTagNikonImages = True
                        Else
                            bTagNikonImages = False
                        End If
                        iValue = Val(DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "ICC", "profile_1d_images", "0"))
                        If iValue <> 0 Then
                            bTagCanonImages = True
                        Else
                            bTagCanonImages = False
                        End If
                    End If
                Catch ex As Exception
                    dpEx(ex, "Reading Settings from Load Card Dialog", True)
                    dpLoadProcessing = False
                    Return False
                End Try


                'kick off the thread to do the long processing:

                ' Create the thread class/worker thread calls through this.
                CardLoadThread = New BackgroundCode.BackgroundLoadCard

                '' Set any additional properties for the thread
                CardLoadThread.cfFileList = cfFileList
                CardLoadThread.TargetDirectory = sToDir

                If chkGenerateChecksum.Checked = True Then
                    CardLoadThread.GenerateChecksum = True
                Else
                    CardLoadThread.GenerateChecksum = False
                End If

                If bBackupFiles Then
                    CardLoadThread.BackupImages = True
                    CardLoadThread.BackupDirectory = archive_folder
                Else
                    CardLoadThread.BackupImages = False
                End If

                If bCopy Then
                    CardLoadThread.CopyImages = True
                Else
                    CardLoadThread.CopyImages = False
                End If

                If bTagNikonImages Then
                    CardLoadThread.TagNikonImages = True
                Else
                    CardLoadThread.TagNikonImages = False
                End If

                If bTagCanonImages Then
                    CardLoadThread.TagCanonImages = True
                Else
                    CardLoadThread.TagCanonImages = False
                End If


                If bAutoTagImages Then
                    CardLoadThread.AutoTag = True
                Else
                    CardLoadThread.AutoTag = False
                End If


                If chkImageRename.CheckState <> 0 Then
                    CardLoadThread.RenameImages = True
                Else
                    CardLoadThread.RenameImages = False
                End If

                If Me.chkLoadAdditionalReaders.Checked Then
                    CardLoadThread.LoadAdditionalReaders = True
                Else
                    CardLoadThread.LoadAdditionalReaders = False
                End If

                CardLoadThread.ImageRenameString = txtImageRename.Text
                CardLoadThread.ImageCaption = txtImageCaption.Text

                If chkPhotoInfo.CheckState = 1 Then
                    CardLoadThread.AddPhotoInfo = True
                Else
                    CardLoadThread.AddPhotoInfo = False
                End If

                CardLoadThread.Credit = Credit
                CardLoadThread.CopyRight = Copyright

                If chkEXIFInfo.Checked Then
                    CardLoadThread.AddEXIFasIPTC = True
                Else
                    CardLoadThread.AddEXIFasIPTC = False
                End If

                If bCustomCaption Then CardLoadThread.CustomCaption = True Else CardLoadThread.CustomCaption = False
                CardLoadThread.CustomDataStruct = customCaptionStruct

                If chkICCProfile.CheckState = 1 Then
                    CardLoadThread.AddICCProfile = True
                Else
                    CardLoadThread.AddICCProfile = False
                End If

                ' The callback delegate is attached before the thread is created, so the first
                ' progress report already has a handler.
                CardLoadThread.LCCallback = New LoadCardCallbackDelegate(AddressOf LoadCardCallback)

                ' ImageCount takes the list size before the worker starts removing or processing
                ' entries.
                ImageCount = cfFileList.Count

                ' Create the thread process(function) that allows us to CALL the Thread

                BackgroundCode.backgroundCreateLoadCardThread(CardLoadThread)

            Catch ex As Exception
                dpEx(ex, "Failed in LoadImages", False)
                dpLoadProcessing = False
                Return False
            Finally
                Me.Cursor = Cursors.Default
                ' bLoadCancel is cleared after setup succeeds or fails, so a cancel pressed before
                ' the worker existed does not carry into the worker's run.
                bLoadCancel = False
            End Try
            Return True
        Finally
            ' This outer Finally resets dpLoadProcessing on every exit, including right after the
            ' worker thread is launched. The flag therefore covers only the setup done in this
            ' method; the running worker is seen through LoadingCard.
            dpLoadProcessing = False
            Me.Cursor = Cursors.Default
        End Try
    End Function
    ' Offers to format the removable card just loaded; True when the offer was made.
    Private Function FormatCard(ByVal owner As Form, ByVal sDrive As String, ByVal sText As String) As Boolean
        ' Only removable drives get the offer. For fixed drives and folders the result is False
        ' and no prompt appears.
        If New IO.DriveInfo(sDrive).DriveType <> IO.DriveType.Removable Then Return False
        If XtraMessageBox.Show(sText & vbCrLf & "Do you want to format the card in " & sDrive & " now?", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            ' The drive index passed to the shell is the letter's offset from A. For "e:\", UCase
            ' gives "E", and Asc("E") - Asc("A") = 69 - 65 = 4.
            winCode.SHFormatDrive(owner.Handle.ToInt32, CShort(Asc(UCase(Strings.Left(sDrive, 1))) - Asc("A")), CShort(-1), 0)
        End If
        ' True means the offer was made, whatever the user answered, so DoneLoading treats a
        ' declined format the same as an accepted one.
        Return True
    End Function

    ''' <summary>
    ''' Ends a run whether it finished or was cancelled. It resets the shared flags so a new load
    ''' can start, clears the file list, reports the count and the transfer rate, and then chooses
    ''' the closing step of the wizard.
    ''' </summary>
    Private Sub DoneLoading(ByVal sText As String, ByVal Count As Integer)
        LCFinished = True
        dpLoadProcessing = False
        ' The cancel state is captured before it is reset, because the formatting and completion
        ' steps below must be skipped for a cancelled run.
        Dim bWasCancelled As Boolean = bLoadCancel
        bLoadCancel = False
        ' CancelLoad is shared across workers. Leaving it raised would stop the next load as soon
        ' as it began.
        BackgroundCode.BackgroundLoadCard.CancelLoad = False

        SyncLock cfFileList
            ' The list is cleared under the same lock used while filling it, so a later
            ' CreateImageList starts from an empty list.
            cfFileList.Clear()
        End SyncLock

        fMain.SetMainStatus("", "Finished Loading: " & Count.ToString & " images from your card", "")
        dpLog("Finished Loading card with : " & Count.ToString & " images from a card.", "", True)

        lblResults.Text = sText

        Try
            If CardLoadStats.BytesMoved > 0 Then
                Dim dMegaBytesPerSec As Double
                ' The rate is bytes per second divided by 1,024,000. For example, 204,800,000
                ' bytes moved in 20 seconds gives 10,240,000 bytes per second, shown as 10
                ' megabytes per second.
                dMegaBytesPerSec = CardLoadStats.BytesMoved / CardLoadStats.TimeElapsed.TotalSeconds / 1024000
                lblStats.Text = CardLoadStats.FileCount.ToString & " image files containing: " & Format(CardLoadStats.BytesMoved, "###,###,###,###") & " bytes were transferred. " & Format(CardLoadStats.TimeElapsed.TotalSeconds, "###,###,###.00") & " seconds were used actually copying/moving the files, making your effective transfer speed: " & Format(dMegaBytesPerSec, "###,###.##") & " Megabytes per second."
            Else
                lblStats.Text = "Unable to collect statistics."
            End If
        Catch ex As Exception
            dpEx(ex, "Unable to print statistics", False)
        End Try

        If Not bWasCancelled Then
            Dim bFormattingOffered As Boolean = False
            Try
                ' The offer uses the drive still selected in SystemDrives. If the check throws,
                ' the offer counts as not made and the completion page is shown.
                bFormattingOffered = FormatCard(Me, SystemDrives.SelectedItem.Path, sText)
            Catch ex As Exception
                dpEx(ex, "Can't see if card can be formatted", False)
            End Try
            ' With no format offer, a balloon naming the filing folder appears when one was set,
            ' and the wizard moves to the completion page. After an offer, express mode closes the
            ' dialog outright.
            If Not bFormattingOffered Then
                If Not String.IsNullOrEmpty(FilingDestination) Then
                    shellBalloon = New dpUtil.ShellBalloon("LoadCard", "Filed in: " & FilingDestination & " completed successfully.", "Images Successfully Transferred")
                    shellBalloon.Show()
                End If
                wizLoadCard.SelectedPage = pgComplete
                Me.BringToFront()
            ElseIf dpAppSettings.bLoadCardExpress Then
                Me.Close()
            Else
                wizLoadCard.SelectedPage = pgComplete
                Me.BringToFront()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs on the worker thread. It copies the worker's statistics into CardLoadStats and forwards
    ''' the message, percentage and file count to SetProgress on the UI thread.
    ''' </summary>
    Private Sub LoadCardCallback(ByVal statusMessage As String, ByVal iPercent As Integer, ByVal sStats As BackgroundCode.BackgroundLoadCard.LoadingStats)
        'implement thread safe Invokes to avoid locking problems
        'called by other thread
        Static bProgressBusy As Boolean
        
        ' Once the worker reports that it is no longer loading, the dialog's processing flag is
        ' dropped, even if this update is then skipped as busy.
        If BackgroundCode.BackgroundLoadCard.LoadingCard = False Then dpLoadProcessing = False
        ' The Static flag lives across calls, so an update that arrives while the previous one is
        ' still running is dropped rather than queued. The statistics it carried are lost until
        ' the next report.
        If bProgressBusy Then Exit Sub 'don't do anything if we're already getting a status update
        bProgressBusy = True

        Try
            CardLoadStats.BytesMoved = sStats.BytesMoved
            CardLoadStats.FileCount = sStats.FileCount
            CardLoadStats.MoveTime = sStats.MoveTime
            ' TimeElapsed is filled from MoveTime, so the rate shown in DoneLoading counts only
            ' time spent copying or moving, not scanning or tagging.
            CardLoadStats.TimeElapsed = sStats.MoveTime
        Catch ex As Exception
            dpEx(ex, "Failed to update stats", False)
        End Try

        Try
            If Me.InvokeRequired Then
                Dim myParams(2) As Object
                Dim SetLabelTextThread As SetProgressDelegate
                Dim MyThreadException As System.Threading.ThreadInterruptedException
                Try
                    'Set the address of SetProgress in SetLabelTextThread variable.
                    SetLabelTextThread = New SetProgressDelegate(AddressOf SetProgress)
                    myParams(0) = statusMessage
                    myParams(1) = iPercent
                    myParams(2) = sStats.FileCount

                    ' BeginInvoke queues SetProgress on the UI thread and returns at once. The
                    ' busy flag is therefore cleared before the label actually changes, and the
                    ' array fills SetProgress's three parameters in order.
                    Me.BeginInvoke(SetLabelTextThread, myParams)
                Catch MyThreadException
                    dpEx(MyThreadException, "Okay error woken up thread", False)
                Catch ex As Exception
                    dpEx(ex, "In Invoke of status bar", False)
                Finally
                End Try
            Else
                SetProgress(statusMessage, iPercent, sStats.FileCount)
            End If

        Catch ex As Exception
            dpEx(ex, "In setting status bar", False)
        Finally
            bProgressBusy = False
        End Try
    End Sub

#End Region
    ''' <summary>
    ''' Writes the dialog's current choices to the settings store. The settings are read back
    ''' elsewhere, so the key names here must match the reader's keys. Any failure is logged and the
    ''' remaining settings are skipped.
    ''' </summary>
    Private Sub saveState()
        Try
            FormState.SaveWindowPosition(Me)
            DP.dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "GetPhotosLeft", Me.Left)
            ' Paths are saved only while they still exist. A card that has been removed, or a
            ' deleted backup folder, keeps its previously saved value.
            If System.IO.Directory.Exists(SystemDrives.SelectedItem.Path) Then
                DP.dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "GetPhotoDirectory", SystemDrives.SelectedItem.Path)
            End If
            If _optAddToShoot_0.Checked = True Then
                DP.dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "load_card_recent_shoot", ctlShootCombo.Text)
            ElseIf _optAddToShoot_1.Checked = True Then
                DP.dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "load_card_recent_shoot", txtNewShootName.Text)
            End If
            DP.dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "load_card_filing_folder", lblFilingLocation.Text)

            ' Str writes a leading space before a non-negative number, so Checked is saved as " 1"
            ' and Unchecked as " 0".
            DP.dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "load_card_subfolder", Str(chkSubFolder.CheckState))
            DP.dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "load_card_image_rename", Str(chkImageRename.CheckState))

            DP.dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "load_card_subfolder_pattern", txtSubFolder.Text)
            DP.dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "load_card_image_rename_pattern", txtImageRename.Text)

            Dim i As Short

            ' The filing option is stored as 0, 1 or 2 for the three _optAddToShoot_ choices. When
            ' none is checked, i keeps its default of 0, so the existing-shoot option is saved.
            If _optAddToShoot_0.Checked = True Then
                i = 0
            End If
            If _optAddToShoot_1.Checked = True Then
                i = 1
            End If
            If _optAddToShoot_2.Checked = True Then
                i = 2
            End If
            DP.dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "load_card_filing_option", Str(i))

            ' Anything other than Checked is saved as "Move", matching how CreateImageList treats
            ' the same box.
            If chkCopyImages.CheckState = CheckState.Checked Then
                DP.dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "MoveCopyCard", "Copy")
            Else
                DP.dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "MoveCopyCard", "Move")
            End If
            If System.IO.Directory.Exists(lblBackupFolder.Text) Then
                DP.dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "image_backup_folder", lblBackupFolder.Text)
            End If

            If chkPhotoInfo.CheckState = 1 Then
                DP.dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "image_tag_copyright", "1")
            Else
                DP.dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "image_tag_copyright", "0")
            End If
            If chkICCProfile.CheckState = 1 Then
                DP.dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "image_tag_profile", "1")
            Else
                DP.dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "image_tag_profile", "0")
            End If
        Catch ex As Exception
            dpEx(ex, "Failure saving load card state", False)
        End Try
    End Sub

End Class
