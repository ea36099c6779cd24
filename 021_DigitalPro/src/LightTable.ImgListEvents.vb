' Handles the light table's thumbnail grid control and its toolbar. It saves and restores the
' toolbar layout in the registry, sets up licence-dependent buttons and priority captions, and
' answers the grid's events. The grid pulls its data lazily: CellRequest loads an image's metadata
' and fills a cell, while CellFilenameRequest supplies the file path to draw, and both key each
' cell's user string into fMain.pubImages.ImgCollection. Selection changes pass through a
' reentrancy guard into DoSelectionChanged, which first saves pending edits and then updates the
' trees, status bar, caption editor, properties panel, preview and histogram. The handlers share
' the caption and keyword edited flags, lastCell and glIndex.
#Region "Imports"
Imports VB = Microsoft.VisualBasic
Imports AxIMGLISTLib
Imports DevExpress.XtraBars

Imports System.Threading
Imports DevExpress.Xpo
#End Region

Partial Public Class LightTable
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "Vars"
#Region "Members"
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Mouse state shared with the other event handlers; the double-click handler clears its
    ''' bMouseDown flag once it has acted.
    ''' </summary>
    Private pMouse As MouseLocation
    ' for editing the image caption
    ' for editing keywords
    Private glIndex As Integer    'index for mouse/cursor position
    ''' <summary>
    ''' Registry key used by both SaveState and RestoreState; the two must use the same path for a
    ''' saved layout to come back.
    ''' </summary>
    Private Const DP_LIGHTTABLE_LAYOUT_PATH As String = "Software\Example Studio\DigitalPro\LightTableLayout5550\"

    Friend WithEvents barMgr As DevExpress.XtraBars.BarManager
    Friend WithEvents ImgList As AxIMGLISTLib.AxImgList
    Friend WithEvents btnPriority01 As DevExpress.XtraBars.BarLargeButtonItem

#End Region
#Region "Control functions"
    ''' <summary>
    ''' The setter pushes the value to the grid control first and then caches it, so the getter
    ''' returns the last value set here rather than reading the control.
    ''' </summary>
    Friend Property CaptionLines() As Integer
        Get
            CaptionLines = mvar_CaptionLines
        End Get
        Set(ByVal value As Integer)
            ImgList.CaptionLines = value
            mvar_CaptionLines = value
        End Set
    End Property
