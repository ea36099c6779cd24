' Saves, loads and resets the main form's bar and dock layout as XML files in the "layouts" folder
' under the working directory, and saves and restores the main window's bounds through dynamic
' settings. After each layout restore, SetWindowButtonStates brings the Window menu toggle buttons
' back in step with the docked panels. RefreshMe puts up a wait cursor for long steps and keeps
' the previous cursor in a shared field, so each True call has to be followed by a False call. The
' remaining handlers are menu commands for navigating, finding and rotating images, quick filing,
' web and video links, the loupe, the slideshow viewer, dropping files on the floating viewer and
' status bar text.
Imports DigitalPro.imageDB
Imports DigitalPro.dpImaging

Imports System.IO
Imports System.Drawing.Design
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Management
Imports System.Threading

Imports Microsoft.Win32

Imports DevExpress.XtraTreeList
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars

Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.UIConfig
Imports Atalasoft.Imaging.Drawing
Imports Atalasoft.Imaging.WinControls
Imports Atalasoft.Shared

'LogicNP WebBrowser addin need to hide the proxy run-time code so it can compile
Imports DigitalPro.WebBrowserPlusRuntime.License
Imports System.ComponentModel.LicenseProviderAttribute
Imports DigitalPro.RuntimeLicenseProviderAttribute

Imports System.net
Imports System.Configuration

Partial Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Window Layout Save Restore"

    ''' <summary>
    ''' Restores a layout chosen by sType. "User" loads the saved user default and falls back to
    ''' dpDefaultLayout() when that file is missing, and "System" always loads the default. Any
    ''' other value leaves sLayoutPath Nothing, so File.Exists returns False and the not-found
    ''' branch runs. No layout is applied when the "layouts" folder itself is missing.
    ''' </summary>
    Private Sub doWindowReset(ByVal sType As String)
        Dim sLayoutPath As String = Nothing
        Try
            'look in binary format
            Dim fpLayouts As String = System.IO.Path.Combine(dpAppSettings.sWorkingDir, "layouts")

            If System.IO.Directory.Exists(fpLayouts) Then
                Select Case sType
                    Case "User"
                        ' The folder exists but the user default may never have been saved, for
                        ' example before the first Save As Default, so the default layout is used
                        ' instead.
                        If Not System.IO.File.Exists(System.IO.Path.Combine(fpLayouts, dpUserLayoutName)) Then
                            dpLog("Didn't find layout file: ", System.IO.Path.Combine(fpLayouts, dpUserLayoutName), False)
                            sLayoutPath = dpDefaultLayout()
                        Else
                            sLayoutPath = System.IO.Path.Combine(fpLayouts, dpUserLayoutName)
                        End If
                    Case "System"
                        sLayoutPath = dpDefaultLayout()
                End Select

                ' This check also covers a missing default layout and an unknown sType, which both
                ' reach this point with a path that does not exist.
                If IO.File.Exists(sLayoutPath) Then
                    Try
                        dpLog("Restoring layout from: ", sLayoutPath, True)
                        ' The same version string is set before every layout save and restore in
                        ' this file, so saved and restored layouts carry the same LayoutVersion.
                        barMGR.LayoutVersion = "5505"
                        ' UseLayout records which file is now active before the restore is
                        ' attempted, so it is already set if RestoreLayoutFromXml throws.
                        Me.UseLayout = sLayoutPath
                        barMGR.RestoreLayoutFromXml(sLayoutPath)
                        ' The restored layout can show or hide dock panels, so the Window menu
                        ' toggles must be synced again afterwards.
                        SetWindowButtonStates()
                        SetCaptions("Ready", " ", "")

                    Catch ex As Exception
                        dpEx(ex, "Unable to restore Layout from file: " & System.IO.Path.Combine(fpLayouts, "DigitalPro Default.layout6"), True)
                    End Try
                Else
                    dpLog("Can not find the default layout file: " & sLayoutPath & " to restore your default layout.", "", True)
                    ' With no layout to apply, the light table is placed at a fixed top position
                    ' instead.
                    cLightTable.Top = 300
                End If
            Else
                dpLog("Didn't find layout folder: ", fpLayouts, False)
                DevExpress.XtraEditors.XtraMessageBox.Show("Can not find the default layout folder: " & fpLayouts & " to restore your default layout.")
            End If
        Catch ex As Exception
            dpEx(ex, "Reading Tool State", True)
        End Try
    End Sub

