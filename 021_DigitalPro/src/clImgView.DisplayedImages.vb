' Manages the images shown in the light table, where each ImgList cell stores an image's full path
' as its user string and ImgCollection holds the matching clImage objects keyed by that path.
' Cells are found by comparing that user string with sFullPath, and the code that searches or
' changes cells does so under a SyncLock on fMain.pubImages.ImgList. Other routines here remove or
' rotate an image's cells, rename selected files in sequence, send selections to an editor, and
' set up keyword and goto lookup buttons. The rest select and jump to images, gather the shown
' images under the priority filter, load a database collection into the view, and paint single
' cells with captions and glyphs.
Imports System.IO
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls

Partial Class clImgView
#Region "Properties"

#End Region

#Region "File Management"
    ''' <summary>
    ''' Deletes all instances of the selected image from the display
    ''' </summary>
    ''' <param name="sPath"></param>
    Friend Function DeleteAllDisplayed(ByVal sPath As String) As Integer
        Dim cCount As Integer
        ' Stays -1 when no cell matches. Because the loop runs downward, it ends up holding the
        ' lowest matching index; for example, if cells 2 and 5 match, 2 is returned.
        Dim iret As Integer = -1
        'Remove all instances of the Image from the Display object, imgcollection
        SyncLock fMain.pubImages.ImgList
            Try
                ' Walking from the last cell down means a RemoveCell can only affect indexes that
                ' have already been checked.
                For cCount = fMain.pubImages.ImgList.CellTotal - 1 To 0 Step -1
                    If fMain.pubImages.ImgList.GetCellUserString(cCount) = sPath Then
                        fMain.pubImages.ImgList.RemoveCell(cCount)
                        fMain.pubImages.ImgCollection.Remove(sPath)
                        iret = cCount
                        DeletedImage(sPath, cCount)
                    End If
                Next
            Catch ex As System.Exception
                ' An exception ends the loop, so any matching cells below cCount stay displayed,
                ' and iret keeps whatever was last assigned.
                DP.dpEx(ex, "Failed in Delete all displayed for: " & cCount.ToString, False)
            End Try
        End SyncLock
        Return iret
    End Function

    ''' <summary>
    ''' Initates the auto-rename function
    ''' </summary>
    Friend Function AutoNameImages() As Integer

        ' Used as the sequence default when no folder is open. Afterwards it only records the next
        ' number locally, because nothing is written to disk in that case.
        Dim modCtr As String = "0001"
        Dim INFPath = ""
        Dim sPath As String = ""
        Dim myImgs As New DP.dpImages
        Dim iCount As Integer
        Dim iStart, iDigits As Integer
        Dim myImg As clImage
        Dim sFile As String

        Dim NewName As String
        Dim Prefix As String = "Img_"
        Dim Sequence As String = "0001"

        Try
            'Get colleciton of ALL selected images in collection
            iCount = GetSelected(myImgs, True)

            ' When nothing is selected, everything is selected and gathered again. If that still
            ' yields no images, a message is shown and the function exits.
            If myImgs Is Nothing Or myImgs.Count <= 0 Then
                'There are no selected images, select ALL and try again
                SelectAll()
                iCount = GetSelected(myImgs, True)
                If myImgs.Count() <= 0 Then
                    DevExpress.XtraEditors.XtraMessageBox.Show("No images to rename.")
                    Exit Function
                End If
            End If

            'User has selected folder for auto-rename.  Look at dpinfo.txt to see if there are defaults there.

            'Tons of error checking to find the best defaults for prompting the user
            If FileFolder Is Nothing OrElse (FileFolder.FullName = "") Then
                'No folder selected.
                Sequence = modCtr
                ' Used only as the label in the confirmation prompt when renaming images from a
                ' collection rather than a folder.
                sPath = "Collection"
            Else
                'Standard case, folder.  Check INF for defaults.
                sPath = FileFolder.FullName
                ' dpinfo.txt in the folder keeps a Filing section with Prefix and SequenceNumber.
                ' It is read only if it exists, but the later iniKeySet calls write to this path
                ' whenever a folder is open.
                INFPath = IO.Path.Combine(sPath, "dpinfo.txt")
                If IO.File.Exists(INFPath) Then
                    Prefix = Trim(iniKeyGet(INFPath, "Filing", "Prefix", "Img_"))
                    Sequence = iniKeyGet(INFPath, "Filing", "SequenceNumber", "0001")
                End If
            End If

            Dim msr As DialogResult
            ' Format with an empty pattern just renders the count as text.
            msr = DevExpress.XtraEditors.XtraMessageBox.Show("Do you wish to rename the " & Format(myImgs.Count, "") & " images in the folder: " & sPath, "Auto Rename", MessageBoxButtons.YesNo)
            If msr = Windows.Forms.DialogResult.Yes Then

                Try
                    Dim ipval As String
                    Dim canc As Boolean = False
                    ' Typing "none" clears the prefix, and any other text replaces it. An empty
                    ' answer exits without renaming anything.
                    ipval = dpUtil.Utility.InputBox("Enter the prefix you wish to use for images in this folder or 'none' to use only the sequence number: ", "Input Image Prefix", Prefix, canc)
                    If ipval = "none" Then
                        Prefix = ""
                    ElseIf ipval <> "" Then
                        Prefix = ipval
                    Else
                        Exit Function
                    End If
                Catch ex As Exception
                    ' If the prompt throws, the error is logged and renaming continues with the
                    ' prefix found so far.
                    DP.dpEx(ex, "Failure getting image prefix", True)
                End Try
                Try
                    Dim ipval As String
                    ipval = dpUtil.Utility.InputBox("Enter the sequence number you wish to number from: ", "Input Sequence Number", Sequence, True)
                    ' The answer must be non-empty with a positive numeric value, so "0007" is
                    ' accepted as 7 and "0" or text aborts the rename.
                    If ipval <> "" And Val(ipval) > 0 Then
                        Sequence = ipval
                    Else
                        Exit Function
                    End If
                Catch ex As Exception
                    DP.dpEx(ex, "Error getting sequence number", True)
                End Try
            Else
                Exit Function
            End If

            'Get the current sequence number and digit length of the number
            iStart = Val(Sequence)
            ' The padding width comes from the typed text. "0007" gives 4 digits and the pattern
            ' "0000", while "12" gives 2 digits, so 100 and above simply print wider.
            iDigits = Len(Sequence)
            If iDigits = 0 Then iDigits = 4

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            For Each myImg In myImgs
                sFile = myImg.sFullPath
                'Only rename image files that don't already carry the prefix (like reprocessing an auto-renamed folder)
                Dim NewPrefix As String
                ' With a prefix set, a file is skipped when its name already starts with that
                ' prefix (ignoring case) or when IsImageFile reports dp_ignore. For example,
                ' "img_0003.jpg" is skipped under "Img_". With an empty prefix, every selected
                ' file is processed.
                If Not (Prefix = "" OrElse (LCase(Left(IO.Path.GetFileName(sFile), Len(Prefix))) <> LCase(Prefix) AndAlso dpImaging.IsImageFile(sFile) <> dpImaging.eImageType.dp_ignore)) Then Continue For
                Try
                    'Use the filenaming pattern for the name of the file
                    NewPrefix = fileNamePattern(Prefix, myImg.Meta, myImg.sFullPath, Format(iStart, New String("0", iDigits)))
                Catch ex As Exception
                    DP.dpEx(ex, "Failed to do autorename of: " & myImg.sFullPath, False)
                    NewPrefix = Prefix
                End Try

                'Increment sequence until we find one that is available
                While FilePrefixInUse(IO.Path.GetDirectoryName(sFile), NewPrefix & Format(iStart, New String("0", iDigits)))
                    iStart += 1
                End While
                Try
                    NewName = IO.Path.Combine(IO.Path.GetDirectoryName(sFile), NewPrefix & Format(iStart, New String("0", iDigits)) & Path.GetExtension(sFile))
                    myImg.MoveFile(NewName, False, False, "", False)
                    If INFPath IsNot Nothing AndAlso INFPath <> "" Then
                        ' Stores the number after the one just used, with the same padding, so a
                        ' later run in this folder continues from there.
                        iniKeySet(INFPath, "Filing", "SequenceNumber", Format(iStart + 1, New String("0", iDigits)))
                    Else
                        modCtr = Format(iStart + 1, New String("0", iDigits))
                    End If
                Catch ex As Exception
                    DP.dpEx(ex, "Error moving file to new name", True)
                End Try

            Next
            System.Windows.Forms.Cursor.Current = Cursors.Default
            If INFPath IsNot Nothing AndAlso INFPath <> "" Then
                ' Saves the prefix finally used, which may be empty after "none", as the folder's
                ' default.
                iniKeySet(INFPath, "Filing", "Prefix", Prefix)
            End If
            ' Forces the folder to be shown again so the cells pick up the new file names.
            DisplayFolder("", True, True, True)     'Force redisplay of folder
        Catch ex As Exception
            DP.dpEx(ex, "File auto-rename", True)
            ' Only the error path returns -10. The normal path reaches the end of the function and
            ' returns the Integer default of 0.
            Return -10
        Finally
            ' The wait cursor was set through Cursor.Current, and this resets the main form's
            ' cursor on every exit path.
            fMain.Cursor = Cursors.Default
        End Try
    End Function
#End Region
#Region "Utility Functions"
    ''' <summary>
    ''' Gathers the selection, passing Batch to GetSelected, and calls Edit on each image. In batch
    ''' mode the returned file names are then sent to the editor in one call. The function has no
    ''' Return, so it yields 0.
    ''' </summary>
    Friend Function EditSelected(ByVal UseEditor As String, Optional ByVal bAlternate As Boolean = False, Optional ByVal bRaw As Boolean = False, Optional ByVal bCopy As Boolean = False, Optional ByVal Batch As Boolean = False) As Integer
        Try
            Dim sFiles As DP.dpImages
            sFiles = New DP.dpImages
            GetSelected(sFiles, Batch)
            If Not (sFiles Is Nothing) AndAlso sFiles.Count > 0 Then
                'Start the batch edit process
                Dim batchcollection As New Collection
                Dim barray As String = Nothing

                For Each sfile As clImage In sFiles
                    Dim iCount As String = sfile.Edit(UseEditor, bRaw, bAlternate, bCopy, Batch)
                    If Not (iCount Is Nothing) AndAlso Not (iCount = "") Then
                        batchcollection.Add(iCount)
                        ' barray starts as Nothing, which String.Format renders as empty. Each
                        ' name is appended quoted after a space, giving text like ' "a.jpg"
                        ' "b.jpg"'.
                        barray = String.Format("{0} ""{1}""", barray, iCount)
                    End If
                Next

                If Batch Then

                    'Send all the collected files to the editor in one batch
                    DP.RunFileEditor(UseEditor, barray, False, "Edit", AppWinStyle.NormalFocus, True)
                End If
            Else
                DevExpress.XtraEditors.XtraMessageBox.Show("Please select an image to edit.", "Select Image", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ' Err.Number is the legacy error number set alongside the caught exception.
            DP.dpEx(ex, "Error #: " & Str(Err.Number) & " launching image editor.", True)
        End Try
    End Function

    ''' <summary>
    ''' Initializes the add keyword button, loads keyword collection, hooks collection to the combo box
    ''' </summary>
    ''' <param name="cButton"></param>
    Private Function InitImageKeywordButton(cButton As BarEditItem) As Integer
        ' Binds the bar item's lookup editor to the keyword list so the dropdown lists keyword
        ' names in ascending order.
        Dim cCombo As RepositoryItemLookUpEdit = New RepositoryItemLookUpEdit
        Dim iCol As LookUpColumnInfo

        ' The Keywords collection is created on the first call only, on DP.DPDB.dbSession and
        ' sorted by KeywordName, and later calls reuse it.
        If Keywords Is Nothing Then Keywords = New DevExpress.Xpo.XPCollection(DP.DPDB.dbSession, GetType(imageDB.Keyword), Nothing, New DevExpress.Xpo.SortProperty() {New DevExpress.Xpo.SortProperty("KeywordName", DevExpress.Xpo.DB.SortingDirection.Ascending)})

        Try
            ' Replaces the new instance with the editor actually attached to the bar item. If that
            ' editor is not a RepositoryItemLookUpEdit, the cast throws and the catch below logs
            ' it.
            cCombo = cButton.Edit
            cCombo.BeginUpdate()
            cCombo.DataSource = Keywords
            cCombo.Columns.Clear()
            cCombo.NullText = "(pick keyword)"
            cCombo.TextEditStyle = TextEditStyles.Standard
            iCol = New LookUpColumnInfo()
            iCol.FieldName = "KeywordName"
            iCol.FormatType = DevExpress.Utils.FormatType.None
            cCombo.Columns.Add(iCol)
            ' Value and display both use KeywordName, so the picked value is the keyword text
            ' itself.
            cCombo.ValueMember = "KeywordName"
            cCombo.DisplayMember = "KeywordName"
            cCombo.PopupWidth = 250
            cCombo.BestFit()
            ' Typing only filters the popup list.
            cCombo.SearchMode = SearchMode.OnlyInPopup
            cCombo.TextEditStyle = TextEditStyles.Standard
            cCombo.EndUpdate()
        Catch ex As Exception
            DP.dpEx(ex, "Error creating image add keyword button.", True)
        End Try
    End Function
    ''' <summary>
    ''' Initializes the goto image combo button
    ''' </summary>
    ''' <param name="cButton"></param>
    Private Function InitImageGotoButton(cButton As BarEditItem) As Integer
        Dim cCombo As RepositoryItemLookUpEdit = New RepositoryItemLookUpEdit
        Dim iCol As LookUpColumnInfo

        Try
            cCombo = cButton.Edit
            cCombo.BeginUpdate()
            ' Binds directly to the live ImgCollection, so the list reflects whatever images are
            ' loaded when it is opened.
            cCombo.DataSource = fMain.pubImages.ImgCollection
            cCombo.PopulateColumns()
            ' PopulateColumns builds columns from the data source, and they are then cleared so
            ' that only the sTitle column added below is shown.
            cCombo.Columns.Clear()
            cCombo.NullText = "(find name)"
            cCombo.TextEditStyle = TextEditStyles.Standard
            iCol = New LookUpColumnInfo()
            iCol.FieldName = "sTitle"
            iCol.FormatString = "c"
            iCol.FormatType = DevExpress.Utils.FormatType.None
            cCombo.Columns.Add(iCol)
            cCombo.ValueMember = "sTitle"
            cCombo.DisplayMember = "sTitle"
            cCombo.PopupWidth = 250
            cCombo.BestFit()
            cCombo.EndUpdate()
        Catch ex As Exception
            DP.dpEx(ex, "Error creating image goto button.", True)
        End Try
    End Function
#End Region
#Region "Image Display"
    ''' <summary>
    ''' Select a cell containing an image
    ''' </summary>
    ''' <param name="targetImage"></param>
    ''' <param name="bSelect"></param>
    ''' <remarks></remarks>
    Friend Sub SelectImage(targetImage As clImage, Optional ByVal bSelect As Boolean = True, Optional ByVal bScroll As Boolean = False)
        Dim cnt, lRet As Integer
        Try
            lRet = -1

            SyncLock fMain.pubImages.ImgList
                ' Tries the image's cached lIndex first and falls back to a linear scan when that
                ' cell holds a different path.
                If ImgList.GetCellUserString(targetImage.lIndex) = targetImage.sFullPath Then
                    lRet = targetImage.lIndex
                Else
                    For cnt = 0 To ImgList.CellTotal - 1
                        If ImgList.GetCellUserString(cnt) = targetImage.sFullPath Then
                            lRet = cnt
                            Exit For
                        End If
                    Next
                End If

                ' A missing image leaves lRet at -1, and no cell is then selected or scrolled to.
                If lRet >= 0 AndAlso lRet < fMain.pubImages.ImgList.CellTotal Then
                    If bSelect Then SelectCells(lRet, 1, True)
                    If bScroll Then fMain.pubImages.ImgList.GoToCell(lRet)
                End If
            End SyncLock

            ' Runs outside the lock and runs even when no matching cell was found.
            fMain.cLightTable.DoSelectionChanged(fMain.pubImages.ImgList, True)

        Catch ex As Exception
            DP.dpEx(ex, "Error selecting image.", True)
        End Try
    End Sub

    ''' <summary>
    ''' Goes to an image that contains the search string
    ''' </summary>
    ''' <param name="sString"></param>
    ''' <param name="sMatch"></param>
    ''' <remarks></remarks>
    Friend Function GotoImage(ByVal sString As String, ByVal sMatch As String) As Integer
        Try
            For Each cimg As clImage In fMain.pubImages.ImgCollection
                ' Only "Contains" is handled, and any other sMatch value ends with -1. The first
                ' image in collection order whose title contains the text wins.
                Select Case sMatch
                    Case "Contains"
                        If InStr(1, cimg.sTitle, sString) > 0 Then
                            If cimg.lDisplayIndex >= 0 Then
                                fMain.pubImages.ImgList.GoToCell(cimg.lDisplayIndex)
                            Else
                                ' Used when the image has no display index. lIndex is set from 1
                                ' in DisplayImages, so subtracting one gives a zero-based cell.
                                fMain.pubImages.ImgList.GoToCell(cimg.lIndex - 1)
                            End If
                            ' Returns lDisplayIndex even on that fallback path. For example, with
                            ' lDisplayIndex -1 and lIndex 5, the view goes to cell 4 but the
                            ' caller receives -1, the same as no match.
                            Return cimg.lDisplayIndex
                        End If
                End Select
            Next
        Catch ex As Exception
            DP.dpEx(ex, "Error navigating to image: " & sString, True)
        End Try
        Return -1

    End Function

    ''' <summary>
    ''' Rotates all the instances of the deisgated file by the amount supplied
    ''' </summary>
    ''' <param name="targetImage"></param>
    ''' <param name="lAmount"></param>
    ''' <remarks></remarks>
    Friend Sub RotateAllDisplayed(ByVal targetImage As clImage, ByVal lAmount As Integer)
        Try
            Dim eImage As clImage = ImgCollection(targetImage.sFullPath)
            If eImage Is Nothing Then Exit Sub

            ' The Exit For after painting means only the highest-numbered cell showing this path
            ' is rotated.
            For cCount As Integer = ImgList.CellTotal - 1 To 0 Step -1
                If ImgList.GetCellUserString(cCount) = eImage.sFullPath Then

                    SyncLock fMain.pubImages.ImgList
                        Dim keyVal As Integer
                        Dim hBitmap As Integer

                        hBitmap = ImgList.GetCellBitmap(cCount)
                        ' Cells without a bitmap are skipped and the scan moves on to the next
                        ' lower cell.
                        If hBitmap = Nothing OrElse hBitmap = 0 Then GoTo bottom

                        Dim cBmp As New dpWorkspace(hBitmap)
                        ' 90 rotates by 90, while -90 and 270 both rotate by 270. Any other
                        ' amount, such as 180, leaves the image unrotated but still refits and
                        ' repaints it.
                        Select Case lAmount
                            Case 90
                                cBmp.Rotate(90)
                            Case -90, 270
                                cBmp.Rotate(270)
                        End Select
                        BitmapSizeToFit(cBmp, ImgList.CellWidth, ImgList.CellHeight, True, False, dpImaging.imageType.dp_image_half, "")
                        ' The new handle is taken before the workspace and its image are disposed,
                        ' and it is the handle passed to PaintCell.
                        hBitmap = dpImaging.HBitmap(cBmp)
                        cBmp.Image.Dispose()
                        cBmp.Dispose()
                        PaintCell(cCount, hBitmap, eImage, keyVal, True)
                    End SyncLock
                    Exit For
                End If
bottom:
            Next cCount

            'Failure catch
        Catch ex As Exception
            DP.dpEx(ex, "Error rotating displayed images.", True)
        End Try
    End Sub

    ''' <summary>
    ''' returns the collection of images currently displayed in the lightable.  Returns filtered images
    ''' </summary>
    Friend Sub GetAll(ByRef cImages As DP.dpImages, Optional bFiltered As Boolean = True)
        ' Adds to the caller's collection without clearing it first.
        For Each imageFile As clImage In ImgCollection
            Try
                ' The filter applies only when bFiltered is set and iPriorityFilter is non-zero.
                ' With a filter of 3, priority 2 is left out and priority 3 is kept.
                If imageFile.Meta Is Nothing OrElse (bFiltered AndAlso iPriorityFilter <> 0 AndAlso imageFile.Meta.Priority < iPriorityFilter) Then
                    'Images below the priority filter are left out; images without metadata are still included
                    If imageFile.Meta Is Nothing Then cImages.Add(imageFile)
                Else
                    cImages.Add(imageFile)
                End If
            Catch ex As Exception
                ' A failed Add, such as a duplicate entry, is logged, and only that image is
                ' skipped.
                DP.dpEx(ex, "Have an incorrect Image Index so we are trying to add the same image twice to our collection", False)
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Retrieves all images in the collection in the sorted list
    ''' </summary>
    ''' <param name="cImages"></param>
    ''' <param name="bFiltered"></param>
    ''' <remarks></remarks>
    Friend Sub GetAll(ByRef cImages As SortedList, Optional bFiltered As Boolean = True)
        ' Keyed by full path, so the SortedList orders the images by path, and a duplicate path
        ' makes Add throw and is skipped.
        For Each finalImage As clImage In ImgCollection
            Try
                If finalImage.Meta Is Nothing OrElse (bFiltered AndAlso iPriorityFilter <> 0 AndAlso finalImage.Meta.Priority < iPriorityFilter) Then
                    'Images below the priority filter are left out; images without metadata are still included
                    If finalImage.Meta Is Nothing Then cImages.Add(finalImage.sFullPath, finalImage)
                Else
                    cImages.Add(finalImage.sFullPath, finalImage)
                End If
            Catch ex As Exception
                DP.dpEx(ex, "Have an incorrect Image Index so we are trying to add the same image twice to our collection", False)
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Finds the position of an image in the sorted list by its full path
    ''' </summary>
    Private Function FindImageByName(tCollection As SortedList, sImage As String) As Integer
        For i As Integer = 0 To tCollection.Count - 1
            Dim IMG As clImage = tCollection.GetByIndex(i)
            ' Both paths go through DP.LPath.GetFullPath before comparing, so different spellings
            ' of the same path still match. The result is a position in the SortedList, or -1.
            If DP.LPath.GetFullPath(IMG.sFullPath) = DP.LPath.GetFullPath(sImage) Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Collection Display.  Brings in a given collection of images into the lightable
    ''' </summary>
    ''' <remarks></remarks>
    Friend Function DisplayImages(cImages As DevExpress.Xpo.XPCollection, leftCaption As String, centerCaption As String) As Boolean
        'First make sure that all the files exist on disk...if not don't redisplay our collection
        'Get a collection of images from disk and display those
        Dim cImgs As New DP.dpImages
        Dim cnt As Integer = 1
        Dim meta As imageDB.ImageMetaData
        Dim lastImage As String = ""
        Try

            ' This adds a sort property to the caller's XPCollection itself, and each call adds
            ' another one.
            cImages.Sorting.Add(New DevExpress.Xpo.SortProperty("FullPath", DevExpress.Xpo.DB.SortingDirection.Ascending))

            ' Sorting by path makes duplicate rows adjacent, so comparing with the previous kept
            ' path drops repeats. Walking backwards loads the images in descending path order.
            For i As Integer = cImages.Count - 1 To 0 Step -1
                meta = CType(cImages.Object(i), imageDB.ImageMetaData)
                If meta.FullPath <> lastImage Then
                    ' Only rows for which Scrub returns True are shown. lastImage is updated only
                    ' for those rows, so a duplicate of a rejected row is checked again.
                    If meta.Scrub() Then
                        lastImage = meta.FullPath
                        Dim myimage As New clImage
                        myimage.Init(meta.FullPath, meta.FileTitle, True)
                        ' Display indexes start at 1, which is why GotoImage subtracts one from
                        ' lIndex.
                        myimage.lIndex = cnt
                        cImgs.Add(myimage)
                        cnt = cnt + 1
                    End If
                End If
            Next
            ' cnt is still 1 only when no row passed Scrub.
            If cnt = 1 Then
                DevExpress.XtraEditors.XtraMessageBox.Show("Images in collection weren't found on disk, so there is nothing to display")
                Return False
            End If

            ' Remembers the source collection and switches the view into Virtual mode before
            ' showing the images.
            catalogCollection = cImages
            displayMode = "Virtual"

            fMain.SetCaptions("Collection", leftCaption & ", " & centerCaption, "")
            DisplayCollection(cImgs, 0, True)
            Return True
        Catch ex As Exception
            ' After an exception the function returns the Boolean default, False.
            DP.dpEx(ex, "Failed to display images")
        End Try

    End Function

    ''' <summary>
    ''' Paints a specific cell, taking the caption from the image object it has been handed
    ''' </summary>
    ''' <param name="iCell"></param>
    ''' <param name="hBitmap"></param>
    ''' <param name="tmpImage"></param>
    ''' <param name="lKey"></param>
    Friend Sub PaintCell(ByVal iCell As Int16, ByVal hBitmap As Integer, ByRef tmpImage As clImage, ByVal lKey As Integer, Optional ByVal ClearCell As Boolean = True)
        Dim sTitle As String
        Try
            ' A negative cell, a Nothing image or an empty path leaves the cell unchanged.
            If iCell >= 0 AndAlso Not tmpImage Is Nothing AndAlso Len(tmpImage.sFullPath) > 0 Then
                SyncLock fMain.pubImages.ImgList
                    If ClearCell Then
                        DP.dpLog("CLEARING CELL", "", False)
                        ' Setting the cell's glyphs to -1 clears any icons left from the image
                        ' previously shown there.
                        ImgList.SetCellGlyph(iCell, -1, -1, -1)
                    End If
                    sTitle = MakeCaptionLong(iCell, tmpImage)
                    SafeSetCell(iCell, hBitmap, sTitle, lKey, tmpImage.sFullPath)
                    Try
                        ' Glyphs are drawn only when a bitmap is present. Their errors are caught
                        ' separately, so the caption and bitmap set above remain.
                        If hBitmap <> 0 Then PaintGlyphs(-1, iCell, tmpImage)
                    Catch ex As Exception
                        DP.dpEx(ex, "Error displaying Glyph", True)
                    End Try
                End SyncLock
            End If


        Catch ex As Exception
            DP.dpEx(ex, "Error Painting cell: " & iCell.ToString & " with image: " & tmpImage.sFullPath, True)
        End Try


    End Sub
    'Intitialize the Glyph Array
    Private Sub initGlyphs()
        Try
            Dim imgT As Bitmap
            Dim iCount As Integer
            'Set Glpyhs to be displayed in the LightDisplay

            For iCount = 0 To fMain.lstGlyphs.Images.Count - 1
                imgT = fMain.lstGlyphs.Images(iCount)
                ' Each glyph image is registered in Atalasoft's HBitmapTable under the same index
                ' as its position in fMain.lstGlyphs, so glyph numbers used on cells follow that
                ' list's order.
                ImgList.SetGlyph(iCount, Atalasoft.Imaging.HBitmapTable.Add(imgT), "ToolTip", iCount)
            Next
        Catch ex As Exception
            DP.dpEx(ex, "Error initializing glyphs", True)
        End Try
    End Sub

#End Region

End Class
