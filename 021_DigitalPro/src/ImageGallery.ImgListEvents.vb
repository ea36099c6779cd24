' The code ties the gallery's thumbnail grid (ImgList) to the rest of the application. It saves
' and restores the toolbar layout in the registry and sets up license-dependent menu items and
' priority captions. It also answers the grid's callbacks: CellRequest loads an image's metadata
' and fills the cell through fMain.pubImages.SetCell, and CellFilenameRequest tells the grid which
' file to draw. A selection change flows from ImgList_SelectionChanged into DoSelectionChanged,
' which saves pending edits and then refreshes the trees, status bar, caption editor, properties
' panel, preview and histogram. Static flags in several handlers drop nested calls, and handlers
' running off the grid's UI thread log the problem and return.
Imports DevExpress.Utils
Imports LogicNP.ShellObjects
Imports DevExpress.XtraBars
Imports DigitalPro.imageDB
Imports DevExpress.Xpo
Imports Atalasoft.Imaging

Partial Public Class ImageGallery
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Required by the Windows Form Designer

    Friend Property CaptionLines() As Integer
        Get
            Return mvar_CaptionLines
        End Get
        Set(value As Integer)
            ' The setter pushes the value to the grid before caching it in mvar_CaptionLines. The
            ' getter returns the last value set and does not read the control back.
            ImgList.CaptionLines = value
            mvar_CaptionLines = value
        End Set
    End Property

    ''' <summary>
    ''' SaveState and RestoreState share the registry key in DP_LIGHTTABLE_LAYOUT_PATH, so
    ''' RestoreState reads back exactly what SaveState wrote. Failures are reported through dpEx and
    ''' never reach the caller.
    ''' </summary>
    Friend Sub SaveState()
        Try
            barMgr.SaveLayoutToRegistry(DP_LIGHTTABLE_LAYOUT_PATH)
        Catch ex As Exception
            dpEx(ex, "Failed to save light table state", False)
        End Try

    End Sub

    Friend Sub RestoreState()
        Try
            ' A missing or unreadable saved layout is only reported, so init carries on with
            ' whatever layout the bars already have.
            barMgr.RestoreLayoutFromRegistry(DP_LIGHTTABLE_LAYOUT_PATH)
        Catch ex As Exception
            dpEx(ex, "Failed to restore light table state", False)
        End Try

    End Sub

    ''' <summary>
    ''' Changing this subkey orphans every layout saved under the old one, and the next RestoreState
    ''' finds nothing to load.
    ''' </summary>
    Private Const DP_LIGHTTABLE_LAYOUT_PATH As String = "Software\Northwind Imaging\DigitalPro\LightTableLayout5550\"


    Friend Property PriorityMode() As Boolean
        Get
            ' The getter returns True only while btnShowPriority is pressed. The setter presses or
            ' releases that same button, so the button is the only storage for this mode.
            If btnShowPriority.Down Then Return True
            Return False
        End Get
        Set(ByVal value As Boolean)
            btnShowPriority.Down = value
        End Set
    End Property

    Friend Sub init()
        ' RestoreState runs first, so the visibility changes below are applied after the saved
        ' layout and take precedence over it.
        RestoreState()
        ImgList.ScrollIncrement = -1
        ImgList.ScrollControl = 1

        ' IsDP6(True) decides whether stacking and batch editing are offered. When it is False,
        ' all three items are set to Never, so a restored layout cannot bring them back.
        If SPLicense.IsDP6(True) Then
            Me.btnImageStack.Visibility = BarItemVisibility.Always
            Me.btnImageStack.Caption = "Stack Selected Images"

            Me.btnImageStackSelected.Visibility = BarItemVisibility.Always
            Me.btnImageStackSelected.Caption = "Stack Selected Images"

            Me.subEditBatch.Visibility = BarItemVisibility.Always

        Else
            Me.btnImageStack.Visibility = BarItemVisibility.Never
            Me.btnImageStackSelected.Visibility = BarItemVisibility.Never
            Me.subEditBatch.Visibility = BarItemVisibility.Never
        End If

        initPriorities()
    End Sub

    ''' <summary>
    ''' The shared DPDB.priorities collection is created on the first call and reloaded on later
    ''' calls, so the captions reflect label changes made since then.
    ''' </summary>
    Friend Sub initPriorities()
        If DPDB.priorities Is Nothing Then
            DPDB.priorities = New XPCollection(GetType(Priority))
        Else
            DPDB.priorities.Reload()
        End If
        ' The captions read objects 0 to 5, so the collection must hold at least six Priority
        ' records. Index 0 becomes the "Clear" entry, and the others put their index first: a
        ' record at index 2 labelled "Urgent" gives "2 - Urgent".
        btnPriority00.Caption = String.Format("Clear - {0}", CType(DPDB.priorities.Object(0), Priority).Label)
        btnPriority01.Caption = String.Format("1 - {0}", CType(DPDB.priorities.Object(1), Priority).Label)
        btnPriority02.Caption = String.Format("2 - {0}", CType(DPDB.priorities.Object(2), Priority).Label)
        btnPriority03.Caption = String.Format("3 - {0}", CType(DPDB.priorities.Object(3), Priority).Label)
        btnPriority04.Caption = String.Format("4 - {0}", CType(DPDB.priorities.Object(4), Priority).Label)
        btnPriority05.Caption = String.Format("5 - {0}", CType(DPDB.priorities.Object(5), Priority).Label)

    End Sub


#Region " Save / Restore / Clear Changes "

    Friend Function IsEdited() As Boolean
        ' The result is True when either flag is set. For example, KeywordEdited True with
        ' CaptionEdited False still reports an edit.
        If KeywordEdited Or CaptionEdited = True Then IsEdited = True Else IsEdited = False
    End Function

    Friend Function ClearEdited() As Boolean
        ' Clearing both flags makes IsEdited report False until the next edit sets one again.
        KeywordEdited = False
        CaptionEdited = False
    End Function

    Friend Function ClearImage() As Boolean
        ' The editor is blanked before the flags are cleared, so the flags end up False whatever
        ' blanking the editor triggers.
        editCaption.EditValue = ""
        ClearEdited()
    End Function

#End Region

#Region " Event Handlers "

    Private Sub ImgList_CellLMouseDown(ByVal sender As System.Object, ByVal e As AxIMGLISTLib._DImgListEvents_CellLMouseDownEvent) Handles ImgList.CellLMouseDown

        ' The preview popup opens only when dpIsGALNORIA is true and Ctrl is held. It is 540 x 370
        ' and placed at the cursor in screen coordinates.
        If dpIsGALNORIA() Then
            If My.Computer.Keyboard.CtrlKeyDown Then
                Dim ptMouse As Point = CType(sender, Control).PointToClient(Cursor.Position)
                ' A new popup is created from imagePopup on every qualifying click and shown with
                ' fixed placeholder text, not an actual image.
                Dim popup As ShellPopup = Me.imagePopup.CreatePopup()
                With popup
                    .ActiveShowTime = 1000
                    .AnimationStyle = AnimStyles.LogicScroll
                    .VisualStyle = VisualStyles.Default
                    .SetPosition(Cursor.Position.X, Cursor.Position.Y, 540, 370)
                    .TextString = "Image Preview Here"
                    .Show()
                End With
            End If
        End If

    End Sub

    Private Sub ImgList_CellRequest(sender As System.Object, EventArgs As AxIMGLISTLib._DImgListEvents_CellRequestEvent) Handles ImgList.CellRequest
        ' This Static flag survives between calls. While one cell is being filled, any further
        ' CellRequest returns at once instead of nesting.
        Static _pEnteringCellRequest As Boolean
        Dim cell As Integer
        Dim img As clImage
        Dim sImagePath As String

        Try
            cell = EventArgs.cell

            ' With no image collection there is nothing to fill. This exit happens before the
            ' re-entrancy flag is raised, so the flag is never left set.
            If fMain.pubImages Is Nothing Then Exit Sub

            ' The grid may only be touched from the thread that created it. A request arriving
            ' from another thread is logged and dropped.
            If Me.ImgList.InvokeRequired Then
                dpLog("Wrong thread to fill in cell!", "", True)
                Exit Sub
            End If

            If Me.ImgList.EnableCellRequests = False Then
                Exit Sub
            End If

            'Trap re-entrancy.
            If _pEnteringCellRequest Then
                Exit Sub
            End If

            _pEnteringCellRequest = True

            Try
                ' Valid cells run from 0 to Count - 1; with 10 images, cell 10 or -1 takes the
                ' Else branch. A cell's user string is the key into ImgCollection.
                If (cell > -1) And (cell < fMain.pubImages.ImgCollection.Count) Then
                    sImagePath = Me.ImgList.GetCellUserString(cell)
                    img = fMain.pubImages.ImgCollection(sImagePath)
                    ' Leaving here still runs the Finally below, so the flag is cleared.
                    If img Is Nothing Then Exit Sub

                Else
                    _pEnteringCellRequest = False
                    Exit Sub
                End If

                ' Metadata is loaded from the shared database session before SetCell is called, so
                ' SetCell works on an image whose metadata is already loaded.
                img.MetaLoad(DPDB.dbSession, False, True, False, True)

                dpLog("Loading Cell #: " & cell & " with image: " & img.sFullPath, "", False)

                fMain.pubImages.SetCell(cell, img, False, True)

            Catch ex As Exception
                dpEx(ex, "Error in Cell Request", False)
            Finally
                ' The Finally clears the flag on every exit from the inner Try, including early
                ' exits and exceptions. Without it, one failure would block every later cell
                ' request.
                _pEnteringCellRequest = False
            End Try
        Catch ex As Exception
            dpEx(ex, "Failed in cell request", False)
        End Try

    End Sub

    ''' <summary>
    ''' A stored path is supplied as it is. The image object is looked up only when the path is
    ''' empty or Shift is down. If the path is empty and no object exists, nothing is supplied.
    ''' Otherwise an empty path is replaced by GetActualImage, which is given the Shift state.
    ''' </summary>
    Private Sub ImgList_CellFilenameRequest(sender As Object, e As AxIMGLISTLib._DImgListEvents_CellFilenameRequestEvent) Handles ImgList.CellFilenameRequest

        Dim sImagePath As String
        Dim img As clImage
        Dim bShiftKey As Boolean = False

        If My.Computer.Keyboard.ShiftKeyDown Then
            bShiftKey = True
        End If

        Try
            Dim cell As Short = e.cell

            dpLog("Entering Cellfilename request with cell: " & cell, "", False)

            ' Locking the grid object serialises filename requests with any other code that locks
            ' this same instance.
            SyncLock ImgList


                sImagePath = ImgList.GetCellUserString(cell)

                ' GetActualImage runs only when the stored path is empty. For example, a stored
                ' "a.jpg" is supplied unchanged whether or not Shift is held.
                If Not (sImagePath <> "" And Not bShiftKey) Then
                    img = fMain.pubImages.GetImageObject(cell)
                    If (img Is Nothing And sImagePath = "") Then Exit Sub
                    'display actual image only if we can
                    If sImagePath = "" Then
                        sImagePath = img.GetActualImage(bShiftKey, False)
                    End If


                End If
                ImgList.SupplyCellFilename(e.cell, sImagePath)
                dpLog("Supplied Cell Filename for cell: " & e.cell & " with name: " & sImagePath, "", True)

            End SyncLock

        Catch ex As Exception
            dpEx(ex, "Error providing filename.", False)
        End Try

    End Sub

    ''' <summary>
    ''' The first block finds the image in the first selected cell, using cell 0 when nothing is
    ''' selected. If IsImageFile classifies it as dp_show, the file is opened with RunFile and the
    ''' handler stops. Otherwise the second block acts on the event flags: 32 opens the editor, 4
    ''' does nothing and 0 starts the slideshow.
    ''' </summary>
    Private Sub ImgList_CellLMouseDblClk(ByVal sender As System.Object, ByVal eventargs As AxIMGLISTLib._DImgListEvents_CellLMouseDblClkEvent) Handles ImgList.CellLMouseDblClk

        Dim thiscell As Integer
        Dim img As clImage = Nothing
        Dim bFullScreenEdit As Boolean

        Try
            If resCode.fMain.pubImages.ImgList.InvokeRequired Then
                dpLog("Wrong thread to supply filename!", "", True)
                Exit Sub
            End If

            SyncLock resCode.fMain.pubImages.ImgList
                thiscell = ImgList.FirstSelectedCell()
                ' FirstSelectedCell returns -1 when nothing is selected; that is clamped to 0 so
                ' the lookup below still has a cell.
                If thiscell < 0 Then thiscell = 0
                img = resCode.fMain.pubImages.ImgCollection(ImgList.GetCellUserString(thiscell))
            End SyncLock

            With img
                If dpImaging.IsImageFile(.sFullPath) = dpImaging.eImageType.dp_show Then
                    RunFile(img.sFullPath, False, Nothing, AppWinStyle.NormalFocus)
                    Exit Sub
                End If
            End With
        Catch ex As Exception
            dpEx(ex, "Error in Double Click", False)
        End Try

        Try

            Dim eventflags As Short

            thiscell = eventargs.cell
            eventflags = eventargs.flags

            If (eventflags = 32) Then
                ' Holding Ctrl during the double click chooses full-screen editing for the same
                ' image.
                If My.Computer.Keyboard.CtrlKeyDown = True Then
                    bFullScreenEdit = True
                Else
                    bFullScreenEdit = False
                End If

                img.Edit("", False, False, bFullScreenEdit, False)
            ElseIf eventflags = 4 Then
                'on a div click, so nothing.
            ElseIf eventflags = 0 Then 'shift-advance
                resCode.fMain.showslideshow()
            End If

            ' The mouse-down flag is reset whenever the second block completes, whatever flag
            ' value arrived.
            pMouse.bMouseDown = False
        Catch ex As Exception
            dpEx(ex, "LMouse DoubleClick", False)
        End Try
    End Sub

    Private Sub ImgList_CellLMouseUp(ByVal eventSender As System.Object, ByVal eventArgs As AxIMGLISTLib._DImgListEvents_CellLMouseUpEvent) Handles ImgList.CellLMouseUp

        Try
            ' glIndex holds the cell under the last left-button release. If reading the event
            ' fails, the previous value stays.
            glIndex = eventArgs.cell
        Catch ex As Exception
            dpEx(ex, "Failed to set current mouse cell", False)
        End Try
    End Sub


    Friend Sub clearLastCell()
        ' -1 matches no real cell index, so the next comparison against lastCell sees a change.
        lastCell = -1
    End Sub

    Friend Sub ImgList_SelectionChanged(sender As System.Object, e As System.EventArgs) Handles ImgList.SelectionChanged
        ' The Static flag drops SelectionChanged events that arrive while one is being processed.
        ' Every early exit resets it by hand, and the Finally resets it after the work.
        Static pWaitForSelectionChange As Boolean = False

        If pWaitForSelectionChange = True Then
            Exit Sub
        Else
            pWaitForSelectionChange = True
        End If

        If sender Is Nothing Then
            pWaitForSelectionChange = False
            Exit Sub
        End If

        Dim ImgList2 As AxIMGLISTLib.AxImgList = Nothing
        Try
            ' sender is used only for the thread check. If the cast fails, the error is logged and
            ' the refresh still runs against Me.ImgList.
            ImgList2 = CType(sender, AxIMGLISTLib.AxImgList)

            If ImgList2.InvokeRequired Then
                dpLog("Wrong thread for selectionchange!", "", True)
                pWaitForSelectionChange = False
                Exit Sub
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to get imglist in Selection Changed", False)
        End Try

        Try
            DoSelectionChanged(Me.ImgList, True)
        Catch ex As Exception
            dpEx(ex, "Failed to do selection changed", False)
        Finally
            pWaitForSelectionChange = False
        End Try

    End Sub

    ''' <summary>
    ''' Pending edits are saved first, when requested. Everything else runs only if SameSelection
    ''' reports a change: the selected images are gathered, the trees updated, a single image
    ''' resolved, then the caption, status text, properties, preview and histogram refreshed. The
    ''' Finally restores the cursor on every exit, including the early Exit Sub calls.
    ''' </summary>
    Friend Sub DoSelectionChanged(ByVal ImgList As AxIMGLISTLib.AxImgList, Optional ByVal bSaveChanges As Boolean = True)

        Dim bRetVal As Boolean
        Dim iRetVal As Integer
        Dim isel As Integer
        Dim fName As String
        Dim img As clImage = Nothing
        ' A fresh workspace per call receives the decoded preview image, so no image carries over
        ' from the previous selection.
        Dim ws As New dpWorkspace

        Try

            dpLog("--------Before SaveChanges in Selection Changed", "", False)

            If (bSaveChanges) Then
                fMain.SaveChanges()
            End If
            dpLog("--------Entering Selection Changed", "", False)

            isel = ImgList.FirstSelectedCell()


            If Not SameSelection(ImgList) Then

                Me.Cursor = Cursors.WaitCursor


                fMain.pubImages.GetSelected(fMain.pubImages.mSelectedImages, False)


                fMain.treeCategories.SetImages(fMain.pubImages.mSelectedImages)   'with the light table selection fill out the category tree with selected objects
                fMain.treeKeywords.SetImages(fMain.pubImages.mSelectedImages)     'with the light table selection fill out the keyword tree with selected objects

                dpLog("--------After setting images", "", False)


                'do cell requests first since they can't be done for 2 or more selections
                Try
                    ' If the first selected cell changed while the trees were updating, isel is
                    ' stale and the refresh stops here.
                    If Not isel = ImgList.FirstSelectedCell Then
                        Exit Sub
                    End If

                    SyncLock fMain.pubImages.ImgList
                        ' One selected cell with positive user data resolves a real image through
                        ' its user string. One cell without that data fetches the object by index
                        ' and checks it with SetCell. Several cells show a count, for example "3
                        ' Images Selected", and leave img as Nothing. No selection sets "No
                        ' Selection" and exits. An Exit Sub inside SyncLock still releases the
                        ' lock.
                        If ((isel > -1) AndAlso (ImgList.NumSelectedCells = 1) AndAlso ((ImgList.GetCellUserData(isel) > 0))) Then
                            Try
                                fName = ImgList.GetCellUserString(isel)
                                If fMain.pubImages.ImgCollection.Contains(fName) Then
                                    img = fMain.pubImages.ImgCollection(fName)
                                    If img Is Nothing Then
                                        Exit Sub
                                    End If
                                    fName = img.sFullPath
                                Else
                                    Exit Sub
                                End If

                            Catch ex As Exception
                                dpEx(ex, "Error displaying cell, please re-display folder.", True)
                            End Try

                        ElseIf ((isel > -1) AndAlso (ImgList.NumSelectedCells = 1)) Then 'no file but it's a dummy file.
                            img = fMain.pubImages.GetImageObject(isel)
                            Try
                                dpLog("--------Before SetCell", "", False)
                                'check if image can be displayed...
                                bRetVal = fMain.pubImages.SetCell(isel, img, True, False)
                                dpLog("--------After SetCell", "", False)
                            Catch ex As Exception
                                dpEx(ex, "Error setting cell parameters for image: " & Format(isel, ""), True)
                            End Try
                            ' SetCell returning False means the placeholder cell cannot be shown,
                            ' so the refresh ends with an "Invalid Selection" status.
                            If bRetVal = False Then
                                BackgroundCode.backSetStatus("Invalid Selection", "", "", False, False)
                                Exit Sub
                            End If

                        ElseIf isel > -1 Then

                            Dim NumCells As Short = ImgList.NumSelectedCells()

                            BackgroundCode.backSetStatus(NumCells.ToString & " Images Selected", " ", "", False, False)
                        Else
                            BackgroundCode.backSetStatus("No Selection", "", "", False, False)
                            Exit Sub
                        End If

                    End SyncLock
                Catch ex As Exception
                    dpEx(ex, "Error getting cell info for cell: " & Format(isel, ""), True)
                End Try

                Dim displayInfo As String = ""
                Dim bHasEXIF As Boolean = False

                CaptionEdited = False

                ' When img is Nothing, for example with several cells selected, currentImageInfo
                ' is cleared so no stale metadata feeds the panels below.
                If Not img Is Nothing Then
                    iRetVal = img.MetaLoad(DPDB.dbSession, False, True, False, True)
                    currentImageInfo = img.Meta
                Else ' no actual image to point to
                    currentImageInfo = Nothing
                End If

                ' Each time the editor is filled, CaptionEdited is set back to False. A caption
                ' loaded by code therefore never marks the image as edited.
                editCaption.EditValue = ""
                CaptionEdited = False

                ' Shooting data is built only when metadata exists and MetaLoad returned 0. A
                ' caption "Harbour" with EXIF starts the text as "Harbour, " followed by shutter,
                ' aperture, compensation, focal length and white balance. Without EXIF, the
                ' fallback text replaces the caption prefix.
                If Not currentImageInfo Is Nothing AndAlso iRetVal = 0 Then

                    If currentImageInfo.HasEXIF Then bHasEXIF = True

                    If Not (currentImageInfo.IPTC.Caption Is Nothing) AndAlso Not Trim(currentImageInfo.IPTC.Caption) = "" Then
                        displayInfo = currentImageInfo.IPTC.Caption & ", "
                        editCaption.EditValue = currentImageInfo.IPTC.Caption
                        CaptionEdited = False
                    End If

                    If bHasEXIF Then
                        displayInfo = displayInfo & exifCode.displayNormalRational(currentImageInfo.EXIF.ShutterSpeed) & "s, at f/" & exifCode.displayRational(currentImageInfo.EXIF.FStop) & ", E.Comp:" & exifCode.displayRational(currentImageInfo.EXIF.EComp) & ", " & exifCode.displayRational(currentImageInfo.EXIF.FocalLength) & "mm. WB: " & currentImageInfo.EXIF.WB & " " & Str(currentImageInfo.EXIF.WBAdj) & "."
                    Else
                        displayInfo = "No shooting data found"
                    End If

                Else
                    displayInfo = "No shooting data found"
                End If


                ' This updates the status for a single image only. Str adds a leading space to
                ' positive numbers, so isel 4 of 120 images reads "#" then " 5 of 120 images.".
                If fMain.pubImages.mSelectedImages.Count = 1 Then
                    BackgroundCode.backSetStatus("Viewing: " & img.sTitle & ", #" & Str(isel + 1) & " of" & Str(fMain.pubImages.ImgCollection.Count) & " images.", displayInfo, "", False, False)
                    fMain.SetCaptions("ImageOnly", "", img.sFullPath)
                End If


                ' ShowInfo receives Nothing whenever no single image was resolved.
                fMain.CtlImageProperties1.ShowInfo(currentImageInfo)

                ' set the output options...
                Dim iInfo As New dpImaging.DisplayInfo()
                iInfo.outputType = "Monitor"

                ' The preview is loaded only while its dock is visible and exactly one image is
                ' selected.
                If fMain.dockImagePreview.Visible AndAlso (fMain.pubImages.mSelectedImages.Count = 1) Then
                    Try
                        dpLog("--------Before LoadFile in SelectionChanged", "", False)

                        ' Both dimensions must be below the limit to take a band: 500 x 300 fails
                        ' the 401 test but passes the 641.6 test. All three bands request
                        ' dp_image_half with the same arguments, and EXIF metadata is passed only
                        ' when it is present.
                        If (fMain.comImagePreview.Width < 401 And fMain.comImagePreview.Height < 401) Then 'load it smaller if it's really small
                            'get a half size image...

                            If (bHasEXIF) Then
                                iRetVal = img.LoadFile(ws, -1, dpImaging.imageType.dp_image_half, iInfo, True, False,
                                      currentImageInfo, False)
                            Else
                                If Not img Is Nothing Then iRetVal = img.LoadFile(ws, -1, dpImaging.imageType.dp_image_half, iInfo, True, False, Nothing, False)
                            End If
                        Else
                            If (fMain.comImagePreview.Width < 641.6 And fMain.comImagePreview.Height < 641.6) Then ' if it's smallish load it a bit larger to avoid chop-chop
                                'get a half size image...

                                If (bHasEXIF) Then
                                    iRetVal = img.LoadFile(ws, -1, dpImaging.imageType.dp_image_half, iInfo, True, False,
                                          currentImageInfo, False)
                                Else
                                    If Not img Is Nothing Then iRetVal = img.LoadFile(ws, -1, dpImaging.imageType.dp_image_half, iInfo, True, False, Nothing, False)
                                End If

                            Else
                                If (bHasEXIF) Then
                                    iRetVal = img.LoadFile(ws, -1, dpImaging.imageType.dp_image_half, iInfo, True, False,
                                          currentImageInfo, False)
                                Else
                                    If Not img Is Nothing Then iRetVal = img.LoadFile(ws, -1, dpImaging.imageType.dp_image_half, iInfo, True, False, Nothing, False)
                                End If
                            End If
                        End If
                        ' A non-zero LoadFile result ends the refresh, so the histogram, keyword
                        ' box and lastCell keep their old state. The Finally still restores the
                        ' cursor.
                        If iRetVal <> 0 Then
                            Exit Sub
                        End If

                        dpLog("--------After LoadFile", "", False)
                    Catch ex As Exception
                        dpEx(ex, "Error loading image for cell: " & Format(isel, ""), True)
                    End Try

                    Try

                        ' sImageFileLoaded and bPreviewOkay are always set together: both come
                        ' from img when a valid image reached the viewer, and both are cleared
                        ' otherwise.
                        If fMain.comImagePreview.Visible AndAlso dpImaging.IsValid(ws.Image) Then
                            dpLog("--------Before Setting Image into Viewer", "", False)
                            ws.AssignSRGB(False)

                            fMain.comImagePreview.Image = ws.ImageClone()

                            dpLog("--------After Setting Image into Viewer", "", False)

                            If Not img Is Nothing Then
                                fMain.dockImagePreview.Text = "Previewing: " & img.sTitle
                                fMain.sImageFileLoaded = img.sFullPath
                                fMain.bPreviewOkay = True
                            Else
                                fMain.sImageFileLoaded = ""
                                fMain.bPreviewOkay = False
                                fMain.dockImagePreview.Text = "Preview Window"
                            End If

                        Else
                            fMain.bPreviewOkay = False
                            fMain.sImageFileLoaded = ""
                            fMain.dockImagePreview.Text = "Preview Window"
                        End If

                        dpLog("--------After Magnifier", "", False)


                    Catch ex As Exception
                        dpEx(ex, "Error setting Raster components for cell: " & Format(isel, ""), False)
                    End Try
                Else
                    fMain.dockImagePreview.Text = "Select an image on the Light Table to preview."
                End If


                ' The histogram is redrawn only when its dock is visible, and only after the
                ' preview has been replaced.
                If fMain.dockHistogram.Visible Then
                    dpLog("--------Before ShowHist", "", False)
                    fMain.showHist(True, False)
                End If

                ' The keyword entry box is emptied on every real selection change.
                btnKeywordAdd.EditValue = ""

                ' lastCell is recorded only when the refresh reaches its end, so an early exit
                ' leaves the previous value in place.
                lastCell = isel
            End If
        Catch ex As Exception
            ' Any exception from the outer block reports the cell number; with no selection,
            ' Str(-1) gives "-1".
            dpEx(ex, "Can't find data for Cell #: " & Str(isel) & ". Please re-display folder.", False)
        Finally
            Me.Cursor = Cursors.Default
            dpLog("--------Exiting Selection Changed", "", False)
        End Try
    End Sub


#End Region


End Class
