' Shows a shell folder tree in one of four root modes (desktop, drives, the file cabinet folder,
' or a favorites view filtered to a saved list of paths) and lets the user open, catalog, file
' into, move and delete folders from it. SetDefaults must run first. It assigns PreferencesName,
' whose setter loads the saved path list from an XML file of that name, then reads the last folder
' for each mode and the last mode from dynamic settings and builds the tree. Mode buttons go
' through SetMode, which saves the mode; double-clicks remember the chosen folder for the current
' mode, and Disposed writes those folders back. While ShowCustomOnly is set, NodeAdd deletes nodes
' that are not in CustomDriveList; the Customize button toggles a check-box phase whose ticked
' nodes ApplyCustomization saves to the same XML file.
Imports DigitalPro
Namespace Global.DigitalPro
Public Class ctlFileCabinet
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "Properties"
    'File Cabinet Settings
    Private Customizing As Boolean = False
    ''' <summary>
    ''' Set only through ShowCustomized. NodeAdd tests it before Customizing, so while it is on,
    ''' nodes are filtered and check states are not touched.
    ''' </summary>
    Private ShowCustomOnly As Boolean = False
    ''' <summary>
    ''' Path strings kept for the favorites view. The PreferencesName setter loads it, and
    ''' ApplyCustomization replaces it only when at least one node is ticked. If no XML file exists,
    ''' it stays as it was, which is empty on a new control.
    ''' </summary>
    Private CustomDriveList As New ArrayList
    ''' <summary>
    ''' Used both as the prefix of every setting key and as the XML file name.
    ''' </summary>
    Private m_PreferencesName As String
    Public Property PreferencesName() As String
        Get
            Try
                ' Until a name is assigned, keys and the file name use "CustomFiling", so code
                ' that reads settings before SetDefaults gets that prefix.
                If Me.m_PreferencesName Is Nothing Then Return "CustomFiling"
                Return Me.m_PreferencesName
            Catch ex As Exception
                dpEx(ex, "Failed to get preferencesname", False)
                Return "Failed"
            End Try

        End Get
        Set(ByVal Value As String)
            ' The name is stored before the load is tried, so a missing or unreadable file still
            ' changes the prefix. Example: Value "CustomFiling" reads CustomFiling.xml in
            ' dpAppSettings.sWorkingDir.
            Me.m_PreferencesName = Value

            Try
                'Setup Serialization of custom drives
                Dim x As System.Xml.Serialization.XmlSerializer
                x = New System.Xml.Serialization.XmlSerializer(GetType(ArrayList))
                Dim FilePath As String = IO.Path.Combine(dpAppSettings.sWorkingDir, Value & ".xml")

                ' With no file, CustomDriveList keeps whatever it already held, which may be the
                ' list loaded under an earlier name.
                If IO.File.Exists(FilePath) Then
                    'Load list of drives from file
                    Using s As IO.TextReader = New IO.StreamReader(FilePath)
                        ' Deserialize returns Object, which is converted implicitly to ArrayList
                        ' here.
                        CustomDriveList = x.Deserialize(s)
                    End Using
                End If
            Catch ex As Exception
                dpEx(ex, "Error reading Custom Filing Preferences", False)
            End Try

        End Set
    End Property

