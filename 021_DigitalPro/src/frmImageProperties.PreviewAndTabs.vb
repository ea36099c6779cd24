' Runs the image-properties dialog. It builds the set of images to browse, shows a preview and an
' event-history grid for the current image, and saves edited IPTC captions. PropPreviewLoad fills
' propsCollection and sets lCurImage and bSelectedMode. btnNext_Click (also reached by PageDown)
' moves lCurImage forward, but first calls propQuerySave so edits to the image being left are
' saved or dropped. pImage holds the image being edited and is shared by the save, ICC, flash and
' Liberty handlers, so it must be set before they run. OK saves without asking and closes the
' form, while the Liberty button saves and then exports a resized JPEG and sidecar file into a
' configured folder.
Option Strict Off
Option Explicit On
Imports DevExpress.Xpo
Imports Atalasoft.Imaging.WinControls
Imports DevExpress.XtraEditors.Controls
Imports System.ComponentModel
Imports System.IO
Imports System.Data.OleDb
Imports Atalasoft.Imaging
Imports System.Collections.Generic
Imports System.Diagnostics
Imports Atalasoft.Imaging.ImageProcessing.Adjustments
Imports Atalasoft.Imaging.ImageProcessing.Transforms
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.AtalaException
Imports Atalasoft.Imaging.Codec
Partial Friend Class frmImageProperties
	Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Load History Tab
    ''' </summary>
    ''' <param name="pImage">Image</param>
    ''' <remarks></remarks>
    Private Sub LoadHistoryTab(ByVal pImage As clImage)
        If pImage Is Nothing Then Exit Sub
        ' Loads metadata through the shared database session before Meta is read; if Meta is still
        ' unset afterwards, the grid is left as it was.
        pImage.MetaLoad(DP.DPDB.dbSession, False, True, False, False)
        If pImage.Meta Is Nothing Then Exit Sub

        Dim collImageEvents As XPCollection = pImage.Meta.EventLog
        ' Limits the grid's bindable properties to the four event fields, given as a
        ' semicolon-separated list.
        collImageEvents.DisplayableProperties = "EventName;EventType;EventDate;EventDescription"
        Me.gridHistoryControl.DataSource = collImageEvents

        Try
            ' Columns are rebuilt only when there are events, so an empty log shows the empty
            ' collection under whatever columns the grid already had.
            If collImageEvents.Count > 0 Then
                ' Clearing first stops repeated calls, such as moving between images, from adding
                ' the four columns again.
                Me.GridHistory.Columns.Clear()
                Dim gcEventName As DevExpress.XtraGrid.Columns.GridColumn
                gcEventName = Me.GridHistory.Columns.AddField("EventName")
                gcEventName.Caption = "Event Name"
                ' VisibleIndex values 0 to 3 set the left-to-right order of the columns.
                gcEventName.VisibleIndex = 0

                Dim gcEventType As DevExpress.XtraGrid.Columns.GridColumn
                gcEventType = Me.GridHistory.Columns.AddField("EventType")
                gcEventType.Caption = "Event Type"
                gcEventType.VisibleIndex = 1

                Dim gcEventDate As DevExpress.XtraGrid.Columns.GridColumn
                gcEventDate = Me.GridHistory.Columns.AddField("EventDate")
                gcEventDate.Caption = "Event Date"
                gcEventDate.VisibleIndex = 2

                Dim gcEventDescription As DevExpress.XtraGrid.Columns.GridColumn
                gcEventDescription = Me.GridHistory.Columns.AddField("EventDescription")
                gcEventDescription.Caption = "Event Description"
                gcEventDescription.VisibleIndex = 3

                ' The data source is refreshed after the columns change so the rows show up under
                ' the new columns.
                Me.gridHistoryControl.RefreshDataSource()
                Me.gridHistoryControl.Refresh()
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failed to list events for image: " & pImage.sFullPath, False)
        End Try
    End Sub
	
    Private Sub PropsSetStatus(ByRef tmpImage As clImage)
        Me.lblImageName.Text = tmpImage.sTitle
        ' lCurImage is zero-based, so it is shown plus one. Str adds a leading space for
        ' non-negative numbers, so lCurImage 2 in a set of 5 gives "# 3 of 5".
        Me.lblImageNumber.Text = "#" & Str(lCurImage + 1) & " of" & Str(propsCollection.Count)
    End Sub
    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        Dim bSaved As Boolean
        Dim waitDlg As DevExpress.Utils.WaitDialogForm
        Dim strStatus As String
        Dim strCaption As String
        Dim szWait As Size

        strStatus = "For Image: " & pImage.sFullPath
        strCaption = "Applying Property Changes"
        szWait = New Size(400, 100)

        waitDlg = New DevExpress.Utils.WaitDialogForm(strStatus, strCaption, szWait)
        Try
            waitDlg.Show()

            ' bForce True saves edited captions without asking; bSaved is True only when something
            ' was edited and written.
            bSaved = propQuerySave(CtlIPTCEdit, pImage, True)
            CtlIPTCEdit.WriteLists()

            ' MetaSave runs whether or not any captions were saved, and the rating is then passed
            ' to PaintPriority.
            pImage.MetaSave(True)
            pImage.PaintPriority(pImage.Meta.Rating)

            ' The dialog is reloaded only after a save, so it reflects the written metadata.
            If bSaved = True Then PropsDialogLoad(pImage, True)

        Catch ex As Exception
            DP.dpEx(ex, "Failed to Apply Image Property Changes", False)
        Finally
            ' The Finally block runs on success and on failure alike: it clears the edit flag,
            ' removes the wait dialog and closes the form.
            bEdited = False
            waitDlg.Hide()
            waitDlg.Dispose()
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the image to show first, or Nothing when the multi-selection branch finds no images
    ''' or an error occurs, so callers must check for Nothing.
    ''' </summary>
    Public Function PropPreviewLoad() As clImage
        Dim lTemp As Integer
        Dim clCurImage As clImage
        Try
            'Figure out setting we're in
            If propsCollection.Count > 0 Then propsCollection.Clear()
            ' The number of selected cells picks the browsing mode: all images, all images
            ' starting at the one selected, or only the selected images.
            Select Case resCode.fMain.pubImages.ImgList.NumSelectedCells

                Case 0 'No images are selected so load in all Images in the working directory

                    ' With nothing selected, every image is loaded and browsing starts at index 0
                    ' with bSelectedMode False.
                    resCode.fMain.pubImages.GetAll(propsCollection, True)
                    bSelectedMode = False
                    lTemp = 0

                    lCurImage = 0
                    clCurImage = propsCollection.GetByIndex(0)
                Case 1 'Only one image selected
                    Dim strTag As String
                    ' With one image selected, the selection is read only to learn its path. The
                    ' collection is then refilled with all images, so next and previous can browse
                    ' the whole set starting from that image.
                    resCode.fMain.pubImages.GetSelected(propsCollection, False)
                    strTag = CType(propsCollection.GetByIndex(0), clImage).sFullPath
                    propsCollection.Clear()
                    resCode.fMain.pubImages.GetAll(propsCollection, True)
                    ' Lookup by key relies on the collection being keyed by sFullPath; IndexOfKey
                    ' then gives the start position.
                    clCurImage = propsCollection.Item(strTag)
                    bSelectedMode = True
                    lCurImage = propsCollection.IndexOfKey(strTag)
                Case Else 'More than one selected!
                    ' With several images selected, the collection holds only those images and
                    ' browsing starts at the first one.
                    resCode.fMain.pubImages.GetSelected(propsCollection, False)
                    lTemp = 0
                    If propsCollection.Count > 0 Then
                        clCurImage = propsCollection.GetByIndex(lTemp)
                        bSelectedMode = True
                        lCurImage = lTemp
                    Else
                        PropPreviewLoad = Nothing
                        Exit Function
                    End If

            End Select
            PropPreviewLoad = clCurImage
        Catch ex As Exception
            DP.dpEx(ex, "Error setting image properties", False)
            PropPreviewLoad = Nothing
        End Try
    End Function
    Private Sub btnNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnNext.Click
        Dim clCurImage As clImage
        Dim lCount As Integer

        ' bForce False may ask the user, or check the auto-apply setting, before the current
        ' image's edits are kept.
        propQuerySave(CtlIPTCEdit, pImage, False)

        lCount = propsCollection.Count
        'lCurImage indicates current image, and is available to all properties. Never set directly.
        If lCurImage < lCount - 1 Then
            lCurImage = lCurImage + 1
            clCurImage = propsCollection.GetByIndex(lCurImage) 'Now set to the new image
            ' lCurImageIndex takes the image's own lIndex, which may differ from its position in
            ' propsCollection when only selected images are loaded.
            lCurImageIndex = clCurImage.lIndex
            LoadPreviewImage(ctlImagePreview, clCurImage)
            PropsDialogLoad(clCurImage, True)
            ' pImage is reassigned only after the preview and dialog are loaded, and from here on
            ' later saves and button handlers act on the new image.
            pImage = clCurImage
            PropsSetStatus(clCurImage)
        Else
            'DONT Move
        End If
    End Sub

    ''' <summary>
    ''' Shows a stored preview file when one is valid; otherwise it decodes a thumbnail into a
    ''' temporary workspace and shows that.
    ''' </summary>
    Private Sub LoadPreviewImage(ByVal ImagePreview As WorkspaceViewer, ByVal ourImage As clImage)

        Dim lStatus As Integer
        Dim dispInfo As dpImaging.DisplayInfo
        Dim ws As dpWorkspace = New dpWorkspace
        dispInfo = New dpImaging.DisplayInfo
        dispInfo.outputType = "Monitor" 'Enables write to array in getimage
        Dim previewPath As String
        Dim imd As imageDB.ImageMetaData
        'Image Preview section
        Try
            previewPath = dpImaging.PreviewPath(ourImage.sFullPath)
            ' A status of 0 means the metadata loaded. On any other status imd stays Nothing, and
            ' Nothing is what LoadFile receives.
            lStatus = ourImage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
            If lStatus = 0 Then 'No error loading data
                imd = ourImage.Meta
            Else
                imd = Nothing
            End If
            Dim bPreview As Boolean = False
            ' PreviewOkay is only checked when a preview path exists, so an empty path always
            ' leads to the thumbnail decode.
            If Not previewPath = "" Then bPreview = dpImaging.PreviewOkay(ourImage.sFullPath, Nothing)

            If bPreview = True Then
                ImagePreview.Open(previewPath)
            Else
                lStatus = ourImage.LoadFile(ws, 0, dpImaging.imageType.dp_image_thumb_any, dispInfo, False, False, imd, False)
                If lStatus = 0 Then
                    ImagePreview.Image = ws.Image
                Else
                    ' The viewer is cleared on a failed decode so the previous image's preview is
                    ' not left on screen.
                    ImagePreview.Image = Nothing
                End If
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failed to load preview image in properties for: " & ourImage.sFullPath, False)
        End Try
    End Sub
    Public Property TabMode() As Short
        Get
            ' TabMode only stores and returns mvar_Tab; switching the visible page is done by
            ' SetTab.
            TabMode = mvar_Tab
        End Get
        Set(ByVal Value As Short)
            mvar_Tab = Value
        End Set
    End Property
    'After changing images or OK/Apply one should call to save previous image
    Private Function propQuerySave(ByRef ctlEditor As ctlIPTCEditor, ByRef tmpImage As clImage, ByRef bForce As Boolean) As Boolean
        Dim lResponse As System.Windows.Forms.DialogResult
        Dim bResponse As Boolean
        ' A True result from GetImageInfo(False) counts as "captions were edited"; otherwise
        ' nothing is saved and the function returns False.
        If ctlEditor.GetImageInfo(False) Then
            If Not bForce Then 'Can pass false to ask instead user permission to change
                ' If auto_apply_iptc is 0, or missing (the default is "0"), the user is asked; any
                ' other value saves without asking.
                If Val(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "auto_apply_iptc", "0")) = 0 Then
                    lResponse = XtraMessageBox.Show("You have edited the IPTC captioning information for " & tmpImage.sTitle & ". Do you wish to save it?", "", MessageBoxButtons.YesNo)
                    ' DialogResult.Yes and MsgBoxResult.Yes both have the value 6, so this
                    ' comparison matches a Yes click.
                    If lResponse = MsgBoxResult.Yes Then bResponse = True Else bResponse = False
                Else
                    bResponse = True
                End If
            Else
                bResponse = True
            End If
            If bResponse = True Then
                ' Writes the difference between initialMetaData and the editor's metadata to
                ' pImage; tmpImage is used only for the title in the prompt.
                pImage.WriteUpdatedMetaData(initialMetaData, ctlEditor.GetMetaData, False, True, False, True)
                propQuerySave = True
            End If
            ' Edit flags are cleared even when the user says No, so edits that were turned down
            ' are not asked about again, and the function returns False.
            ctlEditor.ClearEditFlags()
        Else 'Nothing edited do nothing
        End If
    End Function

    Private Sub frmImageProperties_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        ' Saves the window position on every close, including the close done by the OK button.
        FormState.SaveWindowPosition(Me)
    End Sub

    Private Sub btnICCProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnICCProfile.Click
        If Not pImage Is Nothing Then
            Try
                Dim cp As Atalasoft.Imaging.ColorManagement.ColorProfile = Nothing
                Try
                    ' Any exception while reading the profile is logged as "no embedded profile"
                    ' and leaves cp as Nothing, which gives the "no profile" message.
                    cp = Atalasoft.Imaging.ColorManagement.ColorProfile.FromEmbedded(pImage.sFullPath)
                Catch ex As Exception
                    DP.dpLog("Image: " & pImage.sFullPath, " has no color profile embedded.", True)
                End Try
                If Not cp Is Nothing Then
                    Dim strDesc As String
                    ' When the profile has no description, its colour space is shown instead.
                    If cp.Description <> "" Then
                        strDesc = cp.Description
                    Else
                        strDesc = " with colorspace: " & cp.ColorSpace.ToString
                    End If
                    XtraMessageBox.Show("Image: " & pImage.sFullPath & " has ICC profile: " & strDesc)
                Else
                    XtraMessageBox.Show("Image: " & pImage.sFullPath & " has no embedded ICC profile.")
                End If

            Catch ex As Exception
                DP.dpEx(ex, "Failed to show ICC Profile for: " & pImage.sFullPath, False)
            End Try
        End If
    End Sub

    Private Sub btnLoadIPTC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadIPTC.Click
        ' Loading and saving IPTC data is handed entirely to the editor control.
        CtlIPTCEdit.IPTCLoad()
    End Sub

    Private Sub btnSaveIPTC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveIPTC.Click
        CtlIPTCEdit.IPTCSave()
    End Sub
    Friend Sub SetTab(ByVal iTab As Integer)
        ' Selects the data tab by its zero-based page index.
        tabgroupImageData.SelectedTabPageIndex = iTab
    End Sub
    Private Sub btnLiberty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLiberty.Click

        Dim bResponse As Boolean
        Dim Settings As DP_Submission_Settings
        Cursor.Current = Cursors.WaitCursor
        Try
            ' Captions are saved without asking and the metadata is saved before the export, so
            ' the sidecar written later carries the current values.
            bResponse = propQuerySave(CtlIPTCEdit, pImage, True)
            pImage.MetaSave(True)
            If bResponse Then
                PropsDialogLoad(pImage, False)
                Dim bLoadResponse As Boolean
                ' The Pro and non-Pro calls differ only in the second argument passed to
                ' LoadImageInfo.
                If SPLicense.IsPro = True Then
                    bLoadResponse = CtlIPTCEdit.LoadImageInfo(Nothing, False, False, False, True)
                Else
                    bLoadResponse = CtlIPTCEdit.LoadImageInfo(Nothing, True, False, False, True)
                End If

                If bLoadResponse = False Then
                    XtraMessageBox.Show("Error reloading image data for: " & pImage.sTitle)
                Else
                    bEdited = False
                End If
                ' bEdited is cleared after any successful save, even when the reload failed and
                ' showed an error.
                bEdited = False
            End If

            Dim strMonitoredFolder As String

            'Check monitored folder
            strMonitoredFolder = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Liberty", "Monitored Folder", dpAppSettings.sWorkingDir)
            ' A missing setting or a folder that does not exist stops the export before any file
            ' is made, and the Finally block still restores the cursor.
            If (strMonitoredFolder Is Nothing) OrElse Not Directory.Exists(strMonitoredFolder) Then
                XtraMessageBox.Show("Invalid Liberty monitoring folder chosen. Please enter the correct path in Tools->Options.", "Change Path", MessageBoxButtons.OK)
                Exit Sub
            End If
            Dim strDestFile As String
            ' The output keeps the source file's name and is placed in the monitored folder.
            strDestFile = Path.Combine(strMonitoredFolder, Path.GetFileName(pImage.sFullPath))
            Settings = Nothing
            Settings.bBatch = True
            Settings.bSharpenAdaptive = False
            Settings.bWeb = True
            Settings.lQuality = 80
            ' The export is a JPEG at quality 80, limited to 2000 pixels in width and height, with
            ' no auto-level or adaptive sharpening.
            Settings.lResize = 2000
            Settings.eFormat = DP_Image_Format.DP_EXIF_JPEG
            Settings.bPreview = False
            Settings.MaxHeight = 2000
            Settings.MaxWidth = 2000
            Settings.bAutoLevel = False
            Settings.bInterpolateLanczos = False
            Settings.SubmitRaw = "None"
            'Generate Compressed Jpeg
            pImage.ProcessImage(strDestFile, Settings, Nothing)


            'Write Preexisting data out to Liberty sidecar (After processing for width and height so it is correct)
            pImage.WriteLibertySideCar(strDestFile)
            ' The confirmation shows the destination path.
            XtraMessageBox.Show("Processed image: " & pImage.sFullPath & " into file: " & strDestFile)
        Catch ex As Exception
            DP.dpEx(ex, "Failed to process image: " & pImage.sFullPath, True)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub frmImageProperties_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' PageDown and PageUp call the navigation handlers directly, so keyboard browsing also
        ' runs the save prompt; other keys are passed on unhandled.
        Select Case e.KeyCode
            Case Keys.PageDown
                btnNext_Click(btnNext, New System.EventArgs)
                e.Handled = True
            Case Keys.PageUp
                btnPrevious_Click(btnPrevious, New System.EventArgs)
                e.Handled = True
            Case Else
                e.Handled = False
        End Select
    End Sub

    Private Sub btnFlashInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlashInfo.Click
        Dim strFlash As String
        Dim strInfo As String
        Try
            ' Only Nikon images get the detailed lookup. GetFlashInfo fills strFlash by reference,
            ' and an empty result means nothing was found.
            Select Case pImage.CameraMake
                Case clImage.eCameraMake.CameraMake_Nikon
                    strFlash = ""
                    exifCode.GetFlashInfo(pImage.sFullPath, strFlash)
                    If strFlash <> "" Then
                        ' The summary combines the EXIF flash mode and setting from the loaded
                        ' metadata with the decoded detail text.
                        strInfo = "Flash Mode: " & pImage.Meta.EXIF.FlashMode _
                        & ", Flash Type: " & pImage.Meta.EXIF.FlashSetting & vbCrLf & exifCode.ShowFlashInfo(strFlash)
                        XtraMessageBox.Show(strInfo, "Detailed Flash Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        XtraMessageBox.Show("No additional flash information found.")
                    End If
                Case Else
                    XtraMessageBox.Show("No additional flash information found. " & _
                                        "Currently detailed flash information is " & _
                                        "only found on newer Nikon Cameras")
            End Select
        Catch ex As Exception
            DP.dpEx(ex, "Error displaying custom function information.", True)
        End Try

    End Sub

    Private Sub groupAllData_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles groupAllData.Shown
        ' The all-data group is filled for the current pImage each time it is shown.
        SetAllData(pImage)
    End Sub

    Private Sub layoutData_TabIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles layoutData.TabIndexChanged
        Dim iTab As Integer
        iTab = layoutData.TabIndex
        Select Case iTab
            Case 3 'History
            Case Else
        End Select
    End Sub
End Class