#Region "Window Menu"

    ''' <summary>
    ''' Sets each Window menu toggle button's Down state from whether its dock panel is Visible.
    ''' Note that dockCollections2 drives btnWindowCategories. Call this after anything that changes
    ''' dock visibility in bulk, such as a layout restore.
    ''' </summary>
    Private Sub SetWindowButtonStates()
        If Me.dockEventLog.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible Then
            btnWindowEventLog.Down = True
        Else
            btnWindowEventLog.Down = False
        End If

        If Me.dockHistogram.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible Then
            btnWindowHistogram.Down = True
        Else
            btnWindowHistogram.Down = False
        End If

        If Me.dockImageInfo.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible Then
            btnWindowImageInfo.Down = True
        Else
            btnWindowImageInfo.Down = False
        End If

        If Me.dockKeywords.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible Then
            btnWindowKeywords.Down = True
        Else
            btnWindowKeywords.Down = False
        End If

        If Me.dockCollections2.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible Then
            btnWindowCategories.Down = True
        Else
            btnWindowCategories.Down = False
        End If

        SetStandardWindowsVisible()
    End Sub
    ''' <summary>
    ''' Lets the user save the current bar and dock layout to any .layout6 file. The dialog opens in
    ''' the "layouts" folder when that folder exists. Save errors are reported through dpEx, and the
    ''' cursor is restored whether or not the save succeeds.
    ''' </summary>
    Private Sub btnWindowSave_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowSave.ItemClick
        Dim fd As System.Windows.Forms.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Dim sFolder As String = System.IO.Path.Combine(dpAppSettings.sWorkingDir, "layouts")
        If System.IO.Directory.Exists(sFolder) Then
            fd.InitialDirectory = sFolder
        End If

        fd.Filter = "DP Layout files (*.layout6)|*.layout6"
        fd.Title = "Save Layout"
        ' Nothing is written when the dialog is cancelled, and RefreshMe is only called on the OK
        ' path, so the cursor pair stays balanced.
        If fd.ShowDialog().Equals(Windows.Forms.DialogResult.OK) Then
            RefreshMe(True)
            Try
                barMGR.LayoutVersion = "5505"
                barMGR.SaveLayoutToXml(fd.FileName)
            Catch ex As Exception
                dpEx(ex, "Saving layout file: " & fd.FileName & ". Please check permissions.", True)
            End Try
            RefreshMe(False)
        End If

    End Sub
    ''' <summary>
    ''' Restores a layout picked by the user. Unlike doWindowReset, any restore error is swallowed
    ''' silently, and RefreshMe(False) still runs after it so the wait cursor is cleared.
    ''' </summary>
    Private Sub btnWindowLoad_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowLoad.ItemClick
        Dim fd As System.Windows.Forms.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        fd.Filter = "DP Layout files (*.layout6)|*.layout6"
        fd.Title = "Restore Layout"
        Dim sFolder As String = System.IO.Path.Combine(dpAppSettings.sWorkingDir, "layouts")
        If System.IO.Directory.Exists(sFolder) Then
            fd.InitialDirectory = sFolder
        End If

        If fd.ShowDialog().Equals(Windows.Forms.DialogResult.OK) Then
            RefreshMe(True)
            Try
                barMGR.LayoutVersion = "5505"
                Me.UseLayout = fd.FileName
                barMGR.RestoreLayoutFromXml(fd.FileName)
                SetWindowButtonStates()
            Catch
            End Try
            RefreshMe(False)
        End If

    End Sub
    ''' <summary>
    ''' Pass True to save the current cursor into currentCursor and show the wait cursor, and False
    ''' to put the saved cursor back. Both paths force a repaint so the change shows before long
    ''' synchronous work starts. A False call without an earlier True restores whatever
    ''' currentCursor last held.
    ''' </summary>
    Private Sub RefreshMe(ByVal isWait As Boolean)
        If isWait = True Then
            currentCursor = Cursor.Current
            Cursor.Current = Cursors.WaitCursor
        Else
            Cursor.Current = currentCursor
        End If
        Me.Refresh()
    End Sub

