'PURPOSE: Define relationship between two folders to enable transfer from laptop to desktop
'PURPOSE: Synchronize two windows directory trees so files can be copied transfering files to and from the laptop.
'NOTE: should only require file copies since deletes not supported by users folder structure.
'Note: each folder is treated separately, and does overlay the last folder found at the same level.
'Note: the destination folder at the start of the process should be a previous folder exported from the same source folder
'Previous sync to same source not required, and is handled like a new tree.
'Previous destination folders from two or more sources can be used.  All folders are accumulated.
'=======================================================================================================

Option Strict Off
Imports DevExpress.XtraEditors

Friend Class frmTravel
	Inherits DevExpress.XtraEditors.XtraForm

#Region "Upgrade Support "
    Private Shared m_vb6FormDefInstance As frmTravel
    Private Shared m_InitializingDefInstance As Boolean
    Public Shared Property DefInstance() As frmTravel
        Get
            ' A disposed instance is replaced, so a closed form is never handed out again.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                ' The flag tells the constructor to register itself as the default instance.
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmTravel()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmTravel)
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Members take the values 0 through 6 in declared order, so inserting or reordering members
    ''' changes their numbers.
    ''' </summary>
    Public Enum SyncEvent
        DIR_ENTER
        DIR_EXIT
        DIR_CREATE
        FILE_MOVE
        FILE_COPY
        FILE_CONFLICT
        FILE_RESOLVED
    End Enum
    Private pFCFolder As String 'File Cabinet image folder
    Private pServerFolder As String 'Server image folder (Same as File Cabinet, unless split)
    Private pNotebookFolder As String 'Laptop image folder
    Private bAutoFileSet As Boolean
    Private pCommand As String 'returns "Sync" or "Clone"
    Private pFolderCounter As Integer ' count of folders created
    Private pFolderTotal As Integer 'count of total folders
    Private pFileCount As Integer 'count of file transfers
    Private pFileKBytes As Long 'count of file transfer sizes

    Private bAsked As Boolean = False   'TRUE if we have asked if we can overwrite any files.
    Private bRenameOnConflict As Boolean = False    'TRUE if we should rename instead of overwrite.

    ''' <summary>
    ''' lbytes is a Double, so byte totals are not limited to Integer range.
    ''' </summary>
    Private Structure folderInfo
        Dim lCount As Integer
        Dim lbytes As Double
    End Structure

    Private Sub btnClone_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClone.Click
            'Ask if sure they want to proceed.  Then start copy.
            Dim bResult As Boolean
            Dim rResult As DialogResult

            'set source & target paths from current settings
        If readFolder("Server") <> "" Then
            ctlSync.SetSourcePath(readFolder("Server"))
        Else
            Exit Sub
        End If
        If readFolder("Notebook") <> "" Then
            ctlSync.SetTargetPath(readFolder("Notebook"))
        Else
            Exit Sub
        End If

        rResult = XtraMessageBox.Show("About to copy folder structure from: " & readFolder("Server") & " to: " & readFolder("Notebook") & ". Do you want to continue?", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo)

        If rResult = System.Windows.Forms.DialogResult.No Then Exit Sub
        'start sync process
        pFolderCounter = 0 ' reset to count new folders
        pFolderTotal = 0
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' Set before the control starts, so it names the operation in progress while the run is
        ' under way.
        pCommand = "Clone"
        bResult = ctlSync.Replicate()

        System.Windows.Forms.Cursor.Current = Cursors.Default
        If bResult = True Then
            lblHelp.Text = "Folders successfully created on your notebook computer. " & Str(pFolderCounter) & " new folders were created. You have " & Str(pFolderTotal) & " folders and sub-folders in your filing tree."

            'Ask if they want to change folders, and if so make the change now.
            rResult = XtraMessageBox.Show("Do you want to change your File Cabinet folder to: " & readFolder("Notebook") & " while you're traveling?", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo)

            If rResult = System.Windows.Forms.DialogResult.Yes Then
                'Ok, set the new Server location and disable ability to rename.
                If System.IO.Directory.Exists(readFolder("Notebook")) = True Then
                    pNotebookFolder = readFolder("Notebook")
                    DigitalPro.dpUtil.FC.Location = pNotebookFolder
                    ' pFCFolder is kept in step with the filing location because the folder
                    ' buttons compare against it when deciding which "Current File Cabinet" label
                    ' to show.
                    pFCFolder = pNotebookFolder
                    resCode.fMain.SetFilingLocation(readFolder("Notebook"))
                    lblFCServer.Visible = False
                    lblFCNotebook.Visible = True
                Else
                    XtraMessageBox.Show("You've tried to set your File Cabinet folder to: " & readFolder("Notebook") & " which doesn't exist. Setting ignored.", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                If readFolder("Notebook") <> "" Then
                    pNotebookFolder = readFolder("Notebook")
                End If
            End If
        Else
            XtraMessageBox.Show("Replicate failed")
        End If
        pFolderCounter = 0
        pFolderTotal = 0
    End Sub

	Private Sub btnClone_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles btnClone.MouseMove
        Dim Button As Integer = eventArgs.Button \ &H100000
        Dim Shift As Integer = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        lblHelp.Text = "The Travel command duplicates your Server folders to your notebook computer, so you can easily file your images accurately while you are traveling. No files are copied or folders are removed. But any Server folders which are not on your notebook  are created for you to use when filing your images."
    End Sub

	Private Sub btnClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClose.Click
        Me.Close()
	End Sub

    Private Sub btnFolderLocation_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _btnFolderLocation_1.Click, _btnFolderLocation_0.Click
        'Purpose: Open folder dialog box to force user to pick new location for sourceFolder
        Dim sInitialPath, sInitialFolder, sFolderLocation As String
        Dim index As Integer
        Dim ctlFLabel As TextBox = Nothing
        'Find the control in the array
        index = CInt(DirectCast(eventSender, DevExpress.XtraEditors.SimpleButton).Tag)
        'locate local text box to display results
        Select Case index
            Case 0
                ctlFLabel = txtServerFolder
            Case 1
                ctlFLabel = txtNotebookFolder
        End Select
        sInitialPath = Nothing
        sInitialFolder = Nothing
        'Check to see if folder already exists
        If System.IO.Directory.Exists(ctlFLabel.Text) Then
            sInitialPath = ctlFLabel.Text
        End If
        ' Display the dialog
        Try
            sFolderLocation = BrowseFolder("Select Location", sInitialPath)
            ' A cancelled dialog also reaches the Else branch and reports a folder that does not
            ' exist.
            If sFolderLocation <> Nothing AndAlso System.IO.Directory.Exists(sFolderLocation) Then
                ctlFLabel.Text = sFolderLocation
                lblFCServer.Visible = False
                lblFCNotebook.Visible = False
                ' The marker is shown only when the picked path is exactly the current File
                ' Cabinet string. Both markers are hidden first, so at most one is visible after a
                ' pick.
                If ctlFLabel.Text = pFCFolder Then
                    Select Case index
                        Case 0
                            lblFCServer.Visible = True
                        Case 1
                            lblFCNotebook.Visible = True
                    End Select
                End If
            Else
                XtraMessageBox.Show("You picked a folder: " & sFolderLocation & " which does not exist.")
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Error Selecting Folder Location", True)
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnHelp.Click
        dpUtil.dpHelp.ShowTopic(Me, "TravelingwithDigitalPro")
    End Sub

    Private Sub btnSync_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSync.Click
        'Start import process using sync control
        Dim bResult As Boolean
        Dim rResult As DialogResult
        Dim di As System.IO.DirectoryInfo
        Dim fInfo As folderInfo

        Try
            'Get information on the files we are going to copy so we can be sure that we have enough
            'space...

            'set source & target paths from current settings
            If readFolder("Server") <> "" Then
                ' Return runs the transfer the other way from Travel: the laptop folder is the
                ' source and the server folder is the target.
                ctlSync.SetSourcePath(readFolder("Notebook"))
            Else
                Exit Sub
            End If
            If readFolder("Notebook") <> "" Then
                ctlSync.SetTargetPath(readFolder("Server"))
            Else
                Exit Sub
            End If

            ' These are cleared before each run, so the totals read after Synchronize cover this
            ' run only.
            pFileCount = 0
            pFileKBytes = 0

            di = New System.IO.DirectoryInfo(readFolder("Notebook"))

            Call CountFolders(di, fInfo)

            If chkCopyReturn.CheckState = CheckState.Checked Then
                'COPY FILES
                If fInfo.lCount > 0 Then
                    ' The "000" ending pads to at least three digits, so a 5-byte total shows as
                    ' "005".
                    rResult = XtraMessageBox.Show("About to Copy " & Format(fInfo.lCount, "###,##0") & " files, containing " & Format(fInfo.lbytes, "###,###,###,000") & " bytes from: " & readFolder("Notebook") & " to: " & readFolder("Server") & ". Do you want to continue?", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo)
                Else
                    XtraMessageBox.Show("No images found in the travel location to copy to your File Cabinet.")
                    Exit Sub
                End If
                If rResult = System.Windows.Forms.DialogResult.No Then Exit Sub

                bAsked = False      'Reset the asking variable.
                bRenameOnConflict = False   'Reset rename on desktop preference

                'start sync process
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                pCommand = "Sync"
                ' Argument 0 is used for the copy branch and 1 for the move branch, chosen by
                ' chkCopyReturn.
                bResult = ctlSync.Synchronize(0)
                If bResult = True Then
                    lblHelp.Text = "Images successfully uploaded. " & Str(pFileCount) & " images transferred, containing a total of " & Format(pFileKBytes, "##,###,###,###") & "K bytes of data."

                    rResult = XtraMessageBox.Show("Do you want to change your File Cabinet folder to: " & readFolder("Server") & " now that you've returned?", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo)
                    If rResult = System.Windows.Forms.DialogResult.Yes Then
                        'Ok, set the new Server location and disable ability to rename.
                        If System.IO.Directory.Exists(readFolder("Server")) = True Then
                            pServerFolder = readFolder("Server")
                            DigitalPro.dpUtil.FC.Location = pServerFolder
                            resCode.fMain.SetFilingLocation(readFolder("Server"))
                            pFCFolder = pServerFolder
                            lblFCServer.Visible = True
                            lblFCNotebook.Visible = False
                        Else
                            XtraMessageBox.Show("You've tried to set your File Cabinet folder to: " & readFolder("Server") & " which doesn't exist. Setting ignored.", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    Else
                        ' pServerFolder is only updated when the folder exists. Answering No
                        ' leaves the filing location unchanged.
                        If System.IO.Directory.Exists(readFolder("Server")) Then pServerFolder = readFolder("Server")
                    End If
                Else
                    lblHelp.Text = "Image upload terminated with an error. " & Str(pFileCount) & " images transferred, containing a total of " & Format(pFileKBytes, "##,###,###,###") & "K bytes of data."
                End If
                System.Windows.Forms.Cursor.Current = Cursors.Default
            Else
                'MOVE FILES
                If fInfo.lCount > 0 Then
                    rResult = XtraMessageBox.Show("About to Move " & Format(fInfo.lCount, "###,##0") & " files containing " & Format(fInfo.lbytes, "###,###,###,000") & " bytes from: " & readFolder("Notebook") & " to: " & readFolder("Server") & ". Do you want to continue?", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo)
                Else
                    XtraMessageBox.Show("No images found in the travel location to move to your File Cabinet.")
                    Exit Sub
                End If
                If rResult = System.Windows.Forms.DialogResult.No Then Exit Sub
                'start sync process
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                pCommand = "Sync"
                bResult = ctlSync.Synchronize(1)
                If bResult = True Then
                    lblHelp.Text = "Images successfully uploaded. " & Str(pFileCount) & " images transferred, containing a total of " & Format(pFileKBytes, "###,###,###,##0") & "K bytes of data."
                Else
                    lblHelp.Text = "Image upload terminated with an error. " & Str(pFileCount) & " images transferred, containing a total of " & Format(pFileKBytes, "###,###,###,###") & "K bytes of data."
                End If
                System.Windows.Forms.Cursor.Current = Cursors.Default

                'Ask if they want to change folders, and if so make the change now.
                rResult = XtraMessageBox.Show("Do you want to change your File Cabinet folder to: " & readFolder("Server") & " now that you've returned?", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo)

                If rResult = System.Windows.Forms.DialogResult.Yes Then
                    'Ok, set the new Server location and disable ability to rename.
                    If System.IO.Directory.Exists(readFolder("Server")) = True Then
                        pServerFolder = readFolder("Server")
                        DigitalPro.dpUtil.FC.Location = pServerFolder
                        resCode.fMain.SetFilingLocation(readFolder("Server"))
                        pFCFolder = pServerFolder
                        lblFCServer.Visible = True
                        lblFCNotebook.Visible = False
                    Else
                        XtraMessageBox.Show("You've tried to set your File Cabinet folder to: " & readFolder("Server") & " which doesn't exist. Setting ignored.", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            End If

        Catch ex As Exception
            DP.dpEx(ex, "Error Synchronizing folders", True)
        End Try
    End Sub

    Private Sub btnSync_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles btnSync.MouseMove
        Dim Button As Integer = eventArgs.Button \ &H100000
        Dim Shift As Integer = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        lblHelp.Text = "The Return command files the images from your trip into their appropriate permanent folders on your Server. Assuming you have used the Travel command before leaving, your traveling folders will mimic your Server folders and the images can easily be renamed and filed. New folders " & _
            " you have created on your trip will also be created on the server automatically."
    End Sub

    ' Counts each step the sync control reports: folders entered and created, files copied or moved; a file that
    ' is in the target already is overwritten or, once the user has chosen so, renamed.
    Private Sub ctlSync_Notify(ByVal sender As Object, ByVal e As AxDPSYNCLib._DDPSyncEvents_NotifyEvent)
        Select Case e.type
            Case 0 ' folder entered
                pFolderTotal += 1
            Case 2 ' folder created
                pFolderCounter += 1
            Case 3, 4 ' file about to be moved or copied
                pFileCount += 1
                If IO.File.Exists(e.pSrc) Then pFileKBytes += New IO.FileInfo(e.pSrc).Length \ 1024
            Case 5 ' file conflict: asked once per return
                If Not bAsked Then
                    bRenameOnConflict = XtraMessageBox.Show("Some images from your trip are already in: " & readFolder("Server") & ". Do you want to overwrite them? Choose No to keep both: the images from your trip are then renamed.", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.No
                    bAsked = True
                End If
                If bRenameOnConflict Then
                    Dim n As Integer = 1
                    Dim sNew As String
                    Do
                        sNew = IO.Path.Combine(IO.Path.GetDirectoryName(e.pDest), IO.Path.GetFileNameWithoutExtension(e.pDest) & "_" & n & IO.Path.GetExtension(e.pDest))
                        n += 1
                    Loop While IO.File.Exists(sNew)
                    ctlSync.ChangeDestination(sNew)
                End If
        End Select
    End Sub

    Public Sub init()

        FormState.LoadWindowPosition(Me, True)
        chkAutoFile.Enabled = True
        'Populate the boxes with the current User FC location.
        pFCFolder = DigitalPro.dpUtil.FC.Location
        pServerFolder = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "server_folder", "")
        ' With no saved server folder, the server box starts on the File Cabinet location.
        If pServerFolder = "" Then pServerFolder = pFCFolder
        txtServerFolder.Text = pServerFolder
        pNotebookFolder = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "notebook_folder", "")
        txtNotebookFolder.Text = pNotebookFolder
        'If File Cabinet is a server then set label
        If pFCFolder = pServerFolder Then lblFCServer.Visible = True
        'if File Cabinet is a notebook folder then set label
        If pFCFolder = pNotebookFolder Then lblFCNotebook.Visible = True
    End Sub

    'UPGRADE_WARNING: Event frmTravel.Load may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub frmTravel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
    End Sub
    'Return a text folder to make sure it exited
    Private Function readFolder(ByRef sType As String) As String
        Dim sFolder As String = Nothing

        Select Case sType
            Case "Server"
                sFolder = txtServerFolder.Text
            Case "Notebook"
                sFolder = txtNotebookFolder.Text
        End Select
        ' Each call re-reads the text box and re-checks the disk, so a missing folder shows this
        ' message once per call. Callers that call readFolder several times in a row can show it
        ' more than once. A type other than "Server" or "Notebook" leaves sFolder as Nothing,
        ' which Directory.Exists treats as not existing, so "" is returned.
        If System.IO.Directory.Exists(sFolder) = True Then
            Return sFolder
        Else
            XtraMessageBox.Show("The " & sType & " folder you selected: " & sFolder & " does not exist. Please select a different one.")
            Return ""
        End If
    End Function

    Private Sub frmTravel_Closed(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed

    End Sub

    'Count number of files in folder
    Private Sub CountFolders(ByRef fFolder As System.IO.DirectoryInfo, ByRef fInfo As folderInfo)
        ' Any error jumps to the end label, so this level returns only what it had counted so far.
        ' An error inside a subfolder ends only that subfolder's call, and the parent keeps
        ' counting its other subfolders.
        On Error GoTo ErrCountFolders
        Dim dInfo As folderInfo

        ' fInfo is zeroed here because the caller's dInfo is reused for every subfolder. Without
        ' this reset, each subfolder's totals would be added to the previous one's.
        fInfo.lbytes = 0.0#
        fInfo.lCount = 0

        ' Recurse through all files at this level
        Dim Files() As System.IO.FileInfo = fFolder.GetFiles()
        Dim dsbidinfo_i As Integer
        For dsbidinfo_i = 0 To Files.Length - 1
            Dim fi As System.IO.FileInfo = Files(dsbidinfo_i)
            If LCase(fi.Name) = "dpinfo.txt" Then
                'don't include dpinfo in the count of files
            Else
                fInfo.lCount = fInfo.lCount + 1
                ' Example: two files of 100 and 300 bytes here, plus a subfolder holding one
                ' 50-byte file, give lCount 3 and lbytes 450. dpinfo.txt is skipped in any letter
                ' case.
                fInfo.lbytes = fInfo.lbytes + fi.Length
            End If
        Next dsbidinfo_i
        ' Recurse through all subdirectories
        Dim SubDirs() As System.IO.DirectoryInfo = fFolder.GetDirectories()
        Dim dsbidinfo_i2 As Integer
        For dsbidinfo_i2 = 0 To SubDirs.Length - 1
            Dim di As System.IO.DirectoryInfo = SubDirs(dsbidinfo_i2)
            ' Only walk directories that are not temporary files.
            If dpUtil.Files.DirectoryValid(di.FullName) Then
                Call CountFolders(di, dInfo)
                fInfo.lbytes = fInfo.lbytes + dInfo.lbytes
                fInfo.lCount = fInfo.lCount + dInfo.lCount
                If dInfo.lCount > 1000 Then
                    ' Debug output only. It prints this folder's running totals, not the
                    ' subfolder's own.
                    Call System.Diagnostics.Debug.WriteLine("Folder: " & di.FullName & "Count: " & Format(fInfo.lCount, "") & ", bytes: " & Format(fInfo.lbytes, ""))
                End If
            End If
        Next dsbidinfo_i2
ErrCountFolders:
    End Sub
    Private Sub frmTravel_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'Save the folder locations to the options.
        Dim sLoc As String
        ' Only folders that still exist are saved. A missing one leaves the previously saved value
        ' in place and shows the readFolder message during closing.
        sLoc = readFolder("Notebook")
        If sLoc <> "" Then DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Options", "notebook_folder", sLoc)
        sLoc = readFolder("Server")
        If sLoc <> "" Then DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Options", "server_folder", sLoc)
        FormState.SaveWindowPosition(Me)
    End Sub

End Class
