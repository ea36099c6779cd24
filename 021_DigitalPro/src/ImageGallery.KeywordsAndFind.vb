' Handles the gallery's keyword entry, copying and applying keywords, date and version searches,
' sorting, stacking and its right-click popup, mostly by calling into fMain.pubImages, DP.DPDB and
' ImageFind. Text typed into the keyword lookup reaches MakeNewKeyword through either
' ProcessNewValue or the Enter key handler, and MakeNewKeyword looks each entry up, creates
' missing keywords after asking, then calls AssignKeyword. State is shared across handlers:
' copiedKeywords is filled by imagePopup_LinkClick and consumed by btnImageApplyKeywords, while
' ShowPopup stores SelectedImage and sets the stack button captions. btnImageStack then reads that
' caption text to decide whether to stack or un-stack, so ShowPopup must run first.
Imports System.IO
Imports System.Drawing.Imaging
Imports DigitalPro.dpEnums
Imports DigitalPro.DP
Imports DigitalPro.DPimaging
Imports DigitalPro.dpDefaultHotKeys

Partial Public Class ImageGallery
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "Light Table Menu Processing"
#End Region

#Region "New Keyword Processing"


    ''' <summary>
    ''' Splits the input on commas, trims each piece, and handles every non-empty piece in turn.
    ''' Existing keywords are assigned without asking; missing ones are created and assigned only if
    ''' the user answers Yes. Returns the last trimmed piece, even an empty one: "sky, sea" returns
    ''' "sea", while "sky," returns "". The Try wraps the whole loop, so an exception reports
    ''' through dpEx and skips the remaining pieces.
    ''' </summary>
    Private Function MakeNewKeyword(ByVal KeywordStringList As String) As String
        ' An empty result is returned when the input has no pieces or the first lookup fails.
        MakeNewKeyword = ""
        Try
            'Assume just a single keyword
            Dim existingKeyword As imageDB.Keyword = Nothing
            Dim keywordList As String()
            ' Input with no comma yields a one-element array, so a single keyword follows the same
            ' path.
            keywordList = Split(KeywordStringList, ",")
            For Each thisKeyword As String In keywordList
                thisKeyword = Trim(thisKeyword)
                MakeNewKeyword = thisKeyword
                If thisKeyword <> "" Then
                    ' A match here bypasses the confirmation prompt and goes straight to
                    ' assignment.
                    existingKeyword = DP.DPDB.GetObjectByCanonicalKey(GetType(imageDB.Keyword), thisKeyword)
                    Dim proceed As DialogResult
                    If existingKeyword IsNot Nothing Then
                        proceed = Windows.Forms.DialogResult.Yes
                    Else
                        proceed = DevExpress.XtraEditors.XtraMessageBox.Show("Do you wish to create a new keyword: " & thisKeyword & " and assign it to your selected images?", "Add Keyword", MessageBoxButtons.YesNo)
                        If proceed = Windows.Forms.DialogResult.Yes Then
                            ' Commit all changes so creating a new collection of keywords will load all existing keywords from the database
                            fMain.SaveChanges()
                            existingKeyword = DP.DPDB.CreateKeyword(thisKeyword, thisKeyword, Nothing, True, True)
                            ' Adds the new object to the lookup editor's own XPCollection so it
                            ' can be picked at once. The cast assumes the DataSource is an
                            ' XPCollection.
                            CType(RepositoryItemLookUpEditKeyword.DataSource, DevExpress.Xpo.XPCollection).Add(existingKeyword)
                            fMain.treeKeywords.RefreshTree(False)
                        Else
                        End If
                    End If
                    ' Both checks are needed: a Yes answer alone is not enough if CreateKeyword
                    ' returned Nothing.
                    If proceed = Windows.Forms.DialogResult.Yes AndAlso existingKeyword IsNot Nothing Then
                        AssignKeyword(existingKeyword)
                    End If

                End If
            Next thisKeyword
        Catch ex As Exception
            dpEx(ex, "Failed to add new keyword", False)
        End Try
    End Function

    ''' <summary>
    ''' Runs when the user commits text that is not in the lookup's list. InProcessNewValue makes a
    ''' call that arrives while the flag is set return at once. The Finally clears the flag on every
    ''' exit, including the early returns below.
    ''' </summary>
    Private Sub RepositoryItemLookUpEditKeyword_ProcessNewValue(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ProcessNewValueEventArgs) Handles RepositoryItemLookUpEditKeyword.ProcessNewValue
        Try
            If InProcessNewValue Then
                Exit Sub
            End If


            InProcessNewValue = True
            ' Sender is the in-place LookUpEdit, so its Properties hold the NullText used in the
            ' next check.
            Dim repositoryItemLookUpEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit = CType(sender, DevExpress.XtraEditors.LookUpEdit).Properties
            ' Placeholder or blank text is ignored and e.Handled stays False, leaving the editor's
            ' default handling in place.
            If CStr(e.DisplayValue) = repositoryItemLookUpEdit1.NullText OrElse CStr(e.DisplayValue) = String.Empty Then
                Exit Sub
            End If

            Dim keywordName As String = MakeNewKeyword(CStr(e.DisplayValue))
            ' The editor is cleared and the event marked handled because MakeNewKeyword has
            ' already assigned the keywords, rather than the value being added to the list.
            CType(sender, DevExpress.XtraEditors.LookUpEdit).EditValue = Nothing
            e.Handled = True
        Catch ex As Exception
            dpEx(ex, "Failed to process new value", False)
        Finally
            InProcessNewValue = False
        End Try

    End Sub


    Private Sub editCaption_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles editCaption.EditValueChanged
        ' Marks that the caption text changed, for code elsewhere that reads CaptionEdited.
        CaptionEdited = True
    End Sub

    ''' <summary>
    ''' S toggles the tag of the selected images and C clears it. Setting Handled stops the key from
    ''' being processed further.
    ''' </summary>
    Private Sub LightTable_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.S
                TagSelected(TagAction.SelectOppositeTag)
                e.Handled = True
            Case Keys.C
                TagSelected(TagAction.ClearTag)
                e.Handled = True
        End Select
    End Sub


    ''' <summary>
    ''' One handler serves all five date buttons and tells them apart by the button's Tag. The
    ''' search is based on the capture date of the first entry in the selected list. Minute and hour
    ''' searches show the full date and time in the caption, while day, week and month show the date
    ''' only. With an unknown Tag the interval stays a zero TimeSpan and the caption text stays "by
    ''' Day".
    ''' </summary>
    Private Sub btnFindByDateMinute_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnFindByDateMinute.ItemClick, btnFindByDateHour.ItemClick, btnFindByDateDay.ItemClick, btnFindByDateWeek.ItemClick, btnFindByDateMonth.ItemClick
        Try
            Dim images As System.Collections.SortedList = New System.Collections.SortedList
            Dim imgCollection As DevExpress.Xpo.XPCollection = New DevExpress.Xpo.XPCollection
            Dim IMG As clImage
            Dim MD As imageDB.ImageMetaData
            Dim timeInterval As System.TimeSpan
            Dim intervalStr As String = "by Day"
            Dim baseStr As String = ""

            fMain.pubImages.GetSelected(images, False)
            If images.Count = 0 Then
                Exit Sub
            End If
            ' GetByIndex(0) takes the entry with the lowest key in the SortedList, not necessarily
            ' the image the user clicked.
            IMG = CType(images.GetByIndex(0), clImage)
            MD = IMG.Meta

            Select Case CStr(CType(e.Item, DevExpress.XtraBars.BarLargeButtonItem).Tag)
                Case "SameMinute"
                    ' Intervals used: 1 minute, 1 hour, 1 day, 7 days, and 31 days for a month.
                    timeInterval = New System.TimeSpan(0, 1, 0)
                    intervalStr = "with Minute: "
                    baseStr = MD.CaptureDate.ToString
                Case "SameHour"
                    timeInterval = New System.TimeSpan(1, 0, 0)
                    intervalStr = "with Hour: "
                    baseStr = MD.CaptureDate.ToString

                Case "SameDay"
                    timeInterval = New System.TimeSpan(1, 0, 0, 0)
                    intervalStr = "with Day: "
                    baseStr = MD.CaptureDate.ToShortDateString

                Case "SameWeek"
                    timeInterval = New System.TimeSpan(7, 0, 0, 0)
                    intervalStr = "within Week: "
                    baseStr = MD.CaptureDate.ToShortDateString

                Case "SameMonth"
                    timeInterval = New System.TimeSpan(31, 0, 0, 0)
                    intervalStr = "within Month: "
                    baseStr = MD.CaptureDate.ToShortDateString
            End Select
            fMain.Cursor = Cursors.WaitCursor

            ' A Nothing result leaves the current display unchanged.
            imgCollection = ImageFind.FindDateByImage(Nothing, MD, timeInterval)

            fMain.Cursor = Cursors.Default

            If imgCollection IsNot Nothing Then
                fMain.pubImages.DisplayImages(imgCollection, "Find by Date", intervalStr & baseStr)
            End If
        Catch ex As Exception
            dpEx(ex, "Unable to handle search request", False)
        Finally
            ' Restores the cursor even when the search throws after the wait cursor was set.
            fMain.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Enter commits the editor's current value. A value matching an existing keyword row is
    ''' assigned directly; any other value goes through MakeNewKeyword, which may prompt or create a
    ''' keyword. Empty, Nothing and placeholder values are ignored.
    ''' </summary>
    Private Sub RepositoryItemLookUpEditKeyword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RepositoryItemLookUpEditKeyword.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim NewKeyword As String
            NewKeyword = CStr(DirectCast(sender, DevExpress.XtraEditors.LookUpEdit).EditValue)

            If NewKeyword Is Nothing OrElse NewKeyword = String.Empty OrElse (NewKeyword = DirectCast(sender, DevExpress.XtraEditors.LookUpEdit).Properties.NullText) Then
                Exit Sub
            End If
            Try
                ' Matches on the display text; Nothing means no existing row has that text.
                Dim kw As imageDB.Keyword = CType(RepositoryItemLookUpEditKeyword.GetDataSourceRowByDisplayValue(NewKeyword), imageDB.Keyword)
                If Not kw Is Nothing Then
                    AssignKeyword(kw)
                Else
                    MakeNewKeyword(NewKeyword)
                End If
                CType(sender, DevExpress.XtraEditors.LookUpEdit).EditValue = Nothing
            Catch ex As Exception
                dpEx(ex, "Failed to find keyword in lookup", False)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Searches for all versions of the first selected image and shows them, with the file name
    ''' minus its extension as the caption.
    ''' </summary>
    Private Sub btnImageFindAllVersions_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageFindAllVersions.ItemClick
        Try
            Dim images As System.Collections.SortedList = New System.Collections.SortedList
            Dim imgCollection As DevExpress.Xpo.XPCollection = New DevExpress.Xpo.XPCollection
            Dim IMG As clImage
            Dim MD As imageDB.ImageMetaData

            fMain.pubImages.GetSelected(images, False)
            If images.Count = 0 Then
                Exit Sub
            End If
            IMG = CType(images.GetByIndex(0), clImage)
            MD = IMG.Meta
            fMain.Cursor = Cursors.WaitCursor

            imgCollection = ImageFind.FindVersionsByImage(Nothing, MD)

            fMain.Cursor = Cursors.Default

            If imgCollection IsNot Nothing Then
                fMain.pubImages.DisplayImages(imgCollection, "Find all versions of: ", Path.GetFileNameWithoutExtension(MD.FullPath))
            End If
        Catch ex As Exception
            dpEx(ex, "Unable to handle search request", False)
        Finally
            fMain.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub btnSortCamera_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSortCamera.ItemClick
        fMain.pubImages.sortTable(clImgView.SortOrderValue.SORT_CAMERA, True)
    End Sub

    Private Sub barMgr_BeforeLoadLayout(ByVal sender As Object, ByVal e As DevExpress.Utils.LayoutAllowEventArgs) Handles barMgr.BeforeLoadLayout
        ' A saved bar layout whose version differs from the current LayoutVersion is refused, so
        ' the designed layout stays in effect.
        If barMgr.LayoutVersion <> e.PreviousVersion Then e.Allow = False

    End Sub