#End Region

    ''' <summary>
    ''' Both rotate buttons share this handler and carry the direction as a Short in their Tag. A
    ''' Tag of 0 or Nothing does nothing. A Tag that cannot convert to Short throws, the exception
    ''' is swallowed, and Finally still resets the cursor.
    ''' </summary>
    Private Sub btnImageRotate_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageRotateLeft.ItemClick, btnImageRotateRight.ItemClick
        Try
            If CType(e.Item.Tag, Short) <> 0 Then
                Dim iRotateDir As Short = CType(e.Item.Tag, Short)
                Me.Cursor = Cursors.WaitCursor
                pubImages.RotateSelected(iRotateDir)
            End If
        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every edit of the quick find box and jumps to the first image whose text contains
    ''' the typed value. GotoImage returns a negative index when nothing matches, and that case only
    ''' beeps. Exceptions are swallowed so that typing is never interrupted.
    ''' </summary>
    Private Sub btnQuickFind_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuickFind.EditValueChanged
        Dim iGotoImage As Integer
        Try
            ' And does not short-circuit, so the CType conversion is evaluated even when EditValue
            ' is Nothing. CType of Nothing to String gives Nothing, which compares equal to "" in
            ' VB, so the empty case still skips the search.
            If Not btnQuickFind.EditValue Is Nothing And CType(btnQuickFind.EditValue, String) <> "" Then
                iGotoImage = pubImages.GotoImage(CType(btnQuickFind.EditValue, String), "Contains")
                If iGotoImage < 0 Then
                    Beep()
                End If

            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Behaves like btnQuickFind_EditValueChanged but has no Try block, so an exception from
    ''' GotoImage propagates to the caller.
    ''' </summary>
    Private Sub btnGoto_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGoto.EditValueChanged
        Dim iGotoImage As Integer
        If Not btnGoto.EditValue Is Nothing And CType(btnGoto.EditValue, String) <> "" Then
            iGotoImage = pubImages.GotoImage(CType(btnGoto.EditValue, String), "Contains")
            If iGotoImage < 0 Then
                Beep()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each click opens a new, modeless find dialog, so several can be open at once.
    ''' </summary>
    Private Sub btnFindLarge_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnFindLarge.ItemClick, btnFind.ItemClick
        Dim dialogFind As New frmFindImage
        dialogFind.init()
        dialogFind.Show()
    End Sub

    ''' <summary>
    ''' Opens the filing dialog on the recent folder picked from the Quick File list. When the list
    ''' is empty or nothing is selected, an explanation of the feature is shown instead. A folder
    ''' that has been deleted since it was remembered is reported and not opened.
    ''' </summary>
    Private Sub listRecentFolders_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles listRecentFolders.ItemClick
        Try
            Dim sFolder As String
            If listRecentFolders.Strings.Count < 1 OrElse listRecentFolders.ItemIndex < 0 Then
                DevExpress.XtraEditors.XtraMessageBox.Show("Quick File remembers filing folders you view or file in. As you file your images it will build up a list of recently used filing locations so you can file additional images to them quickly.", _
                                SPLicense.AppName & " Dialog", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
            Else
                sFolder = listRecentFolders.Strings(listRecentFolders.ItemIndex)
                If Directory.Exists(sFolder) Then
                    LaunchFrmFileDialog(sFolder, Nothing)
                Else
                    DevExpress.XtraEditors.XtraMessageBox.Show("Folder: " & sFolder & " no longer exists.")
                End If

            End If
        Catch ex As Exception
            dpEx(ex, "Launching Quick File folder", True)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the current bar layout as the user default file that doWindowReset("User") reads, then
    ''' stores the main window's bounds and state in dynamic settings for restoreWindow. Each half
    ''' has its own Try block, so a failure in the first still lets the second run. The confirmation
    ''' message is shown either way.
    ''' </summary>
    Private Sub btnWindowSaveAsDefault_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowSaveAsDefault.ItemClick
        Dim filePath As String = ""
        Dim sFolder As String
        Dim sFile As String
        Try
            sFolder = System.IO.Path.Combine(dpAppSettings.sWorkingDir, "layouts")
            sFile = dpUserLayoutName()
            filePath = System.IO.Path.Combine(sFolder, sFile)
            If System.IO.Directory.Exists(filePath) Then
                File.Delete(filePath)
            End If
            barMGR.SaveToXml(filePath)
        Catch ex As Exception
            dpEx(ex, "Error saving the toolbar state to the layout file: " + filePath, True)
        End Try

        Try
            ' Normal and Maximized store identical values. Minimized stores only the state, so the
            ' last saved bounds are kept and later reused when the window is restored.
            Select Case Me.WindowState
                Case FormWindowState.Normal
                    dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "WindowLayout", "MainLeft", CType(Me.Left, String))
                    dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "WindowLayout", "MainTop", CType(Me.Top, String))
                    dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "WindowLayout", "MainWidth", CType(Me.Width, String))
                    dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "WindowLayout", "MainHeight", CType(Me.Height, String))
                    dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "WindowLayout", "MainWindowState", CType(Me.WindowState, String))
                Case FormWindowState.Maximized
                    dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "WindowLayout", "MainLeft", CType(Me.Left, String))
                    dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "WindowLayout", "MainTop", CType(Me.Top, String))
                    dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "WindowLayout", "MainWidth", CType(Me.Width, String))
                    dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "WindowLayout", "MainHeight", CType(Me.Height, String))
                    dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "WindowLayout", "MainWindowState", CType(Me.WindowState, String))
                Case FormWindowState.Minimized
                    dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "WindowLayout", "MainWindowState", CType(Me.WindowState, String))
            End Select
        Catch ex As Exception
            dpEx(ex, "Error saving window state to user preferences file", True)
        End Try
        DevExpress.XtraEditors.XtraMessageBox.Show("Saved layout as user default in: " & filePath)
        ' No matching RefreshMe(True) appears in this method, so this puts back whichever cursor
        ' was last saved in currentCursor.
        RefreshMe(False)
    End Sub
    ''' <summary>
    ''' Reads the caption of the selected entry in the layout list and reports both the item caption
    ''' and that entry in message boxes. No layout is loaded here.
    ''' </summary>
    Private Sub listWindowLayouts_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles listWindowLayouts.ItemClick
        Dim blist As DevExpress.XtraBars.BarListItem = New DevExpress.XtraBars.BarListItem()
        Dim sCaption As String
        Dim stringList As DevExpress.XtraBars.Strings = New DevExpress.XtraBars.Strings
        blist = CType(e.Item, DevExpress.XtraBars.BarListItem)
        stringList = blist.Strings
        ' ItemIndex is used before the Try block, so an index of -1 throws outside the error
        ' handling.
        sCaption = stringList(blist.ItemIndex)
        Try
            DevExpress.XtraEditors.XtraMessageBox.Show("Caption is: " & e.Item.Caption)
            Dim listIndex As Integer = blist.ItemIndex
            DevExpress.XtraEditors.XtraMessageBox.Show("Display Window Layout for: " & sCaption & " here.")
        Catch ex As Exception
            dpEx(ex, "error selecting window layout", True)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Offline media cataloging is limited to Pro licenses; other licenses get the upgrade prompt
    ''' from NeedsPro. The shared fOffline form is re-initialised before each modal showing.
    ''' </summary>
    Private Sub btnCatalogOfflineMediaforArchiving_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCatalogOfflineMediaforArchiving.ItemClick
        If SPLicense.IsPro Then
            fOffline.Init()
            fOffline.ShowDialog()
        Else
            SPLicense.NeedsPro("Offline Media Cataloging")
        End If
    End Sub

