' Wires the main form's ribbon buttons, menu items and project navbar to the image grid
' (pubImages), the light table, the preview control and other dialogs. Most handlers read a
' button's Down state or Tag and pass it to a shared object, and some save the choice through
' dpAppSettings so it persists. Toggle handlers return early while IsInitializingDP is set, so
' setting button states at startup does not fire their actions. On the navbar, a link's Tag
' selects the case: zero or more indexes folderCache, and -1 marks a saved database search.
' cProjects_MouseDown stores the right-clicked link in selectedLink, and cmnuProjectDelete_Click
' then acts on it.
Imports DigitalPro.imageDB
Imports DevExpress.XtraBars
Imports DevExpress.XtraNavBar
Imports DigitalPro.dpUtil.Files
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.ImageProcessing.Channels

Imports System.IO

Partial Friend Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Variable Declarations"

    'Variable to track when we are in the ItemClick of the Navbar so we don't double fire the click

#End Region

#Region "DevExpress Bars Command Code"
    ''' <summary>
    ''' One handler serves all six caption toggles; each button's Tag is the key into
    ''' pubImages.ShowCaption. After the clicked key is updated, the enabled entries are counted to
    ''' get the number of caption lines. For example, with Title and Camera down and the rest up, i
    ''' ends at 2. That count is applied to the light table, saved as "LightTable-CaptionLines" and
    ''' followed by a full redisplay so the thumbnails pick up the new caption height.
    ''' </summary>
    Private Sub btnLightTableCaption_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnLightTableCaptionApertureShutter.ItemClick, btnLightTableCaptionCamera.ItemClick, btnLightTableCaptionCaptureDate.ItemClick, btnLightTableCaptionCompensation.ItemClick, btnLightTableCaptionDateSize.ItemClick, btnLightTableCaptionTitle.ItemClick
        Dim i As Integer = 0
        Dim value As Boolean
        If DirectCast(e.Item, DevExpress.XtraBars.BarLargeButtonItem).Down Then
            pubImages.ShowCaption(CStr(e.Item.Tag)) = True
        Else
            pubImages.ShowCaption(CStr(e.Item.Tag)) = False
        End If

        For Each value In pubImages.ShowCaption.Values
            If value Then
                i += 1
            End If
        Next

        Me.cLightTable.CaptionLines = i
        DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "LightTable-CaptionLines", i.ToString)

        'Redisplay all the images
        resCode.fMain.pubImages.DisplayFolder("", False, False, False)
    End Sub
    ''' <summary>
    ''' Pressing the button draws and shows the histogram dock; releasing it only hides the dock and
    ''' does no redraw.
    ''' </summary>
    Private Sub btnHistograms_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnShowHistogram.ItemClick

        If IsInitializingDP Then Exit Sub

        ' do this show against a picture box here
        If btnShowHistogram.Down Then
            Try
                showHist()
            Catch ex As Exception
                dpEx(ex, "Launching Drawing Histogram", True)
            End Try
        Else
            dockHistogram.Hide()
        End If
    End Sub
    ''' <summary>
    ''' Draws the histogram of the image currently in the preview control. ReLoad is passed straight
    ''' to drawCode.drawHist. Refresh forces an immediate repaint in addition to Update. The string
    ''' drawHist returns is appended to the dock title.
    ''' </summary>
    Friend Sub showHist(Optional ReLoad As Boolean = True, Optional Refresh As Boolean = False)
        Dim sVal As String

        ' The histogram describes only the preview image, so a hidden preview dock stops here with
        ' a message and no drawing.
        Try
            If Not dockImagePreview.Visible Then
                DevExpress.XtraEditors.XtraMessageBox.Show("You must have the preview window visible to use Histograms--as they display the information for the image in the preview window.", "Histogram Warning.", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Exit Sub
            End If

            ' Reading Width throws when the preview holds no image. The catch turns that case,
            ' like a zero width, into a silent exit.
            Try
                If comImagePreview.Image.Width <= 0 Then Exit Sub
            Catch ex As Exception

                Exit Sub
            End Try

            If True Then
                sVal = drawCode.drawHist(cHistoViewer, comImagePreview.Image, ReLoad)

                dockHistogram.Text = "Histogram, " & sVal
                Me.cHistoViewer.Update()
                If Refresh Then Me.cHistoViewer.Refresh()
                dockHistogram.Show()

            End If
        Catch ex As Exception
            dpEx(ex, "In Show Histogram", True)
        End Try

    End Sub
    ''' <summary>
    ''' This handler is bound to DownChanged, not ItemClick, so it also runs when code changes the
    ''' Down state. The stats form is rebuilt if it was closed and disposed, and Down then decides
    ''' between Show and Hide.
    ''' </summary>
    Private Sub btnStatisticsWindow_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStatisticsWindow.DownChanged
        If IsInitializingDP Then Exit Sub

        If fStats Is Nothing OrElse fStats.IsDisposed Then
            fStats = New frmStats
        End If

        If btnStatisticsWindow.Down Then
            fStats.Show()
        Else
            fStats.Hide()
        End If
    End Sub
    ''' <summary>
    ''' The URL is taken from each button's Tag. Adding another link needs only a new button with
    ''' its Tag set and an entry in the Handles list.
    ''' </summary>
    Private Sub btnWebURL_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCardinalPhoto.ItemClick, btnLexarMedia.ItemClick, btnNikonUSATechSupportSite.ItemClick, btnZalbeZaLLC.ItemClick, btnWildlifeResearchPhotography.ItemClick, btnwwwvaltezoorg.ItemClick, btnProShootersLLC.ItemClick

        webCode.webBrowseURL(CStr(e.Item.Tag))

    End Sub
    Private Sub btnEditSelectAll_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEditSelectAll.ItemClick

        ' Send a ImgClass.fSelected of 1--more efficient that doing it again and again with .PubMark
        pubImages.SelectCells(-1, 1, False)

    End Sub
    Private Sub btnEditClearSelection_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEditClearSelection.ItemClick
        ' Send a ImgClass.fSelected of 0--more efficient that doing it again and again with .PubMark
        pubImages.SelectCells(-1, 0, False)
    End Sub
    ''' <summary>
    ''' The selection is cleared before the mode changes in either direction, so a selection made in
    ''' one mode does not carry into the other. Turning the mode off also restores the default
    ''' cursor on the main form.
    ''' </summary>
    Private Sub btnEditMooseMode_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEditMooseMode.DownChanged

        If IsInitializingDP Then Exit Sub

        pubImages.ClearSelected()
        If Not btnEditMooseMode.Down Then
            resCode.fMain.cLightTable.ImgList.MooseMode = False
            resCode.fMain.Cursor = Cursors.Default
        Else
            resCode.fMain.cLightTable.ImgList.MooseMode = True
        End If

    End Sub
    Private Sub btnRenameImage_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRenameImage.ItemClick

        dpImaging.RenameSelected()

    End Sub
    ''' <summary>
    ''' Toggles a clipped view of the preview. Turning it on saves a clone of the current preview
    ''' image and then applies a lookup table. Turning it off puts that clone back.
    ''' </summary>
    Private Sub btnImageShow4Stops_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnShowPreviewwithonly4stopsofLight.ItemClick

        If IsInitializingDP Then Exit Sub

        ' Both a zero width and the exception thrown when no image is loaded lead to the same
        ' prompt, and nothing is changed.
        Try
            If comImagePreview.Image.Width <= 0 Then
                DevExpress.XtraEditors.XtraMessageBox.Show("Please show an image in the preview window first.")
                Exit Sub
            End If
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show("Please show an image in the preview window first.")
            Exit Sub
        End Try

        ' The table clips the ends of the 0..255 range and keeps the middle. Values 0..41 become
        ' 0, 42..225 stay as they are, and 226..255 become 255. For example, 30 becomes 0, 100
        ' stays 100 and 240 becomes 255. Because it is Static, the array is allocated once, and
        ' the loops refill it with the same values on every call.
        Static lutR(255) As Byte
        Dim cnt As Integer

        For cnt = 0 To 41
            lutR(cnt) = 0
        Next
        For cnt = 42 To 225
            lutR(cnt) = CByte(cnt)
        Next
        For cnt = 226 To 255
            lutR(cnt) = 255
        Next
        ' Static, so the unmodified image saved when the view is switched on is still here when
        ' the button is released later. It stays Nothing until the first switch-on, and restoring
        ' is skipped while it is Nothing.
        Static fv As AtalaImage

        Try
            If Not resCode.fMain.btnShowPreviewwithonly4stopsofLight.Down Then
                If fv IsNot Nothing Then
                    comImagePreview.Image = fv
                    comImagePreview.Refresh()
                End If
            Else
                fv = comImagePreview.Image.Clone
                ' The same table is passed for the red, green and blue channels, so each channel
                ' is clipped identically.
                Dim imageCommand As New ApplyLutCommand(lutR, lutR, lutR, Nothing)
                comImagePreview.ApplyCommand(imageCommand)
                comImagePreview.Refresh()
            End If
        Catch ex As Exception
            dpEx(ex, "Error displaying 4 stops of light command", True)
        End Try
    End Sub
    Private Sub btnImageSetWallpaper_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSetAsWallpaper.ItemClick

        dpImaging.SetWallpaperSelected()

    End Sub
    Private Sub btnImageRecreateThumbnail_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRecreateThumbnail.ItemClick

        dpImaging.ReThumbnailSelected()

    End Sub
    Private Sub btnViewSlideshow_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnViewSlideshow.ItemClick

        showslideshow()

    End Sub
    ''' <summary>
    ''' Holding Alt while clicking sets the force flag passed to DeleteSelected. Whether the recycle
    ''' bin is used comes from the application settings.
    ''' </summary>
    Private Sub btnDelete_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnDeleteLarge.ItemClick

        Dim bForce As Boolean

        If (Control.ModifierKeys And Keys.Alt) = Keys.Alt Then
            bForce = True
        Else
            bForce = False
        End If
        pubImages.DeleteSelected(dpAppSettings.bUseRecycleBin, bForce)

    End Sub
    Private Sub btnImageBatchCaption_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImagePropertiesBatch.ItemClick

        ' Batch captioning is limited to the Pro license. A new dialog is built and initialised on
        ' every click and shown modally.
        If SPLicense.IsPro() Then
            fBatchCaption = New frmBatchCaption
            fBatchCaption.init()
            fBatchCaption.ShowDialog()
        Else
            DevExpress.XtraEditors.XtraMessageBox.Show("Batch captioning is only available in the Pro Edition. Please see your " & SPLicense.AppName & " reseller to upgrade.", SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub
#End Region

#Region "Bar Menu Command Code"
    ''' <summary>
    ''' Starts the folder browser at the last external folder saved in settings. A blank or
    ''' no-longer-existing path is replaced by Nothing so the browser uses its own default start.
    ''' </summary>
    Private Sub btnFileOpenExternalFolder_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnFileOpenExternalFolder.ItemClick

        Dim sFolder As String
        Dim sLastFolder As String

        Try

            sLastFolder = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "ExternalFolder", "")
            If sLastFolder = "" OrElse Not Directory.Exists(sLastFolder) Then sLastFolder = Nothing
            sFolder = fileCode.BrowseFolder("Browse Folder", sLastFolder)
            ' In Visual Basic, comparing a string with Nothing treats Nothing as an empty string,
            ' so this check rejects both a cancelled browse and an empty result. The folder is
            ' saved before it is displayed, so it is remembered even if the display fails.
            If sFolder <> Nothing Then
                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "ExternalFolder", sFolder)
                pubImages.DisplayFolder(sFolder, True, True, True)

            End If
        Catch ex As Exception
            dpEx(ex, "Unable to browse external folder.", True)
        End Try

    End Sub
    Private Sub btnHelpReadMe_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnHelpReadMe.ItemClick

        Dim sPath As String

        ' Chr(34) wraps the document path in double quotes so that a startup folder containing
        ' spaces stays a single argument on the command line.
        sPath = "write.exe " & Chr(34) & Application.StartupPath & "\docs\readme.rtf" & Chr(34)
        Shell(sPath, AppWinStyle.NormalFocus)

    End Sub
    Private Sub btnHelpSearch_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnHelpSearch.ItemClick

        dpUtil.dpHelp.showSearch(Me)

    End Sub
    Private Sub btnHelpAbout_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnHelpAbout.ItemClick

        frmAbout.DefInstance.ShowDialog()

    End Sub
    Private Sub btnFileSaveAs_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnFileSaveAs.ItemClick

        Dim dial As New SaveFileDialog

    End Sub
    ''' <summary>
    ''' The options form is created once and reused. Init runs before every modal display so the
    ''' form reloads the current settings each time.
    ''' </summary>
    Private Sub btnToolsOptions_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnToolsOptions.ItemClick

        Try
            If fOptions Is Nothing Then
                fOptions = New frmOptions()
            End If
            fOptions.Init()
            fOptions.ShowDialog()
        Catch ex As Exception
            dpEx(ex, "Launching Option form", True)
        End Try

    End Sub
    Private Sub btnHelpContents_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnHelpContents.ItemClick

        dpUtil.dpHelp.ShowContents(Me)

    End Sub
    Private Sub btnHelpIndex_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnHelpIndex.ItemClick
        dpUtil.dpHelp.showIndex(Me)
    End Sub
    Private Sub btnHelpMammals_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnHelpMammals.ItemClick
        dpUtil.dpHelp.ShowTopic(Me, "Mammal Guide")
    End Sub
    ''' <summary>
    ''' Empties the preview cache and then asks, folder by folder, whether to delete the thumbnail
    ''' subfolders under the preview directory.
    ''' </summary>
    Private Sub btnToolsClearPreviewCache_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnToolsClearPreviewCache.ItemClick
        Dim rtn As DialogResult
        Dim DInfo As IO.DirectoryInfo
        Dim drvInfo As IO.DirectoryInfo
        Dim PInfo As IO.DirectoryInfo

        ' Background display is switched off before any files are removed.
        DP.bBackgroundDisplay = False

        ' put a warning message up
        Try
            rtn = DevExpress.XtraEditors.XtraMessageBox.Show("Are you sure you want to clear all the previews that DigitalPro has created? This will erase all files in: " & DP.dpAppSettings.sCacheDir, "DigitalPro Cache Clear", MessageBoxButtons.YesNo)

            If rtn = DialogResult.Yes Then
                DInfo = New IO.DirectoryInfo(DP.dpAppSettings.sCacheDir)

                Cursor.Current = Cursors.WaitCursor
                Me.Cursor = Cursors.WaitCursor
                dpImaging.pubCache.ClearCache()

                Me.Cursor = Cursors.Default
                Cursor.Current = Cursors.Default

                PInfo = New IO.DirectoryInfo(DP.dpAppSettings.sPreviewDir)
                ' Each subfolder of the preview directory stands for one drive or network host.
                ' The "image_cache" folder is skipped, and names are shown with "_" replaced by
                ' ":", so a folder named "C_" is offered as "C:".
                Dim DInfoList As IO.DirectoryInfo() = PInfo.GetDirectories

                For Each drvInfo In DInfoList
                    If dpUtil.Files.DirectoryValid(drvInfo.FullName) Then
                        If drvInfo.Name <> "image_cache" Then
                            rtn = DevExpress.XtraEditors.XtraMessageBox.Show("Do you want to delete thumbnails for Drive (or network host): " & drvInfo.Name.Replace("_", ":") & " ?", SPLicense.AppName & " Dialog", MessageBoxButtons.YesNoCancel)
                            ' Yes deletes the folder and everything below it, and a failure is
                            ' reported without stopping the loop. No skips only this folder.
                            ' Cancel, or any other result, leaves the loop and leaves all
                            ' remaining folders in place.
                            Select Case rtn
                                'case vbYes --> do the delete
                                Case DialogResult.Yes
                                    Try
                                        Me.Cursor = Cursors.WaitCursor
                                        drvInfo.Delete(True)
                                    Catch ex As Exception
                                        dpEx(ex, "Failed to delete thumbnail folder: " & drvInfo.FullName, False)
                                    Finally
                                        Me.Cursor = Cursors.Default
                                    End Try
                                Case DialogResult.No
                                    'case vbNo --> don't delete it

                                    'case vbCancel --> don't delete anything, get out now
                                Case Else
                                    Exit For
                            End Select
                        End If
                    End If
                Next


            End If
        Catch ex As Exception
            dpEx(ex, "Error Clearing Preview Cache", False)
        Finally
            ' The cursor is reset here as well, so an exception part-way through the cache clear
            ' does not leave the wait cursor showing.
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Pressing the button may first show a warning dialog, but only if that dialog's bShow flag is
    ''' set. Cancelling the dialog skips the filtered display. Releasing the button calls
    ''' DisplayPriority(True).
    ''' </summary>
    Private Sub btnShowMarked_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnShowMarked.ItemClick
        Dim ResizeDlg As frmWarning
        Dim contin As Boolean = True

        If btnShowMarked.Down Then
            ResizeDlg = New frmWarning("ShowOnlyTagged")
            If Not ResizeDlg Is Nothing Then
                If ResizeDlg.bShow Then
                    If ResizeDlg.ShowDialog(Me) = DialogResult.Cancel Then contin = False
                End If
                ResizeDlg.Dispose()
            End If

            If contin Then pubImages.DisplayPriority(False)
        Else
            pubImages.DisplayPriority(True)
        End If
    End Sub
    Private Sub btnToolsAutoRenameimages_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnToolsAutoRenameimages.ItemClick

        pubImages.AutoNameImages()

    End Sub
    ''' <summary>
    ''' Background display is switched off before the license check. Users without a Pro license are
    ''' sent to the upgrade notice, and the travel form is never initialised for them.
    ''' </summary>
    Private Sub btnToolsTravelReturn_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnToolsTravelReturn.ItemClick

        DP.bBackgroundDisplay = False
        If Not DP.SPLicense.IsPro() Then
            DP.SPLicense.NeedsPro("Travel & Return functionality")
            Exit Sub
        End If

        frmTravel.DefInstance.init()

        frmTravel.DefInstance.ShowDialog(Me)

    End Sub
    ''' <summary>
    ''' The delivery form is created and initialised only on the first click. Later clicks show the
    ''' same instance without modeless re-initialisation.
    ''' </summary>
    Private Sub btnToolsDeliveryMemo_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnToolsDeliveryMemo.ItemClick

        Try
            If fDelivery Is Nothing Then
                fDelivery = New frmDelivery
                fDelivery.init()
            End If

            fDelivery.Show()
        Catch ex As Exception
            dpEx(ex, "Error launching Delivery form", True)
        End Try

    End Sub
    ''' <summary>
    ''' The button's Tag gives the display style. Only the tags 0, 1 and 2 are mapped; any other tag
    ''' leaves the current style unchanged.
    ''' </summary>
    Private Sub btnLightTableLook_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnLightTableLook3D.ItemClick, btnLightTableLookPlain.ItemClick, btnLightTableLookSlides.ItemClick

        Dim iKey As Integer = CInt(e.Item.Tag)

        With Me.cLightTable.ImgList
            Select Case iKey
                Case 0
                    .DisplayStyle = 0
                Case 1
                    .DisplayStyle = 1
                Case 2
                    .DisplayStyle = 2
            End Select
        End With

    End Sub
#End Region

#Region "Projects Navbar Code Command Code"

    ''' <summary>
    ''' pInItemClick stays True while the click is processed and is cleared in Finally, on every
    ''' path, so other handlers can tell that a navbar click is running.
    ''' </summary>
    Private Sub cProjects_LinkClicked(ByVal sender As Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles cProjects.LinkClicked
        pInItemClick = True

        Try
            ' A Tag of zero or more is an index into folderCache for a folder link. A Tag of -1
            ' marks a saved search whose key is the link item's Name. Any other Tag does nothing.
            If e.Link.Item.Tag > -1 Then
                ' This is Views
                Dim SelectedFolder As New dpFolder
                SelectedFolder = folderCache(e.Link.Item.Tag)
                'Exit if the link has no caption
                If e.Link.Item.Caption = "" Then
                    pInItemClick = False
                    Return
                End If
                'Select the folder based on the tag in the collection
                dpUniqueAdd(ctlBrowseImages.btnHistoryList, SelectedFolder.sPathName)
                ' The path goes into the history list before the folder is displayed. The dock
                ' title changes only when DisplayFolder reports success, so a failed display keeps
                ' the previous title.
                If pubImages.DisplayFolder(SelectedFolder.sPathName, True, True, True) Then
                    dockProjects.Text = "Folder: " & Path.GetFileName(SelectedFolder.sPathName)
                End If

            ElseIf e.Link.Item.Tag = -1 Then
                ' This is searches--has to go against the DB with the Search Object then get images from the DB
                Dim Imags As DevExpress.Xpo.XPCollection = Nothing
                ' The search object is loaded from the database session by its key, and Execute
                ' returns the matching images. When no search is found, nothing happens. When the
                ' result is empty, the user gets a message and the current display is left as it
                ' is.
                Dim SEs As imageDB.Search = DP.DPDB.dbSession.GetObjectByKey(GetType(imageDB.Search), e.Link.Item.Name)
                If Not SEs Is Nothing Then
                    Imags = SEs.Execute()
                    If Not Imags Is Nothing AndAlso Imags.Count > 0 Then
                        resCode.fMain.SetCaptions("Search", e.Link.Item.Name, "")

                        resCode.fMain.pubImages.DisplayImages(Imags, "Search", e.Link.Item.Name)
                    Else
                        MsgBox("No images found in search to display")
                    End If
                End If
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to execute link click", False)
        Finally
            pInItemClick = False
        End Try

    End Sub
    ''' <summary>
    ''' Asks for confirmation, then removes the folder's database entry before its files go to the
    ''' recycle bin. The folder is looked up by the clicked item's Tag.
    ''' </summary>
    Private Sub cmdDeleteProject_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles cmdDeleteProject.ItemClick

        Dim rctxt As DialogResult
        Dim Zf As New dpFolder

        Try
            Zf = resCode.fMain.folderCache(e.Item.Tag)
            rctxt = DevExpress.XtraEditors.XtraMessageBox.Show("Do you wish to move the folder: " & Zf.sPathName & " and all files contained within it to the recycle bin?", SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo)
            If rctxt = DialogResult.Yes Then
                DP.DPDB.DeleteFolder(Zf.sPathName)

                fileCode.fileRecycle(Zf.sPathName, False)

            End If
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show("Error trying to delete project: " & e.Item.Caption)
        End Try
    End Sub
    ''' <summary>
    ''' Acts on the link that cProjects_MouseDown saved in selectedLink, using the same Tag rules as
    ''' a left click.
    ''' </summary>
    Private Sub cmnuProjectDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuProjectDelete.Click
        Dim rctxt As DialogResult
        Dim Zf As New dpFolder

        Try
            If Not selectedLink Is Nothing Then
                If selectedLink.Item.Tag >= 0 Then
                    Zf = resCode.fMain.folderCache(selectedLink.Item.Tag)
                    rctxt = DevExpress.XtraEditors.XtraMessageBox.Show("Do you wish to remove the folder: " & Zf.sPathName & " and all files contained within it?", "Project Deletion", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If rctxt = DialogResult.Yes Then
                        ' The link is removed from the navbar only when fileRecycle returns 0, so
                        ' it stays visible if the recycle call returns anything else.
                        Dim i As Integer = fileCode.fileRecycle(Zf.sPathName, False)
                        If i = 0 Then
                            selectedLink.Dispose()
                        End If
                    End If
                ElseIf selectedLink.Item.Tag = -1 Then
                    rctxt = DevExpress.XtraEditors.XtraMessageBox.Show("Do you wish to remove the Search: " & selectedLink.Caption, "Search Deletion", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If rctxt = DialogResult.Yes Then
                        Me.Cursor = Cursors.WaitCursor
                        selectedLink.Dispose()
                    End If

                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            dpEx(ex, "Error deleting project: " & selectedLink.Caption, True)
        Finally
            Me.Cursor = Cursors.Default
        End Try


    End Sub
    ''' <summary>
    ''' Only right clicks get past the first line. The hit test finds the link under the pointer,
    ''' stores it in selectedLink for the context-menu handler, and words the delete item to match
    ''' before the menu opens.
    ''' </summary>
    Private Sub cProjects_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cProjects.MouseDown
        Dim Zf As New dpFolder
        Dim iCnt As Integer
        Dim sFiles() As String
        Dim cPoint As System.Drawing.Point
        Dim ParentGroup As NavBarGroup
        Dim hitInfo As NavBarHitInfo

        Try
            If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub
            hitInfo = cProjects.CalcHitInfo(New Point(e.X, e.Y))
            cPoint = cProjects.PointToScreen(New Point(e.X, e.Y))

            ' the CalcHitInfo call is sufficient.It returns the 
            ' NavBarHitInfoClass object, which contains information 
            ' about the control element at the given point.

            ' Obtain the clicked group.
            ParentGroup = hitInfo.Group

            ' Check whether the clicked element is a link.
            If hitInfo.InLink Then
                ' Get the clicked link.
                selectedLink = hitInfo.Link
                Try
                    ' Set the delete menu text for the clicked link
                    If Not selectedLink Is Nothing Then
                        If selectedLink.Item.Tag >= 0 Then
                            Zf = resCode.fMain.folderCache(selectedLink.Item.Tag)
                            If Directory.Exists(Zf.sPathName) Then
                                ' Directory.GetFiles counts only the files directly in the folder,
                                ' not those in subfolders. For example, 12 files give "Delete
                                ' Project and 12 included files?". If the folder no longer exists,
                                ' the menu keeps its previous text.
                                sFiles = Directory.GetFiles(Zf.sPathName)
                                iCnt = sFiles.Length
                                cmnuProjectDelete.Text = "Delete Project and " & iCnt.ToString & " included files?"
                            End If
                        ElseIf selectedLink.Item.Tag = -1 Then
                            cmnuProjectDelete.Text = "Delete Search?"
                        End If
                    End If
                Catch ex As Exception
                    Me.Cursor = Cursors.Arrow
                    dpEx(ex, "Error enumerating project: " & selectedLink.Caption, True)
                End Try
                ' The menu is opened at the click point relative to cProjects even when setting
                ' its text failed in the block above.
                Me.contextProjectMenu.Show(cProjects, New Point(e.X, e.Y))

            End If
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show("Error trying to delete project: " & cProjects.SelectedLink.Caption)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Reuses the load-card form unless it is missing or disposed. If making it visible throws, a
    ''' fresh form is built. init, Activate and Refresh then run on every click, whether the form is
    ''' new or reused.
    ''' </summary>
    Private Sub btnLoadCard_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnLoadCard.ItemClick, btnLoadCardLarge.ItemClick

        Try
            Try
                If fGetPhotos Is Nothing OrElse fGetPhotos.IsDisposed Then
                    fGetPhotos = New frmLoadCard("")
                End If
                fGetPhotos.Visible = True
            Catch ex As Exception
                fGetPhotos = New frmLoadCard("")
                fGetPhotos.Visible = True
            End Try

            fGetPhotos.init()
            fGetPhotos.Activate()
            fGetPhotos.Refresh()

        Catch ex As Exception
            dpEx(ex, "Launching load card dialog", True)
        End Try

    End Sub

    Private Sub btnWindowReset_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWindowReset.ItemClick

        doWindowReset("System")

    End Sub

End Class
