' Runs the dialog that copies or moves a batch of images into a chosen folder, optionally renaming
' each one by a prefix plus sequence number or by a metadata pattern. Init must run before the
' form is shown: it restores saved options, gathers the source images (the main window's
' selection, or a list of external paths plus their stacked companions) and seeds the sequence
' number from the target folder through InitFileNumbering. OKButton_Click resolves the destination
' with pGetDest, asks the user to confirm, then walks cProcessImages one image at a time, building
' each target name, resolving name collisions and calling MoveFile. The closing handler writes the
' chosen options back to the dynamic settings, which the next Init reads.
Option Strict Off
Option Explicit On

Imports System.IO

Imports System.Configuration
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DP
Imports DP.imageDB

Friend Class frmFileDialog
	Inherits DevExpress.XtraEditors.XtraForm
#Region "Member Variables"
    ''' <summary>
    ''' Folder resolved by Init from its argument or the directory tree; Init also seeds the
    ''' sequence numbering from it.
    ''' </summary>
    Dim sToDir As String
    ''' <summary>
    ''' Filing code read from txtFilingCode when OK is pressed; it is saved back with the final
    ''' sequence number only in prefix mode.
    ''' </summary>
    Dim sPrefix As String
    Dim bExternalSource As Boolean
    ''' <summary>
    ''' Numeric sequence start parsed from the stored filing info, e.g. "0042" gives 42.
    ''' </summary>
    Dim lSequenceNumber As Integer
    ''' <summary>
    ''' Digit width used to zero-pad sequence numbers, so a width of 4 turns 7 into "0007".
    ''' </summary>
    Dim lSequenceNumberLength As Integer
    ''' <summary>
    ''' Running zero-padded counter, advanced once per image during filing.
    ''' </summary>
    Dim sSequenceNumber As String
    ''' <summary>
    ''' Holds the return value of GetSelected; it is set only when the images come from the main
    ''' window.
    ''' </summary>
    Dim lSaveCell As Integer

    ''' <summary>
    ''' cOurImages receives the images Init gathers, and cProcessImages is the Clone of it that the
    ''' OK loop walks; Init replaces both each time it runs.
    ''' </summary>
    Dim cOurImages As New dpImages
    Dim cProcessImages As New dpImages
    ''' <summary>
    ''' First gathered image that has a title; it drives the rename preview label.
    ''' </summary>
    Dim exampleImage As clImage = Nothing

    ''' <summary>
    ''' Defaults handed to the filing-info lookup for a folder that has nothing stored.
    ''' </summary>
    Const DP_DEFAULT_IMAGE_PREFIX As String = "Img_"
    Const DP_DEFAULT_IMAGE_NUMBER As String = "0001"

#End Region
    ''' <summary>
    ''' Handles both browse buttons; the button Tag gives the index, where 0 is the file cabinet box
    ''' and 1 is the filing folder box. A valid pick fills the matching box, checks its destination
    ''' option and reseeds the numbering from the new folder.
    ''' </summary>
    Private Sub btnFolderLocation_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _btnFolderLocation_1.Click, _btnFolderLocation_0.Click
        ' This conversion sits outside the Try, so a Tag that cannot convert to Short is not
        ' reported through dpEx.
        Dim Index As Short = CShort(CType(eventSender, DevExpress.XtraEditors.SimpleButton).Tag)
        Try
            Dim sOriginal As String = Nothing
            Dim sPicked As String = Nothing
            ' Only an existing folder is offered as the browser's starting point; otherwise
            ' sOriginal stays Nothing.
            Select Case Index
                Case 0
                    If IO.Directory.Exists(_txtDestFolder_0.Text) Then
                        sOriginal = _txtDestFolder_0.Text
                    End If
                Case 1
                    If IO.Directory.Exists(_txtDestFolder_1.Text) Then
                        sOriginal = _txtDestFolder_1.Text
                    End If
                Case Else
                    If IO.Directory.Exists(_txtDestFolder_1.Text) Then
                        sOriginal = _txtDestFolder_1.Text
                    End If
            End Select

            sPicked = fileCode.BrowseFolder("Set Filing Location...", sOriginal)
            ' VB string comparison treats Nothing as "", so an empty result from the browser is
            ' handled the same as a cancel and leaves the form unchanged.
            If sPicked <> Nothing Then 'don't set anything if they cancel
                If IO.Directory.Exists(sPicked) Then
                    Select Case Index
                        Case 0
                            _txtDestFolder_0.Text = sPicked
                        Case Else
                            _txtDestFolder_1.Text = sPicked
                    End Select
                    'set the radio button...
                    If Index >= 0 AndAlso Index < optDest.Count Then
                        optDest(Index).Checked = True
                    End If

                    'Find the sequence end number
                    'Default to 1 if it's the first image in the folder
                    Select Case Index
                        ' InitFileNumbering rewrites txtFilingCode and txtSequenceNumber and may
                        ' switch the rename option to prefix, so picking a folder also changes the
                        ' numbering shown.
                        Case 0
                            InitFileNumbering(_txtDestFolder_0.Text, DP_DEFAULT_IMAGE_PREFIX, DP_DEFAULT_IMAGE_NUMBER)
                        Case Else
                            InitFileNumbering(_txtDestFolder_1.Text, DP_DEFAULT_IMAGE_PREFIX, DP_DEFAULT_IMAGE_NUMBER)
                    End Select

                Else
                    ' Reached when the chosen folder no longer exists at check time; the text
                    ' boxes keep their previous values.
                    XtraMessageBox.Show(String.Format("You picked a folder: {0} which does not exist.", sPicked))
                End If
            End If
        Catch Exp As Exception
            dpEx(Exp, "Setting filing location", False)
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnHelp.Click
        dpUtil.dpHelp.ShowTopic(Me, "Filing with DigitalPro")
    End Sub

    Private Sub btnPatternHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPatternHelp.Click
        fileCode.filePatternHelp()
    End Sub

    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills the dialog before it is shown; sPath is the preferred cabinet folder and aStrings an
    ''' optional list of external file paths. The function result stays False unless the whole body
    ''' completes, so any exception reported through dpEx yields False.
    ''' </summary>
    Public Function Init(ByVal sPath As String, Optional ByVal aStrings As ArrayList = Nothing) As Boolean
        Try
            bBackgroundDisplay = False
            'start filing dialog
            SetProgress("")

            Try
                FormState.stFileDialogLoad()

                FormState.LoadWindowPosition(Me, True)
                ' Stored "1" selects _optMoveCopy_1, which OKButton_Click treats as copy; "0", the
                ' "-1" default or any non-numeric text (Val gives 0) selects the move option.
                Select Case CShort(Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "file_images_move_copy", "-1")))
                    Case 1
                        _optMoveCopy_1.Checked = True
                    Case 0
                        _optMoveCopy_0.Checked = True
                    Case Else
                        _optMoveCopy_0.Checked = True
                End Select
            Catch exp As Exception
                dpEx(exp, "reading File Dialog Settings", True)
            Finally
                ' Runs even when reading the settings throws, so exactly one move/copy option is
                ' always checked afterwards.
                If Not _optMoveCopy_1.Checked Then _optMoveCopy_0.Checked = True
            End Try

            'Get/Set the destination directory options
            Try
                ' An empty or missing path falls back to fileCode.getDirTree(); if that folder is
                ' also missing, the working directory is used below.
                If sPath = "" OrElse IO.Directory.Exists(sPath) = False Then
                    sToDir = fileCode.getDirTree()
                Else
                    sToDir = sPath
                End If
            Catch exp As Exception
                XtraMessageBox.Show(String.Format("Error while initializing the folder paths in the File Dialog. Error # {0}, with description {1}", Str(Err.Number), Err.Description))
            End Try
            If IO.Directory.Exists(sToDir) Then
                _txtDestFolder_0.Text = sToDir
            Else
                _txtDestFolder_0.Text = dpAppSettings.sWorkingDir
            End If
            'root file cabinet folder

            Dim sLast As String = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Folders", "save_file_folder", "")
            ' Last used filing folder, possibly empty; pGetDest offers to create it if it does not
            ' exist.
            _txtDestFolder_1.Text = sLast

            Dim nValue As Short
            'get the destination folder
            nValue = CShort(Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "file_images_destination", "-1")))
            ' Only a stored "1" selects the filing folder destination; every other value,
            ' including the "-1" default, selects the file cabinet.
            Select Case nValue
                Case 1
                    _optDest_1.Checked = True
                Case Else
                    _optDest_0.Checked = True
            End Select

            ' The value is saved as Str(CheckState), e.g. " 1"; Val gives 1, which counts as True,
            ' while the empty default gives 0 and leaves sub-folders unchecked.
            If Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "file_images_subfolder", "")) Then
                chkSubFolder.CheckState = CheckState.Checked
            Else
                chkSubFolder.CheckState = CheckState.Unchecked
            End If

            ' Default patterns; their % tokens are expanded by fileCode.fileNamePattern.
            txtSubFolder.Text = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "file_images_subfolder_pattern", "%Y-%M-%D")
            txtImageRename.Text = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "file_images_image_rename_pattern", "%Y%M%D-%H%N%S%s")
            'Get the images
            cProcessImages = New dpImages
            cOurImages = New dpImages
            Me.lstSourceFiles.Items.Clear()
            ' Without an external list, the main window's current selection is the source.
            If aStrings Is Nothing Then
                lSaveCell = fMain.pubImages.GetSelected(cOurImages, True)
                bExternalSource = False
            Else
                'Externally added images are already on disk, we don't need to create placeholders...
                Dim ImageList As New Microsoft.VisualBasic.Collection
                Dim sFile As String
                For Each sFile In aStrings
                    ImageList.Add(sFile)
                    Dim sImages As SortedList = FolderStacks.GetStackedImagesExternal(sFile, True)
                    If sImages IsNot Nothing AndAlso sImages.Count > 0 Then
                        Dim exImages As clImage
                        For Each exImages In sImages.Values
                            ImageList.Add(exImages.sFullPath)
                        Next
                    End If
                Next
                Dim lCounter As Integer = 1
                For Each sFile In ImageList
                    ' Each collected path becomes a new clImage initialised from disk.
                    Dim newImage As New clImage()
                    newImage.Init(sFile, Nothing, True)
                    cOurImages.Add(newImage)
                    lCounter = lCounter + 1
                Next
                bExternalSource = True
            End If
            exampleImage = Nothing
            If cOurImages.Count > 0 Then
                ' Filing later iterates cProcessImages, the result of Clone, rather than
                ' cOurImages.
                cProcessImages = cOurImages.Clone
                Dim currImage As clImage
                For Each currImage In cOurImages
                    ' Only titled images are listed and can serve as the example; untitled ones
                    ' remain in cProcessImages, are still filed and are counted in the ready
                    ' message.
                    If currImage.sTitle IsNot Nothing Then
                        If exampleImage Is Nothing Then
                            exampleImage = currImage
                        End If
                        Me.lstSourceFiles.Items.Add(currImage.sTitle)
                    End If
                Next
            End If

            Dim sOption As String
            sOption = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "file_images_rename_option", "-1")
            ' "Pattern" restores pattern renaming and anything else restores none; prefix mode is
            ' never restored here, because InitFileNumbering selects it when the folder has a
            ' custom prefix.
            Select Case sOption
                Case ("Pattern")
                    optRenamePattern.Checked = True
                Case ("None")
                    optRenameNone.Checked = True
                Case Else
                    optRenameNone.Checked = True
            End Select
            ' Must follow the rename-option restore, because InitFileNumbering reads
            ' optRenamePattern to decide which option to keep when there is no custom prefix.
            InitFileNumbering(sToDir, DP_DEFAULT_IMAGE_PREFIX, DP_DEFAULT_IMAGE_NUMBER)
            'Show a sample of how the images will be renamed
            lblRenamePreview.Text = GetExampleRenameString()
            SetProgress(String.Format("Ready to file: {0} images.", cProcessImages.Count))
            Init = True
        Catch exp As Exception
            dpEx(exp, "Initializing Filing Dialog", True)
        End Try
    End Function


    ''' <summary>
    ''' Reads the stored prefix and next sequence number for sDir through dpGetFilingInfo, which
    ''' fills the two builders, then shows them and picks the matching rename option.
    ''' </summary>
    Private Sub InitFileNumbering(ByVal sDir As String, ByVal sDefPrefix As String, ByVal sDefNumber As String)
        Dim lSequenceNumberBuilder As New Text.StringBuilder
        Dim lPrefixBuilder As New Text.StringBuilder

        dpGetFilingInfo(sDir, lPrefixBuilder, DP_DEFAULT_IMAGE_PREFIX, lSequenceNumberBuilder, DP_DEFAULT_IMAGE_NUMBER)

        Try
            ' Val tolerates non-numeric text; the width comes from the string length, so "0042"
            ' gives 42 with width 4, and an empty string gives 0 with the fallback width of 4,
            ' shown as "0000".
            lSequenceNumber = CInt(Val(lSequenceNumberBuilder.ToString()))
            lSequenceNumberLength = Len(lSequenceNumberBuilder.ToString())
            If lSequenceNumberLength = 0 Then
                lSequenceNumberLength = 4
            End If

            ' Captured before the text box is filled, because txtFilingCode_TextChanged checks
            ' optRenamePrefix whenever the text changes; the If below then sets the intended
            ' option.
            Dim bIsFilingIdSelected As Boolean = optRenamePattern.Checked
            txtFilingCode.Text = lPrefixBuilder.ToString()
            ' A prefix other than "Img_" or empty switches to prefix renaming; otherwise pattern
            ' renaming is kept if it was selected, and none is chosen if not.
            If lPrefixBuilder IsNot Nothing AndAlso lPrefixBuilder.ToString <> DP_DEFAULT_IMAGE_PREFIX AndAlso lPrefixBuilder.ToString() <> "" Then
                optRenamePrefix.Checked = True
            Else
                If bIsFilingIdSelected Then
                    optRenamePattern.Checked = True
                Else
                    optRenameNone.Checked = True
                End If
            End If
            ' Pads with as many zeros as the width, e.g. 7 at width 4 becomes "0007".
            txtSequenceNumber.Text = Format(lSequenceNumber, StrDup(lSequenceNumberLength, "0"))
        Catch Exp As Exception
            dpEx(Exp, "Failed creating sequence prefix & number", False)
            lSequenceNumberBuilder = New Text.StringBuilder("1")
        End Try
    End Sub

    ''' <summary>
    ''' Files every image in cProcessImages: it resolves the destination, confirms with the user,
    ''' builds each target name according to the rename mode, handles name collisions, calls
    ''' MoveFile, then saves the filing info, restores the grid and closes the form.
    ''' </summary>
    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        Dim bCopy As Boolean
        Dim bMove As Boolean
        Dim bImageRename As Boolean
        Dim bUseExistingPrefix As Boolean
        Dim d As Integer
        Dim nFiles As Integer
        Dim nResult As Integer
        Dim sFileName As String
        Dim sFullFile As String = Nothing
        Dim sDest As String
        Dim sSouce As String
        Dim sExt As String
        Dim lCellSelect As Integer
        Dim sRename As String = Nothing
        Dim sBaseName As String
        Dim sRename2 As String = Nothing
        Dim sTempRename As String = Nothing
        Dim bCancelFile As Boolean
        Dim sMessage As String
        Dim sCellInfo As String
        Dim bOK As Boolean
        Dim renames As Integer

        If optRenamePrefix.Checked OrElse optRenamePattern.Checked Then
            bImageRename = True
        End If

        ' optMoveCopy(1) is copy and anything else is move, so exactly one of bCopy and bMove is
        ' set.
        If CBool(optMoveCopy(1).Checked) Then
            bCopy = True
        Else
            bMove = True
        End If

        ' sMessage selects the naming branch inside the loop; "" keeps the original file names.
        If optRenamePrefix.Checked Then
            bUseExistingPrefix = True
            sMessage = "Prefix"
        ElseIf optRenamePattern.Checked Then
            bUseExistingPrefix = True
            sMessage = "Pattern"
        Else
            sMessage = ""
        End If

        Me.Cursor = Cursors.WaitCursor

        sPrefix = Me.txtFilingCode.Text 'filename can include sub-folders
        ' The width comes from what the user typed, so "007" gives width 3; Format never
        ' truncates, so 1000 at width 3 prints all four digits.
        Dim sSequenceStart As String = Trim(txtSequenceNumber.Text)
        lSequenceNumberLength = Len(sSequenceStart)
        sSequenceNumber = Format(Val(sSequenceStart), StrDup(lSequenceNumberLength, "0"))

        ' pGetDest may prompt the user and create folders; it returns "" when the user declines
        ' creation or no sub-folder pattern is given.
        sDest = pGetDest()

        If sDest = "" Then
            XtraMessageBox.Show("No destination selected. Please select an appropriate filing destination.", "Destination", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' Covers any destination pGetDest returned without ensuring it exists.
        If bMove Or bCopy Then
            If IO.Directory.Exists(sDest) = False Then
                nResult = XtraMessageBox.Show(String.Format("The folder you specified: {0} Does not exist.  Do you want to create it?", sDest), "Create Folder", MessageBoxButtons.YesNo)
                If nResult = MsgBoxResult.Yes Then
                    dpMkDir(sDest)
                Else
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
            End If
        End If

        'if we are moving files physically about

        lCellSelect = Math.Max(fMain.pubImages.FirstSelectedCell() - 1, 0)

        Dim strFileList As String = Nothing
        'If we're doing any form of filing, analyze and
        'display the command
        If bMove Or bCopy Then
            Dim nMore As Integer = 0
            For Each exCopy As clImage In cProcessImages
                ' Titles stop being appended once the list reaches 300 characters; the rest are
                ' only counted and summarised as "+ N additional images".
                If Len(strFileList) < 300 Then
                    strFileList = String.Format("{0}{1}, ", strFileList, exCopy.sTitle)
                Else
                    nMore += 1
                End If
            Next
            If nMore > 0 Then
                strFileList = String.Format("{0} + {1} additional images ", strFileList, nMore)
            End If
            If bCopy Then
                nResult = XtraMessageBox.Show(String.Format("About to copy: {0} to the folder: {1} Is that okay? ", strFileList, sDest), "Copy?", MessageBoxButtons.YesNo)
            Else
                nResult = XtraMessageBox.Show(String.Format("About to move: {0} to the folder: {1} Is that okay? ", strFileList, sDest), "Move?", MessageBoxButtons.YesNo)
            End If
            If nResult <> MsgBoxResult.Yes Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        End If

        dpDoEvents()

        nFiles = cProcessImages.Count
        'rename selected images
        Dim bAllowAsynch As Boolean = fMain.pubImages.ImgList.AsynchCellRequests

        Try
            If bAllowAsynch Then
                fMain.pubImages.ImgList.AsynchCellRequests = False
            End If
            fMain.pubImages.ImgList.EnableRedraw = False 'redraw later
            Dim cImage As clImage
            For Each cImage In cProcessImages 'go through the processed images in order.
                If cImage Is Nothing Then
                    ' Exit Sub still runs the Finally block, but skips the filing-info save, grid
                    ' reselection and Close that follow the loop.
                    Exit Sub
                End If
                gStats.ImageFile(True)
                'rename selected images

                Dim objFile As New FileInfo(cImage.sFullPath)
                sFullFile = objFile.FullName
                sExt = objFile.Extension
                sFileName = objFile.Name
                ' Set by a Cancel answer to an earlier error prompt; the run stops before
                ' processing this image.
                If bCancelFile Then Exit For

                If bImageRename Then
                    Dim n As Integer
                    ' Each image's name is built from the current running sequence value.
                    n = CInt(Val(sSequenceNumber))

                    Select Case sMessage
                        ' Prefix mode: the name comes from the filing code in the destination
                        ' folder (the image's own folder when not moving or copying). The loop
                        ' advances sSequenceNumber while FilePrefixInUse reports prefix plus
                        ' number as taken, e.g. with "Trip_0003" present, 0003 becomes 0004.
                        Case ("Prefix")
                            If bCopy OrElse bMove Then
                                sSouce = sDest
                            Else
                                sSouce = Path.GetDirectoryName(cImage.sFullPath)
                            End If
                            Dim sDestFile As String = fileCode.fileNamePattern(sPrefix, cImage.Meta, sFullFile, Format(n, StrDup(lSequenceNumberLength, "0")))
                            sRename = Path.Combine(sSouce, sDestFile)
                            Do While fileCode.FilePrefixInUse(sSouce, sPrefix & sSequenceNumber)
                                n = CInt(Val(sSequenceNumber))
                                n = n + 1
                                sSequenceNumber = Format(n, StrDup(lSequenceNumberLength, "0"))
                            Loop
                            sRename2 = sRename & sSequenceNumber & sExt
                        Case ("Pattern")
                            ' Pattern mode loads metadata; an image with no EXIF date takes the
                            ' file's creation time, converted to text under Option Strict Off, so
                            ' date tokens still resolve.
                            cImage.MetaLoad(DPDB.dbSession, False, False, False, False)
                            If cImage.Meta.EXIF.DateTime = "" Then
                                Dim fileInfo As New System.IO.FileInfo(cImage.sFullPath)
                                cImage.Meta.EXIF.DateTime = fileInfo.CreationTime()
                            End If
                            sBaseName = fileCode.fileNamePattern(Me.txtImageRename.Text, cImage.Meta, sFullFile, Format(n, StrDup(lSequenceNumberLength, "0"))) + Path.GetExtension(sFullFile)
                            ' Falls back to the original file name when the pattern yields
                            ' nothing.
                            If sBaseName <> "" Then
                                sRename2 = Path.Combine(sDest, sBaseName)
                            Else
                                sRename2 = Path.Combine(sDest, Path.GetFileName(cImage.sFullPath))
                            End If
                        ' Reached only if sMessage holds an unexpected value; the image keeps its
                        ' own name.
                        Case Else
                            sRename2 = Path.Combine(sDest, Path.GetFileName(cImage.sFullPath))
                            dpLog("Got an Undefined type of Rename", "", True)
                    End Select

                Else
                    If bMove Or bCopy Then

                        sRename2 = Path.Combine(sDest, sFileName)


                    Else 'no file move, sequence or rename...

                        XtraMessageBox.Show("You have not specified a place to file your images", "No filing destination", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                End If

                'Unless we're forcing a rename, check to see if there is a file with the
                'propose name already...
                If bMove OrElse bCopy OrElse bImageRename Then
                    If IO.File.Exists(sRename2) Then
                        sTempRename = dpMakeName(sDest, sRename2)
                        If Not bOK Then
                            nResult = XtraMessageBox.Show(String.Format("Destination filename {0} already exists. Do you want {1} to file your image as {2} and rename any other conflicting files?", sRename2, FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).ProductName, sTempRename), "Rename?", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button3)
                            Select Case nResult
                                Case MsgBoxResult.Yes
                                    bOK = True
                                Case MsgBoxResult.No
                                    bOK = False
                                Case MsgBoxResult.Cancel
                                    Me.Cursor = Cursors.Default
                                    Exit Sub
                                Case Else

                                    Me.Cursor = Cursors.Default
                                    Exit Sub
                            End Select
                        End If
                        If bOK Then sRename2 = sTempRename Else Me.Cursor = Cursors.Default : Exit Sub

                    End If
                End If
                ' A source file missing from disk is skipped, but the sequence number still
                ' advances below.
                If IO.File.Exists(cImage.sFullPath) And bCancelFile = False Then

                    Dim ximage As clImage
                    ' Finds the main window's copy by full path, then by title; filing goes ahead
                    ' only for external sources or when that copy has the same path, so a title
                    ' match pointing at another file is refused.
                    If fMain.pubImages.ImgCollection.Contains(cImage.sFullPath) Then
                        ximage = fMain.pubImages.ImgCollection(cImage.sFullPath)
                    ElseIf fMain.pubImages.ImgCollection.Contains(cImage.sTitle) Then
                        ximage = fMain.pubImages.ImgCollection(cImage.sTitle)
                    Else
                        ximage = cImage
                    End If
                    If bExternalSource OrElse ximage.sFullPath = cImage.sFullPath Then
                        nResult = 0
                        Try
                            ' Checked again because the name from dpMakeName may also exist
                            ' already.
                            If IO.File.Exists(sRename2) Then
                                XtraMessageBox.Show(String.Format("File: {0} exists already. Unable to process image filing request.", sRename2))
                                nResult = -100
                            Else
                                ' Counts images that reached MoveFile; it feeds the progress text
                                ' and the final total.
                                renames += 1 'counts how many files we re-rename...
                                SetProgress(String.Format("Filing: {0}. Image # {1} of {2}", cImage.sTitle, renames, nFiles))
                                dpLog(String.Format("Before MOVEFILE number: {0} to: ", renames), sRename2, False)
                                ' Captured before MoveFile so the original path is the one removed
                                ' from the display after a move.
                                Dim sFileToDelete As String = cImage.sFullPath
                                If bMove Then
                                    ' The second MoveFile argument is False for move and True for
                                    ' copy; a nonzero result signals failure.
                                    nResult = cImage.MoveFile(sRename2, False, False, "", False)
                                Else
                                    nResult = cImage.MoveFile(sRename2, True, False, "", False)
                                End If
                                dpLog("After MOVEFILE to: ", sRename2, False)
                                If nResult <> 0 Then
                                    ' Cancel sets bCancelFile, which stops the loop at the next
                                    ' image.
                                    If XtraMessageBox.Show(String.Format("Windows error moving or renaming file: {0} Press Cancel to stop filing", cImage.sFullPath), "Unable to copy/rename file", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = System.Windows.Forms.DialogResult.Cancel Then bCancelFile = True
                                Else
                                    SetProgress(String.Format("Filed: {0}", cImage.sTitle))
                                    ' After a successful move, the cells showing the old path are
                                    ' removed from the main display.
                                    If bMove Then
                                        If True Then
                                            dpLog("Before DELETEALL to: ", sRename2, False)

                                            If bExternalSource = True Then
                                                d = fMain.pubImages.DeleteAllDisplayed(sFileToDelete)
                                            Else
                                                d = fMain.pubImages.DeleteAllDisplayed(sFileToDelete)
                                            End If
                                            dpLog("After DELETEALL to: ", sRename2, False)
                                        End If
                                    Else
                                        sCellInfo = String.Format("{0} {1}", Str(cImage.lIndex), Path.GetFileNameWithoutExtension(sRename2))
                                    End If
                                End If
                            End If

                        Catch exp As Exception
                            dpEx(exp, "Error where there used to be move file error", False)
                        End Try
                    Else
                        If XtraMessageBox.Show(String.Format("Internal error moving or renaming file: {0} instead of {1} Press Cancel to stop re-naming files", ximage.sFullPath, cImage.sFullPath), "Unable to rename file", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = System.Windows.Forms.DialogResult.Cancel Then bCancelFile = True
                    End If

                End If
                ' Advances once per image whether or not it was filed: Str(8) gives " 8", Trim
                ' drops the space and Format pads it back, e.g. "0007" becomes "0008".
                sSequenceNumber = Trim(Str(Val(sSequenceNumber) + 1))
                sSequenceNumber = Format(Val(sSequenceNumber), StrDup(lSequenceNumberLength, "0"))
                dpDoEvents()
            Next cImage
        Catch exp As Exception
            dpEx(exp, "Failed to file images", False)
        Finally
            ' Cell requests are re-enabled unconditionally, whatever their state before filing.
            fMain.pubImages.ImgList.EnableCellRequests = True
            If bAllowAsynch Then
                fMain.pubImages.ImgList.AsynchCellRequests = True
            End If
            fMain.pubImages.ImgList.EnableRedraw = True
            Me.Cursor = Cursors.Default
            SetProgress(String.Format("Finished Filing {0} images.", renames))
        End Try
        ' Only prefix mode stores the prefix and next sequence number for the filing folder, so
        ' the next InitFileNumbering there continues from that number.
        If bImageRename Then
            Dim sFilingFolder As String
            If bMove Or bCopy Then
                sFilingFolder = sDest
            Else
                sFilingFolder = fMain.pubImages.FileFolder.FullName
            End If
            If sMessage = "Prefix" Then 'ONly save the filing code if we use it...
                dpSetFilingInfo(sFilingFolder, sPrefix, sSequenceNumber)
            End If
        End If
        'redisplay the stuff...
        If bImageRename And Not bCopy And Not bMove Then
            fMain.pubImages.DisplayFolder(fMain.pubImages.FileFolder.FullName, True, True, True)
        Else
            ' Held on ImgList while the grid moves to and selects the remembered cell, and only if
            ' that cell still exists after the move.
            SyncLock fMain.pubImages.ImgList
                If bMove AndAlso lCellSelect < fMain.pubImages.ImgList.CellTotal Then
                    fMain.pubImages.ImgList.GoToCell(lCellSelect)
                    fMain.pubImages.SelectCells(lCellSelect, 1, False)
                    fMain.RefreshSelection()
                End If
            End SyncLock
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Picking destination 1 or 2 forces the copy option; destination 0 leaves the move/copy choice
    ''' unchanged.
    ''' </summary>
    Private Sub optDest_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDest.CheckedChanged
        Dim Index As Integer = optDest.GetIndex(eventSender)
        If CType(eventSender, System.Windows.Forms.RadioButton).Checked Then
            Select Case Index
                Case 0
                Case 1 'save
                    Me.optMoveCopy(1).Checked = True
                Case 2
                    Me.optMoveCopy(1).Checked = True
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Returns the folder to file into, or "" when the user declines to create a missing folder or
    ''' sub-folder creation has no pattern. A successful result is added to the recent folders list.
    ''' </summary>
    Private Function pGetDest() As String
        Dim sDest As String = Nothing
        Dim nResult As Integer
        If Me.optDest(1).Checked Then
            ' The filing root is offered for creation first, because a sub-folder is created
            ' beneath it.
            If IO.Directory.Exists(_txtDestFolder_1.Text) = False Then
                nResult = XtraMessageBox.Show(String.Format("The Filing folder: {0} does not exist. Do you want {1} to create it?", _txtDestFolder_1.Text, SPLicense.AppName), "Create?", MessageBoxButtons.YesNo)
                If nResult = MsgBoxResult.Yes Then
                    dpMkDir(_txtDestFolder_1.Text)
                Else
                    pGetDest = ""
                    Exit Function
                End If
            End If
            If chkSubFolder.CheckState <> CheckState.Unchecked Then
                If txtSubFolder.Text <> "" Then
                    ' The sub-folder pattern is expanded with no metadata, file name or number.
                    Dim sdest2 As String = fileCode.fileNamePattern(txtSubFolder.Text, Nothing, "", "")
                    ' A leading backslash would make Path.Combine return the sub-folder alone as a
                    ' rooted path, so it is stripped, e.g. "\sub" becomes "sub" under the root.
                    If Strings.Left(sdest2, 1) = "\" Then sdest2 = Strings.Right(sdest2, Len(sdest2) - 1)
                    If IO.Directory.Exists(Path.Combine(_txtDestFolder_1.Text, sdest2)) Then
                    Else
                        IO.Directory.CreateDirectory(Path.Combine(_txtDestFolder_1.Text, sdest2))
                    End If
                    sDest = Path.Combine(_txtDestFolder_1.Text, sdest2)
                Else
                    XtraMessageBox.Show(String.Format("Please specify a sub-folder pattern for {0} to use, or de-select sub-folder creation.", SPLicense.AppName), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Returning here skips both the folder save and the recent-list update.
                    Return ""
                End If
            Else
                sDest = _txtDestFolder_1.Text
            End If
            ' The root folder is saved, not the expanded sub-folder, so Init restores the root
            ' next time.
            dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Folders", "save_file_folder", _txtDestFolder_1.Text)
        Else 'must be to file cabinet...
            ' For the file cabinet, a missing folder is offered for creation and used only if the
            ' user agrees.
            If IO.Directory.Exists(_txtDestFolder_0.Text) Then
                sDest = _txtDestFolder_0.Text
            Else
                nResult = XtraMessageBox.Show(String.Format("The File Cabinet folder: {0} does not exist. Do you want {1} to create it?", _txtDestFolder_0.Text, SPLicense.AppName), "Create?", MessageBoxButtons.YesNo)
                If nResult = MsgBoxResult.Yes Then
                    dpMkDir(_txtDestFolder_0.Text)
                    sDest = _txtDestFolder_0.Text
                Else
                    pGetDest = ""
                    Exit Function
                End If
            End If
        End If
        dpUniqueAdd(fMain.listRecentFolders, sDest)
        Return sDest
    End Function

    ''' <summary>
    ''' Refresh repaints at once, so progress text appears while the filing loop runs on the UI
    ''' thread.
    ''' </summary>
    Private Sub SetProgress(ByRef sMessage As String)
        lblProgress.Text = sMessage
        lblProgress.Refresh()
    End Sub

    ''' <summary>
    ''' Clicking a folder box selects that box's destination.
    ''' </summary>
    Private Sub _txtDestFolder_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _txtDestFolder_0.Click
        _optDest_0.Checked = True
    End Sub

    Private Sub _txtDestFolder_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _txtDestFolder_1.Click
        _optDest_1.Checked = True
    End Sub


    Private Sub frmFileDialog_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'save any session data associated with this window...
        If optRenamePattern.Checked Then dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "file_images_rename_option", "Pattern")
        If optRenameNone.Checked Then dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "file_images_rename_option", "None")

        If _optDest_0.Checked Then dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "file_images_destination", "0")
        If _optDest_1.Checked Then dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "file_images_destination", "1")
        If _optMoveCopy_0.Checked Then dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "file_images_move_copy", "0")
        If _optMoveCopy_1.Checked Then dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "file_images_move_copy", "1")

        ' Stored as Str(CheckState), e.g. " 1", which Init reads back with Val.
        dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "file_images_subfolder", Str(chkSubFolder.CheckState))
        dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "file_images_subfolder_pattern", txtSubFolder.Text)

        dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "file_images_image_rename_pattern", txtImageRename.Text)

        FormState.SaveWindowPosition(Me)
        iniCode.gfRenameOnly = False

        Me.Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Clicking or typing in the prefix and sequence boxes selects prefix renaming.
    ''' </summary>
    Private Sub txtFilingCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilingCode.Click
        optRenamePrefix.Checked = True
    End Sub

    Private Sub txtSequenceNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSequenceNumber.Click
        optRenamePrefix.Checked = True
    End Sub

    ''' <summary>
    ''' Clicking the pattern box selects pattern renaming.
    ''' </summary>
    Private Sub txtImageRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImageRename.Click
        optRenamePattern.Checked = True
    End Sub

    ''' <summary>
    ''' Shared by both folder boxes; the tooltip shows the full path, which may be wider than the
    ''' box.
    ''' </summary>
    Private Sub _txtDestFolder_1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _txtDestFolder_1.TextChanged, _txtDestFolder_0.TextChanged
        Try
            ToolTip1.SetToolTip(CType(sender, System.Windows.Forms.TextBox), (CType(sender, System.Windows.Forms.TextBox)).Text)
        Catch Exp As Exception
            dpEx(Exp, "Failed to set tooltip for folders in file form", False)
        End Try
    End Sub

    Private Sub txtFilingCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilingCode.TextChanged
        optRenamePrefix.Checked = True
    End Sub

    ''' <summary>
    ''' Opens the filing help video in the browser through webCode.
    ''' </summary>
    Private Sub btnImageFilingVideo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImageFilingVideo.Click
        Dim sVideoPath As String = "http://www.vendor.example/digitalpro/videos/filing.htm"
        webCode.webBrowseURL(sVideoPath)
    End Sub

    Private Sub txtImageRename_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImageRename.TextChanged
        ' The preview refreshes only when a titled example image exists; otherwise the label keeps
        ' its text.
        If exampleImage IsNot Nothing AndAlso exampleImage.sTitle <> "" Then
            lblRenamePreview.Text = GetExampleRenameString()
        End If
    End Sub

    ''' <summary>
    ''' Renders the current pattern for the example image with sequence number 1 padded to the
    ''' current width, e.g. "0001" at width 4, then appends the example's extension; returns "no
    ''' image selected" when there is no example or it has no metadata.
    ''' </summary>
    Private Function GetExampleRenameString() As String
        If exampleImage IsNot Nothing AndAlso exampleImage.Meta IsNot Nothing Then
            Return fileCode.fileNamePattern(txtImageRename.Text, exampleImage.Meta, exampleImage.sFullPath, Format(1, StrDup(lSequenceNumberLength, "0"))) & Path.GetExtension(exampleImage.sFullPath)
        End If
        Return "no image selected"
    End Function
End Class 'frmFileDialog