#Region "Tooltips"

    ''' <summary>
    ''' Attaches hover help text to the four main dock panels. A failure here is ignored, because
    ''' missing tooltips do not affect anything else.
    ''' </summary>
    Private Sub InitToolTips()
        Try
            With Me.tipTool
                .SetToolTip(dockProjects, "Display Shoots & Submissions here.")
                .SetToolTip(Me.dockImagePreview, "Display close up of current image.")
                .SetToolTip(Me.dockLightTable, "Display thumbnails of your current images.")
                .SetToolTip(Me.dockFileCabinet, "Place your images here using the File... command for filing by topic.")
            End With
        Catch ex As Exception
        End Try
    End Sub


#End Region

#Region "SlideShow"

    ''' <summary>
    ''' Reuses the preview form while it is alive. A new one is created, and Init called once, only
    ''' when none exists yet or the previous one was closed and disposed. Both paths call Launch,
    ''' then force the form visible, focused and repainted so that reopening brings it forward.
    ''' </summary>
    Friend Sub showslideshow()
        Try
            If fImagePreview Is Nothing OrElse fImagePreview.IsDisposed Then
                fImagePreview = New frmImagePreview
                fImagePreview.Init()
                fImagePreview.Launch()
            Else    ' Otherwise reopen it
                fImagePreview.Launch()
            End If

            fImagePreview.Visible = True
            fImagePreview.Activate()
            fImagePreview.Refresh()
        Catch ex As Exception
            dpEx(ex, "Starting slideshow viewer.", True)
        End Try
    End Sub
#End Region

#Region "Previous Next Pictures"

    ''' <summary>
    ''' Previous and Next move the light table a page at a time rather than one image at a time.
    ''' </summary>
    Private Sub btnBarPrevious_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarPrevious.ItemClick
        Try
            pubImages.ScrollPageUp()
        Catch ex As Exception
            dpEx(ex, "in Previous", False)
        End Try
    End Sub

    Private Sub btnBarNext_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarNext.ItemClick
        Try
            pubImages.ScrollPageDown()
        Catch ex As Exception
            dpEx(ex, "in Next", False)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Resets the layout to the user default, which doWindowReset replaces with the system default
    ''' when no user file exists.
    ''' </summary>
    Private Sub btnWindowResetUser_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowResetUser.ItemClick
        Call doWindowReset("User")
    End Sub