#Region "Light Table Button Click Events"
    ''' <summary>
    ''' Copies every image in the current view, not only the selected ones, into a new list keyed by
    ''' dpKey of a counter starting at 0, then hands the list to a new gallery window.
    ''' </summary>
    Private Sub btnDisplayLightTable_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnDisplayLightTable.ItemClick
        Try
            Dim LightTable As frmImageGallery = New frmImageGallery
            Dim imagesSelected As System.Collections.SortedList = New System.Collections.SortedList
            Dim item As Integer = 0
            Dim IMG As clImage
            For Each IMG In fMain.pubImages.ImgCollection
                imagesSelected.Add(dpKey(item), IMG)
                item = item + 1
            Next
            LightTable.Init(imagesSelected)
            LightTable.Show()
        Catch ex As Exception
            dpEx(ex, "Failed to display current images on Light Table Browser", True)
        End Try


    End Sub

    Private Sub btnImageStack_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageStack.ItemClick, btnImageStackSelected.ItemClick
        ' Chooses the mode by caption text, which ShowPopup sets from whether the clicked image is
        ' stacked. "Stack Selected Images" passes True; any other caption passes False.
        ' SelectedImage is the path stored by ShowPopup.
        If CType(e.Item, DevExpress.XtraBars.BarLargeButtonItem).Caption = "Stack Selected Images" Then
            fMain.pubImages.StackImages(True, SelectedImage)
        Else
            fMain.pubImages.StackImages(False, SelectedImage)
        End If


    End Sub

    Private Sub btnSortCaptureDateNewest_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSortCaptureDateNewest.ItemClick, btnSortCaptureDateOldest.ItemClick
        ' Only the Tag "NewestFirst" sorts newest first; any other Tag sorts oldest first.
        If CStr(CType(e.Item, DevExpress.XtraBars.BarLargeButtonItem).Tag) = "NewestFirst" Then
            fMain.pubImages.sortTable(clImgView.SortOrderValue.SORT_CAPTURE_DESCENDING, True)
        Else
            fMain.pubImages.sortTable(clImgView.SortOrderValue.SORT_CAPTURE_ASCENDING, True)
        End If

    End Sub

    ''' <summary>
    ''' Opens the folder holding the first selected image. The cursor is reset in the Finally
    ''' although this method does not set it.
    ''' </summary>
    Private Sub btnImageShowInFolder_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageShowInFolder.ItemClick
        Try
            Dim images As System.Collections.SortedList = New System.Collections.SortedList
            Dim IMG As clImage

            fMain.pubImages.GetSelected(images, False)
            If images.Count = 0 Then
                Exit Sub
            End If
            IMG = CType(images.GetByIndex(0), clImage)
            fMain.pubImages.DisplayFolder(Path.GetDirectoryName(IMG.sFullPath), True, True, True)

        Catch ex As Exception
            dpEx(ex, "Unable to handle display image in folder request", False)
        Finally
            fMain.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub LightTable_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseHover
    End Sub

