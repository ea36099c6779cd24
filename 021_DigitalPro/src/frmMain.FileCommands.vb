' Menu and toolbar handlers of the main form, plus its start-up and shut-down steps. Start-up
' binds sorted category and keyword collections to the two trees. Most commands act on the images
' selected in the shared pubImages grid. Child forms for filing, printing and submission are kept
' in form fields, created on first use and reused afterwards. On closing, the exit flags are set
' before the background workers are stopped. The lossless JPEG command rewrites each selected file
' through a temporary file, then refreshes its grid cell and, if that image is loaded, the
' preview.
Imports System.IO
Imports System.Text
Imports DevExpress.XtraEditors
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.ColorManagement
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.ImageProcessing.Transforms
Imports DigitalPro.dpUtil

Partial Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Each collection is loaded in its own Try, so a failure with categories still lets the
    ''' keyword tree initialize. The two errors pass different last flags to dpEx.
    ''' </summary>
    Private Sub initCategories()
        Try
            Dim sort As New DevExpress.Xpo.SortProperty("CategoryName", DevExpress.Xpo.DB.SortingDirection.Ascending)
            categories = New DevExpress.Xpo.XPCollection(GetType(imageDB.Category), Nothing, sort)
            ' The semicolon-separated list limits which properties the XPO collection exposes to
            ' the tree it is bound to.
            categories.DisplayableProperties = "CategoryName;ParentCategory;FullPath"
            treeCategories.Init(categories, "Collections")
        Catch ex As System.Exception
            dpEx(ex, "Error initializing category tree", True)
        End Try

        Try
            Dim sort1 As New DevExpress.Xpo.SortProperty("KeywordName", DevExpress.Xpo.DB.SortingDirection.Ascending)
            keywords = New DevExpress.Xpo.XPCollection(GetType(imageDB.Keyword), Nothing, sort1)
            keywords.DisplayableProperties = "KeywordName;ParentKeyword"
            treeKeywords.Init(keywords, "Keywords")
        Catch ex As System.Exception
            dpEx(ex, "Failed to initialize keywords", False)
        End Try
    End Sub

    ''' <summary>
    ''' If the form is not already exiting and a background card load is running, this warns and
    ''' cancels the close. Otherwise it sets both exit flags, saves light table state, closes the
    ''' preview window, writes the default bar layout once, and aborts the background work. Any
    ''' later Closing after the flags are set skips the loading check.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Cancel starts as the incoming value and is written back only on the loading path.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim loading As Boolean
        If Not Exiting Then
            loading = BackgroundCode.BackgroundLoadCard.LoadingCard
            If loading Then
                XtraMessageBox.Show("You still have a background card load in progress. Please cancel it before exiting", "Exiting while loading a card", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Cancel = True
                eventArgs.Cancel = Cancel
                Exit Sub
            End If
        End If
        bExiting = True
        Exiting = True
        ' A Static local keeps its value between calls. While a shutdown is running, it makes a
        ' re-entrant Closing do nothing.
        Static fw As Boolean = False
        If fw Then
        Else
            fw = True
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            cLightTable.SaveState()
            Try
                Try
                    If Not fImagePreview Is Nothing Then
                        fImagePreview.Close()
                    End If
                Catch ex As Exception
                    dpEx(ex, "Error closing preview window", False)
                End Try
                Try
                    ' dpDefaultLayout yields a path. The layout is saved only when no file exists
                    ' there, so an existing default layout is never overwritten.
                    Dim msg As String = dpDefaultLayout()
                    If msg IsNot Nothing AndAlso msg <> "" AndAlso Not File.Exists(msg) Then
                        barMGR.SaveToXml(msg)
                    End If
                Catch ex As Exception
                    dpEx(ex, "Error pre-saving software default layout", False)
                End Try
                ' All three stop calls share the outer Try, so an exception in one skips the calls
                ' after it and is reported once.
                backgroundLightTableAbort()
                backgroundWriteMetaDataAbort()
                backgroundThreadEnd()
            Catch ex As Exception
                dpEx(ex, "Error ending background threads", False)
            Finally
                ' Resetting in Finally lets a later Closing run the shutdown steps again.
                fw = False
            End Try
        End If
    End Sub

    Sub btnBirdFilingGuidelines1_ItemClick(ByVal eventSender As System.Object, ByVal eventArgs As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBirdFilingGuidelines.ItemClick
        dpHelp.ShowTopic(Me, "Bird Guide")
    End Sub
    ''' <summary>
    ''' Both arguments pass ByRef straight through to the grid's own sortTable.
    ''' </summary>
    Friend Sub sortTable(ByRef Index As clImgView.SortOrderValue, ByRef bRefresh As Boolean)
        pubImages.sortTable(Index, bRefresh)
    End Sub
    Friend Sub ClearTrees()
        treeKeywords.ClearSelection()
        treeCategories.ClearSelection()
    End Sub

    ''' <summary>
    ''' The dialog is created once and reused. Init receives the destination and optional strings,
    ''' and it can refuse. In that case nothing is shown, and the dialog reports its own error.
    ''' ShowDialog makes the dialog modal.
    ''' </summary>
    Friend Sub LaunchFrmFileDialog(ByVal sDest As String, Optional ByVal aStrings As System.Collections.ArrayList = Nothing)
        Try
            If fFileDialog Is Nothing Then
                fFileDialog = New frmFileDialog()
            End If
        Catch ex As System.Exception
            dpEx(ex, "Failed to create file dialog", True)
            Exit Sub
        End Try
        If fFileDialog Is Nothing OrElse Not fFileDialog.Init(sDest, aStrings) Then Exit Sub 'File dialog will call error routine on failure
        fFileDialog.ShowDialog()
    End Sub

    Private Sub btnFileImages_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnFileImages.ItemClick, btnFileImagesLarge.ItemClick
        ' An empty destination and no strings open the dialog with nothing preset.
        LaunchFrmFileDialog("", Nothing)
    End Sub

    Private Sub btnFileNewFolder_Click(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnNewFilingFolder.ItemClick
        Try
            FC.CreateNewFolder(True)
        Catch ex As System.Exception
            dpEx(ex, "Unable to create new folder in: " & Me.ctlFileImages.folderTree.SelectedNode.Path, True)
        End Try
    End Sub

    ' File > Page Setup: the page setup of the printing system that proof sheets print with.
    Private Sub btnPageSetup_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPageSetup.ItemClick
        Try
            ' A form that has been closed is disposed and cannot be shown again, so a disposed
            ' dialog is replaced before its printing system's page setup is shown.
            If fPrintDialog Is Nothing OrElse fPrintDialog.IsDisposed Then fPrintDialog = New frmPrintDialog()
            fPrintDialog.ps.PageSetup()
        Catch ex As System.Exception
            dpEx(ex, "Unable to show the page setup.", True)
        End Try
    End Sub

    ''' <summary>
    ''' The dialog is reused unless it is missing or disposed. It is shown non-modally and brought
    ''' to the front. If any of that throws, a second attempt builds a fresh dialog. Only if that
    ''' fails too does the handler report and return. InitPrint runs after either path.
    ''' </summary>
    Private Sub btnPrintProofSheets_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPrintProofSheets.ItemClick, btnPrintProofSheetLarge.ItemClick
        Try
            ' The dpLog calls trace each step, so the log shows how far showing the dialog got.
            dpLog("Checking existence of print dialog", "", True)
            If fPrintDialog Is Nothing OrElse fPrintDialog.IsDisposed Then
                dpLog("Calling new print dialog", "", True)
                fPrintDialog = New frmPrintDialog()
            End If
            dpLog("setting print dialog to visible", "", True)
            fPrintDialog.Visible = True
            dpLog("set print dialog to visible", "", True)
            fPrintDialog.BringToFront()
            dpLog("brought print dialog to front", "", True)

        Catch ex As System.Exception
            Try
                dpLog("creating new print dialog", "", True)
                fPrintDialog = New frmPrintDialog()
                dpLog("created new print dialog", "", True)
            Catch exx As Exception
                dpEx(ex, "Unable to create the Print Dialog.", True) : Exit Sub
            End Try
            dpLog("setting print dialog 2 to visible", "", True)
            fPrintDialog.Visible = True
            dpLog("set print dialog 2 to visible", "", True)
        End Try
        fPrintDialog.InitPrint()
    End Sub

    Private Sub btnSubmitImages_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSubmitImages.ItemClick, btnSubmitImagesLarge.ItemClick
        ' The selection is gathered before the form is touched, so the same collection is assigned
        ' on the normal path and on the recovery path.
        Dim oSelImages As New DP.dpImages
        pubImages.GetSelected(oSelImages, False)
        Try
            If fSubmission Is Nothing Then
                fSubmission = New frmSubmission()
            End If
            fSubmission.ImageCollection = oSelImages
        Catch ex As Exception
            ' If reusing the existing form throws, a new instance replaces it and receives the
            ' same images.
            fSubmission = New frmSubmission()
            fSubmission.ImageCollection = oSelImages
        End Try
        Try
            ' Init runs only after Show, so the form has been created when it is called. It is
            ' brought to the front only when Init returns True.
            fSubmission.Visible = False
            fSubmission.Show()
            If fSubmission.Init Then
                fSubmission.Visible = True
                fSubmission.BringToFront()
            Else
                Exit Sub
            End If
        Catch ex As System.Exception
            dpEx(ex, "Initializing Submission Form", True)
        End Try
    End Sub

    Private Sub btnExit_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExit.ItemClick
        ' dpAppExit runs first. Close then raises the Closing handler above, which does the
        ' shutdown work.
        dpAppExit(fMain, New System.EventArgs)
        Me.Close()
    End Sub

    Private Sub btnSelectAll_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEditSelectAll.ItemClick
        ' Select all and clear selection both pass -1 as the first argument and differ only in the
        ' second: 1 here, 0 there. Only clearing takes imgListLock.
        pubImages.SelectCells(-1, 1, False)
    End Sub

    Private Sub btnClearSelection_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEditClearSelection.ItemClick
        SyncLock fMain.imgListLock
            pubImages.SelectCells(-1, 0, False)
        End SyncLock
    End Sub
    ''' <summary>
    ''' Each priority button carries its number, 0 to 9, in Tag. With no immediate image, the number
    ''' is applied to every selected grid image. Otherwise only that image changes, and the preview
    ''' redraws its marker.
    ''' </summary>
    Friend Sub btnPriority_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPriority1.ItemClick, btnPriority2.ItemClick, _
    btnPriority3.ItemClick, btnPriority4.ItemClick, btnPriority5.ItemClick, btnPriority0.ItemClick, _
    btnPriority6.ItemClick, btnPriority7.ItemClick, btnPriority8.ItemClick, btnPriority9.ItemClick

        If oImmediateImage Is Nothing Then 'If preview window is showing, set priority on that image only
            Dim tag = e.Item.Tag
            ' Tag is an Object and is compared late-bound. A tag of 5 passes, and anything outside
            ' 0 to 9 ends the handler. This check covers only the grid branch.
            If Not (tag >= 0 AndAlso tag <= 9) Then Exit Sub
            pubImages.TagSelected(e.Item.Tag, "")
        Else
            ' Str adds a leading space for non-negative numbers, so tag 3 reaches
            ' previewDrawSelected as " 3".
            oImmediateImage.MakePriority(e.Item.Tag, "", True) : previewDrawSelected(Str(e.Item.Tag))
        End If
    End Sub
    Private Sub btnImageProperties_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImagePropertiesEXIF.ItemClick, btnImagePropertiesIPTC.ItemClick, _
    btnEXIFInfo.ItemClick
        ' The clicked item's Tag tells DisplayPropsForm which properties view to open.
        DisplayPropsForm(e.Item.Tag)
    End Sub
    Private Sub btnColorMgmt_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnColorMgmtOff.ItemClick, btnColorMgmtMonitor.ItemClick, _
    btnColorMgmtProof.ItemClick
        ' Tag 0 is off, 1 corrects to the monitor, and 2 soft-proofs through the printer profile.
        ' Off and monitor both save the mode with SaveDynamicSetting. The proof case writes no
        ' setting in this handler.
        Select Case CInt(e.Item.Tag)
            Case 0  'Color Correction Off...do not color correct for display or print preview
                dpAppSettings.sColorCorrect = "Off"
                ' VB's RGB packs red into the low byte, which is the layout
                ' ColorTranslator.FromOle reads. RGB(128,128,128) therefore gives mid gray, and
                ' proof mode later uses a lighter 240 gray.
                fMain.comImagePreview.BackColor = ColorTranslator.FromOle(RGB(128, 128, 128))
                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "ICC", "ColorCorrectMode", "Off")
                fMain.comImagePreview.ColorManage = False
                If Not fImagePreview Is Nothing Then
                    fImagePreview.ctlImageViewer.ColorManage = False
                End If
            Case 1  'Color Correction Monitor...us display profile for display profile, output profile is nothing to color correction is only performed onscreen
                dpAppSettings.sColorCorrect = "ICC"
                XtraMessageBox.Show("Images shown in the preview & slideshow windows will be color corrected to match your display profile.")
                fMain.comImagePreview.BackColor = ColorTranslator.FromOle(RGB(128, 128, 128))
                fMain.comImagePreview.DisplayProfile = ColorProfile.GetProfileFromScreen()
                ' With no output profile, correction goes only from image to display profile,
                ' which affects what is drawn on screen.
                fMain.comImagePreview.OutputProfile = Nothing
                fMain.comImagePreview.RenderingIntent = RenderingIntent.RelativeColorimetric
                fMain.comImagePreview.ColorManage = True
                If Not fImagePreview Is Nothing Then
                    fImagePreview.ctlImageViewer.ColorManage = True
                End If
                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "ICC", "ColorCorrectMode", "ICC")
            Case 2  ' Color Correction Soft Proof Printer
                ' Proofing needs a non-empty printer profile path that exists on disk and a
                ' display profile from Windows. If either check fails, only a message is shown.
                ' sColorCorrect and the viewers then stay as they were.
                If dpAppSettings.sICC_PRINTER <> "" AndAlso File.Exists(dpAppSettings.sICC_PRINTER) Then
                    If ColorProfile.GetProfileFromScreen IsNot Nothing Then
                        dpAppSettings.sColorCorrect = "Proof"
                        XtraMessageBox.Show("Images shown in the preview & slideshow will be soft-proofed through your printer profile.")
                        fMain.comImagePreview.BackColor = ColorTranslator.FromOle(RGB(240, 240, 240))
                        fMain.comImagePreview.DisplayProfile = ColorProfile.GetProfileFromScreen()
                        ' The printer profile is loaded from the stored path as the output
                        ' profile, so the preview shows how the image maps through that printer's
                        ' gamut.
                        fMain.comImagePreview.OutputProfile = New ColorProfile(dpAppSettings.sICC_PRINTER)
                        fMain.comImagePreview.RenderingIntent = RenderingIntent.RelativeColorimetric
                        fMain.comImagePreview.ColorManage = True
                        If Not fImagePreview Is Nothing Then
                            fImagePreview.ctlImageViewer.ColorManage = True
                        End If
                    Else
                        XtraMessageBox.Show("You do not have a display profile set in Windows for DigitalPro to use to proof your output")
                    End If
                Else
                    XtraMessageBox.Show("Please set your printer profile to an active profile before proofing. Profile currently set to: " & dpAppSettings.sICC_PRINTER)
                End If
        End Select
    End Sub
    Private Sub btnSort_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnDateOldestFirst.ItemClick, btnDateNewestFirst.ItemClick, btnNameAZ.ItemClick, btnNameZA.ItemClick
        ' Each of the four handled buttons matches one branch, so Index is always set before
        ' sortTable runs. True asks the grid to refresh.
        Dim source As DevExpress.XtraBars.BarLargeButtonItem = e.Item
        Dim Index As clImgView.SortOrderValue
        If source Is btnNameAZ Then
            Index = clImgView.SortOrderValue.SORT_NAME_ASCENDING
        ElseIf source Is btnNameZA Then
            Index = clImgView.SortOrderValue.SORT_NAME_DESCENDING
        ElseIf source Is btnDateNewestFirst Then
            Index = clImgView.SortOrderValue.SORT_DATE_DESCENDING
        ElseIf source Is btnDateOldestFirst Then
            Index = clImgView.SortOrderValue.SORT_DATE_ASCENDING
        End If
        sortTable(Index, True)
    End Sub
    ''' <summary>
    ''' Each selected JPEG that the library can transform losslessly is checked against the rotation
    ''' value ReadTag returns for tag 2. The file is transformed into a temporary file, which then
    ''' replaces the recycled original. The preview file is swapped the same way or rebuilt. Tag 2
    ''' is then reset to 0, the grid cell is refreshed, and the loaded preview is rotated or flipped
    ''' to match.
    ''' </summary>
    Private Sub btnJPEG_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnJPEGClockwise.ItemClick, btnJPEGCounterclockwise.ItemClick, btnJPEG180degrees.ItemClick, btnJPEGFlipHorizontal.ItemClick, btnJPEGFlipVertical.ItemClick, btnJPEGMatchOriginal.ItemClick
        '-----Flip Code-----
        '0: Match original
        '1: Flip Horizontal
        '2: Flip Vertical
        '5: Rotate 90 cw
        '6: Rotate 180
        '7: Rotate 90 ccw

        Dim code As Atalasoft.Imaging.ImageProcessing.JpegTransformType
        ' code2 is the transform actually applied. For Match-Original it comes from the stored
        ' rotation; otherwise it equals code.
        Dim code2 As Atalasoft.Imaging.ImageProcessing.JpegTransformType
        ' RotDegrees is stored so the loaded preview can be turned by 360 minus it. Clockwise
        ' stores 270, giving RotateCommand(90). Counter-clockwise stores 90, giving 270. 180 gives
        ' 180.
        Dim RotDegrees As Short
        Dim oImages As New DP.dpImages
        Dim oImage As clImage
        Dim sTempFile As String = Nothing
        Dim sTempPreviewFile As String = Nothing
        Dim sExifRotate As StringBuilder = Nothing
        Dim iResult As Integer
        Dim bContinue As Boolean

        Try

            Dim testStr As String = CStr(e.Item.Tag)
            Dim bReadExif As Boolean = False
            Select Case testStr
                Case "Clockwise"
                    code = Atalasoft.Imaging.ImageProcessing.JpegTransformType.Rotate90CW
                    RotDegrees = 270
                Case "Counter-Clockwise"
                    code = Atalasoft.Imaging.ImageProcessing.JpegTransformType.Rotate90CCW
                    RotDegrees = 90
                Case "180"
                    code = Atalasoft.Imaging.ImageProcessing.JpegTransformType.Rotate180
                    RotDegrees = 180
                Case "Flip-Horizontal"
                    code = Atalasoft.Imaging.ImageProcessing.JpegTransformType.FlipHorizontal
                Case "Flip-Vertical"
                    code = Atalasoft.Imaging.ImageProcessing.JpegTransformType.FlipVertical
                Case "Match-Original"
                    code = Atalasoft.Imaging.ImageProcessing.JpegTransformType.None
                    bReadExif = True
            End Select

            pubImages.GetSelected(oImages, False)
            If oImages.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                For Each oImage In oImages
                    If LCase(dpExt(oImage.sFullPath)) = "jpg" OrElse LCase(dpExt(oImage.sFullPath)) = "jpeg" Then
                        ' The feasibility test uses code, which is None for Match-Original, even
                        ' though code2 is what gets applied.
                        If Atalasoft.Imaging.ImageProcessing.LosslessJpeg.CanDoLosslessTransform(oImage.sFullPath, code) Then
                            ' sExifRotate is filled ByRef, with "0" as the default. Its value is
                            ' compared to 0, 90, 180 and 270 below.
                            iResult = oImage.ReadTag(2, sExifRotate, "0", False)
                            If bReadExif Then
                                ' A stored 0 means there is no rotation to undo, so the image is
                                ' skipped without a message.
                                If Val(sExifRotate.ToString) = 0 Then
                                    bContinue = False
                                Else
                                    Dim dExif As Double = Val(sExifRotate.ToString)
                                    ' Each case applies the inverse turn. A stored 90 is undone by
                                    ' rotating 90 counter-clockwise, a stored 270 by rotating 90
                                    ' clockwise.
                                    Select Case dExif
                                        Case 90
                                            code2 = JpegTransformType.Rotate90CCW
                                            RotDegrees = 270
                                        Case 180
                                            code2 = JpegTransformType.Rotate180
                                            RotDegrees = 180
                                        Case 270
                                            code2 = JpegTransformType.Rotate90CW
                                            RotDegrees = 90
                                    End Select
                                    bContinue = True
                                End If
                            Else
                                If Not Val(sExifRotate.ToString) = 0 Then
                                    ' iResult is reused for the dialog answer. It is set to 0 on
                                    ' Yes so that the check before the file swap lets the swap
                                    ' proceed.
                                    iResult = XtraMessageBox.Show("The preview for the image you are transforming has already been rotated. Further transforms may appear confusing. Do you still wish to continue?", SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo)
                                    If iResult = Windows.Forms.DialogResult.Yes Then
                                        iResult = 0
                                        code2 = code
                                        bContinue = True
                                    Else
                                        bContinue = False
                                    End If
                                Else
                                    code2 = code
                                    bContinue = True
                                End If
                            End If
                            If bContinue Then
                                ' The temporary file takes the same extension and folder as the
                                ' original, so the later File.Move stays on the same volume.
                                sTempFile = dpTempFile(dpExt(oImage.sFullPath), Path.GetDirectoryName(oImage.sFullPath))
                                'Create a temporary preview file of the same type to swap
                                If PreviewOkay(oImage.sFullPath, Nothing) AndAlso File.Exists(PreviewPath(oImage.sFullPath)) Then
                                    Dim sExt As String = dpExt(PreviewPath(oImage.sFullPath))
                                    sTempPreviewFile = dpTempFile(sExt, Path.GetDirectoryName(PreviewPath(oImage.sFullPath)))
                                Else
                                    sTempPreviewFile = ""
                                End If
                                Try
                                    ' The transforms write only to the temporary files. The
                                    ' original and its preview are untouched until iResult passes
                                    ' the checks below.
                                    Atalasoft.Imaging.ImageProcessing.LosslessJpeg.Transform(oImage.sFullPath, sTempFile, code2)
                                    If sTempPreviewFile <> "" Then
                                        Atalasoft.Imaging.ImageProcessing.LosslessJpeg.Transform(PreviewPath(oImage.sFullPath), sTempPreviewFile, code2)
                                    End If
                                Catch ex As System.Exception
                                    dpEx(ex, "Unable to transform " & oImage.sFullPath & " with error: " & ex.Message, True)
                                    ' Setting iResult to -100 makes the swap below skip this
                                    ' image.
                                    iResult = -100 '-100 flags that the codec does not support the transformation which prevents additional help messages
                                End Try
                                If iResult = 0 Then
                                    ' The original is recycled first. Only a 0 result lets the
                                    ' temporary file take its name. Otherwise the user is told the
                                    ' original was left alone.
                                    iResult = fileCode.fileRecycle(oImage.sFullPath, False)
                                    If iResult = 0 Then
                                        File.Move(sTempFile, oImage.sFullPath)
                                        ' The old preview is always deleted, then replaced by the
                                        ' transformed one when one was made.
                                        File.Delete(PreviewPath(oImage.sFullPath))
                                        If sTempPreviewFile <> "" Then
                                            File.Move(sTempPreviewFile, PreviewPath(oImage.sFullPath))
                                        End If
                                        ' The pixels now carry the orientation, so tag 2 is
                                        ' written as 0. A later Match-Original on this file
                                        ' therefore finds nothing to undo.
                                        iResult = oImage.WriteTag(2, 0, "", True, False)
                                        'Rebuild the preview file...
                                        If sTempPreviewFile = "" Then
                                            ' If BackGeneratePreview returns Nothing, iResult
                                            ' becomes -105, which skips the grid refresh and the
                                            ' preview update.
                                            If dpImaging.BackGeneratePreview(oImage.sFullPath, 0, False, Nothing, Nothing) Is Nothing Then
                                                iResult = -105
                                            End If
                                        End If
                                        If iResult = 0 Then
                                            ' SetCell redraws this image's cell in the grid from
                                            ' the updated file.
                                            pubImages.SetCell(oImage.lDisplayIndex, oImage, True, False)
                                            ' Only the image loaded in the preview is changed in
                                            ' place. Match-Original has no recorded angle to
                                            ' apply, so the user is asked to re-display the image
                                            ' instead.
                                            If oImage.sFullPath = fMain.sImageFileLoaded Then
                                                Try
                                                    Select Case testStr
                                                        Case "Clockwise", "Counter-Clockwise"
                                                            comImagePreview.ApplyCommand(New RotateCommand(360 - RotDegrees))
                                                        Case "180"
                                                            comImagePreview.ApplyCommand(New RotateCommand(360 - RotDegrees))
                                                        Case "Flip-Vertical"
                                                            comImagePreview.Image.Flip(FlipDirection.Vertical)
                                                        Case "Flip-Horizontal"
                                                            comImagePreview.Image.Flip(FlipDirection.Horizontal)
                                                        Case "Match-Original"
                                                            XtraMessageBox.Show("To have the preview orient correctly, please re-display it.")
                                                    End Select
                                                Catch ex As System.Exception
                                                    dpEx(ex, "Error rotating preview window for: " & oImage.sFullPath, True)
                                                End Try
                                            End If
                                        End If
                                    Else
                                        ' iResult holds the message box result here. Each
                                        ' following image sets it again from its own ReadTag.
                                        iResult = XtraMessageBox.Show("Error processing image: " & oImage.sTitle & ", original file left alone.", SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    End If
                                End If
                            End If
                        Else
                            XtraMessageBox.Show("File: " & oImage.sTitle & " Can not be losslessly rotated.")
                        End If
                    Else
                        XtraMessageBox.Show("File: " & oImage.sTitle & " is not a JPEG image. Only JPEGs can be losslessly rotated with this command.")
                    End If
                Next
                ' The cursor is reset only after the loop finishes. An exception jumps to the
                ' Catch and leaves the wait cursor in place.
                Me.Cursor = Cursors.Default
            End If
        Catch ex As Exception
            dpEx(ex, "Error performing lossless JPEG transform.", True)
        End Try
    End Sub

End Class