#End Region

    ''' <summary>
    ''' These strings are saved as the "-ImageMode" setting and compared in SetDefaults, SetMode and
    ''' the double-click handler, so changing one stops saved values from matching.
    ''' </summary>
    Private MODE_FAVORITES As String = "Favorites"
    Private MODE_FC As String = "FileCabinet"
    Private MODE_BROWSE As String = "Browse"
    Private MODE_DESKTOP As String = "Desktop"
    Private MODE_DRIVES As String = "Drives"

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The status bar stays hidden until a customizing session starts.
        barStatus.Visible = False

        'Show File Cabinet Folder Tree
        folderTree.RootFolder = Application.StartupPath
        ' The startup path is only an initial root; SetDefaults replaces it for every mode.
        folderTree.AutoUpdate = True

        ' Reading Handle makes the tree create its window handle during construction, before
        ' SetDefaults sets a mode root.
        Dim h As IntPtr = folderTree.Handle
    End Sub
    ''' <summary>
    ''' Last folder used in each mode. SetDefaults fills these from settings. The double-click
    ''' handler updates the one for the current mode, SetMode updates folderFC, and Disposed saves
    ''' only the non-empty ones that still pass DirectoryPathOkay.
    ''' </summary>
    Dim folderFC As String = ""
    Dim folderDrives As String = ""
    Dim folderDesktop As String = ""
    Dim folderFavorites As String = ""
    ''' <summary>
    ''' Loads the preference set named PrefName and rebuilds the tree for the saved mode. Call it
    ''' before the mode buttons are used, because SetMode and the handlers rely on currentMode and
    ''' PreferencesName being set here.
    ''' </summary>
    Friend Sub SetDefaults(ByVal PrefName As String)
        'Initialize settings
        Me.PreferencesName = PrefName
        folderTree.QueryHasSubFolders = False

        'Set Folder Locations based on what was in the registry
        folderFC = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Filing", PreferencesName & "-FC_Folder", "")
        ' Keys are built as prefix plus suffix. For PrefName "CustomFiling" the section "Filing"
        ' holds "CustomFiling-FC_Folder", "CustomFiling-Drives_Folder" and so on, and each
        ' defaults to "" when it is absent.
        folderDrives = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Filing", PreferencesName & "-Drives_Folder", "")
        folderFavorites = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Filing", PreferencesName & "-Favorites_Folder", "")
        folderDesktop = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Filing", PreferencesName & "-Desktop_Folder", "")

        'get image mode from registry
        Dim ImageMode As String = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Filing", PreferencesName & "-ImageMode", MODE_DESKTOP)

        btnCustomize.Caption = "Customize..."
        ' The Customize button starts icon-only; it shows a caption only while a customizing
        ' session is running.
        btnCustomize.ShowCaptionOnBar = False

        'Disable checkboxes until they customize
        folderTree.ShowCheckBoxes = False

        ' On first run the mode defaults to Desktop. Any unknown saved string falls to Case Else
        ' and also gets a Desktop root.
        Select Case ImageMode
            Case MODE_DESKTOP
                folderTree.SetSpecialFolderAsRoot(LogicNP.FolderViewControl.SpecialFolders.Desktop)
                ' The saved folder is selected only if it passes DirectoryPathOkay, so a folder
                ' deleted since the last session leaves the selection at the root.
                If dpUtil.Files.DirectoryPathOkay(Me.folderDesktop) Then Me.folderTree.SelectNode(Me.folderDesktop, True)
                'Disable Customization options by default
                Me.ShowCustomized(Me.folderTree, False)
            Case MODE_DRIVES
                folderTree.SetSpecialFolderAsRoot(LogicNP.FolderViewControl.SpecialFolders.MyComputer)
                If dpUtil.Files.DirectoryPathOkay(Me.folderDrives) Then Me.folderTree.SelectNode(Me.folderDrives, True)
                'Disable Customization options by default
                Me.ShowCustomized(Me.folderTree, False)
            Case MODE_FAVORITES
                ' This Desktop root is replaced at once, because ShowCustomized(True) resets the
                ' root to My Computer with filtering on.
                folderTree.SetSpecialFolderAsRoot(LogicNP.FolderViewControl.SpecialFolders.Desktop)

                'Enable customization options
                Me.ShowCustomized(Me.folderTree, True) 'Show based on customization list
                ' The selection is restored after filtering is switched on, so it is made in the
                ' filtered tree.
                If dpUtil.Files.DirectoryPathOkay(Me.folderFavorites) Then Me.folderTree.SelectNode(Me.folderFavorites, True)
            Case MODE_FC 'File Cabinet
                ' If the file cabinet location fails the check, the root falls back to Desktop,
                ' but currentMode still becomes FC. Double-clicks then update folderFC.
                If dpUtil.Files.DirectoryPathOkay(dpUtil.FC.Location) Then
                    folderTree.RootFolder = dpUtil.FC.Location
                    If dpUtil.Files.DirectoryPathOkay(Me.folderFC) Then Me.folderTree.SelectNode(Me.folderFC, True)
                Else
                    folderTree.SetSpecialFolderAsRoot(LogicNP.FolderViewControl.SpecialFolders.Desktop)
                End If
                'Disable Customization options by default
                Me.ShowCustomized(Me.folderTree, False)
            ' currentMode still receives the unrecognized string, so the double-click handler
            ' remembers no folder while this mode is active.
            Case Else
                'Do default desktop mode
                folderTree.SetSpecialFolderAsRoot(LogicNP.FolderViewControl.SpecialFolders.Desktop)
                'Disable Customization options by default
                Me.ShowCustomized(Me.folderTree, False)
        End Select

        'Store current mode
        Me.currentMode = ImageMode
    End Sub

#Region "Options Code"
    ''' <summary>
    ''' Writes each remembered folder back under the same keys SetDefaults reads. An empty or
    ''' missing path leaves the stored value unchanged.
    ''' </summary>
    Private Sub ctlFileCabinet_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If (Not Me.folderFC = "") AndAlso dpUtil.Files.DirectoryPathOkay(folderFC) Then dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Filing", PreferencesName & "-FC_Folder", Me.folderFC)
        If (Not Me.folderFavorites = "") AndAlso dpUtil.Files.DirectoryPathOkay(Me.folderFavorites) Then dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Filing", PreferencesName & "-Favorites_Folder", Me.folderFavorites)
        If (Not Me.folderDrives = "") AndAlso dpUtil.Files.DirectoryPathOkay(Me.folderDrives) Then dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Filing", PreferencesName & "-Drives_Folder", Me.folderDrives)
        If (Not Me.folderDesktop = "") AndAlso dpUtil.Files.DirectoryPathOkay(Me.folderDesktop) Then dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Filing", PreferencesName & "-Desktop_Folder", Me.folderDesktop)
    End Sub

    ''' <summary>
    ''' Does nothing until the main form exists, has a handle and has finished initializing. After
    ''' that the tree is kept 32 pixels shorter than the control; for example, height 400 gives 368.
    ''' </summary>
    Private Sub ctlFileCabinet_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If fMain Is Nothing Then Exit Sub
        If Not fMain.IsHandleCreated Then Exit Sub
        If fMain.IsInitializingDP Then Exit Sub

        Me.folderTree.Height = Me.Height - 32
    End Sub


    Private Sub ctlFileCabinet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
    End Sub
