' Handles the light table's context menu, toolbar buttons and mouse events, passing each command
' to the shared image view on fMain (pubImages) and its thumbnail list. The right-click handler
' settles the selection first. It then loads the clicked image's metadata to preset the priority
' and stack menu items, and only then shows the popup, so later menu commands act on that
' selection. Code that walks the list's selection cursor (FirstSelectedCell, then
' NextSelectedCell) holds a SyncLock on the same list object. Layout, sort, priority, rotation,
' property and editor commands mostly read a numeric Tag from the clicked bar item to pick their
' mode.
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors

Partial Public Class ImageGallery
    Inherits XtraUserControl

#Region " Right Mouse Button Handler "

    ''' <summary>
    ''' Runs when the right mouse button is released over a cell. The cell index goes into glIndex
    ''' before anything else. If the clicked cell is already part of the selection, the whole
    ''' selection is kept so the menu acts on all of it.
    ''' </summary>
    Private Sub ImgList_CellRMouseUp(ByVal sender As Object, ByVal EventArgs As AxIMGLISTLib._DImgListEvents_CellRMouseUpEvent) Handles ImgList.CellRMouseUp
        Try

            ' Leaves early, and logs, when called off the thread that owns the control, because
            ' the list and popup calls below are WinForms control calls.
            If fMain.cLightTable.ImgList.InvokeRequired Then
                dpLog("Wrong thread in Right Mouse UP!", "", True)

                Exit Sub
            End If

            glIndex = EventArgs.cell

            Dim bIsSelected As Boolean = False
            SyncLock fMain.pubImages.ImgList
                'check if the cell that was right-clicked is one of the selected cells
                Dim iCell As Integer = fMain.pubImages.ImgList.FirstSelectedCell
                If iCell = EventArgs.cell Then
                    bIsSelected = True
                Else
                    ' The walk continues until NextSelectedCell yields a negative value. For
                    ' example, with selection {3,7} and a click on 7: First gives 3, Next gives 7
                    ' (a match), and the next negative value ends the loop.
                    While iCell >= 0
                        iCell = fMain.pubImages.ImgList.NextSelectedCell
                        If iCell = EventArgs.cell Then
                            bIsSelected = True
                        End If
                    End While

                End If

                If bIsSelected = False Then
                    'since the cell clicked was not previously selected, select this cell and deselect all others
                    fMain.pubImages.SelectCells(EventArgs.cell, 1, True)
                End If
            End SyncLock

            Dim ThisImage As New clImage

            'set the priority in the menu
            SyncLock fMain.pubImages.ImgList
                ' The cell's user string identifies the image. It is kept in SelectedImage and
                ' used to initialise a clImage, whose metadata is then loaded from the database
                ' session.
                Dim sImage As String = ImgList.GetCellUserString(EventArgs.cell)
                SelectedImage = sImage

                ' Cells without a user string get no priority or stack presetting, but the popup
                ' is still shown for them.
                If String.IsNullOrEmpty(sImage) = False Then
                    ThisImage.Init(sImage, Nothing, True)
                    ThisImage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
                    ' Presetting happens only for priorities inside the number of links in the
                    ' priority submenu. For example, with six links, priorities 0 to 5 are matched
                    ' against the items' Tags; any other value leaves the buttons as they were.
                    If ThisImage.Meta.Priority >= 0 AndAlso ThisImage.Meta.Priority < fMain.subPriority.ItemLinks.Count Then
                        ' Each button before the match is released and the matching one is
                        ' pressed. The loop exits at the match, so buttons after it keep whatever
                        ' Down state they had.
                        For Each PriNum As DevExpress.XtraBars.BarItemLink In fMain.subPriority.ItemLinks
                            Dim PriItem As DevExpress.XtraBars.BarItem = PriNum.Item
                            Dim btn As New DevExpress.XtraBars.BarButtonItem
                            Try
                                ' An item whose Tag cannot be converted, or that is not a
                                ' BarButtonItem, throws here. That is logged and the loop moves on
                                ' to the next link.
                                If CInt(PriItem.Tag) = ThisImage.Meta.Priority Then
                                    btn = CType(PriItem, BarButtonItem)
                                    btn.Down = True
                                    Exit For
                                Else
                                    CType(PriItem, BarButtonItem).Down = False
                                End If
                            Catch ex As Exception
                                ' Can't find default button
                                dpLog("Unable to set default menu item in image popup", "", True)
                            End Try

                        Next
                    End If

                    ' Both stack entries share one caption, chosen by whether the clicked image is
                    ' already stacked.
                    If ThisImage.IsStacked = True Then
                        btnImageStack.Caption = "Un-Stack Selected Images"
                        btnImageStackSelected.Caption = "Un-Stack Selected Images"

                    Else
                        btnImageStack.Caption = "Stack Selected Images"
                        btnImageStackSelected.Caption = "Stack Selected Images"

                    End If

                End If

            End SyncLock

            ' MousePosition is in screen coordinates, so the popup opens at the cursor.
            popupLTMenu.ShowPopup(MousePosition)

        Catch ex As Exception
            dpEx(ex, String.Format("Displaying image popup for cell: {0}", Format(EventArgs.cell, "")), True)

        End Try

    End Sub

#End Region

#Region "Same Selection Test"
    'Test if this cell/selection was already selected
    Private Function SameSelection(ByVal tImglist As AxIMGLISTLib.AxImgList) As Boolean

        ' Static locals persist across calls and hold the previous call's count, cell list and
        ' first file. lastCell is compared alongside them. Each call compares against these values
        ' and then overwrites them with the current selection.
        Static lastCount As Integer = -1
        Static selectionPre As New Collection
        Static lastFile As String

        Dim bReturn As Boolean = False
        'First check if there is anything selected

        Dim selection As New Collection
        Dim i As Integer = 0
        Dim selfile As String = ""

        ' An empty selection returns False and leaves the stored previous state untouched.
        If tImglist.NumSelectedCells = 0 Then
            Return False
        End If

        Dim cell As Integer
        Dim selCnt As Integer

        SyncLock fMain.pubImages.ImgList

            ' Reads the first selected cell, the count and the first cell's user string, then
            ' steps NextSelectedCell count-1 times. Afterwards cell holds the last selected cell,
            ' not the first. If the control throws partway, the partial list is kept and the
            ' comparison still runs.
            Try
                cell = tImglist.FirstSelectedCell
                selCnt = tImglist.NumSelectedCells
                selection.Add(cell)
                selfile = tImglist.GetCellUserString(cell)

                For i = 1 To selCnt - 1

                    cell = tImglist.NextSelectedCell()
                    selection.Add(cell)

                Next

            Catch ex As Exception
                dpEx(ex, "No other cell", False)

            End Try
        End SyncLock

        Dim bList As Boolean = False

        ' The cheap tests come first. A different last cell or count means a different selection.
        ' With both equal, a different first-cell file also does. Only when all three match are
        ' the cell lists compared item by item (Collection indexes start at 1).
        If cell <> lastCell OrElse selCnt <> lastCount Then
            bList = True
        ElseIf selfile = lastFile Then
            bList = False
        Else
            bList = True
        End If

        If bList = True Then
            bReturn = True

        Else

            ' Test if all selected cells are the same as previous selection
            For i = 1 To selection.Count
                If Not CInt(selection.Item(i)) = CInt(selectionPre.Item(i)) Then
                    bReturn = True
                    Exit For
                End If

            Next
        End If

        ' The current selection becomes the reference for the next call, whatever the outcome.
        selectionPre = selection
        lastCell = cell
        lastCount = selCnt
        lastFile = selfile

        ' bReturn marks a difference, so the result is True only when this selection matches the
        ' previous call. For example, two calls with cells {2,5}: the first sees lastCount -1 and
        ' gives False; the second matches on every test and gives True.
        Return Not bReturn

    End Function
#End Region

#Region "Priorities"
    ''' <summary>
    ''' Shared by the priority submenu and its buttons, each carrying its priority in Tag. When
    ''' oImmediateImage is set, only that image gets the priority and the preview is redrawn with
    ''' the same value. Otherwise the value goes to pubImages.TagSelected.
    ''' </summary>
    Private Sub btnPriority01_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles subPriority.ItemClick, btnPriority00.ItemClick, btnPriority01.ItemClick, btnPriority02.ItemClick, btnPriority03.ItemClick, btnPriority04.ItemClick, btnPriority05.ItemClick
        If Not oImmediateImage Is Nothing Then

            ' DirectCast needs Tag to hold a boxed Integer, whereas the other branch converts with
            ' CInt.
            oImmediateImage.MakePriority(DirectCast(e.Item.Tag, Integer), "", True)

            'keep the same options when moving through images
            previewDrawSelected(CInt(e.Item.Tag))

        Else

            ' In this branch, Tags outside 0 to 9 are ignored; the preview branch above passes on
            ' any Tag.
            If (CInt(e.Item.Tag) >= 0 AndAlso CInt(e.Item.Tag) <= 9) Then
                fMain.pubImages.TagSelected(CInt(e.Item.Tag), "")

            End If
        End If

    End Sub
#End Region

#Region "Sorting"

    Private Sub btnSortByFileName_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSortAZ.ItemClick, btnSortZA.ItemClick
        Dim ThisItem As DevExpress.XtraBars.BarLargeButtonItem = CType(e.Item, BarLargeButtonItem)
        ' The clicked item is compared by reference with the Z-A button; the only other handled
        ' item, A-Z, sorts ascending.
        If ThisItem Is Me.btnSortZA Then
            fMain.sortTable(clImgView.SortOrderValue.SORT_NAME_DESCENDING, True)
        Else
            fMain.sortTable(clImgView.SortOrderValue.SORT_NAME_ASCENDING, True)
        End If
    End Sub

    Private Sub btnSortByFileDate_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSortOldestFirst.ItemClick, btnSortDateNewest.ItemClick

        Dim ThisItem As DevExpress.XtraBars.BarLargeButtonItem = CType(e.Item, BarLargeButtonItem)
        ' Oldest-first sorts by date ascending; the other handled button sorts newest first.
        If ThisItem Is Me.btnSortOldestFirst Then
            fMain.sortTable(clImgView.SortOrderValue.SORT_DATE_ASCENDING, True)
        Else
            fMain.sortTable(clImgView.SortOrderValue.SORT_DATE_DESCENDING, True)
        End If
    End Sub

    Private Sub btnSortByPriority_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSortPriority.ItemClick
        fMain.pubImages.sortTable(clImgView.SortOrderValue.SORT_PRIORITY_DESCENDING, True)
    End Sub

#End Region

#Region "Only Priority"
    ''' <summary>
    ''' The handler treats Down as the toggle's new state. When pressed, it first shows the
    ''' "ShowOnlyTagged" warning, but only if that form's bShow flag is set. Cancelling the warning
    ''' skips DisplayPriority(False) and leaves the button pressed. When released,
    ''' DisplayPriority(True) runs with no prompt.
    ''' </summary>
    Private Sub btnShowPriority_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnShowPriority.ItemClick
        Dim bContinue As Boolean = True
        If btnShowPriority.Down = True Then
            Dim wFilterPriority As New frmWarning("ShowOnlyTagged")

            If Not wFilterPriority Is Nothing Then
                If wFilterPriority.bShow = True Then
                    If wFilterPriority.ShowDialog(Me) = DialogResult.Cancel Then

                        bContinue = False
                    End If
                End If
            End If

            If bContinue = True Then
                fMain.pubImages.DisplayPriority(False)
            End If

        Else
            fMain.pubImages.DisplayPriority(True)
        End If
    End Sub
#End Region

#Region " Jump to..."
    Private Sub btnGoto_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGoto.EditValueChanged
        Dim result As Integer
        ' Every edit of the Go-to box searches with a "Contains" match. A negative GotoImage
        ' result means nothing was found and sounds a beep. Nothing or empty text skips the
        ' search.
        If Not (btnGoto.EditValue Is Nothing) And Not CStr(btnGoto.EditValue) = "" Then
            result = fMain.pubImages.GotoImage(CStr(btnGoto.EditValue), "Contains")
            If result < 0 Then
                Beep()
            End If
        End If
    End Sub

#End Region

#Region " Rotate Images "
    Private Sub btnRotateLeft_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRotateLeft.ItemClick, btnRotateRight.ItemClick, subRotate.ItemClick
        Try
            ' A Tag of 0 means no rotation and is ignored. Errors are reported, and the
            ' Finally block always restores the cursor.
            If CInt(e.Item.Tag) <> 0 Then
                Dim iRotation As Integer = CInt(e.Item.Tag)
                Cursor = Cursors.WaitCursor
                fMain.pubImages.RotateSelected(iRotation)
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to rotate selected images", True)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region " Layout Style "

    Private Sub btnLayout_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnLayoutSlide5.ItemClick, btnLayoutSlide4.ItemClick, btnLayoutSlide2x2.ItemClick, btnLayoutSlideVertical.ItemClick, btnLayoutSlideVerticalWide.ItemClick, btnLayoutThumbnails.ItemClick, btnLayoutPanorama.ItemClick, btnLayoutFixed200.ItemClick
        Dim iDesiredMode As Integer = CInt(e.Item.Tag)

        ' The layout Tag is saved as the light_table_style setting under the registered name
        ' before imgMode applies it, so the choice is stored even if applying it throws.
        dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Options", "light_table_style", Format(iDesiredMode, ""))

        imgMode(iDesiredMode)

    End Sub

#End Region

#Region " Open Editor "
    Private Sub btnEditEditor1_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEditEditor2.ItemClick, btnEditEditor4.ItemClick, btnEditEditor3.ItemClick, btnEditEditor1.ItemClick, btnEditEditorDefault.ItemClick, btnImageEditBatch1.ItemClick, btnImageEditBatch2.ItemClick, btnImageEditBatch3.ItemClick, btnImageEditBatch4.ItemClick, btnImageEditRawDefault.ItemClick, btnImageEditRawEditor1.ItemClick, btnImageEditRawEditor2.ItemClick, btnImageEditRawEditor3.ItemClick, btnImageEditRawEditor4.ItemClick, btnEditEditor5.ItemClick, btnEditEditor6.ItemClick, _
btnImageEditBatch5.ItemClick, btnImageEditBatch6.ItemClick, btnImageEditRawEditor5.ItemClick, btnImageEditRawEditor6.ItemClick

        Try

            Dim btn As DevExpress.XtraBars.BarLargeButtonItem = CType(e.Item, BarLargeButtonItem)
            Dim bForce As Boolean = False, bShift As Boolean = False, bRAW As Boolean, bBatch As Boolean

            ' Ctrl passes bForce to EditSelected; Shift forces RAW mode for any button.
            If My.Computer.Keyboard.CtrlKeyDown Then
                bForce = True
            End If

            If My.Computer.Keyboard.ShiftKeyDown Then
                bShift = True
            End If

            ' Falls back to the bare executable name when the Tag matches no slot or the
            ' configured editor file does not exist.
            Dim eType As String = "photoshop.exe"

            ' Tag selects the editor slot: 0, 1, 10, 11 and 15 use editor 1; 2, 12 and 16 editor
            ' 2; 3, 13 and 17 editor 3; 4, 14 and 18 editor 4; 5, 19 and 21 editor 5; 6, 20 and 22
            ' editor 6.
            Select Case CInt(btn.Tag)
                Case 0, 1, 10, 11, 15
                    If IO.File.Exists(PSUtil.PS.GetEditorLocation(1)) Then
                        eType = PSUtil.PS.GetEditorLocation(1)
                    End If
                Case 2, 12, 16
                    If IO.File.Exists(PSUtil.PS.GetEditorLocation(2)) Then
                        eType = PSUtil.PS.GetEditorLocation(2)
                    End If
                Case 3, 13, 17
                    If IO.File.Exists(PSUtil.PS.GetEditorLocation(3)) Then
                        eType = PSUtil.PS.GetEditorLocation(3)
                    End If
                Case 4, 14, 18
                    If IO.File.Exists(PSUtil.PS.GetEditorLocation(4)) Then
                        eType = PSUtil.PS.GetEditorLocation(4)
                    End If
                Case 5, 19, 21
                    If IO.File.Exists(PSUtil.PS.GetEditorLocation(5)) Then
                        eType = PSUtil.PS.GetEditorLocation(5)
                    End If
                Case 6, 20, 22
                    If IO.File.Exists(PSUtil.PS.GetEditorLocation(6)) Then
                        eType = PSUtil.PS.GetEditorLocation(6)
                    End If
            End Select

            ' RAW by Tag covers 10 to 14, 21 and 22. For example, Tag 11 opens editor 1 as RAW,
            ' and Tag 22 opens editor 6 as RAW without batch.
            If (CInt(btn.Tag) >= 10 AndAlso CInt(btn.Tag) < 15) OrElse CInt(btn.Tag) = 21 OrElse CInt(btn.Tag) = 22 Then
                bRAW = True
            Else
                bRAW = False
            End If

            If bShift = True Then
                bRAW = True
            End If

            ' Tags 15 to 20 set batch mode. Tag 12 opens editor 2 as RAW without
            ' batch. Tag 17 opens editor 3 in batch mode, and not as RAW unless Shift is held.
            If CInt(btn.Tag) >= 15 AndAlso CInt(btn.Tag) <= 20 Then
                bBatch = True
            Else
                bBatch = False
            End If

            fMain.pubImages.EditSelected(eType, False, bRAW, bForce, bBatch)

        Catch ex As Exception
            dpEx(ex, "Failed to launch editor", False)

        End Try

    End Sub

#End Region

#Region "Browse ..."
    Private Sub btnLayoutWindowsFolder_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnLayoutWindowsFolder.ItemClick
        fMain.pubImages.ExploreFolder()

    End Sub

#End Region

#Region "Glyph Hit"
    ''' <summary>
    ''' A click on a cell's glyph first saves pending changes, then makes that cell the sole
    ''' selection before passing the glyph's user data on, so GlyphHit acts on the clicked image.
    ''' </summary>
    Private Sub ImgList_CellGlyphHit(ByVal sender As Object, ByVal e As AxIMGLISTLib._DImgListEvents_CellGlyphHitEvent) Handles ImgList.CellGlyphHit
        Try
            fMain.SaveChanges()
            fMain.pubImages.SelectCells(e.cell, 1, True)
            fMain.pubImages.GlyphHit(fMain, e.userData)
        Catch ex As Exception
            dpEx(ex, "Failed in Glyph Hit", False)

        End Try
    End Sub

#End Region

#Region "Properties Display"
    Private Sub btnImagePropertiesEXIF_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImagePropertiesIPTC.ItemClick, btnImagePropertiesEXIF.ItemClick, btnImagePropertiesGPS.ItemClick, btnImagePropertiesHistory.ItemClick
        ' The four property buttons share this handler; each one's Tag picks what DisplayPropsForm
        ' shows.
        fMain.DisplayPropsForm(CInt(e.Item.Tag))

    End Sub
#End Region

#Region "Batch Caption"
    Private Sub btnImageBatchCaption_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageBatchCaption.ItemClick
        ' A new batch-caption form is created on each click and stored on fMain, then initialised
        ' before being shown modally. Non-Pro licences only get an upgrade notice.
        If SPLicense.IsPro Then
            fMain.fBatchCaption = New frmBatchCaption
            fMain.fBatchCaption.init()
            fMain.fBatchCaption.ShowDialog()
        Else
            XtraMessageBox.Show("Batch captioning is only available in the Pro Edition. Please see your " & SPLicense.AppName & " reseller to upgrade.", "Upgrade", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

#End Region

#Region "Delete selected images"
    Private Sub btnImageDelete_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageDelete.ItemClick
        Dim bForce As Boolean
        ' Holding Alt passes bForce to DeleteSelected, and the recycle-bin choice comes from the
        ' app settings.
        If (Form.ModifierKeys And Keys.Alt) = Keys.Alt Then
            bForce = True
        Else
            bForce = False
        End If

        ' Deletion only proceeds when the light table's list has focus; otherwise the press is
        ' just logged.
        If fMain.cLightTable.ImgList.Focused Then
            fMain.pubImages.DeleteSelected(dpAppSettings.bUseRecycleBin, bForce)
        Else
            dpLog("Delete button pressed without Light Table having Focus", "", True)
        End If
    End Sub

#End Region

#Region "Paint SubMenu Bars"
    ''' <summary>
    ''' Paints the layout submenu's side bar. It draws a solid blue fill, then a vertical gradient
    ''' from transparent to blue, then the caption with "&amp;" mnemonics stripped and " menu"
    ''' appended, in vertical white text.
    ''' </summary>
    Private Sub BarSubItem1_PaintMenuBar(ByVal sender As Object, ByVal e As DevExpress.XtraBars.BarCustomDrawEventArgs) Handles subLayout.PaintMenuBar
        Dim brush As New SolidBrush(Drawing.Color.Blue)
        e.Graphics.FillRectangle(brush, e.Bounds)

        Dim shaddeBrush As New Drawing2D.LinearGradientBrush(e.Bounds, Color.FromArgb(0, 0, 0, 0), Color.Blue, Drawing2D.LinearGradientMode.Vertical)
        e.Graphics.FillRectangle(shaddeBrush, e.Bounds)

        Dim style As New StringFormat()
        style.Alignment = StringAlignment.Near
        style.LineAlignment = StringAlignment.Center
        style.FormatFlags = style.FormatFlags Or StringFormatFlags.DirectionVertical

        ' A 180-degree rotation maps each point to its negative about the origin, so the text
        ' rectangle is moved by minus its own width and height. With the vertical direction flag,
        ' the caption reads bottom to top.
        e.Graphics.RotateTransform(180.0F)
        Dim textBounds As New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
        textBounds.Offset(-textBounds.Width, -textBounds.Height)

        Dim menu As BarItem = DirectCast(sender, BarItem)
        Dim text As String = menu.Caption.Replace("&", "") & " menu"
        Using textFont As New Font("Verdana", 11, FontStyle.Bold), textBrush As New SolidBrush(Color.White)
            e.Graphics.DrawString(text, textFont, textBrush, textBounds, style)
        End Using
        ' Undoes the rotation so later drawing on this Graphics is not turned.
        e.Graphics.ResetTransform()
        brush.Dispose()
        shaddeBrush.Dispose()
        style.Dispose()
        ' Marks the paint as done so the bar's default drawing is not used.
        e.Handled = True
    End Sub
#End Region

#Region "MISC"
    Private Sub btnSortFileType_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSortFileType.ItemClick
        fMain.pubImages.SortTable(clImgView.SortOrderValue.SORT_FILE_TYPE_DESCENDING, True)
    End Sub

    Friend Sub ClearFilters()
        ' Only resets the toggle's state; DisplayPriority is not called here.
        btnShowPriority.Down = False
    End Sub

    Private Sub btnLayoutRefresh_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnLayoutRefresh.ItemClick
        Dim ThisItem As DevExpress.XtraBars.BarLargeButtonItem = CType(e.Item, BarLargeButtonItem)
        Try
            ' Redisplays the whole current image collection starting at position 0.
            fMain.pubImages.DisplayCollection(fMain.pubImages.ImgCollection, 0, False)

        Catch ex As Exception
            dpEx(ex, "Failed to find image items", True)

        End Try

    End Sub
    Private Sub btnSelectAll_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSelectAll.ItemClick
        fMain.pubImages.SelectCells(-1, 1, False)
    End Sub
#End Region

#Region " Image layout "
    ''' <summary>
    ''' Records the layout in pcurrentImageArea and presses the matching button. For every mode
    ''' except 3, it also makes the list visible and reloads it: the image collection when no folder
    ''' is set, otherwise the folder. Mode 3 only presses the Windows-folder button. Values outside
    ''' 0 to 8 are recorded but press nothing and reload nothing.
    ''' </summary>
    Public Sub imgMode(ByRef iDesiredMode As Integer)

        pcurrentImageArea = iDesiredMode

        Select Case iDesiredMode
            Case 0
                btnLayoutSlide5.Down = True
            Case 1
                btnLayoutSlide4.Down = True
            Case 2
                btnLayoutSlide2x2.Down = True
            Case 3
                btnLayoutWindowsFolder.Down = True
            Case 4
                btnLayoutSlideVertical.Down = True
            Case 5
                btnLayoutSlideVerticalWide.Down = True
            Case 6
                btnLayoutThumbnails.Down = True
            Case 7
                btnLayoutPanorama.Down = True
            Case 8
                btnLayoutFixed200.Down = True

        End Select

        Select Case iDesiredMode
            Case 0, 1, 2, 4, 5, 6, 7, 8
                fMain.pubImages.ImgList.Visible = True
                If fMain.pubImages.FileFolder Is Nothing Then
                    fMain.pubImages.DisplayCollection(fMain.pubImages.ImgCollection, 0, False)
                Else
                    fMain.pubImages.DisplayFolder("", False, False, False)
                End If
            Case 3
                'do nothing
        End Select

    End Sub

    Private Sub ImgList_ScrollTrack(ByVal sender As Object, ByVal e As AxIMGLISTLib._DImgListEvents_ScrollTrackEvent) Handles ImgList.ScrollTrack
        dpLog("Got Scroll Track", "", False)

    End Sub

#End Region

#Region "Monitor Mouse Scrolling"
    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The static flag drops wheel events that arrive while one is still being handled. Finally
        ' clears it on every path, including the early exit below.
        Static bScrolling As Boolean = False

        If bScrolling = True Then Exit Sub
        bScrolling = True

        Try
            ' Focus() tries to take focus and returns whether it did, so the wheel is ignored only
            ' when neither the list nor this control accepts focus.
            If ImgList.Focus = False AndAlso Me.Focus = False Then
                Exit Sub
            End If

            ImgList.ScrollIncrement = -1

            ' A negative Delta is a wheel turn toward the user and scrolls down; a positive one
            ' scrolls up. Each direction skips scrolling when its end cell is visible and the
            ' cells fit.
            If e.Delta < 0 Then
                If AllCellsVisible("Down") Then
                    dpLog("No need to scroll view, last cell still visible", "", True)
                Else
                    ImgList.ScrollView(5)
                End If

            Else
                If AllCellsVisible("Up") Then
                    dpLog("No need to scroll view, first cell still visible", "", True)
                Else
                    ImgList.ScrollView(4)
                End If
            End If
            ImgList.ScrollIncrement = -1
        Catch ex As Exception
            dpEx(ex, "Error in MouseWheel", False)

        Finally
            bScrolling = False
        End Try

    End Sub

    ''' <summary>
    ''' Reports that all cells fit when the whole-cell grid inside the control is strictly larger
    ''' than the area all cells need, and the end cell for the direction is visible (first for "Up",
    ''' last otherwise). Cell size includes spacing on both sides. Any exception returns False, so
    ''' the caller scrolls.
    ''' </summary>
    Private Function AllCellsVisible(ByVal Direction As String) As Boolean
        Dim lwidth As Integer = ImgList.Width
        Dim lheight As Integer = ImgList.Height
        Dim lwidthCell As Long = ImgList.CellWidth + (ImgList.CellSpacing * 2)
        Dim lheightCell As Long = ImgList.CellHeight + (ImgList.CellSpacing * 2)
        Dim lCellCount As Long = ImgList.CellTotal

        Try
            Dim checkFirst As Boolean = False
            If Direction = "Up" Then
                If ImgList.IsCellVisible(0) Then
                    checkFirst = True
                End If
            Else
                If ImgList.IsCellVisible(ImgList.CellTotal - 1) Then
                    checkFirst = True
                End If
            End If

            Dim itCellsW As Long = 0
            Dim ltCellsH As Long = 0

            ' Width and height are rounded down to whole cells. For example, width 650 with
            ' 100-wide cells and spacing 5 gives 110 per cell and 650 - 650 Mod 110 = 550. With
            ' height 400 and 100 per cell, the area is 220000. Twenty cells need exactly 220000,
            ' which is not less, so the result is False.
            itCellsW = lwidth - (lwidth Mod lwidthCell)
            ltCellsH = lheight - (lheight Mod lheightCell)

            Dim area As Long
            area = itCellsW * ltCellsH

            Dim areaRequired As Long
            areaRequired = lwidthCell * lheightCell * lCellCount
            If areaRequired < area AndAlso checkFirst = True Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to calculate whether all cells are visible", False)
            Return False
        End Try

    End Function

#End Region

    Private Sub RepositoryItemLookUpEditKeyword_ButtonClick(sender As Object, e As Controls.ButtonPressedEventArgs) Handles RepositoryItemLookUpEditKeyword.ButtonClick
        Try
            ' Only the Up button acts. The text is matched to a keyword row by display value: a
            ' match is assigned to the selected images, otherwise MakeNewKeyword gets the text.
            ' The editor is then cleared for the next entry. Empty text, or text equal to the
            ' null-text placeholder, is ignored.
            Select Case e.Button.Kind
                Case DevExpress.XtraEditors.Controls.ButtonPredefines.Up
                    Dim stmp As String = CType(sender, LookUpEdit).EditValue
                    If stmp Is Nothing OrElse stmp = String.Empty OrElse stmp = CType(sender, LookUpEdit).Properties.NullText Then
                        Exit Sub
                    End If

                    Try

                        Dim key As imageDB.Keyword = DirectCast(RepositoryItemLookUpEditKeyword.GetDataSourceRowByDisplayValue(stmp), imageDB.Keyword)
                        If Not key Is Nothing Then
                            AssignKeyword(key)
                        Else
                            MakeNewKeyword(stmp)
                        End If
                        ' Cleared only when lookup and assignment return normally; if the lookup
                        ' throws, the text stays in the editor.
                        CType(sender, LookUpEdit).EditValue = Nothing
                    Catch ex As Exception
                        dpEx(ex, "Failed to find keyword in lookup", False)
                    End Try

            End Select
        Catch ex As Exception
            dpEx(ex, "Failed to add keyword with button click", False)
        End Try
    End Sub

    ''' <summary>
    ''' For each selected image, loads the metadata and passes the keyword through
    ''' DP.DPDB.ThreadSafe. It adds that result, not the original object, then informs the keyword
    ''' tree (once per image) and saves the metadata. An exception stops the loop with earlier
    ''' images already saved and skips setting KeywordEdited.
    ''' </summary>
    Private Sub AssignKeyword(NewKeyword As imageDB.Keyword)
        Try
            For Each selImage As clImage In fMain.pubImages.mSelectedImages
                selImage.MetaLoad(DP.DPDB.dbSession, False, True, False, False)
                If Not NewKeyword Is Nothing Then

                    Dim threadKeyword As imageDB.Keyword = DirectCast(DP.DPDB.ThreadSafe(NewKeyword, False), imageDB.Keyword)

                    selImage.Meta.AddKeyword(threadKeyword, False, False)
                    fMain.treeKeywords.AssignKeyword(threadKeyword)

                    selImage.MetaSave(True)
                End If
            Next

            KeywordEdited = True
        Catch ex As Exception
            dpEx(ex, "Failed to assign keyword", False)

        End Try
    End Sub

End Class
