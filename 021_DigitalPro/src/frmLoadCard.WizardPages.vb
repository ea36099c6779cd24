' Runs a multi-page wizard that picks a card, a reader or folders as the image source, works out a
' destination folder and starts the image transfer. init restores saved option values and picks a
' source drive. The SystemDrives combo and the DeviceFolders tree switch between whole-card and
' folder-selection modes through the shared bSelectFolders flag. VerifyFolders checks the source
' and the destination when the destination and options pages are left. The transfer page's Next
' handler passes cfFileList to CreateImageList and LoadImages while holding a lock on that list.
' SetProgress shows progress and calls DoneLoading on completion, and the Closing handler saves
' the same option controls that init restores.
Imports System.ComponentModel
Imports System.Configuration
Imports System.IO
Imports System.Runtime.InteropServices
Imports ActiproSoftware.Wizard
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.Compatibility
Imports System.IO.IsolatedStorage
Imports System.Drawing.Imaging
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip

Partial Friend Class frmLoadCard
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Prepares the form before it is shown: restores the window position and the saved option
    ''' values, chooses a starting source drive and fills the rename sample label. Any exception
    ''' falls back to listing the system drives in the combo with no drive chosen.
    ''' </summary>
    Friend Sub init()
        Try
            FormState.LoadWindowPosition(Me, True)

            ' These controls must match the DP.SetDefault list in frmLoadCardWiz_Closing, or a
            ' restored option would stop being saved, or the reverse.
            Call DP.GetDefault(chkEXIFInfo, "")
            Call DP.GetDefault(txtImageCaption, "")
            Call DP.GetDefault(chkBackupFolder, "")
            Call DP.GetDefault(chkLoadAdditionalReaders, "")
            Call DP.GetDefault(chkGenerateChecksum, "")
            Call DP.GetDefault(_optAddToShoot_0, "")
            Call DP.GetDefault(_optAddToShoot_1, "")
            Call DP.GetDefault(_optAddToShoot_2, "")
            btnSelectFolders.Text = TEXT_SELECT_FOLDERS

            'checks to see if the drive is digitalfilm of the drive letter changes
            If Not (mvar_DriveLetter = "" AndAlso IO.Directory.Exists(Me.SystemDrives.SelectedItem.Path)) Then
                ' The combo is reset to the drives list with its first entry chosen before the
                ' search below. If no drive matches, that first entry stays selected.
                Me.SystemDrives.SetSpecialFolder(LogicNP.ShComboBoxControl.SpecialFolders.Drives)
                Me.SystemDrives.SelectItem(0)
                Dim dx As Scripting.Drive
                Dim sDP As String = Nothing
                Static fso As New Scripting.FileSystemObject
                ' The search uses these rules. A drive whose first letter matches
                ' mvar_DriveLetter, ignoring case, wins at once. With no preset letter, the first
                ' removable drive that exists wins. With a preset letter that is not found, the
                ' last removable drive seen is used. Example: preset "F" with drives C, D
                ' (removable) and E (removable) selects E:\.
                For Each dx In fso.Drives
                    If mvar_DriveLetter <> "" And LCase(dx.Path.Chars(0)) = LCase(mvar_DriveLetter) Then
                        Me.SetPath(dx.Path & "\")
                        Exit Sub
                    ElseIf dx.DriveType = Scripting.DriveTypeConst.Removable AndAlso IO.Directory.Exists(dx.Path) Then
                        If mvar_DriveLetter = "" Then
                            Me.SetPath(dx.Path & "\")
                            Exit Sub
                        End If
                        sDP = dx.Path & "\"
                    End If
                Next dx
                If sDP <> "" Then Me.SetPath(sDP)
            End If

            lblRenamePreview.Text = String.Format("Sample: {0}", GetExampleRenameString)
        Catch exSys As Exception
            Me.SystemDrives.SetSpecialFolder(LogicNP.ShComboBoxControl.SpecialFolders.Drives)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a status line and a progress value. A percent from 0 to 99 moves the bar. The finished
    ''' and cancelled codes fill the bar and reset the instructions, and only the finished code
    ''' calls DoneLoading with the text and count. Any other value changes only the label.
    ''' </summary>
    Private Sub SetProgress(ByVal sText As String, ByVal iPercent As Integer, ByVal Count As Integer)
        lblProgress.Text = sText
        lblProgress.Visible = True
        If iPercent >= 0 And iPercent < 100 Then
            ctlProgress.EditValue = iPercent
        ElseIf iPercent = DP_LOADCARD_FINISHED OrElse iPercent = DP_LOADCARD_CANCELLED Then
            lblInstructions.Text = "Press Next to begin transferring images."
            ctlProgress.EditValue = 100
            If iPercent = DP_LOADCARD_FINISHED Then DoneLoading(sText, Count)
        End If
    End Sub

    ''' <summary>
    ''' Starts the transfer for the current mode. cfFileList is locked around each CreateImageList
    ''' call because LoadImages and the loading code share that list.
    ''' </summary>
    Private Sub pgTransfer_NextButtonClick1(ByVal sender As Object, _
                        ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgTransfer.NextButtonClick
        Call SetProgress("Starting image transfer...", 0, -1)
        Dim bLogAllImages As Boolean = False
        Dim sFolderPath As String = Nothing
        Dim bOkay As Boolean
        bOkay = False

        ' In folder-selection mode each checked tree node with an existing folder is handled in
        ' order. Once CreateImageList returns False, every remaining folder is skipped.
        If bSelectFolders Then 'we are using folder selection mode
            bOkay = True
            Dim n As LogicNP.FolderViewControl.FOVTreeNode
            n = Me.DeviceFolders.GetFirstNode
            While Not n Is Nothing
                If n.Checked Then
                    Dim p As String = n.Path
                    If IO.Directory.Exists(p) Then
                        If bOkay Then
                            Dim sShootName As String
                            ' With folder-name filing, each folder gets its own shoot, named after
                            ' the node's display name or the folder's last path part, and is
                            ' loaded at once. Otherwise CreateImageList is called for each folder,
                            ' and one LoadImages call follows the loop.
                            If optUseFolderNames.Checked Then
                                If n.DisplayName <> "" Then
                                    sShootName = n.DisplayName
                                Else
                                    sShootName = IO.Path.GetFileNameWithoutExtension(p)
                                End If
                                SyncLock cfFileList
                                    bOkay = CreateImageList(cfFileList, sFolderPath, bLogAllImages, True, p, sShootName, False)
                                    If bOkay Then
                                        If Not LoadImages(cfFileList, sFolderPath, bLogAllImages) Then
                                            Call DP.dpLog("Failed to Load Images to: " & sFolderPath, "", True)
                                        End If
                                    End If
                                End SyncLock
                            Else
                                SyncLock cfFileList
                                    bOkay = CreateImageList(cfFileList, sFolderPath, bLogAllImages, True, p, Nothing, False)
                                End SyncLock
                            End If
                        End If
                    End If
                End If
                n = DeviceFolders.GetNextNode
            End While
            If bOkay AndAlso cfFileList.Count > 0 Then
                If Not LoadImages(cfFileList, sFolderPath, bLogAllImages) Then
                    Call DP.dpLog("Failed to Load Images to: " & sFolderPath, "", True)
                End If
            End If
        Else 'we are using whole card mode
            ' Whole-card mode takes one drive letter per pass and removes it from the list
            ' afterwards. More passes run only while additional readers are enabled and letters
            ' remain. bNotFirst is False only on the first pass.
            Dim sDriveLetter As String = Nothing
            Dim bNotFirst As Boolean = False
            Do
                sDriveLetter = DriveLetterFirst()
                SyncLock cfFileList
                    bOkay = CreateImageList(cfFileList, sFolderPath, bLogAllImages, True, sDriveLetter, Nothing, bNotFirst)
                End SyncLock
                If bOkay AndAlso cfFileList.Count > 0 Then
                    If Not LoadImages(cfFileList, sFolderPath, bLogAllImages) Then
                        Call DP.dpLog("Failed to Load Images to: " & sFolderPath, "", True)
                    End If
                End If
                RemoveDriveLetter(sDriveLetter)
                bNotFirst = True
            Loop While chkLoadAdditionalReaders.Checked AndAlso DriveLetterListCount() > 0
        End If
        ' Cancelling keeps the wizard on the transfer page. With Next disabled, the transfer
        ' cannot be started twice from this page.
        Me.pgTransfer.NextButtonEnabled = WizardButtonEnabledDefault.False
        e.Cancel = True

    End Sub

    Private Function SetPath(ByVal path As String) As Boolean
        Me.SystemDrives.SetPath(path)
    End Function

    Private Sub frmLoadCardWiz_Load(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' VerifyFolders and CreateImageList read the combo's index as a position in the Shoots
        ' group, so the combo lists the shoots in that group's order.
        Try
            For Each link As DevExpress.XtraNavBar.NavBarItemLink In fMain.cProjects.Groups(fMain.DP_GROUP_SHOOTS).ItemLinks
                ctlShootCombo.Items.Add(link.Caption)
            Next
        Catch ex As Exception
            DP.dpEx(ex, "Failed to list the shoots in the load card dialog", False)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the same option controls that init restores, then the window position. Closing through
    ''' the Finish button also runs this.
    ''' </summary>
    Private Sub frmLoadCardWiz_Closing(ByVal Sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Me.saveState()
        DP.SetDefault(chkEXIFInfo)
        DP.SetDefault(txtImageCaption)
        DP.SetDefault(chkBackupFolder)
        DP.SetDefault(chkLoadAdditionalReaders)
        DP.SetDefault(chkGenerateChecksum)
        DP.SetDefault(_optAddToShoot_0)
        DP.SetDefault(_optAddToShoot_1)
        DP.SetDefault(_optAddToShoot_2)
        FormState.SaveWindowPosition(Me)
    End Sub

    ''' <summary>
    ''' Opens the caption dialog with the card path, ourAM and the current caption settings.
    ''' Afterwards, if customCaptionStruct is set, photo info is switched on and a non-empty IPTC
    ''' caption is copied into the caption box.
    ''' </summary>
    Private Sub btnCustomCaption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustomCaption.Click
        Dim result As Windows.Forms.DialogResult
        Dim fCaption As frmLoadCaption = New frmLoadCaption
        Try
            fCaption.CardPath = Me.GetPath
            fCaption.AM = ourAM
            fCaption.InitCaptionStruct = customCaptionStruct

            result = fCaption.ShowDialog()
        Catch ex As Exception
            DP.dpEx(ex, "Error in Load Caption Dialog", False)
            ' A failed dialog clears the flag, but the check below can set it again if
            ' customCaptionStruct is not Nothing.
            bCustomCaption = False
        End Try
        If customCaptionStruct IsNot Nothing Then
            bCustomCaption = True
            Me.chkPhotoInfo.CheckState = Windows.Forms.CheckState.Checked
            If customCaptionStruct IsNot Nothing AndAlso customCaptionStruct.IPTC.Caption <> "" Then
                txtImageCaption.Text = customCaptionStruct.IPTC.Caption
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets the user browse for the filing folder, starting from the current label when that path
    ''' is valid.
    ''' </summary>
    Private Sub btnFilingLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFilingLocation.Click
        Dim fbdBrowse As New FolderBrowserDialog

        Try
            With fbdBrowse
                .RootFolder = Environment.SpecialFolder.Desktop
                If DigitalPro.dpUtil.Files.DirectoryPathOkay(lblFilingLocation.Text) Then .SelectedPath = lblFilingLocation.Text
                .Description = "Select the folder where you want your images loaded."
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    lblFilingLocation.Text = .SelectedPath
                End If
            End With

            'intrinsicly checks the "File Into Shoot" radio button for the user
            Me._optAddToShoot_2.Checked = True
        Catch ex As Exception
            Call DP.dpEx(ex, "Error setting filing location", False)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the backup folder. The browser starts from the filing location when that path is
    ''' valid.
    ''' </summary>
    Private Sub btnBackupFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackupFolder.Click
        Try
            Dim dia As New FolderBrowserDialog
            With dia
                .RootFolder = Environment.SpecialFolder.Desktop
                If DigitalPro.dpUtil.Files.DirectoryPathOkay(lblFilingLocation.Text) Then .SelectedPath = lblFilingLocation.Text
                .Description = "Select the folder where you want a backup copy of your images placed."
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' An exact string comparison turns away the configured working, shoot and
                    ' submission folders, so the backup cannot point at one of them.
                    If Not .SelectedPath = DP.dpAppSettings.sWorkingDir And _
                        Not .SelectedPath = DP.dpAppSettings.sShootDir And _
                        Not .SelectedPath = DP.dpAppSettings.sSubmissionDir Then
                        lblBackupFolder.Text = .SelectedPath
                    Else
                        MsgBox("Please do not select one of your existing working directories for your temporary backups. Please select a different folder.", _
                               vbExclamation)
                    End If
                End If
            End With

        Catch ex As Exception
            DP.dpEx(ex, "Failed to set backup location.", True)
        End Try
    End Sub

    Private Sub chkSubFolder_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSubFolder.CheckedChanged
        IIf(chkSubFolder.Checked, Me._optAddToShoot_2.Checked, False)
    End Sub

    ''' <summary>
    ''' One handler serves the Help button on all five wizard pages and opens the same help topic.
    ''' </summary>
    Private Sub pgCaption_HelpButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgCardLocation.HelpButtonClick, pgGetDestination.HelpButtonClick, pgOtherOptions.HelpButtonClick, pgCaption.HelpButtonClick, pgTransfer.HelpButtonClick
        DigitalPro.dpUtil.dpHelp.ShowTopic(Me, "Loading Images")
    End Sub

    Private Sub btnPatternHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPatternHelp.Click, btnPatternHelpImage.Click
        fileCode.filePatternHelp()
    End Sub

    ''' <summary>
    ''' Clicking or typing a new shoot name selects option 1 (new shoot), and clicking or choosing
    ''' in the shoot combo selects option 0 (existing shoot), so the user need not set the radio
    ''' button by hand.
    ''' </summary>
    Private Sub txtNewShootName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNewShootName.Click
        _optAddToShoot_1.Checked = True
    End Sub

    Private Sub ctlShootCombo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlShootCombo.Click
        _optAddToShoot_0.Checked = True
    End Sub

    ''' <summary>
    ''' Blocks leaving the options page until the source and destination are valid.
    ''' </summary>
    Private Sub pgOtherOptions_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgOtherOptions.NextButtonClick
        If Not VerifyFolders() Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Checks the source location, resolves the destination into sShootPath and fills the summary
    ''' label. It returns False, after telling the user, when the page must not be left. Folders may
    ''' be created here, in filing mode, for a missing filing folder or sub-folder.
    ''' </summary>
    Private Function VerifyFolders() As Boolean
        Dim sPath As String = Nothing
        Dim sShootPath As String = Nothing
        Dim g As SortedList = New SortedList
        Dim n As DevExpress.XtraNavBar.NavBarItem = Nothing
        Dim f As dpFolder = Nothing
        Dim s As String

        Try
            Me.Cursor = Cursors.WaitCursor
            sPath = GetPath()

            ' The readers entry and My Computer are not real folders, so the existence check is
            ' skipped for them. On failure the load-processing and cancel flags are reset.
            If Me.SystemDrives.SelectedItem.Text <> READERS_TEXT AndAlso Not System.IO.Directory.Exists(sPath) _
                AndAlso Me.SystemDrives.SelectedItem.Text <> MY_COMPUTER_TEXT Then
                XtraMessageBox.Show("The digital film location you have selected, " & sPath & " does not exist. Please re-specify and try again.", _
                 "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                DP.dpLoadProcessing = False
                bLoadCancel = False
                Return False
            End If

            chkFoundCards.Items.Clear()

            ' Each known drive letter is listed as indeterminate because no card has been checked
            ' yet.
            For Each driveLetter As String In mvar_DriveLetterList
                chkFoundCards.Items.Add(New DevExpress.XtraEditors.Controls.CheckedListBoxItem(driveLetter), System.Windows.Forms.CheckState.Indeterminate, False)
            Next

        Catch ex As Exception
            DP.dpEx(ex, "Failure checking digital film location.", True)
        Finally
            Me.Cursor = Cursors.Default
        End Try

        ' Option 0 needs a chosen combo entry. With none chosen and options 1 and 2 unchecked,
        ' control falls to the last branch and shows the "No filing option" message unless
        ' folder-name filing is on.
        If _optAddToShoot_0.Checked AndAlso ctlShootCombo.SelectedIndex >= 0 Then
            Dim groupItem As DevExpress.XtraNavBar.NavBarGroup
            Try
                groupItem = resCode.fMain.cProjects.Groups(resCode.fMain.DP_GROUP_SHOOTS)
            Catch ex As Exception
                DP.dpEx(ex, "You have deleted your Shoots folder. Please re-start or re-install " & DP.SPLicense.AppName & ".", True)
                Return False
            End Try
            Try
                ' The combo index is used as a position in the Shoots group. The item's Tag is the
                ' folderCache key that gives the shoot's folder path.
                n = groupItem.ItemLinks.Item(ctlShootCombo.SelectedIndex).Item
            Catch ex As Exception
                XtraMessageBox.Show("Please enter a valid Shoot for your files.", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK)
                DP.dpEx(ex, "No Shoot specified.", False)
                Return False
            End Try
            f = resCode.fMain.folderCache.Item(n.Tag)
            sShootPath = f.sPathName

        ElseIf _optAddToShoot_1.Checked Then
            ' A new shoot is given only the name "Shoot " plus the typed text, and no folder is
            ' created here.
            sShootPath = "Shoot " & txtNewShootName.Text
        ElseIf _optAddToShoot_2.Checked Then
            If Not IO.Directory.Exists(lblFilingLocation.Text) Then
                Dim iResult As Integer
                iResult = XtraMessageBox.Show("The filing folder you have selected does not exist. Do you want to create it?", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo)
                If iResult = System.Windows.Forms.DialogResult.Yes Then
                    System.IO.Directory.CreateDirectory(lblFilingLocation.Text)
                Else
                    Return False
                End If
            End If
            sShootPath = lblFilingLocation.Text
            ' The sub-folder text is a pattern, expanded by fileCode.fileNamePattern, and the
            ' expanded name is created under the filing folder when missing. An empty pattern is
            ' refused.
            If chkSubFolder.CheckState = CheckState.Checked Then ' we need to make a new sub folder here
                If Not txtSubFolder.Text = "" Then
                    Dim sFileDirectory As String = txtSubFolder.Text
                    s = fileCode.fileNamePattern(sFileDirectory, Nothing, "", "")
                    If Not IO.Directory.Exists(IO.Path.Combine(sShootPath, s)) Then
                        IO.Directory.CreateDirectory(IO.Path.Combine(sShootPath, s))
                    End If
                    sShootPath = IO.Path.Combine(sShootPath, s)
                Else
                    XtraMessageBox.Show("Please specify a sub-folder pattern for " & DP.SPLicense.AppName & " to use, or de-select sub-folder creation.", DP.SPLicense.AppName & " Dialog", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
            End If
        ElseIf Not optUseFolderNames.Checked Then
            XtraMessageBox.Show("No filing option selected. Please select and re-try", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        Try
            SyncLock g
                g.Clear()
            End SyncLock

            ' Files are counted only in whole-card mode and only for an existing source path.
            ' Otherwise the count stays 0, and folder mode shows a message without a count.
            If Not bSelectFolders AndAlso Not sPath Is Nothing AndAlso System.IO.Directory.Exists(sPath) Then
                Dim ImgDir As DirectoryInfo = New DirectoryInfo(sPath)
                SyncLock g
                    Call fileCode.AddFiles(g, ImgDir, True)
                End SyncLock
            End If

            Dim bCopy As Boolean
            ' The copy check decides whether the summary says Copy or Move.
            If chkCopyImages.CheckState = CheckState.Checked Then
                bCopy = True
            Else : bCopy = False
            End If
            Dim sMessage As String = ""
            If bSelectFolders Then
                sMessage = "Will transfer files from selected folders to: " & sShootPath
            ElseIf bCopy = False Then
                sMessage = "Move " & Str(g.Count) & " images from: " & sPath & " to: " & sShootPath
            Else : sMessage = "Copy " & Str(g.Count) & " images from: " & sPath & " to: " & sShootPath
            End If
            lblLoadAction.Text = sMessage & ". This will take place in the background, so you can switch to the main " & _
                DP.SPLicense.AppName & " window and continue to work while your images are loaded."

            Return True
        Catch ex As Exception
            DP.dpEx(ex, "Reading digital film card", True)
            Return False
        Finally
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        End Try
    End Function

    Private Sub txtNewShootName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNewShootName.TextChanged
        _optAddToShoot_1.Checked = True
    End Sub

    ''' <summary>
    ''' Checks the destination like the options page. In express mode the default page change is
    ''' cancelled and the wizard jumps straight to the transfer page, skipping the pages in between.
    ''' </summary>
    Private Sub pgGetDestination_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgGetDestination.NextButtonClick
        If Not VerifyFolders() Then
            e.Cancel = True
        ElseIf DP.dpAppSettings.bLoadCardExpress Then
            e.Cancel = True
            e.Page.Wizard.SelectedPage = pgTransfer
        End If
    End Sub

    Private Sub ctlShootCombo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlShootCombo.SelectedIndexChanged
        Me._optAddToShoot_0.Checked = True
    End Sub

    ''' <summary>
    ''' Switches between folder-selection mode and whole-card mode and updates the tree, the button
    ''' text and the folder-name option.
    ''' </summary>
    Private Sub btnSelectFolders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFolders.Click
        If Not bSelectFolders Then
            'set things up and expand the folder view
            SetDeviceFolders(True)
            bSelectFolders = True
            DeviceFolders.Visible = True
            ' The readers entry has no path: SetDeviceFolders has rooted the tree at My Computer.
            If SystemDrives.SelectedItem.Path <> "" Then Me.DeviceFolders.RootFolder = SystemDrives.SelectedItem.Path
            btnSelectFolders.Text = TEXT_ENTIRE_CARD
            optUseFolderNames.Visible = True
        Else
            'collapes the folder view, and resets things
            SetDeviceFolders(False)
            bSelectFolders = False
            DeviceFolders.Visible = False
            btnSelectFolders.Text = TEXT_SELECT_FOLDERS
            If optUseFolderNames.Checked Then
                optUseFolderNames.Checked = False
                _optAddToShoot_1.Checked = True
            End If
            optUseFolderNames.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Turns folder-selection mode on or off. When on, the tree is rooted at the selected combo
    ''' path, or at My Computer when that path is empty, and the folder-name option is shown.
    ''' </summary>
    Private Sub SetDeviceFolders(ByVal Visibility As Boolean)
        If Visibility Then
            'set things up and expand the folder view
            bSelectFolders = True
            DeviceFolders.Visible = True
            If SystemDrives.SelectedItem.Path Is Nothing OrElse SystemDrives.SelectedItem.Path = "" Then
                Me.DeviceFolders.SetSpecialFolderAsRoot(LogicNP.FolderViewControl.SpecialFolders.MyComputer)
            Else
                Me.DeviceFolders.RootFolder = SystemDrives.SelectedItem.Path
            End If
            btnSelectFolders.Text = TEXT_ENTIRE_CARD
            optUseFolderNames.Visible = True
        Else
            'collapes the folder view, and resets things
            bSelectFolders = False
            DeviceFolders.Visible = False
            btnSelectFolders.Text = TEXT_SELECT_FOLDERS
            ' Hiding the folder-name option while it is checked would leave no filing option
            ' chosen, so the new-shoot option is selected instead.
            If optUseFolderNames.Checked Then
                optUseFolderNames.Checked = False
                _optAddToShoot_1.Checked = True
            End If
            optUseFolderNames.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Only in folder-selection mode does a new drive choice re-root the tree, and only when its
    ''' path exists.
    ''' </summary>
    Private Sub SystemDrives_SelectionChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles SystemDrives.SelectionChanged
        Try
            If bSelectFolders AndAlso System.IO.Directory.Exists(SystemDrives.SelectedItem.Path) Then Me.DeviceFolders.RootFolder = SystemDrives.SelectedItem.Path
        Catch ex As Exception
            Call DP.dpEx(ex, "Unable to set tree in load card dialog", False)
        End Try
    End Sub

    ''' <summary>
    ''' Dismisses any shell balloon before closing, and the close saves the options through the
    ''' Closing handler.
    ''' </summary>
    Private Sub wizLoadCard_FinishButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles wizLoadCard.FinishButtonClick
        If Not shellBalloon Is Nothing Then DigitalPro.dpUtil.ShellBalloon.Done()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Filters each node as the tree adds it. Nodes whose path no longer exists are removed, except
    ''' the My Computer root. That root is renamed to the readers label with its checkbox hidden, so
    ''' it cannot be chosen as a source folder.
    ''' </summary>
    Private Sub DeviceFolders_NodeAdd(ByVal sender As Object, ByVal e As LogicNP.FolderViewControl.FolderViewEventArgs) Handles DeviceFolders.NodeAdd
        Try
            Dim n As LogicNP.FolderViewControl.FOVTreeNode
            Dim s As String

            Try
                'change the cursor to wait
                n = e.Node
                Windows.Forms.Cursor.Current = Cursors.WaitCursor
                s = e.Node.Path
                ' A node with an empty path passes CheckPath and stays in the tree.
                If CheckPath(n.Path) = False AndAlso n.DisplayName <> MY_COMPUTER_TEXT AndAlso n.DisplayName <> MY_COMPUTER_TEXT_VISTA Then
                    e.Node.Delete()
                    Exit Sub
                End If
                If n.Text = MY_COMPUTER_TEXT OrElse n.Text = MY_COMPUTER_TEXT_VISTA Then
                    n.Text = READERS_TEXT
                    n.ShowCheckBox = False
                End If
            Catch ex As Exception
                Call DP.dpEx(ex, "Failed to filter expansion node from tree", False)
            End Try
        Finally
            'change the cursor back
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Returns True for an empty path, such as a shell item with no file system path, and True or
    ''' False for whether the directory exists.
    ''' </summary>
    Private Function CheckPath(ByVal itemPath As String) As Boolean
        Static fso As New Scripting.FileSystemObject

        If itemPath = "" Then
            Return True
        Else
            Try
                If Not System.IO.Directory.Exists(itemPath) Then Return False
                Return True
            Catch ex As Exception
                Call DP.dpEx(ex, "Failed to check path: " & itemPath, False)
            End Try

        End If
    End Function

    ''' <summary>
    ''' Renames the My Computer entry to the readers label. VerifyFolders and
    ''' SystemDrives_ItemSelected look for that label.
    ''' </summary>
    Private Sub SystemDrives_ItemAdded(ByVal Sender As Object, ByVal e As LogicNP.ShComboBoxControl.ItemAddedEventArgs) Handles SystemDrives.ItemAdded
        Try
            Dim n As LogicNP.ShComboBoxControl.ComboBoxItem
            n = e.ComboBoxItem
            If n.Text = MY_COMPUTER_TEXT OrElse n.Text = MY_COMPUTER_TEXT_VISTA Then
                n.Text = READERS_TEXT
            End If
        Catch ex As Exception
            Call DP.dpEx(ex, "Failed to validate add item to drive list", False)
        End Try
    End Sub

    ''' <summary>
    ''' Choosing the readers entry turns on folder-selection mode, and the tree is rooted at My
    ''' Computer because that entry has no path.
    ''' </summary>
    Private Sub SystemDrives_ItemSelected(ByVal Sender As Object, ByVal e As System.EventArgs) Handles SystemDrives.ItemSelected
        Try
            Dim n As LogicNP.ShComboBoxControl.ComboBoxItem
            n = Me.SystemDrives.SelectedItem
            If n.Text = READERS_TEXT Then
                SetDeviceFolders(True)
            End If
        Catch ex As Exception
            Call DP.dpEx(ex, "Failed to Select Readers In drive list", False)
        End Try
    End Sub

End Class