#Region "Floating Light Table control for multiple monitors"

    ''' <summary>
    ''' Accepts only file drops, shown as a copy, and rejects text and other data formats.
    ''' </summary>
    Private Sub cFloatViewerPicture_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles cFloatViewerPicture.DragEnter
        Try
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception
            dpEx(ex, "Float Drag Enter", False)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the first dropped file full size in the floating viewer, fitted to the control. Any
    ''' other dropped files are ignored. LoadFile returns 0 on success, and only then are the image
    ''' and both captions replaced, so a failed load leaves the previous picture on screen.
    ''' </summary>
    Private Sub cFloatViewerPicture_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles cFloatViewerPicture.DragDrop
        Dim Load As Integer
        Dim sFiles() As String = e.Data.GetData(DataFormats.FileDrop, False)
        Dim tempImage As dpWorkspace = New dpWorkspace
        Dim dispInfo As DisplayInfo = Nothing
        Dim dpImage As New clImage
        Try

            dpImage.Init(sFiles(0), Nothing, True)
            ' "Monitor" tells the loader that the output is for screen display.
            dispInfo.outputType = "Monitor"
            cFloatViewerPicture.AutoZoom = AutoZoomMode.BestFit

            Load = dpImage.LoadFile(tempImage, -1, dpImaging.imageType.dp_image_full, dispInfo, False, False, Nothing, False)
            If Load = 0 Then
                cFloatViewerPicture.Image = tempImage.Image
                cFloatViewerPicture.Text = sFiles(0)
                dockSBS.Text = Path.GetFileName(sFiles(0))
            End If


        Catch ex As Exception
            dpEx(ex, "Float DragDrop", False)
        End Try

    End Sub

#End Region

#Region "SetUIFunctions"

    ''' <summary>
    ''' Updates the three status bar panes. An empty string leaves that pane's current text as it
    ''' is, so callers can change one pane alone. The static isUpdating flag drops any call that
    ''' re-enters while an update is in progress rather than queueing it. Errors inside the update
    ''' are logged, and EndUpdate still runs after them.
    ''' </summary>
    Public Overloads Sub SetMainStatus(ByVal sText As String, ByVal sCount As String, ByVal sExtra As String)
        Try
            Static isUpdating As Boolean = False

            If Not isUpdating Then
                isUpdating = True
                barStatusBar.BeginUpdate()
                Try
                    If sText <> "" Then
                        resCode.fMain.LeftStatus.Caption = sText
                    End If
                    If sCount <> "" Then
                        ' The center pane holds a single line. CR and LF are each replaced by a
                        ' space, then the text is cut to 250 characters, so "12 of" & vbCrLf &
                        ' "40" becomes "12 of  40" with two spaces.
                        Dim sNollines As String = sCount.Replace(vbCr, " ")
                        Dim sSingleline As String = sNollines.Replace(vbLf, " ")
                        resCode.fMain.StatusCenter.Caption = Strings.Left(sSingleline, 250)
                    End If
                    If sExtra <> "" Then
                        resCode.fMain.StatusRight.Caption = sExtra
                    End If

                Catch exStatus As Exception
                    dpLog("Error Trying to set status information: ", exStatus.Message + exStatus.StackTrace, True)
                End Try
                barStatusBar.EndUpdate()
                isUpdating = False
            Else
                Exit Sub
            End If
        Catch ex As Exception
            dpEx(ex, "In SetMainStatus", False)
        End Try
    End Sub