#End Region
#Region "State, Edited"
    ''' <summary>
    ''' Any exception is reported through dpEx and swallowed, so a registry error never reaches the
    ''' caller.
    ''' </summary>
    Friend Sub SaveState()
        Try
            barMgr.SaveLayoutToRegistry(DP_LIGHTTABLE_LAYOUT_PATH)
        Catch ex As Exception
            DP.dpEx(ex, "Failed to save light table state")
        End Try
    End Sub

    ''' <summary>
    ''' A failure to restore is reported and swallowed in the same way, so init carries on with its
    ''' remaining setup.
    ''' </summary>
    Friend Sub RestoreState()
        Try
            barMgr.RestoreLayoutFromRegistry(DP_LIGHTTABLE_LAYOUT_PATH)
        Catch ex As Exception
            DP.dpEx(ex, "Failed to restore light table state")
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the pressed state of the show-priority toggle button; the button holds the only copy
    ''' of this state.
    ''' </summary>
    Friend Property PriorityMode() As Boolean
        Get
            If btnShowPriority.Down Then Return True Else Return False
        End Get
        Set(ByVal bVal As Boolean)
            btnShowPriority.Down = bVal
        End Set
    End Property

    ''' <summary>
    ''' Order matters: the saved layout is restored first, so the licence-based visibility set
    ''' afterwards is what stays in effect, and the priority captions are built last.
    ''' </summary>
    Friend Sub init()
        RestoreState()
        ImgList.ScrollIncrement = -1
        ImgList.ScrollControl = 1
        ' When the licence check passes, the stacking and batch-edit items are shown and both
        ' stacking buttons get the same caption; otherwise all three items are hidden.
        If SPLicense.IsDP6(True) Then
            btnImageStack.Visibility = BarItemVisibility.Always
            btnImageStack.Caption = "Stack Selected Images"
            btnImageStackSelected.Visibility = BarItemVisibility.Always
            btnImageStackSelected.Caption = "Stack Selected Images"
            subEditBatch.Visibility = BarItemVisibility.Always
        Else
            btnImageStack.Visibility = BarItemVisibility.Never
            btnImageStackSelected.Visibility = BarItemVisibility.Never
            subEditBatch.Visibility = BarItemVisibility.Never
        End If
        initPriorities()
    End Sub

    ''' <summary>
    ''' Creates the shared priority collection on first use and reloads it on later calls, so a
    ''' repeat call picks up labels changed in the database.
    ''' </summary>
    Friend Sub initPriorities()
        If DPDB.priorities Is Nothing Then
            DPDB.priorities = New XPCollection(GetType(imageDB.Priority))
        Else
            DPDB.priorities.Reload()
        End If

        ' Captions are read by position 0 to 5, so the collection needs at least six priorities in
        ' that order; for example, a label "Keep" at index 1 gives the caption "1 - Keep".
        btnPriority00.Caption = String.Format("Clear - {0}", DirectCast(DPDB.priorities.[Object](0), imageDB.Priority).Label)
        btnPriority01.Caption = String.Format("1 - {0}", DirectCast(DPDB.priorities.[Object](1), imageDB.Priority).Label)
        btnPriority02.Caption = String.Format("2 - {0}", DirectCast(DPDB.priorities.[Object](2), imageDB.Priority).Label)
        btnPriority03.Caption = String.Format("3 - {0}", DirectCast(DPDB.priorities.[Object](3), imageDB.Priority).Label)
        btnPriority04.Caption = String.Format("4 - {0}", DirectCast(DPDB.priorities.[Object](4), imageDB.Priority).Label)
        btnPriority05.Caption = String.Format("5 - {0}", DirectCast(DPDB.priorities.[Object](5), imageDB.Priority).Label)

    End Sub


    ''' <summary>
    ''' True when either the keyword flag or the caption flag is set.
    ''' </summary>
    Friend Function IsEdited() As Boolean
        If KeywordEdited = False AndAlso CaptionEdited = False Then Return False Else Return True
    End Function

    ''' <summary>
    ''' Resets both edit flags, so IsEdited reports False until another edit sets one of them.
    ''' </summary>
    Friend Function ClearEdited() As Boolean
        KeywordEdited = False
        CaptionEdited = False
    End Function

    ''' <summary>
    ''' Resets the caption editor and the edited flags together, leaving nothing marked as pending.
    ''' </summary>
    Friend Function ClearImage() As Boolean
        'Clean the caption editor
        editCaption.EditValue = ""
        ClearEdited()
    End Function

#End Region
#Region "Cell Request/Selection changed"
    Private Sub ImgList_CellLMouseDown(ByVal sender As Object, ByVal e As AxIMGLISTLib._DImgListEvents_CellLMouseDownEvent) Handles ImgList.CellLMouseDown
        ' The Ctrl-click popup appears only when dpIsGALNORIA() returns True, and opens at the
        ' cursor position.
        If dpIsGALNORIA() AndAlso My.Computer.Keyboard.CtrlKeyDown Then
            Dim mPopup As LogicNP.ShellObjects.ShellPopup
            Dim mWindow As Point
            mWindow = DirectCast(sender, Control).PointToClient(Cursor.Position)
            mPopup = imagePopup.CreatePopup
            With mPopup
                .ActiveShowTime = 1000
                .AnimationStyle = LogicNP.ShellObjects.AnimStyles.Slide
                .VisualStyle = LogicNP.ShellObjects.VisualStyles.Blend
                ' The popup is placed at the cursor in screen coordinates with a fixed 540 by 370
                ' size and fixed text.
                .SetPosition(Cursor.Position.X, Cursor.Position.Y, 540, 370)
                .TextString = "Image Preview Here"
                .Show()
            End With
        End If

    End Sub


    Private Sub ImgList_CellRequest(ByVal sender As Object, ByVal EventArgs As AxIMGLISTLib._DImgListEvents_CellRequestEvent) Handles ImgList.CellRequest
        ' Static flag shared across all calls: while one cell request is being filled, any request
        ' that arrives meanwhile is dropped rather than queued.
        Static bCellRequestBusy As Boolean

        Try

            Dim iCell As Integer = EventArgs.cell
            ' No image set is loaded yet, so there is nothing to fill.
            If fMain.pubImages Is Nothing Then
                Exit Sub
            End If

            ' Cells are filled only on the control's own thread; a call from any other thread is
            ' logged and ignored.
            If ImgList.InvokeRequired Then
                dpLog("Wrong thread to fill in cell!", , True)
                Exit Sub
            End If

            ' Requests are honoured only while the control has cell requests enabled.
            If ImgList.EnableCellRequests = False Then Exit Sub
            'check to see if a request is already in motion.  No two at the same time!

            If bCellRequestBusy Then
                Exit Sub
            End If

            bCellRequestBusy = True

            Try
                Dim oImage As clImage
                Dim sPath As String
                ' The cell index must lie in 0 to Count-1; with a Count of 10, cell 10 or cell -1
                ' leaves without filling. The cell's user string is the key into the image
                ' collection.
                If ((iCell > -1) And (iCell < fMain.pubImages.ImgCollection.Count)) Then
                    sPath = ImgList.GetCellUserString(iCell)
                    oImage = fMain.pubImages.ImgCollection.Item(sPath)
                    If oImage Is Nothing Then Exit Sub
                Else
                    bCellRequestBusy = False
                    Exit Sub
                End If
                'Get the image into memory
                oImage.MetaLoad(DPDB.dbSession, False, True, False, True)
                dpLog(String.Format("Loading Cell #: {0} with image: {1}", iCell, oImage.sFullPath))
                fMain.pubImages.SetCell(iCell, oImage, False, True)

            Catch ex As Exception
                dpEx(ex, "Error in Cell Request")
            Finally
                ' Runs on every exit from the inner block, including the early Exit Sub when no
                ' image matches, so the busy flag cannot stay set.
                bCellRequestBusy = False
            End Try

        Catch ex As Exception
            dpEx(ex, "Failed in cell request")
        End Try
    End Sub

    Private Sub ImgList_CellFilenameRequest(ByVal sender As Object, ByVal e As AxIMGLISTLib._DImgListEvents_CellFilenameRequestEvent) Handles ImgList.CellFilenameRequest
        'resolve image filenames lazily
        Dim strpath As String
        Dim iCell As Short
        Dim bFinal As Boolean = False
        ' Holding Shift sets bFinal, which is passed to GetActualImage when a path has to be
        ' resolved.
        If My.Computer.Keyboard.ShiftKeyDown Then bFinal = True

        Try
            iCell = e.cell
            dpLog(String.Format("Entering Cellfilename request with cell: {0}", iCell))
            ' Locks on the control, which the double-click and selection handlers also lock on, so
            ' their reads of cell data don't interleave.
            SyncLock ImgList
                'Get most correct filename
                strpath = ImgList.GetCellUserString(iCell)

                Dim oImage As clImage


                ' A non-empty user string is supplied unchanged unless Shift is held; only
                ' otherwise is the image object fetched. Even with Shift held, an existing user
                ' string is kept, so GetActualImage runs only when the user string is empty.
                If strpath <> "" And bFinal = False Then
                Else
                    'do the expensive things only when there is no user string
                    oImage = fMain.pubImages.GetImageObject(iCell)

                    ' With neither an image nor a user string, nothing is supplied for this cell.
                    If (oImage Is Nothing And strpath = "") Then
                        Exit Sub
                    End If
                    If Not strpath = "" Then
                    Else
                        strpath = oImage.GetActualImage(bFinal, False)
                    End If
                End If

                ImgList.SupplyCellFilename(e.cell, strpath)
                dpLog(String.Format("Supplied Cell Filename for cell: {0} with name: {1}", e.cell, strpath), , True)

            End SyncLock
        Catch ex As Exception
            dpEx(ex, "Error providing filename.")
        End Try

    End Sub

    Private Sub ImgList_CellLMouseDblClk(ByVal sender As Object, ByVal eventargs As AxIMGLISTLib._DImgListEvents_CellLMouseDblClkEvent) Handles ImgList.CellLMouseDblClk
        Dim iCell As Integer
        Dim oImage As clImage = Nothing
        Dim bPreview As Boolean

        Try

            ' Checks the thread on the shared image set's control, then reads the first selected
            ' cell under the same lock; a negative index falls back to cell 0.
            If fMain.pubImages.ImgList.InvokeRequired Then
                dpLog("Wrong thread to supply filename!", , True)
                Exit Sub
            End If ' ImgList.InvokeRequired

            SyncLock fMain.pubImages.ImgList
                iCell = ImgList.FirstSelectedCell()
                If iCell < 0 Then iCell = 0

                oImage = fMain.pubImages.ImgCollection.Item(ImgList.GetCellUserString(iCell))

            End SyncLock
            With oImage
                ' Files whose type is dp_show are opened with RunFile and the handler ends there;
                ' other types go on to the flag handling below.
                Select Case dpImaging.IsImageFile(.sFullPath)
                    Case dpImaging.eImageType.dp_show
                        RunFile(oImage.sFullPath, False, Nothing, AppWinStyle.NormalFocus)
                        Exit Sub
                End Select
            End With
        Catch ex As Exception
            dpEx(ex, "Error in Double Click")
        End Try
        Try
            iCell = eventargs.cell
            ' The flags value picks the action: 32 calls Edit, with Ctrl turning on its preview
            ' argument; 0 starts the slideshow; 4 or any other value does nothing. iCell is
            ' reassigned from the event, but the image still comes from the first selected cell.
            Select Case eventargs.flags
                Case 32
                    If My.Computer.Keyboard.CtrlKeyDown Then bPreview = True Else bPreview = False

                    oImage.Edit("", False, False, bPreview, False)
                Case 4
                    Exit Select
                Case 0
                    fMain.showslideshow()
                Case Else

            End Select
            ' Reached after every branch unless an exception is thrown, and clears the mouse-down
            ' state.
            pMouse.bMouseDown = False

        Catch ex As Exception
            dpEx(ex, "LMouse DoubleClick")
        End Try
    End Sub


    Private Sub ImgList_CellLMouseUp(ByVal eventSender As System.Object, ByVal eventArgs As AxIMGLISTLib._DImgListEvents_CellLMouseUpEvent) Handles ImgList.CellLMouseUp
        Try

            glIndex = eventArgs.cell 'sets current selected cell

        Catch ex As Exception
            dpEx(ex, "Failed to set current mouse cell")
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Setting lastCell to -1 means no cell counts as last shown, since valid cell indexes start at
    ''' 0.
    ''' </summary>
    Friend Sub clearLastCell()
        lastCell = -1
    End Sub

    ''' <summary>
    ''' Entry point for grid selection events. It runs DoSelectionChanged at most once at a time and
    ''' always on Me.ImgList, not on the sender.
    ''' </summary>
    Friend Sub ImgList_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImgList.SelectionChanged
        'selection changed
        Static bLocked As Boolean = False

        ' guard this function against reentrancy due to recursive calls from refresh or what not
        If bLocked Then
            Exit Sub
        Else
            bLocked = True
        End If

        ' Each early exit here releases the guard flag by hand, because these returns happen
        ' before the Try whose Finally resets it.
        If sender Is Nothing Then
            bLocked = False
            Exit Sub
        End If

        Dim lt As AxIMGLISTLib.AxImgList = Nothing
        Try
            lt = DirectCast(sender, AxIMGLISTLib.AxImgList)
            If lt.InvokeRequired Then
                dpLog("Wrong thread for selectionchange!", , True)
                bLocked = False
                Exit Sub
            End If
        Catch ex As Exception
            ' A failed cast is only logged; the handler still goes on to DoSelectionChanged.
            dpEx(ex, "Failed to get imglist in Selection Changed")
        End Try
        Try
            DoSelectionChanged(Me.ImgList)
        Catch ex As Exception
            dpEx(ex, "Failed to do selection changed")
        Finally
            bLocked = False
        End Try

    End Sub

    ''' <summary>
    ''' Pending edits are saved before anything else, so they are written before the new selection
    ''' replaces the shown caption and data; passing bSaveChanges as False skips this save step.
    ''' </summary>
    Friend Sub DoSelectionChanged(ByVal ImgList As AxIMGLISTLib.AxImgList, Optional ByVal bSaveChanges As Boolean = True)
        Dim bCell As Boolean
        Dim dbImageHasInfo As Boolean
        Dim iCell As Integer
        Dim sCellName As String
        Dim currentImage As clImage = Nothing
        Dim tempWorkspace As dpWorkspace
        Dim iLen As Integer
        Dim strMoreInfo As String = ""

        tempWorkspace = New dpWorkspace
        'first, save old image edits??

        Try
            dpLog("--------Before SaveChanges in Selection Changed")
            If bSaveChanges Then fMain.SaveChanges()

            dpLog("--------Entering Selection Changed")
            iCell = ImgList.FirstSelectedCell

            ' An unchanged selection leaves after the save but before any display work, and the
            ' Finally still resets the cursor.
            If SameSelection(ImgList) Then
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor
            ' Refreshes mSelectedImages and hands the list to the category and keyword trees
            ' before the single-image details are worked out.
            fMain.pubImages.GetSelected(fMain.pubImages.mSelectedImages, False)
            fMain.treeCategories.SetImages(fMain.pubImages.mSelectedImages)
            fMain.treeKeywords.SetImages(fMain.pubImages.mSelectedImages)
            dpLog("--------After setting images")
            Try

                'if by some chance the user clicked another image before this was done, bail
                If iCell <> ImgList.FirstSelectedCell Then
                    Exit Sub
                End If
                SyncLock fMain.pubImages.ImgList
                    ' Four cases. One selected cell with user data above 0 is looked up by its
                    ' user string. One cell without such data is resolved by index and set up with
                    ' SetCell. Several selected cells only update the status count. No selection
                    ' (iCell -1) sets the status and leaves.
                    If ((iCell > -1) AndAlso (ImgList.NumSelectedCells = 1) AndAlso (ImgList.GetCellUserData(iCell) > 0)) Then
                        Try
                            sCellName = ImgList.GetCellUserString(iCell)

                            If fMain.pubImages.ImgCollection.Contains(sCellName) Then
                                currentImage = fMain.pubImages.ImgCollection.Item(sCellName)
                                If currentImage Is Nothing Then
                                    Exit Sub
                                End If

                                sCellName = currentImage.sFullPath
                            Else
                                Exit Sub
                            End If
                        Catch ex As Exception
                            dpEx(ex, "Error displaying cell, please re-display folder.", True)
                        End Try
                    ElseIf ((iCell > -1) AndAlso (ImgList.NumSelectedCells = 1)) Then
                        currentImage = fMain.pubImages.GetImageObject(iCell)
                        ' single image selected 
                        Try
                            dpLog("--------Before SetCell")
                            bCell = fMain.pubImages.SetCell(iCell, currentImage, True, False)
                            dpLog("--------After SetCell")
                        Catch ex As Exception
                            dpEx(ex, "Error setting cell parameters for image: " & Format(iCell), True)
                        End Try
                        ' A failed SetCell stops here and shows an invalid-selection status.
                        If bCell = False Then
                            'just get out
                            Call BackgroundCode.backSetStatus("Invalid Selection")
                            Exit Sub
                        End If
                    ElseIf iCell > -1 Then
                        BackgroundCode.backSetStatus(ImgList.NumSelectedCells.ToString & " Images Selected", " ")
                    Else
                        BackgroundCode.backSetStatus("No Selection")
                        Exit Sub
                    End If
                End SyncLock
            Catch ex As Exception
                dpEx(ex, "Error getting cell info for cell: " & Format(iCell), True)
            End Try


            dbImageHasInfo = False

            Me.CaptionEdited = False

            If Not currentImage Is Nothing Then
                ' MetaLoad's result is kept in iLen; only a result of 0 lets the stored info feed
                ' the caption and shooting data below.
                iLen = currentImage.MetaLoad(DPDB.dbSession, False, True, False, True)
                DP.currentImageInfo = currentImage.Meta
            Else
                DP.currentImageInfo = Nothing
            End If
            editCaption.EditValue = ""
            Me.CaptionEdited = False

            ' The status text is built as the caption followed by exposure values; for example, a
            ' caption "Beach" with EXIF gives "Beach, " followed by shutter speed, f-stop,
            ' exposure compensation, focal length and white balance.
            If DP.currentImageInfo IsNot Nothing AndAlso iLen = 0 Then
                If DP.currentImageInfo.HasEXIF Then dbImageHasInfo = True

                If Not DP.currentImageInfo.IPTC.Caption Is Nothing AndAlso _
                Trim(DP.currentImageInfo.IPTC.Caption) <> "" Then
                    strMoreInfo = DP.currentImageInfo.IPTC.Caption & ", "
                    editCaption.EditValue = DP.currentImageInfo.IPTC.Caption
                    Me.CaptionEdited = False
                End If
                If dbImageHasInfo Then
                    strMoreInfo = strMoreInfo & exifCode.displayNormalRational(DP.currentImageInfo.EXIF.ShutterSpeed) & "s, at f/" & _
                        exifCode.displayRational(DP.currentImageInfo.EXIF.FStop) & ", E.Comp:" & _
                         exifCode.displayRational(DP.currentImageInfo.EXIF.EComp) & _
                        ", " & exifCode.displayRational(DP.currentImageInfo.EXIF.FocalLength) & "mm. WB: " & _
                        DP.currentImageInfo.EXIF.WB & " " & Str(DP.currentImageInfo.EXIF.WBAdj) & "."
                Else
                    strMoreInfo = "No shooting data found"
                End If
            Else
                strMoreInfo = "No shooting data found"
            End If
            If fMain.pubImages.mSelectedImages.Count = 1 Then
                ' Str pads numbers with a leading space, so cell index 4 of 20 images shows as "#
                ' 5 of 20 images."
                Call backSetStatus("Viewing: " & currentImage.sTitle & ", #" & Str(iCell + 1) & " of" & Str(fMain.pubImages.ImgCollection.Count) & " images.", strMoreInfo)
                fMain.SetCaptions("ImageOnly", "", currentImage.sFullPath)
            End If

            ' Called even when there is no current image, in which case Nothing is passed.
            fMain.CtlImageProperties1.ShowInfo(DP.currentImageInfo)

            Dim oDisplayInfo As dpImaging.DisplayInfo
            oDisplayInfo = New dpImaging.DisplayInfo
            oDisplayInfo.outputType = "Monitor"
            ' The preview loads only when the preview dock is visible and exactly one image is
            ' selected. In each width and height band, dp_image_half with the stored info is
            ' requested when EXIF was found, otherwise dp_image_preview without it.
            If fMain.dockImagePreview.Visible AndAlso fMain.pubImages.mSelectedImages.Count = 1 Then
                Try
                    dpLog("--------Before LoadFile in SelectionChanged")

                    If fMain.comImagePreview.Width < 401 And fMain.comImagePreview.Height < 401 Then
                        If dbImageHasInfo Then
                            iLen = currentImage.LoadFile(tempWorkspace, -1, dpImaging.imageType.dp_image_half, oDisplayInfo, True, False, DP.currentImageInfo, False)
                        ElseIf Not currentImage Is Nothing Then
                            iLen = currentImage.LoadFile(tempWorkspace, -1, dpImaging.imageType.dp_image_preview, oDisplayInfo, True, False, Nothing, False)
                        End If
                    ElseIf fMain.comImagePreview.Width < 641.6 And fMain.comImagePreview.Height < 641.6 Then
                        If dbImageHasInfo Then
                            iLen = currentImage.LoadFile(tempWorkspace, -1, dpImaging.imageType.dp_image_half, oDisplayInfo, True, False, DP.currentImageInfo, False)
                        ElseIf Not currentImage Is Nothing Then
                            iLen = currentImage.LoadFile(tempWorkspace, -1, dpImaging.imageType.dp_image_preview, oDisplayInfo, True, False, Nothing, False)
                        End If
                    Else
                        If dbImageHasInfo Then
                            iLen = currentImage.LoadFile(tempWorkspace, -1, dpImaging.imageType.dp_image_half, oDisplayInfo, True, False, DP.currentImageInfo, False)
                        ElseIf Not currentImage Is Nothing Then
                            iLen = currentImage.LoadFile(tempWorkspace, -1, dpImaging.imageType.dp_image_preview, oDisplayInfo, True, False, Nothing, False)
                        End If
                    End If

                    ' A non-zero LoadFile result leaves before the viewer, histogram, keyword box
                    ' and lastCell are updated.
                    If Not iLen = 0 Then Exit Sub
                    dpLog("--------After LoadFile")
                Catch ex As Exception
                    dpEx(ex, "Error loading image for cell: " & Format(iCell), True)
                End Try

                Try
                    ' The image goes into the viewer only if the viewer is visible and the
                    ' workspace holds a valid image; AssignSRGB runs on the workspace first.
                    If fMain.comImagePreview.Visible AndAlso dpImaging.IsValid(tempWorkspace.Image) Then

                        dpLog("--------Before Setting Image into Viewer")
                        tempWorkspace.AssignSRGB(False)
                        fMain.comImagePreview.Image = tempWorkspace.Image
                        dpLog("--------After Setting Image into Viewer")
                        ' fMain.sImageFileLoaded and bPreviewOkay record what the preview now
                        ' shows, and both are cleared whenever no image is placed.
                        If Not currentImage Is Nothing Then
                            fMain.dockImagePreview.Text = "Previewing: " & currentImage.sTitle
                            fMain.sImageFileLoaded = currentImage.sFullPath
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
                    dpLog("--------After Magnifier")

                Catch ex As Exception
                    dpEx(ex, "Error setting Raster components for cell: " & Format(iCell))
                Finally
                End Try
            Else
                fMain.dockImagePreview.Text = "Select an image on the Light Table to preview."
            End If

            ' The histogram is redrawn only when its dock is visible.
            If fMain.dockHistogram.Visible = True Then
                dpLog("--------Before ShowHist")
                fMain.showHist(True, False)
            End If

            btnKeywordAdd.EditValue = ""

            ' Recorded only after a full pass; each early exit leaves lastCell at the previous
            ' cell.
            lastCell = iCell

        Catch ex As Exception
            dpEx(ex, String.Format("Can't find data for Cell #: {0}. Please re-display folder.", Str(iCell)))

        Finally
            ' Restores the cursor on every exit path, including the many early Exit Sub calls
            ' above.
            Me.Cursor = Cursors.Default
            dpLog("--------Exiting Selection Changed")
        End Try
    End Sub

#End Region

End Class
