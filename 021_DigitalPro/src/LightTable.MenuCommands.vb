' Menu, popup and mouse handlers for the light table control, most of which forward to
' resCode.fMain.pubImages, which owns the image list's selection, sorting and display. Menu items
' carry numeric codes in their Tag, and the handlers read those codes to pick a priority,
' rotation, layout, property page or external editor. The right-click handler and SameSelection
' read the selection while holding a lock on pubImages.ImgList, so selection reads are serialized
' on that object. Option Strict Off lets tags and other objects convert implicitly to Integer and
' Boolean, and several handlers rely on this.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraTreeList
Imports System.Runtime.InteropServices
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports System.ComponentModel
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraEditors.Controls

Partial Public Class LightTable
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Gets the popup ready before showing it. The clicked cell is made part of the selection, and
    ''' the clicked image's metadata is used to press the matching priority button and to set the
    ''' stack captions. The popup is then shown even if the cell has no user string.
    ''' </summary>
    Private Sub ImgList_CellRMouseUp(ByVal sender As Object, ByVal EventArgs As AxIMGLISTLib._DImgListEvents_CellRMouseUpEvent) Handles ImgList.CellRMouseUp
        '====== Right mouse button active
        Dim iCurrentItemLink As System.String
        Dim iCurrentImgText As System.Boolean
        Try
            '---- Handle scenario where we right mouse on an image that is not selected
            If resCode.fMain.cLightTable.ImgList.InvokeRequired Then
                dpLog("Wrong thread in Right Mouse UP!", "", True)
                Exit Sub
            End If

            ' glIndex keeps the clicked cell as class-level state for code outside this handler.
            glIndex = EventArgs.cell
            iCurrentImgText = False
            SyncLock resCode.fMain.pubImages.ImgList
                Dim currentSelected As System.Int32 = resCode.fMain.pubImages.ImgList.FirstSelectedCell
                If currentSelected = EventArgs.cell Then
                    iCurrentImgText = True
                Else
                    ' The loop ends only when NextSelectedCell returns a negative index, and it
                    ' does not stop early on a match. Example: selection {3, 7}, click on 7: first
                    ' is 3, then 7 matches, and the walk continues until the index goes negative.
                    ' An empty selection (negative first cell) skips the loop.
                    Do While currentSelected >= 0
                        currentSelected = resCode.fMain.pubImages.ImgList.NextSelectedCell
                        If currentSelected = EventArgs.cell Then
                            iCurrentImgText = True
                        End If
                    Loop
                End If

                If Not iCurrentImgText Then
                    ' The clicked cell was not in the selection, so it is handed to SelectCells
                    ' before the popup's commands act on the selection.
                    resCode.fMain.pubImages.SelectCells(EventArgs.cell, 1, True)
                End If
            End SyncLock

            '---- Do priority adjust here
            Dim ItmLink As DevExpress.XtraBars.BarItemLink
            Dim Itm As BarItem
            Dim U As BarButtonItem

            Dim oImg As clImage = New clImage
            SyncLock resCode.fMain.pubImages.ImgList
                ' The cell's user string is the image key, and SelectedImage keeps it for later
                ' popup commands. An empty key skips both the priority and the stack updates, so
                ' those buttons keep their earlier state.
                iCurrentItemLink = ImgList.GetCellUserString(EventArgs.cell)
                SelectedImage = iCurrentItemLink
                If Not String.IsNullOrEmpty(iCurrentItemLink) Then
                    oImg.Init(iCurrentItemLink, Nothing, True)
                    oImg.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
                    ' The priority must be a valid index into subPriority's links. With six links,
                    ' only priorities 0 to 5 update the buttons.
                    If oImg.Meta.Priority >= 0 AndAlso oImg.Meta.Priority < resCode.fMain.subPriority.ItemLinks.Count Then
                        '---- Adust priority icons
                        For Each ItmLink In resCode.fMain.subPriority.ItemLinks
                            Itm = ItmLink.Item
                            U = New BarButtonItem
                            Try
                                If CType(Itm.Tag, System.Int32) = oImg.Meta.Priority Then
                                    U = CType(Itm, BarButtonItem)
                                    U.Down = True
                                    Exit For
                                Else
                                    CType(Itm, BarButtonItem).Down = False
                                End If
                            Catch ex As Exception
                                dpLog("Unable to set default menu item in image popup", "", True)
                            End Try
                        Next
                    End If

                    '---- Set the Stack TEXT
                    If oImg.IsStacked Then
                        btnImageStack.Caption = "Un-Stack Selected Images"
                        btnImageStackSelected.Caption = "Un-Stack Selected Images"
                    Else
                        btnImageStack.Caption = "Stack Selected Images"
                        btnImageStackSelected.Caption = "Stack Selected Images"
                    End If
                End If
            End SyncLock
            ' Form.MousePosition is in screen coordinates, which is what ShowPopup takes.
            popupLTMenu.ShowPopup(Form.MousePosition)
        Catch ex As Exception
            dpEx(ex, String.Format("Displaying image popup for cell: {0}", Format(EventArgs.cell, "")), True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the current selection matches the one seen on the previous call. Each
    ''' call updates the static history, so a repeat call with an unchanged selection returns True.
    ''' The very first non-empty call returns False, because lastNumSelected starts at -1.
    ''' </summary>
    Private Function SameSelection(ByVal tImglist As AxIMGLISTLib.AxImgList) As Boolean
        '-- Are we reselecting the current image as opposed to first selection
        Static lastNumSelected As Integer = -1
        Static lastSelects As New Collection
        Static lastCaption As String

        Dim retVal As Boolean = False
        Dim iCell As Integer
        Dim iSelected As Integer
        Dim currentSelects As New Collection
        Dim i As Integer = 0
        Dim sImg As System.String = ""

        ' An empty selection returns False and leaves the remembered state as it was.
        If tImglist.NumSelectedCells = 0 Then
            Return False
        End If

        SyncLock resCode.fMain.pubImages.ImgList
            Try
                ' iCell ends on the last selected cell, while sImg holds the user string of the
                ' first one. An exception part way through keeps whatever cells were already
                ' collected.
                iCell = tImglist.FirstSelectedCell
                iSelected = tImglist.NumSelectedCells
                currentSelects.Add(iCell)
                sImg = tImglist.GetCellUserString(iCell)
                For i = 1 To iSelected - 1
                    iCell = tImglist.NextSelectedCell
                    currentSelects.Add(iCell)
                Next
            Catch ex As Exception
                dpEx(ex, "No other cell", False)
            End Try
        End SyncLock

        ' The cheap checks come first: last cell, count and first caption. The cells are compared
        ' one by one only when all three match, using 1-based Collection indexes.
        If iCell <> lastCell OrElse iSelected <> lastNumSelected OrElse Not (sImg = lastCaption) Then
            retVal = True
        Else
            For i = 1 To currentSelects.Count
                If CType(currentSelects(i), System.Int32) <> CType(lastSelects(i), System.Int32) Then
                    retVal = True
                    Exit For
                End If
            Next
        End If

        ' The state is saved whatever the result, so the next call compares against this
        ' selection.
        lastSelects = currentSelects
        lastCell = iCell
        lastNumSelected = iSelected
        lastCaption = sImg

        Return Not retVal
    End Function

    ''' <summary>
    ''' The Tag is the priority. With no immediate image, only tags 0 to 9 reach TagSelected, and
    ''' other tags do nothing. With an immediate image, DirectCast needs the Tag to be a boxed
    ''' Integer; there is no Try here to catch a cast error.
    ''' </summary>
    Private Sub btnPriority01_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPriority00.ItemClick, btnPriority01.ItemClick, btnPriority02.ItemClick, btnPriority03.ItemClick, btnPriority04.ItemClick, btnPriority05.ItemClick, subPriority.ItemClick
        If oImmediateImage Is Nothing Then
            Select Case CType(e.Item.Tag, Int32)
                Case 0 To 9
                    resCode.fMain.pubImages.TagSelected(CType(e.Item.Tag, System.Int32), "")
            End Select
        Else
            oImmediateImage.MakePriority(DirectCast(e.Item.Tag, System.Int32), "", True)
            '---- This looks new
            dpImaging.previewDrawSelected(CType(e.Item.Tag, System.Int32))
        End If
    End Sub

    ''' <summary>
    ''' The sort direction is chosen by comparing button references. Any item other than btnSortZA
    ''' sorts ascending.
    ''' </summary>
    Private Sub btnSortByFileName_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSortAZ.ItemClick, btnSortZA.ItemClick
        Dim U As DevExpress.XtraBars.BarLargeButtonItem = CType(e.Item, DevExpress.XtraBars.BarLargeButtonItem)

        If U Is btnSortZA Then
            '---- Decending
            resCode.fMain.sortTable(clImgView.SortOrderValue.SORT_NAME_DESCENDING, True)
        Else
            resCode.fMain.sortTable(clImgView.SortOrderValue.SORT_NAME_ASCENDING, True)
        End If
    End Sub

    ''' <summary>
    ''' Only btnSortOldestFirst sorts oldest first; every other sender sorts newest first.
    ''' </summary>
    Private Sub btnSortByFileDate_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSortDateNewest.ItemClick, btnSortOldestFirst.ItemClick
        Dim U As DevExpress.XtraBars.BarLargeButtonItem = CType(e.Item, DevExpress.XtraBars.BarLargeButtonItem)

        If U Is btnSortOldestFirst Then
            resCode.fMain.sortTable(clImgView.SortOrderValue.SORT_DATE_ASCENDING, True)
        Else
            resCode.fMain.sortTable(clImgView.SortOrderValue.SORT_DATE_DESCENDING, True)
        End If
    End Sub

    Private Sub btnSortByPriority_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSortPriority.ItemClick
        ' This goes straight to pubImages.sortTable, unlike the name and date sorts, which go
        ' through fMain.sortTable.
        resCode.fMain.pubImages.sortTable(clImgView.SortOrderValue.SORT_PRIORITY_DESCENDING, True)
    End Sub

    Private Sub btnShowPriority_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnShowPriority.ItemClick
        Dim frm As frmWarning
        Dim bEnable As Boolean = True

        ' Pressing the button filters the view to tagged images, after a warning the form may
        ' choose to show. Cancel on that warning skips the filter. Releasing the button restores
        ' the full display.
        If btnShowPriority.Down Then
            frm = New frmWarning("ShowOnlyTagged")
            If Not frm Is Nothing Then
                If frm.bShow Then
                    If frm.ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then
                        bEnable = False
                    End If
                End If
                frm.Dispose()
            End If
            If bEnable Then
                resCode.fMain.pubImages.DisplayPriority(False)
            End If
        Else
            resCode.fMain.pubImages.DisplayPriority(True)
        End If
    End Sub

    Private Sub btnGoto_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGoto.EditValueChanged
        Dim iRetVal As System.Int32

        ' And evaluates both sides. A Nothing EditValue converts to a Nothing string, which VB
        ' string comparison treats as equal to "", so the test still fails.
        If Not btnGoto.EditValue Is Nothing And CType(btnGoto.EditValue, System.String) <> "" Then
            iRetVal = resCode.fMain.pubImages.GotoImage(CType(btnGoto.EditValue, System.String), "Contains")
            ' A negative result from GotoImage means no name contained the text.
            If iRetVal < 0 Then
                Beep()
            End If
        End If
    End Sub

    Private Sub btnRotateLeft_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRotateRight.ItemClick, btnRotateLeft.ItemClick, subRotate.ItemClick
        Try
            ' Under Option Strict Off, the Integer tag converts to Boolean, so tag 0 does nothing
            ' and any non-zero tag is passed on as the rotation.
            If CType(e.Item.Tag, System.Int32) Then
                Dim iCurrent As Integer = CType(e.Item.Tag, System.Int32)
                Cursor = Cursors.WaitCursor
                resCode.fMain.pubImages.RotateSelected(iCurrent)
            End If
            ' Exit Sub inside Try still runs the Finally block, so the cursor is always restored.
            Exit Sub
        Catch ex As Exception
            dpEx(ex, "Failed to rotate selected images", True)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnLayout_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnLayoutThumbnails.ItemClick, btnLayoutSlideVertical.ItemClick, btnLayoutSlideVerticalWide.ItemClick, btnLayoutSlide5.ItemClick, btnLayoutSlide4.ItemClick, btnLayoutSlide2x2.ItemClick, btnLayoutPanorama.ItemClick, btnLayoutFixed200.ItemClick
        Dim Setting As System.Int32 = CType(e.Item.Tag, System.Int32)
        ' The layout code is saved before it is applied, so it is kept across sessions even if
        ' imgMode fails.
        dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Options", "light_table_style", Format(Setting, ""))
        imgMode(Setting)
    End Sub

    Private Sub btnEditEditor1_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageEditRawEditor2.ItemClick, btnImageEditRawEditor3.ItemClick, btnImageEditRawEditor4.ItemClick, btnImageEditBatch1.ItemClick, btnImageEditBatch2.ItemClick, btnImageEditBatch3.ItemClick, btnImageEditBatch4.ItemClick, btnImageEditRawDefault.ItemClick, btnImageEditRawEditor5.ItemClick, btnImageEditRawEditor6.ItemClick, btnImageEditBatch5.ItemClick, btnImageEditBatch6.ItemClick, btnImageEditRawEditor1.ItemClick, btnEditEditorDefault.ItemClick, btnEditEditor6.ItemClick, btnEditEditor5.ItemClick, btnEditEditor4.ItemClick, btnEditEditor3.ItemClick, btnEditEditor2.ItemClick, btnEditEditor1.ItemClick
        'The following options are handled here:
        '   By tag #, open the right editor
        '   Default editor is photoshop.exe
        '   If Ctrl is held, do not delete old history files
        '   If Shift is held or the toolbar says "RAW EDIT", open the image in RAW mode
        '   If the toolbar says "Batch", open the image in the batch instance of the editor
        Try
            Dim bHistFolder As System.Boolean
            Dim U As DevExpress.XtraBars.BarLargeButtonItem = CType(e.Item, DevExpress.XtraBars.BarLargeButtonItem)
            Dim bBatchMode As Boolean
            Dim bRawEdit As Boolean
            Dim bShiftRaw As Boolean
            Dim sEditor As String
            bHistFolder = False
            bShiftRaw = False
            ' The keyboard state is read when the handler runs, not when the click happened.
            If My.Computer.Keyboard.CtrlKeyDown Then
                bHistFolder = True
            End If
            If My.Computer.Keyboard.ShiftKeyDown Then
                bShiftRaw = True
            End If
            sEditor = "photoshop.exe"

            '---- Get the appropriate editor
            Select Case CType(U.Tag, System.Int32)
                Case 0, 1, 10, 11, 15
                    If System.IO.File.Exists(PSUtil.PS.GetEditorLocation(1)) Then
                        sEditor = PSUtil.PS.GetEditorLocation(1)
                    End If
                Case 2, 12, 16
                    If System.IO.File.Exists(PSUtil.PS.GetEditorLocation(2)) Then
                        sEditor = PSUtil.PS.GetEditorLocation(2)
                    End If
                Case 3, 13, 17
                    If System.IO.File.Exists(PSUtil.PS.GetEditorLocation(3)) Then
                        sEditor = PSUtil.PS.GetEditorLocation(3)
                    End If
                Case 4, 14, 18
                    If System.IO.File.Exists(PSUtil.PS.GetEditorLocation(4)) Then
                        sEditor = PSUtil.PS.GetEditorLocation(4)
                    End If
                Case 5, 19, 21
                    If System.IO.File.Exists(PSUtil.PS.GetEditorLocation(5)) Then
                        sEditor = PSUtil.PS.GetEditorLocation(5)
                    End If
                Case 6, 20, 22
                    If System.IO.File.Exists(PSUtil.PS.GetEditorLocation(6)) Then
                        sEditor = PSUtil.PS.GetEditorLocation(6)
                    End If
            End Select

            ' Worked tags: 11 gives slot 1 with RAW; 16 gives slot 2 in batch mode; 21 gives slot
            ' 5 with RAW and no batch; 0 gives slot 1 with neither, unless Shift is down.
            If (CType(U.Tag, System.Int32) >= 10 AndAlso CType(U.Tag, System.Int32) < 15) OrElse CType(U.Tag, System.Int32) = 21 OrElse CType(U.Tag, System.Int32) = 22 Then
                bRawEdit = True
            Else
                bRawEdit = False
            End If
            If bShiftRaw Then
                bRawEdit = True
            End If
            ' Tags 15-20 open in batch mode. Tags 21 and 22 open in RAW mode only.
            If CType(U.Tag, System.Int32) >= 15 AndAlso CType(U.Tag, System.Int32) <= 20 Then
                bBatchMode = True
            Else
                bBatchMode = False
            End If
            resCode.fMain.pubImages.EditSelected(sEditor, False, bRawEdit, bHistFolder, bBatchMode)
        Catch ex As Exception
            dpEx(ex, "Failed to launch editor", False)
        End Try
        Exit Sub
    End Sub

    Private Sub btnLayoutWindowsFolder_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnLayoutWindowsFolder.ItemClick
        With resCode.fMain.pubImages
            ' Only opens the folder. It does not call imgMode, unlike the other layout buttons.
            .ExploreFolder()
        End With
    End Sub


    Private Sub ImgList_CellGlyphHit(ByVal sender As Object, ByVal e As AxIMGLISTLib._DImgListEvents_CellGlyphHitEvent) Handles ImgList.CellGlyphHit
        Try
            ' Pending changes are saved before the selection moves to the hit cell, so the glyph
            ' action does not act on unsaved data.
            resCode.fMain.SaveChanges()

            resCode.fMain.pubImages.SelectCells(e.cell, 1, True)
            resCode.fMain.pubImages.GlyphHit(resCode.fMain, e.userData)

        Catch ex As Exception
            dpEx(ex, "Failed in Glyph Hit", False)
        End Try
        Exit Sub
    End Sub

    Private Sub btnImagePropertiesEXIF_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImagePropertiesGPS.ItemClick, btnImagePropertiesEXIF.ItemClick, btnImagePropertiesIPTC.ItemClick, btnImagePropertiesHistory.ItemClick
        ' The Tag picks which property page DisplayPropsForm shows.
        resCode.fMain.DisplayPropsForm(CType((e.Item.Tag), Int32))
    End Sub

    Private Sub btnImageBatchCaption_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageBatchCaption.ItemClick
        ' Only Pro licenses open the form. It is kept in fMain.fBatchCaption, initialized before
        ' ShowDialog, and disposed afterwards while the field still refers to it.
        If SPLicense.IsPro Then
            resCode.fMain.fBatchCaption = New frmBatchCaption
            resCode.fMain.fBatchCaption.init()
            resCode.fMain.fBatchCaption.ShowDialog()
            resCode.fMain.fBatchCaption.Dispose()
        Else
            XtraMessageBox.Show("Batch captioning is only available in the Pro Edition. Please see your " & SPLicense.AppName & " reseller to upgrade.", "Upgrade", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub btnImageDelete_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageDelete.ItemClick
        Dim bAlt As Boolean
        ' Holding Alt passes True as DeleteSelected's second flag; whether the recycle bin is used
        ' comes from the app settings.
        If (Control.ModifierKeys And Keys.Alt) = Keys.Alt Then
            bAlt = True
        Else
            bAlt = False
        End If

        ' Deleting happens only while the image list has focus, so a press that arrives with focus
        ' elsewhere is just logged.
        If resCode.fMain.cLightTable.ImgList.Focused Then
            resCode.fMain.pubImages.DeleteSelected(dpAppSettings.bUseRecycleBin, bAlt)
        Else
            dpLog("Delete button pressed without Light Table having Focus", "", True)
        End If
    End Sub

    ''' <summary>
    ''' Custom-paints the side strip of the Layout submenu. It fills the strip blue, lays a gradient
    ''' from transparent to blue over it, and writes the caption vertically, turned 180 degrees so
    ''' it reads from bottom to top.
    ''' </summary>
    Private Sub BarSubItem1_PaintMenuBar(ByVal sender As Object, ByVal e As DevExpress.XtraBars.BarCustomDrawEventArgs) Handles subLayout.PaintMenuBar
        ' Create a background brush.
        Dim Brush1 As _
        New SolidBrush(Color.Blue)
        e.Graphics.FillRectangle(Brush1, e.Bounds)
        Brush1.Dispose()

        ' Create a linear gradient brush.
        Dim linGrBrush As _
            New Drawing2D.LinearGradientBrush(e.Bounds, Color.FromArgb(0, 0, 0, 0), Color.Blue, Drawing2D.LinearGradientMode.Vertical)
        e.Graphics.FillRectangle(linGrBrush, e.Bounds)
        linGrBrush.Dispose()

        Dim sf As StringFormat = New StringFormat
        sf.Alignment = StringAlignment.Near
        sf.LineAlignment = StringAlignment.Center
        sf.FormatFlags = (sf.FormatFlags Or StringFormatFlags.DirectionVertical)

        ' A 180-degree rotation maps (x, y) to (-x, -y), so the rectangle is shifted by minus its
        ' size. Example: bounds (0, 0, 30, 200) become (-30, -200, 30, 200), which land back on
        ' the strip after rotation.
        e.Graphics.RotateTransform(180)

        Dim mainRect As RectangleF = New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
        mainRect.Offset(-mainRect.Width, -mainRect.Height)

        '---- Write the text
        Dim Itm As BarItem = CType(sender, BarItem)
        ' Mnemonic ampersands are removed, so a caption "&Layout" is drawn as "Layout menu".
        Dim s As String = Itm.Caption.Replace("&", "") & " menu"

        Using fnt As New Font("Verdana", 11, FontStyle.Bold), whiteBrush As New SolidBrush(Color.White)
            e.Graphics.DrawString(s, fnt, whiteBrush, mainRect, sf)
        End Using
        sf.Dispose()
        ' The transform must be reset before returning, and Handled stops the default painting
        ' from drawing over this.
        e.Graphics.ResetTransform()
        e.Handled = True
    End Sub

    Private Sub btnSortFileType_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSortFileType.ItemClick
        resCode.fMain.pubImages.sortTable(clImgView.SortOrderValue.SORT_FILE_TYPE_DESCENDING, True)
    End Sub

    Friend Sub ClearFilters()
        ' Only the button's pressed state changes here; nothing in this method calls
        ' DisplayPriority.
        btnShowPriority.Down = False
    End Sub

    Private Sub btnLayoutRefresh_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnLayoutRefresh.ItemClick
        Dim U As DevExpress.XtraBars.BarLargeButtonItem = CType(e.Item, DevExpress.XtraBars.BarLargeButtonItem)

        '---- Reload the files in the active ImageFolder
        Try
            ' Redisplays the current collection starting at index 0.
            resCode.fMain.pubImages.DisplayCollection(resCode.fMain.pubImages.ImgCollection, 0, False)
        Catch ex As Exception
            dpEx(ex, "Failed to find image items", True)
        End Try
    End Sub

    Private Sub btnSelectAll_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSelectAll.ItemClick
        resCode.fMain.pubImages.SelectCells(-1, 1, False)
    End Sub

    ''' <summary>
    ''' Stores the mode in dpImaging.pcurrentImageArea, presses the matching layout button, and
    ''' redisplays the images for every mode except 3. The redisplay uses the folder when FileFolder
    ''' is set and the collection otherwise. A value outside 0 to 8 is still stored, but no button
    ''' is pressed and nothing is redrawn. iDesiredMode is ByRef but never assigned.
    ''' </summary>
    Public Sub imgMode(ByRef iDesiredMode As Integer)
        dpImaging.pcurrentImageArea = iDesiredMode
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

        ' Mode 3 (Windows folder) only presses its button; the folder itself is opened by
        ' btnLayoutWindowsFolder_ItemClick.
        Select Case iDesiredMode
            Case 0, 1, 2, 4, 5, 6, 7, 8
                '---- OK to display images
                resCode.fMain.pubImages.ImgList.Visible = True
                If resCode.fMain.pubImages.FileFolder Is Nothing Then
                    resCode.fMain.pubImages.displayCollection(resCode.fMain.pubImages.ImgCollection, 0, False)
                Else
                    resCode.fMain.pubImages.displayFolder("", False, False, False)
                End If
            Case Else
                '---- Do nothing
        End Select
    End Sub

    Private Sub ImgList_ScrollTrack(ByVal sender As Object, ByVal e As AxIMGLISTLib._DImgListEvents_ScrollTrackEvent) Handles ImgList.ScrollTrack
        dpLog("Got Scroll Track", "", False)
    End Sub

    ''' <summary>
    ''' The base OnMouseWheel is not called, so MouseWheel handlers attached to this control do not
    ''' run. The static flag drops wheel events that arrive while one is still being handled, and
    ''' Finally clears it on every exit path, including the focus check's Exit Sub.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        '---- Take care of reentrant calls, once this call is completed we'll prepare ourself for another
        '   scroll or mouse event
        Static MouseWheelActive As Boolean = False

        If MouseWheelActive Then
            Return
        End If

        MouseWheelActive = True

        Try
            '---- Only proceed if we have the focus
            If Not (ImgList.Focus() OrElse Me.Focus()) Then
                Exit Sub
            End If
            ImgList.ScrollIncrement = -1

            ' A negative Delta means the wheel turned toward the user, which scrolls down.
            ' Scrolling is skipped when everything fits and the end in that direction is already
            ' visible.
            If e.Delta < 0 AndAlso AllCellsVisible("Down") Then
                dpLog("No need to scroll view, last cell still visible", "", True)
            ElseIf e.Delta >= 0 AndAlso AllCellsVisible("Up") Then
                dpLog("No need to scroll view, first cell still visible", "", True)
            ElseIf e.Delta < 0 Then
                '---- Pan down
                ImgList.ScrollView(5)
            Else
                '---- Pan up
                ImgList.ScrollView(4)
            End If
            ImgList.ScrollIncrement = -1
        Catch ex As Exception
            dpEx(ex, "Error in MouseWheel", False)
        Finally
            MouseWheelActive = False
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the end cell for the direction is visible and all cells fit the
    ''' control's area, rounded down to whole cells. Any direction other than "Up" checks the last
    ''' cell. A zero cell size makes Mod throw, which is caught, so the result is False.
    ''' </summary>
    Private Function AllCellsVisible(ByVal Direction As System.String) As Boolean
        Dim w As Int32 = ImgList.Width
        Dim h As Int32 = ImgList.Height
        Dim cellWidth As Int64 = ImgList.CellWidth + (ImgList.CellSpacing * 2)
        Dim cellHeight As Int64 = ImgList.CellHeight + (ImgList.CellSpacing * 2)
        Dim icellTotal As Int64 = ImgList.CellTotal

        Try
            Dim CellIsVisible As Boolean = False
            If Direction = "Up" AndAlso ImgList.IsCellVisible(0) Then
                CellIsVisible = True
            ElseIf Direction <> "Up" AndAlso ImgList.IsCellVisible(ImgList.CellTotal - 1) Then
                CellIsVisible = True
            End If
            Dim rowCount As Int64 = 0
            Dim colCount As Int64 = 0
            ' Despite their names, rowCount and colCount hold pixel width and height. Example: a
            ' 650 x 420 control with 200 x 140 cells and spacing 5 gives cells of 210 x 150, so
            ' the area is 630 x 300 = 189000. Five cells need 157500 and fit; six need 189000,
            ' which is not less, so they do not fit.
            rowCount = w - (w Mod cellWidth)
            colCount = h - (h Mod cellHeight)
            Dim areaAvailable As Int64 = rowCount * colCount
            Dim areaRequired As Int64 = cellWidth * cellHeight * icellTotal
            If areaRequired < areaAvailable AndAlso CellIsVisible Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to calculate whether all cells are visible", False)
            Return False
        End Try

    End Function

    Private Sub RepositoryItemLookUpEditKeyword_ButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles RepositoryItemLookUpEditKeyword.ButtonClick
        Try
            ' The button kind the comment calls the new-keyword button is what triggers this
            ' branch.
            Select Case e.Button.Kind
                Case CType(4, ButtonPredefines)
                    '---- New keyword
                    Dim newKeyword As String = CType(CType(sender, LookUpEdit).EditValue, String)
                    ' Blank text, or the editor's NullText placeholder, is ignored, so the
                    ' placeholder is never saved as a keyword.
                    If newKeyword Is Nothing OrElse newKeyword = String.Empty OrElse newKeyword = CType(sender, LookUpEdit).Properties.NullText Then
                        Exit Sub
                    End If

                    Try
                        ' Text that matches an existing row's display value assigns that keyword;
                        ' anything else creates a new one.
                        Dim KeywordToAssign As DigitalPro.imageDB.Keyword = CType(RepositoryItemLookUpEditKeyword.GetDataSourceRowByDisplayValue(newKeyword), DigitalPro.imageDB.Keyword)
                        If KeywordToAssign IsNot Nothing Then
                            AssignKeyword(KeywordToAssign)
                        Else
                            MakeNewKeyword(newKeyword)
                        End If
                        ' The editor is cleared only after a successful assignment, so text that
                        ' fails stays in place for another try.
                        CType(sender, LookUpEdit).EditValue = Nothing
                    Catch ex As Exception
                        dpEx(ex, "Failed to find keyword in lookup", False)
                    End Try
            End Select
        Catch ex As Exception
            dpEx(ex, "Failed to add keyword with button click", False)
        End Try
        Exit Sub
    End Sub

    ''' <summary>
    ''' For each selected image, this loads the metadata, adds a copy of the keyword from
    ''' DP.DPDB.ThreadSafe, notifies the keyword tree and saves. A Nothing keyword still loads every
    ''' image's metadata but adds nothing, and KeywordEdited is set True either way.
    ''' </summary>
    Private Sub AssignKeyword(ByVal NewKeyword As DigitalPro.imageDB.Keyword)
        Try
            '--- Do the assignment

            For Each Im As clImage In resCode.fMain.pubImages.mSelectedImages
                Im.MetaLoad(DP.DPDB.dbSession, False, True, False, False)

                If NewKeyword IsNot Nothing Then
                    Dim K As DigitalPro.imageDB.Keyword = CType(DP.DPDB.ThreadSafe(NewKeyword, False), DigitalPro.imageDB.Keyword)
                    Im.Meta.AddKeyword(K, False, False)
                    resCode.fMain.treeKeywords.AssignKeyword(K)
                    Im.MetaSave(True)
                End If
            Next
            KeywordEdited = True
        Catch ex As Exception
            dpEx(ex, "Failed to assign keyword", False)
            ' Rethrowing after logging makes the failure reach the caller's handler too, where it
            ' is logged again and the editor is not cleared.
            Throw
        End Try
    End Sub

End Class