#End Region

#Region "File Name Copy"

    ''' <summary>
    ''' Copies the file of the first selected image to a location the user picks, overwriting any
    ''' existing file there. Only the entry at index 0 of the sorted selection list is used, and
    ''' nothing happens when no image is selected. The copy is not inside a Try block, so copy
    ''' errors propagate to the caller.
    ''' </summary>
    Private Sub btnFileCopyImage_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnFileCopyImage.ItemClick
        Dim iSelected As Integer
        Dim sl As New SortedList
        Dim oImage As clImage
        Dim sfile As SaveFileDialog = New SaveFileDialog
        Dim dr As DialogResult

        iSelected = pubImages.GetSelected(sl, False)
        If sl.Count > 0 Then
            'Only work with the first one!
            oImage = sl.GetByIndex(0)
            sfile.Title = "Copy: " & oImage.sTitle & " to..."
            sfile.InitialDirectory = Path.GetDirectoryName(oImage.sFullPath)
            dr = sfile.ShowDialog()
            If dr = Windows.Forms.DialogResult.OK Then
                File.Copy(oImage.sFullPath, sfile.FileName, True)
            End If

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Each web link menu item keeps its target URL in its Tag, so a link is changed in the
    ''' designer rather than in code.
    ''' </summary>
    Private Sub btnIHAVELOSTIMAGESONMYCARD_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnIHAVELOSTIMAGESONMYCARD.ItemClick
        Dim sLink As String
        sLink = CType(e.Item.Tag, String)
        webCode.webBrowseURL(sLink)
    End Sub

    Private Sub btnwwwnikondigitalorg_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnwwwnikondigitalorg.ItemClick
        Dim sLink As String
        sLink = CType(e.Item.Tag, String)
        webCode.webBrowseURL(sLink)
    End Sub

    Private Sub btnDigitalProProductPage_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnDigitalProProductPage.ItemClick
        Dim sLink As String
        sLink = CType(e.Item.Tag, String)
        webCode.webBrowseURL(sLink)
    End Sub

    Private Sub btnDigitalProSupportResources_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnDigitalProSupportResources.ItemClick
        Dim sLink As String
        sLink = CType(e.Item.Tag, String)
        webCode.webBrowseURL(sLink)
    End Sub


#Region "Loupe"
    ''' <summary>
    ''' Switches the preview to the magnifier tool. The zoom comes from the MagGlassZoom setting as
    ''' a percentage, which defaults to 600. Values below 100 or above 3000, including non-numeric
    ''' text that Val turns into 0, fall back to 200. Integer division turns the percentage into a
    ''' whole factor, so 600 gives 6 and 250 gives 2.
    ''' </summary>
    Private Sub mainStartLoupe()
        Dim iLoupeZoom As Integer = Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "MagGlassZoom", "600"))
        If iLoupeZoom < 100 Or iLoupeZoom > 3000 Then iLoupeZoom = 200
        Try
            comImagePreview.Magnifier.Size = New Size(300, 200)
            comImagePreview.Magnifier.Zoom = iLoupeZoom \ 100
            comImagePreview.MouseTool = MouseToolType.Magnifier

        Catch ex As Exception
            dpEx(ex, "Error setting magnifier", False)
        End Try
    End Sub

#End Region

