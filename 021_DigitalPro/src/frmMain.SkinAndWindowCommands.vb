' Handles the main form's skin choices, dock-panel visibility toggles, external-editor and
' open-with launches, the report designer, layout version checks, catalog upgrade and window
' captions. Skin buttons and LoadDefaultSkin go through DP.SetSkin, and FixLAF copies the light
' table's colours onto both folder trees. Each window button goes through ToggleVisibility on its
' own dock panel. SetCaptions keeps the last non-empty caption text between calls, so an
' "ImageOnly" call only makes sense after a call that supplied caption text. The layout handlers
' decide whether a saved bar layout is loaded or the windows are reset.
Imports System.IO

Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Docking
Imports DevExpress.Xpo


Imports Atalasoft.Imaging


Partial Friend Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Each skin button passes a fixed skin name to DP.SetSkin; the string must match a skin name
    ''' that SetSkin accepts.
    ''' </summary>
    Private Sub btnStyleCoffee_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStyleCoffee.ItemClick
        DP.SetSkin("Coffee")
    End Sub

    Private Sub btnStyleLiquidSky_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStyleLiquidSky.ItemClick
        DP.SetSkin("Liquid Sky")
    End Sub

    Private Sub btnStyleStardust_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStyleStardust.ItemClick
        DP.SetSkin("Stardust")
    End Sub

    ''' <summary>
    ''' Copies the light table list's background and foreground colours onto the folder trees of
    ''' both the file and browse controls, then refreshes them so the trees match the current look.
    ''' It works through fMain rather than Me.
    ''' </summary>
    Friend Sub FixLAF()
        fMain.ctlFileImages.folderTree.BackColor = fMain.cLightTable.ImgList.BackgroundColor
        fMain.ctlBrowseImages.folderTree.BackColor = fMain.cLightTable.ImgList.BackgroundColor
        fMain.ctlFileImages.folderTree.ForeColor = fMain.cLightTable.ImgList.ForegroundColor
        fMain.ctlBrowseImages.folderTree.ForeColor = fMain.cLightTable.ImgList.ForegroundColor
        fMain.ctlFileImages.Refresh()
        fMain.ctlBrowseImages.Refresh()
    End Sub
    ''' <summary>
    ''' Reads the "Skin" value from the "Settings" section stored under the licensed registration
    ''' name, falling back to "default" when nothing is stored, and applies it.
    ''' </summary>
    Private Sub LoadDefaultSkin()
        Dim skin As String
        skin = dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "Skin", "default")
        DP.SetSkin(skin)

    End Sub
    ''' <summary>
    ''' Calls the light table's selection-changed handler directly with the current image list, so
    ''' whatever runs on a real selection change runs again without the selection changing.
    ''' </summary>
    Friend Sub RefreshSelection()
        cLightTable.ImgList_SelectionChanged(pubImages.ImgList, New System.EventArgs)
    End Sub

    Private Sub btnOpenWith_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnOpenWith.ItemClick

        Try
            Cursor.Current = Cursors.WaitCursor
            Dim sl As SortedList = New SortedList
            ' GetSelected fills the sorted list; only the entry at index 0 (the lowest key) is
            ' opened, so with several images selected just one goes to the shell's open-with
            ' dialog.
            Me.pubImages.GetSelected(sl, False)
            If sl.Count > 0 Then
                Dim img As clImage = sl.GetByIndex(0)
                RunShellExecute("openwith", img.sFullPath, 0L, dpAppSettings.sWorkingDir, 1)
            End If

        Catch ex As Exception
            DP.dpEx(ex, "Failed to edit selected images", False)
        Finally
            ' Runs whether or not the launch failed, so the wait cursor is always cleared.
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub btnReportImageDesign_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnReportImageDesign.ItemClick
        Dim frm As New frmReport
        ' The designer needs an image collection with at least one image; a missing browser, a
        ' missing collection or an empty one stops here with a message.
        If (fMain.pubImages Is Nothing) OrElse (fMain.pubImages.imageCollection Is Nothing) OrElse Not (fMain.pubImages.imageCollection.Count > 0) Then
            MsgBox("Please select a folder with some images before starting the report designer")
            Exit Sub
        End If
        frm.init(fMain.pubImages.imageCollection, "User Designed Image Report")
        frm.ShowDesigner()
    End Sub

    Private Sub barMGR_BeforeLoadLayout(ByVal sender As Object, ByVal e As LayoutAllowEventArgs) Handles barMGR.BeforeLoadLayout
        ' The versions are compared as strings, character by character, and a saved layout whose
        ' version sorts before "5505" is not loaded. For example, a PreviousVersion of "5400" is
        ' refused and "5600" is allowed.
        If "5505" > e.PreviousVersion Then e.Allow = False
    End Sub

    Private Sub barMGR_LayoutUpgrade(ByVal sender As Object, ByVal e As LayoutUpgadeEventArgs) Handles barMGR.LayoutUpgrade
        ' The Static flag lasts across calls. A LayoutUpgrade raised while one is still running
        ' returns at once instead of starting a second window reset.
        Static IsBusy As Boolean = False
        If IsBusy Then Exit Sub
        IsBusy = True
        Try
            ' A layout saved under a different version than the bar manager's current
            ' LayoutVersion triggers a full "System" window reset.
            If barMGR.LayoutVersion <> e.PreviousVersion Then doWindowReset("System")
        Catch ex As Exception
            dpEx(ex, "Failed to upgrade layout", False)
        Finally
            IsBusy = False
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves all four editor buttons. Each button's Tag selects which configured
    ''' editor slot to use.
    ''' </summary>
    Private Sub btnLaunchEditor1_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnLaunchEditor1.ItemClick, btnLaunchEditor2.ItemClick, btnLaunchEditor3.ItemClick, btnLaunchEditor4.ItemClick
        Try
            ' The cast assumes every wired item is a BarLargeButtonItem. Any other item type
            ' throws, and the Catch below reports it.
            Dim btn As DevExpress.XtraBars.BarLargeButtonItem = e.Item
            ' Fallback used when the Tag matches no case or the configured slot's file does not
            ' exist. A bare file name like this is checked by File.Exists against the current
            ' working directory.
            Dim vEditorLocation As String = "photoshop.exe"

            Select Case btn.Tag
                ' Tags 0, 1, 10 and 11 all map to slot 1. The other cases pair n and n+10 with
                ' slot n, so Tag 13 uses slot 3.
                Case 0, 1, 10, 11
                    If System.IO.File.Exists(PSUtil.PS.GetEditorLocation(1)) Then vEditorLocation = PSUtil.PS.GetEditorLocation(1)
                Case 2, 12
                    If System.IO.File.Exists(PSUtil.PS.GetEditorLocation(2)) Then vEditorLocation = PSUtil.PS.GetEditorLocation(2)
                Case 3, 13
                    If System.IO.File.Exists(PSUtil.PS.GetEditorLocation(3)) Then vEditorLocation = PSUtil.PS.GetEditorLocation(3)
                Case 4, 14
                    If System.IO.File.Exists(PSUtil.PS.GetEditorLocation(4)) Then vEditorLocation = PSUtil.PS.GetEditorLocation(4)
            End Select
            ' Nothing is launched and no message is shown when neither the configured path nor the
            ' fallback exists.
            If System.IO.File.Exists(vEditorLocation) Then
                DP.RunFile(vEditorLocation, False, Nothing, AppWinStyle.NormalFocus)
            End If

        Catch exp As Exception
            DP.dpEx(exp, "Error launching external editor", True)
        End Try
    End Sub


    ''' <summary>
    ''' Any state other than Hidden, including AutoHide, becomes Hidden. An auto-hidden panel
    ''' therefore disappears on the first click and reappears docked visible on the second.
    ''' </summary>
    Private Sub ToggleVisibility(ByVal Panel As DockPanel)
        If Panel.Visibility = DockVisibility.Hidden Then
            Panel.Visibility = DockVisibility.Visible
        Else
            Panel.Visibility = DockVisibility.Hidden
        End If
    End Sub

    ''' <summary>
    ''' CaptionType picks how the form title and light-table caption are worded, and the status bar
    ''' is always updated afterwards. For example, ("Folder", "Pics") sets the status to "Loading
    ''' Folder Pics". An unrecognised type changes only the status.
    ''' </summary>
    Friend Sub SetCaptions(ByVal CaptionType As String, ByVal CaptionText As String, Optional ByVal ImageName As String = "")
        ' Remembers the last non-empty CaptionText across calls, so "ImageOnly" calls, which pass
        ' only an image name, can still show the folder, category or search that was loaded.
        Static LastCaptionText As String = ""
        If Not String.IsNullOrEmpty(CaptionText) Then
            LastCaptionText = CaptionText
        End If
        Dim strLt As String = "Loading "
        Select Case CaptionType
            Case "Folder"
                fMain.Text = SPLicense.AppName & ": Image files of " & SPLicense.UserName & " in folder: " & CaptionText
                fMain.dockLightTable.Text = "Light Table: Folder -- " & CaptionText & " " & ImageName

            Case "Categories"
                fMain.Text = SPLicense.AppName & ": Image files of " & SPLicense.UserName & " in category: " & CaptionText
                fMain.dockLightTable.Text = "Light Table: Category -- " & CaptionText & " " & ImageName
            Case "Keywords"
                fMain.Text = SPLicense.AppName & ": Image files of " & SPLicense.UserName & " with keywords: " & CaptionText
                fMain.dockLightTable.Text = "Light Table: Keyword -- " & CaptionText & " " & ImageName
            Case "Collection"
                fMain.Text = SPLicense.AppName & ": Image files of " & SPLicense.UserName & " in search results: " & CaptionText
                fMain.dockLightTable.Text = "Light Table: Collection -- " & CaptionText & " " & ImageName

            ' "Ready" clears the prefix, so the status reads "Ready " followed by CaptionText. It
            ' also resets the projects and preview captions, which no other case touches.
            Case "Ready"
                fMain.Text = String.Format("{0}: Image files of {1}", SPLicense.AppName, SPLicense.UserName)
                fMain.dockLightTable.Text = "Light Table"
                fMain.dockProjects.Text = "Projects: "
                fMain.dockImagePreview.Text = "Preview: "
                strLt = ""

            ' Leaves the form title unchanged and rebuilds only the light-table caption from the
            ' remembered text plus the image name.
            Case "ImageOnly"
                fMain.dockLightTable.Text = LastCaptionText & ", Image: " & ImageName

        End Select
        fMain.SetMainStatus(strLt & CaptionType & " " & CaptionText, "", "")

    End Sub

    Private Sub btnWindowImageInfo_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowImageInfo.ItemClick
        ToggleVisibility(dockImageInfo)
    End Sub

    Private Sub btnWindowCategories_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowCategories.ItemClick
        ToggleVisibility(dockCollections2)
    End Sub

    Private Sub btnWindowKeywords_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowKeywords.ItemClick
        ToggleVisibility(dockKeywords)
    End Sub

    Private Sub btnWindowPreview_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowPreview.ItemClick
        ToggleVisibility(dockImagePreview)
    End Sub

    Private Sub btnWindowSBS_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowSBS.ItemClick
        ToggleVisibility(dockSBS)
    End Sub

    Private Sub btnWindowFC_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowFC.ItemClick
        ToggleVisibility(dockFileCabinet)
    End Sub

    Private Sub btnWindowProjects_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowProjects.ItemClick
        ToggleVisibility(dockProjects)
    End Sub

    Private Sub btnWindowLightTable_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowLightTable.ItemClick
        ToggleVisibility(dockLightTable)
    End Sub

    Private Sub btnWindowHistogram_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowHistogram.ItemClick
        ToggleVisibility(dockHistogram)
    End Sub

    Private Sub btnUpgradeCatalog_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnUpgradeCatalog.ItemClick
        ' Does nothing without an open catalog database. On success the user is told the catalog
        ' was updated; on failure the error is reported.
        If DPDB IsNot Nothing Then
            Try
                clDB.UpdateCatalog(DPDB.dbSession)
                DevExpress.XtraEditors.XtraMessageBox.Show("Your catalog has been updated to the current version.")
            Catch ex As Exception
                dpEx(ex, "Failed to update the catalog to the current version", True)
            End Try
        End If
    End Sub

    Private Sub cHistoViewer_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cHistoViewer.Resize
        ' Resizes that happen while the form is still initializing are ignored, so the histogram
        ' is only redrawn once the form is ready.
        If Not Me.IsInitializingDP Then
            showHist(False, True)
        End If
    End Sub

    Private Sub btnSkinImaginary_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSkinImaginary.ItemClick
        DP.SetSkin("Imaginary")
    End Sub

    Private Sub btnSkinMoneyTwins_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSkinMoneyTwins.ItemClick
        DP.SetSkin("Money Twins")
    End Sub

    Private Sub btnSkinLilian_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSkinLilian.ItemClick
        DP.SetSkin("Lilian")
    End Sub
End Class