#End Region

#End Region


    ''' <summary>
    ''' Loads the database metadata for the file whose path is stored in the popup's UserData. Its
    ''' keywords then replace copiedKeywords, ready for btnImageApplyKeywords. If no metadata loads,
    ''' the previous copied set is kept.
    ''' </summary>
    Private Sub imagePopup_LinkClick(ByVal sender As Object, ByVal e As LogicNP.ShellObjects.ShellPopupEventArgs) Handles imagePopup.LinkClick
        Dim IMG As clImage
        Dim fileName As String
        IMG = New clImage
        Dim col As Collection = Nothing
        fileName = CStr(e.Popup.UserData)
        IMG.Init(fileName, Path.GetFileName(fileName), False)
        IMG.MetaLoad(DP.DPDB.dbSession, False, True, False, False)

        If IMG.Meta Is Nothing Then Exit Sub

        ' The old collection is disposed before being replaced.
        If Not copiedKeywords Is Nothing Then copiedKeywords.Dispose()
        copiedKeywords = New DevExpress.Xpo.XPCollection(DPDB.dbSession, GetType(imageDB.Keyword))
        ' Loading is disabled so the collection holds only the keywords added below, rather than
        ' loading every Keyword from the session.
        copiedKeywords.LoadingEnabled = False

        If IMG.Meta.Keywords.Count > 0 Then
            For Each keyword As DigitalPro.imageDB.Keyword In IMG.Meta.Keywords
                copiedKeywords.Add(keyword)
            Next
        End If

        e.Popup.ActiveShowTime = 1

    End Sub

#Region "Drag & Drop Files"
    Private Sub ImgList_DragFile(ByVal sender As System.Object, ByVal e As AxIMGLISTLib._DImgListEvents_DragFileEvent) Handles ImgList.DragFile
    End Sub
#End Region

    Private Sub btnImageApplyKeywords_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageApplyKeywords.ItemClick
        ' Two guards each show a message: one when no keywords have been copied, one when no
        ' images are selected.
        If copiedKeywords Is Nothing OrElse copiedKeywords.Count = 0 Then
            MsgBox("No copied keywords to apply")
            Exit Sub
        End If

        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Dim images As System.Collections.SortedList = New System.Collections.SortedList
            fMain.pubImages.GetSelected(images, False)
            If images.Count = 0 Then
                MsgBox("No image(s) selected to apply keywords")
                Exit Sub
            End If

            ' Applies the whole copied set to every image in the selection list.
            DPDB.ApplyKeywords(copiedKeywords, images)

        Catch ex As Exception
            dpEx(ex, "Failed to add copied keywords", False)
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub

    Private Sub galImages_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles galImages.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then ShowPopup()
    End Sub

    Private Sub galImages_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles galImages.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
        End If
    End Sub

    ''' <summary>
    ''' Makes sure cell 0 is selected, then builds the context menu from that cell's image. It
    ''' presses the priority item that matches the image's priority and sets the stack captions
    ''' before showing the menu at the mouse position.
    ''' </summary>
    Public Sub ShowPopup()
        Try
            'Need to select the current cell
            Dim selected As Boolean = False
            Dim cell As Integer = 0
            cell = fMain.pubImages.ImgList.FirstSelectedCell
            ' FirstSelectedCell and NextSelectedCell walk the selection until a negative value
            ' ends it. Cell 0 counts as selected if it appears anywhere in that walk.
            If cell = 0 Then
                selected = True
            Else
                Do While cell >= 0
                    cell = fMain.pubImages.ImgList.NextSelectedCell
                    If cell = 0 Then selected = True
                Loop
            End If
            If Not selected Then
                fMain.pubImages.SelectCells(0, 1, True)
            End If

            Dim IMG As New clImage

            SyncLock (fMain.pubImages.ImgList)
                Dim path As String
                path = ImgList.GetCellUserString(0)
                ' Stored even when empty, so the stack buttons use whatever this popup last found.
                SelectedImage = path
                If Not String.IsNullOrEmpty(path) Then
                    IMG.Init(path, Nothing, True)
                    IMG.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
                    ' Buttons are updated only when the priority is a valid item index. For
                    ' example, priority 2 with six items presses the item tagged 2, while priority
                    ' 6 leaves every button as it was.
                    If IMG.Meta.Priority >= 0 AndAlso IMG.Meta.Priority < fMain.subPriority.ItemLinks.Count Then
                        For Each iLink As DevExpress.XtraBars.BarItemLink In fMain.subPriority.ItemLinks


                            Dim mBar As DevExpress.XtraBars.BarItem = iLink.Item
                            Dim btnBar As New DevExpress.XtraBars.BarButtonItem
                            Try
                                ' Each priority item's Tag holds its priority number. The matching
                                ' item is pressed and every other item is released.
                                If CInt(mBar.Tag) = IMG.Meta.Priority Then
                                    btnBar = CType(mBar, DevExpress.XtraBars.BarButtonItem)
                                    btnBar.Down = True

                                Else
                                    btnBar = CType(mBar, DevExpress.XtraBars.BarButtonItem)
                                    btnBar.Down = False

                                End If
                            Catch ex As Exception
                                ' A Tag that is not numeric, or an item that is not a
                                ' BarButtonItem, is logged and the loop moves on to the next item.
                                dpLog("Unable to set default menu item in image popup", "", True)
                            End Try
                        Next iLink
                    End If


                    ' These captions are the text btnImageStack_ItemClick compares to pick stack
                    ' or un-stack.
                    If IMG.IsStacked Then
                        btnImageStack.Caption = "Un-Stack Selected Images"
                        btnImageStackSelected.Caption = "Un-Stack Selected Images"
                    Else
                        btnImageStack.Caption = "Stack Selected Images"
                        btnImageStackSelected.Caption = "Stack Selected Images"
                    End If

                End If
            End SyncLock

            popupLTMenu.ShowPopup(Control.MousePosition)

        Catch ex As Exception
            dpEx(ex, "Displaying image popup", False)
        End Try


    End Sub


End Class