#Region "Video Menu"

    ''' <summary>
    ''' All of the video menu items open the same page, MOOSE_VIDEO_PAGE.
    ''' </summary>
    Private Sub btnVideosLayout_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosLayout.ItemClick
        Call webCode.webBrowseURL(MOOSE_VIDEO_PAGE)
    End Sub
    Private Sub btnVideosOptions_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosOptions.ItemClick
        Call webCode.webBrowseURL(MOOSE_VIDEO_PAGE)
    End Sub
    Private Sub btnVideosCardLoading_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosCardLoading.ItemClick
        Call webCode.webBrowseURL(MOOSE_VIDEO_PAGE)
    End Sub
    Private Sub btnVideosViewingImages_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosViewingImages.ItemClick
        Call webCode.webBrowseURL(MOOSE_VIDEO_PAGE)
    End Sub
    Private Sub btnVideosRenamingImages_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosEditingImages.ItemClick
        Call webCode.webBrowseURL(MOOSE_VIDEO_PAGE)
    End Sub
    Private Sub btnVideosImageFiling_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosImageFiling.ItemClick
        Call webCode.webBrowseURL(MOOSE_VIDEO_PAGE)
    End Sub
    Private Sub btnVideosItemFinish_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosImageFinish.ItemClick
        Call webCode.webBrowseURL(MOOSE_VIDEO_PAGE)
    End Sub

    Private Sub btnVideosPriorityTags_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosPriorityTags.ItemClick
        Call webCode.webBrowseURL(MOOSE_VIDEO_PAGE)
    End Sub

    Private Sub btnVideosPublish_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosPublish.ItemClick
        Call webCode.webBrowseURL(MOOSE_VIDEO_PAGE)
    End Sub

#End Region

    Private Sub ctlIdleTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim wnd As Integer = 0
    End Sub

#Region "Window Restore"

    ''' <summary>
    ''' Applies the window bounds and state saved by btnWindowSaveAsDefault, using 0, 1 and 2 as the
    ''' Normal, Minimized and Maximized values of FormWindowState. When nothing is saved, the
    ''' defaults give a normal 800x600 window at 100,100. A minimized state keeps the current
    ''' bounds, and any other number changes nothing.
    ''' </summary>
    Private Sub restoreWindow()
        ' Restore the window state from the registry (around the restore of toolbar)
        Dim iWindowState As Integer = Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "WindowLayout", "MainWindowState", CType(0, String)))

        ' The primary screen's bounds are read but not used here. OnScreen checks every screen
        ' instead.
        Dim resolution As Rectangle = Screen.PrimaryScreen.Bounds

        Select Case iWindowState
            Case 1  'minimized
                Me.WindowState = FormWindowState.Minimized
            Case 0, 2  'normal, maximized
                Dim l As Integer = Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "WindowLayout", "MainLeft", CType(100, String)))
                Me.Left = l
                l = Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "WindowLayout", "MainTop", CType(100, String)))
                Me.Top = l
                l = Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "WindowLayout", "MainWidth", CType(800, String)))
                Me.Width = l
                l = Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "WindowLayout", "MainHeight", CType(600, String)))
                Me.Height = l
                ' The integer is converted implicitly to FormWindowState. The bounds are assigned
                ' first, and the state afterwards.
                Me.WindowState = iWindowState
                ' If the saved bounds aren't on the screen then fit the restore to this main screen
                If Not Me.OnScreen(New Point(Me.Left, Me.Top)) Then
                    ' A top-left corner that lies on no current screen, such as one left over from
                    ' a monitor that has since been removed, is moved to 100,100 on the primary
                    ' area. Width and height are kept.
                    Me.Left = 100
                    Me.Top = 100
                End If
                Me.Location = New Point(Me.Left, Me.Top)
                ' Manual makes the form use the Location set above instead of a default or
                ' centered start position.
                Me.StartPosition = FormStartPosition.Manual
        End Select


    End Sub
    ''' <summary>
    ''' Returns True when the point lies in any screen's bounds shifted 20 pixels up and to the
    ''' left, with the size unchanged. For a 0,0 1920x1080 screen the accepted area runs from
    ''' -20,-20 up to but not including 1900,1060, so a corner at -10,5 counts as on screen and one
    ''' at 1905,100 does not.
    ''' </summary>
    Private Function OnScreen(ByVal Location As Point) As Boolean  'Don't want to once again be trapped offscreen with no way to reposition form
        Dim screenList As Screen() = Screen.AllScreens
        Dim oneScreen As Screen
        For Each oneScreen In screenList
            Dim area As Rectangle = New Rectangle(oneScreen.Bounds.Left - 20, oneScreen.Bounds.Top - 20, oneScreen.Bounds.Width, oneScreen.Bounds.Height)
            If area.Contains(Location) Then
                Return True
            End If
        Next
        Return False
    End Function
#End Region

    Private Sub EditorialPhotoResources_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles EditorialPhotoResources.ItemClick

    End Sub

End Class
