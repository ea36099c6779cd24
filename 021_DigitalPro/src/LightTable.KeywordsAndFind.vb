' Lets the user attach keywords to the selected images, copy keywords from one image and apply
' them to a selection, run date and version searches, and sort, stack or re-show the images held
' by fMain.pubImages. Text typed into the keyword lookup flows through the Enter-key handler or
' the ProcessNewValue handler into MakeNewKeyword, which finds or creates each keyword and passes
' it to AssignKeyword. Most toolbar handlers read the selection through GetSelected into a
' SortedList and act only on its first entry. copiedKeywords is the state shared by the popup
' click, which fills it, and the apply button, which reads it, so a popup click must come first.
Imports ICSharpCode.SharpZipLib.Zip
Imports System.IO
Imports DigitalPro.imageDB
Imports DevExpress
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraBars
Imports DevExpress.Xpo
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils
Imports DevExpress.XtraNavBar
Partial Public Class LightTable
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Nothing until the first popup link click; each later click disposes it and builds a fresh
    ''' one, and the apply button only reads it.
    ''' </summary>
    Dim copiedKeywords As XPCollection

    ''' <summary>
    ''' Passed unchanged to StackImages by both stacking buttons.
    ''' </summary>
    Private SelectedImage As String

    ''' <summary>
    ''' Splits the text on commas and handles each trimmed, non-blank entry. An entry already in the
    ''' database is assigned without a prompt; an unknown one is created and assigned only if the
    ''' user answers Yes. The return value is the last trimmed entry, even a blank one: "cra, dog,"
    ''' splits into "cra", " dog" and "", so "" is returned. An exception stops the loop at the
    ''' failing entry, but keywords assigned before it stay assigned.
    ''' </summary>
    Private Function MakeNewKeyword(ByVal KeywordStringList As String) As String
        Dim strList() As String
        Dim strAdd As String
        Dim newKeyword As Keyword
        Dim resDialog As DialogResult

        MakeNewKeyword = ""

        Try

            newKeyword = Nothing

            'Its possible that the user has typed in a comma separated list of words.  These words can either be 
            'existing keywords or completely new keywords.  This function only adds new keywords to the database.
            strList = Split(KeywordStringList, ",")
            For Each strAdd In strList
                strAdd = Trim(strAdd)
                ' Set before the blank check, so a trailing comma leaves the function returning an
                ' empty string.
                MakeNewKeyword = strAdd

                If Not strAdd = "" Then  'in case user types something like 'cra, ' in a keyword list (extra comma)
                    'Before adding a new keyword (from the user's typing), see if it is already in the database
                    newKeyword = DirectCast(DP.DPDB.GetObjectByCanonicalKey(GetType(imageDB.Keyword), strAdd), imageDB.Keyword)
                    ' An existing keyword counts as an implicit Yes, so the later test assigns it
                    ' without asking.
                    If newKeyword IsNot Nothing Then
                        'since we already have a keyword by this name in the db, automatically assign it to the selected photo
                        resDialog = DialogResult.Yes
                    Else
                        'its not in the db, so offer the user the opportunity to add it to the db
                        resDialog = XtraMessageBox.Show("Do you wish to create a new keyword: " & strAdd & " and assign it to your selected images?", "Add Keyword", MessageBoxButtons.YesNo)
                        If resDialog = DialogResult.Yes Then
                            'user said yes to adding the new keyword
                            fMain.SaveChanges()
                            ' Pending changes are saved before the keyword is created.
                            newKeyword = DP.DPDB.CreateKeyword(strAdd, strAdd, Nothing, True, True)

                            ' Puts the new keyword into the lookup's list so it can be picked at
                            ' once. The cast expects the DataSource to be an XPCollection; any
                            ' other type throws, and the Catch below reports it.
                            CType(Me.RepositoryItemLookUpEditKeyword.DataSource, XPCollection).Add(newKeyword)
                            fMain.treeKeywords.RefreshTree(False)
                        Else
                            'user selected not to add the new keyword which is fine
                        End If
                    End If

                    'If the user agrees to add it when asked OR the new keyword already exists 
                    If resDialog = DialogResult.Yes AndAlso newKeyword IsNot Nothing Then
                        ' Both tests are needed because resDialog carries over from earlier
                        ' entries while newKeyword is looked up again for each entry.
                        AssignKeyword(newKeyword)
                    End If
                End If
            Next strAdd

        Catch ex As Exception
            ' Reported with the False flag used by most handlers here, and no exception reaches
            ' the caller.
            DP.dpEx(ex, "Failed to add new keyword", False)
        End Try

    End Function

    ''' <summary>
    ''' Raised when the typed text matches no list item. The InProcessNewValue flag blocks re-entry
    ''' while the editor is being cleared, and the Finally resets it even on the early exits.
    ''' </summary>
    Private Sub RepositoryItemLookUpEditKeyword_ProcessNewValue(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ProcessNewValueEventArgs) Handles RepositoryItemLookUpEditKeyword.ProcessNewValue
        Dim lkuProperties As RepositoryItemLookUpEdit
        Dim strResult As String

        Try
            If InProcessNewValue Then
                Exit Sub
            End If
            InProcessNewValue = True

            lkuProperties = CType(sender, LookUpEdit).Properties
            ' The placeholder text or an empty value leaves e.Handled False, so the editor's own
            ' handling is kept.
            If CStr(e.DisplayValue) = lkuProperties.NullText OrElse CStr(e.DisplayValue) = String.Empty Then
                Exit Sub
            End If

            strResult = MakeNewKeyword(CStr(e.DisplayValue))
            ' Clears the editor and marks the value handled, so the typed text is not kept as the
            ' editor's value.
            CType(sender, LookUpEdit).EditValue = Nothing
            e.Handled = True

        Catch ex As Exception
            DP.dpEx(ex, "Failed to process new value", False)
        Finally
            InProcessNewValue = False
        End Try
    End Sub

    Private Sub editCaption_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editCaption.EditValueChanged
        Me.CaptionEdited = True
    End Sub

    ''' <summary>
    ''' S calls TagSelected(5) and C calls TagSelected(0); any other key is not marked handled and
    ''' passes through.
    ''' </summary>
    Private Sub LightTable_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode

            Case System.Windows.Forms.Keys.S
                dpImaging.TagSelected(5)
                e.Handled = True
            Case System.Windows.Forms.Keys.C
                dpImaging.TagSelected(0)
                e.Handled = True

        End Select

    End Sub
    ''' <summary>
    ''' Shared by five buttons; each button's Tag string picks the time span and the caption prefix.
    ''' An unmatched Tag leaves vTimeSpan at its zero default and the caption "by Day" with no date.
    ''' </summary>
    Private Sub btnFindByDateMinute_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnFindByDateMinute.ItemClick, btnFindByDateHour.ItemClick, btnFindByDateDay.ItemClick, btnFindByDateWeek.ItemClick, btnFindByDateMonth.ItemClick
        'find all images with the same capture date as the currently selected images.  Possibly refine this result with additional searching.
        Dim img As clImage
        Dim ImageMeta As ImageMetaData
        Dim dateTimeToMatch As String
        Dim foundImages As XPCollection
        Dim vSyncList As New SortedList
        Dim vTimeSpan As TimeSpan
        Dim strType As String

        Try

            foundImages = New XPCollection

            fMain.pubImages.GetSelected(vSyncList, False)

            If vSyncList.Count = 0 Then
                Exit Sub
            End If

            ' GetByIndex(0) is the entry with the lowest key, so only one reference image drives
            ' the search.
            img = CType(vSyncList.GetByIndex(0), clImage)

            ImageMeta = img.Meta
            strType = "by Day"
            dateTimeToMatch = ""

            ' Every sender must be a BarLargeButtonItem; any other item type throws and is
            ' reported by the Catch.
            Dim FindType As String = CType(e.Item, DevExpress.XtraBars.BarLargeButtonItem).Tag
            Select Case FindType

                Case "SameMinute"
                    ' For "SameHour" the span is one hour and the caption reads "with Hour: " plus
                    ' the full capture date and time.
                    vTimeSpan = New TimeSpan(0, 1, 0)
                    strType = "with Minute: "
                    dateTimeToMatch = ImageMeta.CaptureDate.ToString
                Case "SameHour"
                    vTimeSpan = New TimeSpan(1, 0, 0)
                    strType = "with Hour: "
                    dateTimeToMatch = ImageMeta.CaptureDate.ToString
                Case "SameDay"
                    vTimeSpan = New TimeSpan(1, 0, 0, 0)
                    strType = "with Day: "
                    ' Day, week and month captions show only the short date, while minute and hour
                    ' captions show the full date and time.
                    dateTimeToMatch = ImageMeta.CaptureDate.ToShortDateString
                Case "SameWeek"
                    vTimeSpan = New TimeSpan(7, 0, 0, 0)
                    strType = "within Week: "
                    dateTimeToMatch = ImageMeta.CaptureDate.ToShortDateString
                Case "SameMonth"
                    ' A month is a fixed 31 days here.
                    vTimeSpan = New TimeSpan(31, 0, 0, 0)
                    strType = "within Month: "
                    dateTimeToMatch = ImageMeta.CaptureDate.ToShortDateString
            End Select

            fMain.Cursor = Cursors.WaitCursor
            foundImages = ImageFind.FindDateByImage(Nothing, ImageMeta, vTimeSpan)
            ' The Finally resets the cursor too, so a failed search still restores it.
            fMain.Cursor = Cursors.Default

            ' A Nothing result displays nothing and shows no message.
            If foundImages IsNot Nothing Then
                fMain.pubImages.DisplayImages(foundImages, "Find by Date", strType & dateTimeToMatch)
            End If

        Catch ex As Exception
            DP.dpEx(ex, "Unable to handle search request", False)
        Finally
            fMain.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' On Enter, an exact display-value match is assigned directly; any other text, including a
    ''' comma list, goes to MakeNewKeyword.
    ''' </summary>
    Private Sub RepositoryItemLookUpEditKeyword_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RepositoryItemLookUpEditKeyword.KeyDown

        If e.KeyCode = Keys.Enter Then
            Dim txt As String
            Dim foundKeyword As Keyword

            txt = CType(CType(sender, LookUpEdit).EditValue, String)
            ' Blank text and the placeholder text are ignored, and the editor is left unchanged.
            If txt Is Nothing OrElse txt = String.Empty OrElse txt = CType(sender, LookUpEdit).Properties.NullText Then
                Exit Sub
            End If

            Try
                ' The whole text is matched against the display values, so a list like "a, b"
                ' never matches and falls through to MakeNewKeyword.
                foundKeyword = CType(Me.RepositoryItemLookUpEditKeyword.GetDataSourceRowByDisplayValue(txt), Keyword)
                If foundKeyword IsNot Nothing Then
                    AssignKeyword(foundKeyword)
                Else
                    MakeNewKeyword(txt)
                End If
                'either way throw away the control's value b/c its not needed to be added now
                CType(sender, LookUpEdit).EditValue = Nothing
            Catch ex As Exception
                DP.dpEx(ex, "Failed to find keyword in lookup", False)
            End Try

        End If
    End Sub


    ''' <summary>
    ''' Searches for versions of the first selected image and labels the result with that image's
    ''' file name without its extension.
    ''' </summary>
    Private Sub btnImageFindAllVersions_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageFindAllVersions.ItemClick
        'find all versions of the first selected image
        Dim img As clImage
        Dim ImageMeta As ImageMetaData
        Dim foundImages As XPCollection
        Dim vSyncList As New SortedList

        Try

            foundImages = New XPCollection

            fMain.pubImages.GetSelected(vSyncList, False)

            If vSyncList.Count = 0 Then
                Exit Sub
            End If

            img = CType(vSyncList.GetByIndex(0), clImage)

            ImageMeta = img.Meta

            fMain.Cursor = Cursors.WaitCursor
            foundImages = ImageFind.FindVersionsByImage(Nothing, ImageMeta)
            fMain.Cursor = Cursors.Default

            If foundImages IsNot Nothing Then
                ' The title passed here is "Find all versions of: ", and the detail argument is
                ' the file name.
                fMain.pubImages.DisplayImages(foundImages, "Find all versions of: ", System.IO.Path.GetFileNameWithoutExtension(ImageMeta.FullPath))
            End If

        Catch ex As Exception
            DP.dpEx(ex, "Unable to handle search request", False)
        Finally
            fMain.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Re-sorts the displayed images by camera, passing True as the second argument.
    ''' </summary>
    Private Sub btnSortCamera_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSortCamera.ItemClick
        fMain.pubImages.sortTable(clImgView.SortOrderValue.SORT_CAMERA, True)
    End Sub

    ''' <summary>
    ''' A saved bar layout whose version differs from LayoutVersion is rejected, so the bars keep
    ''' their current layout.
    ''' </summary>
    Private Sub barMgr_BeforeLoadLayout(ByVal sender As System.Object, ByVal e As DevExpress.Utils.LayoutAllowEventArgs) Handles barMgr.BeforeLoadLayout
        If barMgr.LayoutVersion <> e.PreviousVersion Then
            e.Allow = False
        End If
    End Sub


    ''' <summary>
    ''' Opens a new gallery form holding every image in ImgCollection, not only the selected ones.
    ''' </summary>
    Private Sub btnDisplayLightTable_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnDisplayLightTable.ItemClick

        Dim lt As frmImageGallery
        Dim vSyncList As SortedList
        Dim vIdx As Integer

        Try
            lt = New frmImageGallery
            vSyncList = New SortedList

            vIdx = 0
            Dim img As clImage
            ' Keys come from DP.dpKey of a running index starting at 0, so the list keeps
            ' ImgCollection's order as far as those keys sort in it.
            For Each img In fMain.pubImages.ImgCollection
                'build the synchronized list
                vSyncList.Add(DP.dpKey(vIdx), img)
                vIdx += 1
            Next

            ' Init must run before Show so the form has its image list when it appears.
            lt.Init(vSyncList)
            lt.Show()

        Catch ex As Exception
            DP.dpEx(ex, "Failed to display current images on Light Table Browser", True)
        End Try

    End Sub

    Private Sub btnImageStack_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageStack.ItemClick, btnImageStackSelected.ItemClick
        ' The branch depends on the caption text, so renaming the "Stack Selected Images" button
        ' changes which mode it runs.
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

    Private Sub btnImageShowInFolder_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageShowInFolder.ItemClick
        Try
            Dim img As clImage
            Dim vSelList As New SortedList

            fMain.pubImages.GetSelected(vSelList, False)
            If vSelList.Count = 0 Then
                Exit Sub
            End If

            img = CType(vSelList.GetByIndex(0), clImage)
            ' Opens the folder of the first selected image only.
            fMain.pubImages.DisplayFolder(System.IO.Path.GetDirectoryName(img.sFullPath), True, True, True)
        Catch ex As Exception
            DP.dpEx(ex, "Unable to handle display image in folder request", False)
        Finally
            fMain.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub LightTable_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.MouseHover
    End Sub
    ''' <summary>
    ''' Rebuilds copiedKeywords from the image whose path is stored in the popup's UserData. If that
    ''' image has no metadata, the previous copy is kept.
    ''' </summary>
    Private Sub imagePopup_LinkClick(ByVal sender As System.Object, ByVal e As LogicNP.ShellObjects.ShellPopupEventArgs) Handles imagePopup.LinkClick
        Dim cImage As clImage = New clImage
        Dim PopupPath As String = e.Popup.UserData
        Dim lSelList As Microsoft.VisualBasic.Collection = Nothing

        cImage.Init(PopupPath, System.IO.Path.GetFileName(PopupPath), False)

        cImage.MetaLoad(DP.DPDB.dbSession, False, True, False, False)
        If cImage.Meta Is Nothing Then
            Exit Sub
        End If

        If copiedKeywords IsNot Nothing Then
            copiedKeywords.Dispose()
        End If

        copiedKeywords = New XPCollection(DP.DPDB.dbSession, GetType(Keyword))
        ' With loading turned off the collection holds only the keywords added below, not every
        ' Keyword in the session.
        copiedKeywords.LoadingEnabled = False

        ' An image with no keywords leaves the collection empty, and the apply button then reports
        ' that nothing was copied.
        If cImage.Meta.Keywords.Count > 0 Then
            For Each fkeyword As Keyword In cImage.Meta.Keywords
                copiedKeywords.Add(fkeyword)
            Next
        End If

        e.Popup.ActiveShowTime = 1

    End Sub

    Private Sub ImgList_DragFile(ByVal sender As Object, ByVal e As AxIMGLISTLib._DImgListEvents_DragFileEvent) Handles ImgList.DragFile
    End Sub

    ''' <summary>
    ''' Applies the keywords copied by the last popup click to every selected image in one
    ''' ApplyKeywords call.
    ''' </summary>
    Private Sub btnImageApplyKeywords_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageApplyKeywords.ItemClick
        If copiedKeywords Is Nothing OrElse copiedKeywords.Count = 0 Then
            MsgBox("No copied keywords to apply")
            Exit Sub
        End If

        Try
            Cursor.Current = Cursors.WaitCursor
            Dim vSyncList As New SortedList
            fMain.pubImages.GetSelected(vSyncList, False)

            If vSyncList.Count = 0 Then
                MsgBox("No image(s) selected to apply keywords")
                ' Leaving here still runs the Finally, which restores the cursor.
                Exit Sub
            End If

            DP.DPDB.ApplyKeywords(copiedKeywords, vSyncList)

        Catch ex As Exception
            DP.dpEx(ex, "Failed to add copied keywords", False)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub btnImageAutoStackForHDR_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageAutoStackForHDR.ItemClick
        ' Hands grouping to AutoStackImages with the "HDR" mode string.
        fMain.pubImages.AutoStackImages("HDR")
    End Sub
End Class