#End Region

#Region "FolderTree"
    ''' <summary>
    ''' Once a selected node has a path, the "delete" command is cancelled and handled here; other
    ''' shell commands run as usual. With no selected path the method exits before the Try and the
    ''' command is not cancelled.
    ''' </summary>
    Private Sub folderTree_BeforeShellCommandExecute(ByVal sender As Object, ByVal e As LogicNP.FolderViewControl.BeforeShellCommandExecuteEventArgs) Handles folderTree.BeforeShellCommandExecute
        With Me.folderTree
            'What should we do if it doesn't exist? Stop now I guess...
            Dim sFolder As String = Nothing, oFolder As LogicNP.FolderViewControl.FOVTreeNode
            If .SelectedNode Is Nothing OrElse .SelectedNode.Path = vbNullString OrElse .SelectedNode.Path = "" Then Exit Sub
            oFolder = .SelectedNode
            sFolder = oFolder.Path

            Try
                'Delete Logic
                Select Case e.CommandStr
                    Case "delete"
                        ' Cancel stops the shell's own delete, so the folder is removed only by
                        ' the steps below.
                        e.Cancel = True
                        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                        If dpUtil.Files.DirectoryPathOkay(sFolder) Then
                            ' AllDialogs shows the shell confirmation and progress and sends the
                            ' folder to the recycle bin. With ThrowException, a cancel by the user
                            ' raises an exception, which the Catch reports; the database and the
                            ' tree node are then left unchanged.
                            My.Computer.FileSystem.DeleteDirectory(sFolder, Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin, Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)
                            ' Database records are removed only after the directory itself is
                            ' gone, and the tree node is removed last.
                            DPDB.DeleteFolder(sFolder)
                            oFolder.Delete()
                        End If

                End Select

            Catch ex As Exception
                dpEx(ex, "Unable to delete folder: " & sFolder, False)
            Finally
                ' This runs for every command once a selected path exists, not only for delete, so
                ' the cursor is reset even when nothing was deleted.
                System.Windows.Forms.Cursor.Current = Cursors.Default
            End Try
        End With

    End Sub


    ''' <summary>
    ''' Each caption serves both to insert a menu item and to identify the chosen item in
    ''' CustomContextMenuItemSelect, so editing one string changes both.
    ''' </summary>
    Dim NewFolderCaption As String = "New Folder..."
    Dim CatalogFolderCaption As String = "Catalog Folder"
    Dim ForceCatalogCaption As String = "Force Re-Catalog Folder"
    Dim GenerateThumbnailsCaption As String = "Generate Thumbnails"
    Dim FileHereCaption As String = "File Images here..."
    Dim PrintSFLCaption As String = "Print Stock File List"
    Dim ValidateFolderCaption As String = "Validate Folder"
    Dim BackupFolderCaption As String = "Validate && Duplicate Folder..."


    Private NewFolderMenuItem As LogicNP.FolderViewControl.ShellMenuItem
    Private CatalogFolderMenuItem As LogicNP.FolderViewControl.ShellMenuItem
    Private ForceCatalogMenuItem As LogicNP.FolderViewControl.ShellMenuItem
    Private GenerateThumbnailsMenuItem As LogicNP.FolderViewControl.ShellMenuItem
    Private FileHereMenuItem As LogicNP.FolderViewControl.ShellMenuItem
    Private PrintSFLMenuItem As LogicNP.FolderViewControl.ShellMenuItem
    Private ValidateFolderMenuItem As LogicNP.FolderViewControl.ShellMenuItem
    Private BackupFolderMenuItem As LogicNP.FolderViewControl.ShellMenuItem

    ''' <summary>
    ''' Adjusts the shell context menu each time it opens: it drops "send to", renames "properties"
    ''' and inserts this control's own commands.
    ''' </summary>
    Private Sub FolderTree_PopupContextMenu(ByVal sender As Object, ByVal e As LogicNP.FolderViewControl.PopupContextMenuEventArgs) Handles folderTree.PopupContextMenu
        If fMain Is Nothing Then Exit Sub

        'Hide the Send To Menu item
        Dim ShellItem As LogicNP.FolderViewControl.ShellMenuItem

        ShellItem = e.ShellMenu.FindItem("send to")
        ' Removal is by index and happens only when the item is found.
        If Not ShellItem Is Nothing Then e.ShellMenu.RemoveItem(ShellItem.Index)
        ShellItem = e.ShellMenu.FindItem("properties")
        If Not ShellItem Is Nothing Then ShellItem.Caption = "Folder Properties"

        ' New Folder, Catalog and Force Re-Catalog take positions 0 to 2. Each later insert at 3
        ' goes ahead of the ones before it, so with DP6 the order from 3 is Duplicate, Validate,
        ' Print Stock File List, File Images here, Generate Thumbnails.
        Me.NewFolderMenuItem = e.ShellMenu.InsertItem(NewFolderCaption, 0)

        Me.CatalogFolderMenuItem = e.ShellMenu.InsertItem(CatalogFolderCaption, 1)
        Me.ForceCatalogMenuItem = e.ShellMenu.InsertItem(ForceCatalogCaption, 2)
        Me.GenerateThumbnailsMenuItem = e.ShellMenu.InsertItem(GenerateThumbnailsCaption, 3)
        Me.FileHereMenuItem = e.ShellMenu.InsertItem(FileHereCaption, 3)
        Me.PrintSFLMenuItem = e.ShellMenu.InsertItem(PrintSFLCaption, 3)

        ' Without DP6 these two items never appear, so their cases in the select handler are never
        ' reached.
        If SPLicense.IsDP6(True) Then
            Me.ValidateFolderMenuItem = e.ShellMenu.InsertItem(ValidateFolderCaption, 3)
            Me.BackupFolderMenuItem = e.ShellMenu.InsertItem(BackupFolderCaption, 3)
        End If
    End Sub

    ''' <summary>
    ''' Runs the command matching the chosen caption on the clicked node (e.Node), which need not be
    ''' the selected node. Any exception is reported and swallowed.
    ''' </summary>
    Private Sub FileCabinet_CustomContextMenuItemSelect(ByVal sender As Object, ByVal e As LogicNP.FolderViewControl.FolderViewCustomContextMenuItemSelectEventArgs) Handles folderTree.CustomContextMenuItemSelect
        If fMain Is Nothing Then Exit Sub

        Try
            Select Case e.Caption

                Case Me.NewFolderCaption
                    ' The clicked node is selected first, and a folder is created only if that
                    ' selection succeeds. The new node is then selected.
                    If folderTree.SelectNode(e.Node.Pidl, True) Then
                        Dim NewFolder As LogicNP.FolderViewControl.FOVTreeNode = Me.folderTree.CreateNewFolder(True)
                        If Not NewFolder Is Nothing Then folderTree.SelectNode(NewFolder.Pidl, True)
                    End If
                Case Me.CatalogFolderCaption
                    dpDB.CatalogFolder(e.Node.Path, True, False, False)
                Case Me.ForceCatalogCaption
                    ' Catalog and Force Re-Catalog differ only in the last two flags: False, False
                    ' for Catalog and True, True here.
                    dpDB.CatalogFolder(e.Node.Path, True, True, True)
                Case Me.GenerateThumbnailsCaption
                    CreateThumbnails(e.Node.Path, True)
                Case Me.FileHereCaption
                    ' This passes the clicked folder as the target and no files, unlike a drop, which passes both.
                    CType(Me.ParentForm, frmMain).LaunchFrmFileDialog(e.Node.Path, Nothing)
                Case Me.PrintSFLCaption
                    dpOffice.officePrintSFL(e.Node.Path)
                Case Me.ValidateFolderCaption
                    dpFolder.ValidateFolder(e.Node.Path, "", True, False, False)
                Case Me.BackupFolderCaption
                    ' Duplicate differs from Validate only in the fourth argument, True instead of
                    ' False.
                    dpFolder.ValidateFolder(e.Node.Path, "", True, True, False)
            End Select
        Catch ex As Exception
            dpEx(ex, "Failed to handle custom context menu", False)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the double-clicked folder in the main image view, records it as the current mode's
    ''' folder and adds it to both history lists.
    ''' </summary>
    Private Sub FolderTree_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles folderTree.DoubleClick
        If fMain Is Nothing Then Exit Sub

        Try
            Dim sFolder As String, ftree As LogicNP.FolderViewControl.FolderView

            Try
                ftree = CType(sender, LogicNP.FolderViewControl.FolderView)
            Catch ex As Exception
                dpEx(ex, "Error casting FolderTree into tree! Unable to display folder", True)
                Exit Sub
            End Try


            ' With no selected node this throws, and the outer Catch reports it.
            sFolder = ftree.SelectedNode.Path

            'Remember the selected folder for the current mode
            Select Case Me.currentMode
                Case MODE_FC
                    Me.folderFC = sFolder
                Case MODE_DESKTOP
                    Me.folderDesktop = sFolder
                Case MODE_DRIVES
                    Me.folderDrives = sFolder
                Case MODE_FAVORITES
                    Me.folderFavorites = sFolder
            End Select

            If (Not sFolder = "") AndAlso dpUtil.Files.DirectoryPathOkay(sFolder) Then
                'Add folder to history list
                Try
                    ' A failure adding to either history list is reported, but the folder still
                    ' loads below.
                    dpUniqueAdd(btnHistoryList, sFolder)
                    dpUniqueAdd(fMain.listRecentFolders, sFolder)
                Catch ex As Exception
                    dpEx(ex, "Unable to add current folder to recent folders", False)
                End Try

                backSetStatus("Loading folder: " & sFolder, "", "", False, False)
                fMain.pubImages.DisplayFolder(sFolder, True, True, True)
            End If

        Catch ex As Exception
            dpEx(ex, "In Tree Double Click!", False)
        End Try
    End Sub
    ''' <summary>
    ''' Moves dropped folders into the target node's folder and updates their image records; dropped
    ''' files are passed to the filing dialog.
    ''' </summary>
    Private Sub FolderTree_FolderViewDragDrop(ByVal sender As Object, ByVal e As LogicNP.FolderViewControl.FolderViewDragDropEventArgs) Handles folderTree.FolderViewDragDrop
        If fMain Is Nothing Then Exit Sub
        ' The Static flag drops a second drop event that arrives while this one is still running,
        ' for example while a message box is pumping messages. The Finally block clears it.
        Static bInhere As Boolean = False

        'Check if we are in here twice...
        If bInhere Then
            Exit Sub
        Else
            bInhere = True
        End If

        Try
            Dim ft As LogicNP.FolderViewControl.FolderView = CType(sender, LogicNP.FolderViewControl.FolderView)
            ' The shell's default drop is suppressed; the items are handled only by the code
            ' below.
            e.DoDefaultShellDropAction = False
            Dim sLOG As String = "", FileHere As New ArrayList
            Dim FolderHere As New ArrayList

            'Change cursor to hour glass
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            'Handle the assorted folders and files here
            If Not e.Data Is Nothing AndAlso e.Data.GetDataPresent(DataFormats.FileDrop) Then
                For Each MyItem As String In CType(e.Data.GetData(DataFormats.FileDrop), String())
                    sLOG = sLOG & "  " & MyItem
                    ' Anything that fails DirectoryPathOkay, including a path that no longer
                    ' exists, is treated as a file.
                    If dpUtil.Files.DirectoryPathOkay(MyItem) Then
                        FolderHere.Add(MyItem)
                    Else
                        FileHere.Add(MyItem)
                    End If
                Next
            End If

            Dim fnode As LogicNP.FolderViewControl.FOVTreeNode = e.Node
            Dim fPath As String = ""
            ' fPath stays empty when the drop has no target node.
            If Not fnode Is Nothing Then fPath = fnode.Path

            If FolderHere.Count > 0 Then
                'Move Folder
                Dim FolderChgQ As New DevExpress.Xpo.XPCollection
                For Each Folder As String In FolderHere
                    Try
                        Dim diag As DialogResult = DevExpress.XtraEditors.XtraMessageBox.Show("Do you want to move the folder: " & Folder & " to: " & fPath & "?", "Move Folder", MessageBoxButtons.YesNo)
                        ' A declined folder is skipped. A failed move is reported and skipped
                        ' before any database record is touched.
                        If Not diag = DialogResult.Yes Then Continue For
                        System.IO.Directory.Move(Folder, IO.Path.Combine(fPath, System.IO.Path.GetFileName(Folder)))
                    Catch ex As Exception
                        dpEx(ex, "Unable to move directory: " & Folder & " to: " & fPath, True)
                        Continue For
                    End Try

                    'Update all image records
                    Dim aryImages As DevExpress.Xpo.XPCollection = DPDB.ListFolder(DPDB.dbSession, Folder, Nothing)
                    ' Records are listed under the old folder path, which still matches the
                    ' database after the move on disk, and each one is rewritten and saved.
                    For Each MD As imageDB.ImageMetaData In aryImages
                        ' Every occurrence of the old folder text is replaced, and SetFullPath
                        ' lowercases the path only where file names ignore case. Example: moving
                        ' "D:\Photos\Trip" to "E:\Archive" turns "D:\Photos\Trip\IMG1.JPG" into
                        ' "e:\archive\trip\img1.jpg"; on Linux the path keeps its case.
                        Dim newFullPath As String = Replace(MD.FullPath, Folder, IO.Path.Combine(fPath, System.IO.Path.GetFileName(Folder)))
                        If Not newFullPath = "" Then
                            MD.SetFullPath(newFullPath)
                            MD.MetaSafeSave(True) 'resave to database
                        End If
                    Next
                Next
            End If

            ' The wait cursor is cleared before the filing dialog opens.
            Cursor.Current = System.Windows.Forms.Cursors.Default

            If FileHere.Count > 0 Then
                ' The owning frmMain is preferred; the global fMain is used only when the parent
                ' form is something else.
                If TypeOf (Me.ParentForm) Is frmMain Then
                    CType(Me.ParentForm, frmMain).LaunchFrmFileDialog(fPath, FileHere)
                Else
                    fMain.LaunchFrmFileDialog(fPath, FileHere)
                End If
            End If

        Catch ex As Exception
            dpEx(ex, "Failure in file drop on File Cabinet", True)
        Finally
            bInhere = False
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Shows the last segment of the selected path in the status bar and on the dock tab. For
    ''' example, "D:\Photos\Trip" gives "File: Trip". Calls that arrive off the UI thread return at
    ''' once, and any error is ignored.
    ''' </summary>
    Private Sub FolderTree_AfterSelect(ByVal sender As Object, ByVal e As LogicNP.FolderViewControl.FolderViewEventArgs) Handles folderTree.AfterSelect
        If fMain Is Nothing Then Exit Sub

        Try
            If fMain.InvokeRequired Then Return

            backSetStatus("", "", "Filing in: " & IO.Path.GetFileName(e.Node.Path), False, False)

            'Change docking bar text
            fMain.dockFileCabinet.Text = "File: " & IO.Path.GetFileName(e.Node.Path)
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Bar Manager"


    Private Sub btnShowDesktop_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnShowDesktop.ItemClick
        SetMode(MODE_DESKTOP)
    End Sub

    Private Sub btnShowDrives_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnShowDrives.ItemClick
        SetMode(MODE_DRIVES)
    End Sub

    Private Sub btnShowFC_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnShowFC.ItemClick
        SetMode(MODE_FC)
    End Sub

    ''' <summary>
    ''' Toggles a customizing session. The first click turns filtering off, shows check boxes and
    ''' rebuilds the tree from My Computer, so NodeAdd ticks the saved paths. The second click saves
    ''' the ticked nodes and turns filtering back on.
    ''' </summary>
    Private Sub btnCustomize_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCustomize.ItemClick
        ' e.Item is converted implicitly to the large button type.
        Dim btn As DevExpress.XtraBars.BarLargeButtonItem = e.Item

        'Hide current customization
        Me.ShowCustomized(folderTree, False)

        If Not Customizing Then
            btn.Caption = "Click to Apply Changes"
            btn.ShowCaptionOnBar = True

            Me.barStatus.Visible = True
            Customizing = True
            'Enable checkboxes so that we can specify folders
            folderTree.ShowCheckBoxes = True
            'Reset the Special Folder to the root of My Computer so that all drives without sub-folders will show up
            folderTree.SetSpecialFolderAsRoot(LogicNP.FolderViewControl.SpecialFolders.MyComputer)
        Else
            'Stop customizing
            btn.Caption = "Customize..."
            btn.ShowCaptionOnBar = False

            Me.barStatus.Visible = False
            ' The check states must be read here, before check boxes are hidden.
            ApplyCustomization(folderTree) 'store customized drive list
            folderTree.ShowCheckBoxes = False 'hide checkboxes
            folderTree.HasButtons = True 'reshow buttons to allow folder to be expanded
            Customizing = False

            ' Turning filtering on also resets the root, so the tree is rebuilt using the list
            ' just saved.
            ShowCustomized(folderTree, True)
        End If
    End Sub

    ''' <summary>
    ''' Sets ShowCustomOnly. On activation the flag is set before the root is reset, because NodeAdd
    ''' reads it while the new nodes are being added. Deactivation only clears the flag; nodes
    ''' already deleted reappear only when the caller sets a root again.
    ''' </summary>
    Private Function ShowCustomized(ByVal Tree As LogicNP.FolderViewControl.FolderView, ByVal Activate As Boolean) As Boolean
        Try
            If Activate Then
                'Use customization list to show drives
                Me.ShowCustomOnly = True
                Tree.SetSpecialFolderAsRoot(LogicNP.FolderViewControl.SpecialFolders.MyComputer)
            Else
                Me.ShowCustomOnly = False
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to show customized drive list", False)
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Collects the paths of ticked nodes with a non-empty path. If at least one is found, it
    ''' replaces CustomDriveList and overwrites the XML file; for example, ticking C:\ and D:\Photos
    ''' writes two strings. When nothing is ticked, both the list and the file stay as they were.
    ''' </summary>
    Private Function ApplyCustomization(ByVal Tree As LogicNP.FolderViewControl.FolderView) As Boolean
        Dim aryDrives As New ArrayList
        Dim theNode As LogicNP.FolderViewControl.FOVTreeNode
        theNode = Tree.GetFirstNode()
        If theNode Is Nothing Then Return False

        'Loop through tree and create List of Drives that should be shown
        Try
            Do
                If theNode.CheckState = LogicNP.FolderViewControl.NodeCheckStates.Checked AndAlso Not theNode.Path Is Nothing AndAlso Not theNode.Path = "" Then
                    aryDrives.Add(theNode.Path)
                End If
                ' GetNextNode takes no argument and walks on from the tree's own position; the
                ' loop ends when it returns Nothing.
                theNode = Tree.GetNextNode()
            Loop While Not theNode Is Nothing
        Catch ex As Exception
            dpEx(ex, "Problem adding drives to customization list", False)
        End Try

        If aryDrives.Count > 0 Then
            Me.CustomDriveList = aryDrives

            Try
                'Setup Serialization of custom drives
                Dim x As System.Xml.Serialization.XmlSerializer
                x = New System.Xml.Serialization.XmlSerializer(GetType(ArrayList))
                Dim FilePath As String = IO.Path.Combine(dpAppSettings.sWorkingDir, PreferencesName & ".xml")
                Dim s As IO.TextWriter
                ' StreamWriter replaces any existing file with this name.
                s = New IO.StreamWriter(FilePath)
                x.Serialize(s, Me.CustomDriveList)
                dpLog("Wrote custom drive list to: " & FilePath, "", True)
                s.Close()
            Catch ex As Exception
                dpEx(ex, "Problem writing custom Drive list", False)
            End Try

        End If

    End Function

    Private Sub folderTree_BeforeExpand(ByVal sender As Object, ByVal e As LogicNP.FolderViewControl.FolderViewCancelEventArgs) Handles folderTree.BeforeExpand
    End Sub

    ''' <summary>
    ''' Runs as the tree adds each node. In filter mode it deletes nodes that are not wanted; in a
    ''' customizing session it sets each node's check box from CustomDriveList.
    ''' </summary>
    Private Sub folderTree_NodeAdd(ByVal sender As Object, ByVal e As LogicNP.FolderViewControl.FolderViewEventArgs) Handles folderTree.NodeAdd
        'Can't customize without fMain
        If fMain Is Nothing Then Exit Sub
        If e Is Nothing OrElse e.Node Is Nothing Then Exit Sub

        Dim IsDrive As Boolean = False
        Try

            'Figure out if this node is a drive - only looks at existing drives
            If Not e.Node.Parent Is Nothing AndAlso e.Node.Parent.Text = "My Computer" Then
                IsDrive = True
            Else
                IsDrive = False
            End If

            If ShowCustomOnly Then
                'Filter out any folders that we aren't interested in based on the config list
                Dim sFolder As String = e.Node.Path
                ' The My Computer node itself always stays. Any other node is deleted unless it
                ' has a path and CollectionContainsFolder accepts it for the list.
                If Not e.Node.IsSpecialFolder(LogicNP.FolderViewControl.SpecialFolders.MyComputer) AndAlso
                   Not (Not sFolder = "" AndAlso CollectionContainsFolder(Me.CustomDriveList, sFolder, IsDrive)) Then
                    e.Node.Delete()
                    Exit Sub
                End If

                'blow away Drives, and checkbox valid folders
                'determine if this folder should be shown (after filtering) - only for non Drives.
                If Not e.Node.IsSpecialFolder(LogicNP.FolderViewControl.SpecialFolders.MyComputer) AndAlso
                   Not dpUtil.Files.DirectoryPathOkay(e.Node.Path) Then
                    ' A listed node whose path fails DirectoryPathOkay is deleted as well.
                    e.Node.Delete()
                    Exit Sub
                End If
            ElseIf Me.Customizing Then
                ' Ticks nodes already in the list, so earlier choices appear checked when a
                ' session starts.
                Dim sFolder As String = e.Node.Path
                If Not sFolder = "" AndAlso CollectionContainsFolder(Me.CustomDriveList, sFolder, IsDrive) Then
                    e.Node.Checked = True
                Else
                    e.Node.Checked = False
                End If
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to add new node: " & e.Node.Text, False)
        End Try

    End Sub

    ''' <summary>
    ''' Selects and displays the chosen history folder. With an empty list or no chosen item, it
    ''' explains the feature instead.
    ''' </summary>
    Private Sub btnHistoryList_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnHistoryList.ItemClick

        'Browse to selected folder.
        Try
            ' An index below 0 or an empty list means nothing usable was chosen.
            If btnHistoryList.Strings.Count < 1 OrElse btnHistoryList.ItemIndex < 0 Then
                DevExpress.XtraEditors.XtraMessageBox.Show("The History List remembers filing folders you view or file in. As you file your images it will build up a list of recently used filing locations so you can revisit them quickly.", "Recent Locations", MessageBoxButtons.OK)
                Exit Sub
            End If

            Dim strHistory As DevExpress.XtraBars.Strings = btnHistoryList.Strings
            Dim sFolder As String = strHistory.Item(btnHistoryList.ItemIndex)

            'Check if item still exists before showing

            If dpUtil.Files.DirectoryPathOkay(sFolder) Then
                ' The folder is selected in the tree only after it passes DirectoryPathOkay; a
                ' folder that has gone gets a message instead.
                folderTree.SelectNode(sFolder, True)

                'Refresh current
                backSetStatus("Loading folder: " & sFolder, "", "", False, False)
                fMain.pubImages.DisplayFolder(sFolder, True, True, True)
            Else
                DevExpress.XtraEditors.XtraMessageBox.Show("Folder: " & sFolder & " no longer exists.")
            End If
        Catch ex As Exception
            ' Any exception in this handler ends in this message, which suggests switching the
            ' tree view.
            MsgBox("Can't find the specified folder. You may need to change your view of the File Tree to File Cabinet or Computer to make sure it is available", MsgBoxStyle.Information, "Can't navigate to History List Folder")
        End Try
    End Sub

    Private Sub btnShowFavorites_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnShowFavorites.ItemClick
        SetMode(MODE_FAVORITES)
    End Sub


#Region "Set Mode"

    'This includes setting what gets shown in the left tree.
    Private currentMode As String = ""
    ''' <summary>
    ''' Acts only when Location passes DirectoryPathOkay and the mode is FC or still "" (before
    ''' SetDefaults). Only FC mode changes the root; in the "" state only a selection is attempted.
    ''' </summary>
    Friend Sub SetFCLocation(ByVal Location As String)
        'If we are in FC mode, try to set the node
        If Not dpUtil.Files.DirectoryPathOkay(Location) OrElse (Not Me.currentMode = MODE_FC AndAlso Not Me.currentMode = "") Then
            Exit Sub
        End If

        Try
            'Change rootfolder to the file cabinet since someone has done an add thumbnails
            If Me.currentMode = MODE_FC Then Me.folderTree.RootFolder = Location

            Me.folderTree.SelectNode(Location, True)
        Catch ex As Exception
            dpEx(ex, String.Format("Error setting selected folder to: {0}", Location), False)
        End Try
    End Sub

    ''' <summary>
    ''' Switches the tree to Mode, saves it as the "-ImageMode" setting and stores it in
    ''' currentMode. Any exception, such as no selected node when leaving FC, aborts before the
    ''' setting and currentMode are updated.
    ''' </summary>
    Private Sub SetMode(ByVal Mode As String)
        Try

            'set the folder location for the last used file cabinet folder before we switch away from it
            If Not Mode = MODE_FC AndAlso Me.currentMode = MODE_FC Then
                Me.folderFC = Me.folderTree.SelectedNode.Path
            End If

            'Do different actions based on current mode
            Select Case Mode
                Case MODE_FAVORITES
                    ' This root is set again by ShowCustomized(True) below, and that second reset,
                    ' with filtering on, is what rebuilds the filtered tree.
                    Me.folderTree.SetSpecialFolderAsRoot(LogicNP.FolderViewControl.SpecialFolders.MyComputer)
                    'Enable Customization options 
                    Me.folderTree.ShowCheckBoxes = False 'disable selection of folders
                    btnCustomize.Caption = "Customize..."
                    btnCustomize.ShowCaptionOnBar = False
                    Me.barStatus.Visible = False
                    Me.ShowCustomized(Me.folderTree, True) 'Show based on customization list
                Case MODE_FC
                    ' If the check fails, only a message is shown. The tree stays as it was, but
                    ' the mode is still saved and currentMode becomes FC.
                    If DigitalPro.dpUtil.Files.DirectoryPathOkay(DigitalPro.dpUtil.FC.Location) Then
                        Me.ShowCustomized(Me.folderTree, False)
                        Me.folderTree.ShowCheckBoxes = False
                        btnCustomize.Caption = "Customize..."
                        btnCustomize.ShowCaptionOnBar = False
                        'Get File Cabinet Location and make it the root of this view
                        Me.folderTree.RootFolder = DigitalPro.dpUtil.FC.Location

                        'Select the last used File Cabinet Location
                        If dpUtil.Files.DirectoryPathOkay(Me.folderFC) Then
                            Me.folderTree.SelectNode(Me.folderFC, True)
                        End If
                    Else
                        DevExpress.XtraEditors.XtraMessageBox.Show("Your file cabinet folder: " & DigitalPro.dpUtil.FC.Location & " does not exist. Please change the location so it can be displayed.")
                    End If
                Case MODE_DESKTOP
                    Me.ShowCustomized(Me.folderTree, False)
                    btnCustomize.Caption = "Customize..."
                    btnCustomize.ShowCaptionOnBar = False
                    Me.folderTree.ShowCheckBoxes = False
                    Me.folderTree.SetSpecialFolderAsRoot(LogicNP.FolderViewControl.SpecialFolders.Desktop)
                Case MODE_DRIVES
                    Me.ShowCustomized(Me.folderTree, False)
                    btnCustomize.Caption = "Customize..."
                    btnCustomize.ShowCaptionOnBar = False
                    Me.folderTree.ShowCheckBoxes = False
                    Me.folderTree.SetSpecialFolderAsRoot(LogicNP.FolderViewControl.SpecialFolders.MyComputer)
            End Select

            'Save Image Mode
            dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Filing", PreferencesName & "-ImageMode", Mode)

            ' The saved setting is the one SetDefaults reads on the next load.
            Me.currentMode = Mode

        Catch ex As Exception
            dpEx(ex, "Failed to set File Cabinet Mode to Favorites", False)
        End Try
    End Sub

#End Region




    Private Sub btnRefresh_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRefresh.ItemClick
        ' Rebuilds the view with the current root, so NodeAdd filtering or ticking runs again on
        ' the new nodes.
        Me.folderTree.RefreshView()
    End Sub
#End Region


End Class

End Namespace
