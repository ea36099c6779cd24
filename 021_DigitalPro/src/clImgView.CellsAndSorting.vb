' Fills light-table thumbnail cells, paints their captions and priority highlights, and reorders
' the displayed image collection. SetCell is the core path: it prefers a cached preview file,
' falls back to decoding a thumbnail from the source file, queues background preview generation
' when needed, then shrinks the bitmap, hands its handle to PaintCell and colours the cell by
' priority. sortTable saves the chosen order as a dynamic setting, presses the matching toolbar
' buttons and, if asked, runs one of the SortBy routines. Each SortBy routine sorts a copy of
' pubImages.ImgCollection, renumbers lIndex from 1, and redisplays the result through
' DisplayCollection.
Imports System.Text
Imports System.Drawing
Imports DigitalPro.DP.dpImaging
Imports DevExpress.Skins
Partial Friend Class clImgView



    ''' <summary>
    ''' Returns True if the cell already holds an image and bForce is False, if the work is handed
    ''' to a background paint thread, or if a non-zero bitmap handle was painted. It returns False
    ''' for a Nothing image, when HBitmap throws, or when no bitmap could be loaded; in that last
    ''' case the cell is still repainted with handle 0.
    ''' </summary>
    Public Function SetCell(ByVal cell As Integer, ByRef tmpImage As clImage, ByRef bForce As Boolean, Optional ByVal DoBackground As Boolean = False) As Boolean
        Dim handle As Integer
        Dim retState As Boolean = False
        Dim bNeedsLoad As Boolean
        Dim sImgPath As String
        Dim x As Integer, y As Integer
        Dim nTemp As Boolean = True
        Dim dImage As dpWorkspace
        Dim lValue As Integer
        ' Working image that receives the preview or thumbnail; the Finally block disposes it
        ' unless its bitmap has already been turned into a handle.
        Dim cPreLoadedImage As dpWorkspace = New dpWorkspace
        Dim bPreviewLoaded As Boolean
        Dim bResized As Boolean
        Dim oldCursor As Cursor = Cursor.Current

        Try
            If tmpImage Is Nothing Then
                SetCell = False
                Exit Function
            End If
            DP.dpLog("SETCELL BEGIN: ", tmpImage.sFullPath, False)

            ' Metadata is read from the catalog only when it is missing and the image is not
            ' marked "No" for Cataloged, so priority can later come from Meta instead of a tag.
            If tmpImage.Meta Is Nothing AndAlso tmpImage.Cataloged <> "No" Then _
                tmpImage.MetaLoad(DP.DPDB.dbSession, False, True, False, False)

            bNeedsLoad = True
            bPreviewLoaded = False

            Try

                ' An already-filled cell is left alone unless the caller forces a repaint.
                If ImgList.HasImage(cell) And Not bForce Then
                    Return True
                End If

                ' The background path returns at once; the paint thread does the loading, so
                ' nothing below runs.
                If DoBackground Then

                    BackgroundCode.backgroundCreatePaintCellThread(cell, tmpImage)
                    Return True

                End If

                ' y holds the cell width and x the cell height; both are later passed to
                ' BitmapSizeToFit as width then height.
                y = ImgList.CellWidth

                x = ImgList.CellHeight


                DP.dpLog("SETCELL BEFORE CHECK PREVIEW: ", tmpImage.sFullPath, False)

                ' First choice is a cached preview on disk; a Load result of 0 means success, and
                ' any other result or an empty path leaves bNeedsLoad True so the source file is
                ' decoded below.
                If PreviewOkay(tmpImage.sFullPath, Nothing) Then
                    Try

                        sImgPath = PreviewPath(tmpImage.sFullPath)
                        If Not ((sImgPath <> "") AndAlso cPreLoadedImage.Load(sImgPath, 1) = 0) Then
                            DP.dpLog("Race condition in Setcell! for image: ", tmpImage.sFullPath, True)
                            DP.dpLog("SETCELL FAILED BITMAP LOAD!: ", tmpImage.sFullPath, False)

                        Else
                            bNeedsLoad = False
                            DP.dpLog("SETCELL AFTER BITMAP LOAD: ", tmpImage.sFullPath, False)

                        End If
                    Catch exErr As Exception
                        bNeedsLoad = True
                        DP.dpEx(exErr, String.Format("Loading thumbnail for: {0}", tmpImage.sTitle), False)
                    End Try
                End If

                Dim retCode As Integer
                ' Only reached when no cached preview was loaded; still images and show files are
                ' handled separately, and any other file type keeps bNeedsLoad True and ends with
                ' an empty cell.
                If bNeedsLoad Then
                    'This code is a little confusing, it will try to generate the full size preview in the background if it's not there.
                    'and we raw render then and there.
                    If IO.File.Exists(tmpImage.sFullPath) AndAlso IsImageFile(tmpImage.sFullPath) = dpImaging.eImageType.dp_image Then
                        Try
                            ' The wait cursor is set on the main form and restored in the Finally
                            ' block even if loading throws.
                            oldCursor = resCode.fMain.Cursor
                            resCode.fMain.Cursor = Cursors.WaitCursor
                            If nTemp Then
                                'Dont' update status if we aren't needing to do anything...
                                BackgroundCode.backSetStatus("", "", "Creating thumbnail " & Format(cell + 1) & " for: " & tmpImage.sTitle, True, False)
                            End If
                            Try
                                ' retCode records the thumbnail outcome: 0 when LoadThumbnail
                                ' succeeds, -104 when it returns False, -102 when it throws. Any
                                ' non-zero value sends control to the LoadPreview fallback below.
                                If cPreLoadedImage.LoadThumbnail(tmpImage) Then
                                    bNeedsLoad = False
                                    bPreviewLoaded = True
                                    retCode = 0 ' okay
                                Else
                                    retCode = -104
                                End If
                            Catch exErr As Exception
                                DP.dpEx(exErr, "Failed in SetCell", False)
                                bNeedsLoad = True
                                retCode = -102 ' generate bad thumbnail stamp
                            End Try
                            Try
                                ' A full preview is queued in the background when JPEG stamps are
                                ' off or when the thumbnail could not be loaded, so a later call
                                ' can find it through PreviewOkay.
                                If Not DP.dpAppSettings.UseJPEGStamps Or bNeedsLoad Then
                                    BackgroundCode.backgroundCreatePreviewThread(tmpImage.sFullPath, True, cell, BackgroundCode.backgroundGetLTGeneration())
                                End If
                            Catch exErr As Exception
                                DP.dpEx(exErr, "Error starting preview generation for: " & tmpImage.sFullPath, True)
                            End Try
                            If Not bNeedsLoad And retCode = 0 Then

                                ' A thumbnail that loaded but has no valid image is only logged;
                                ' bNeedsLoad stays False, and the resize step further down is
                                ' skipped because it checks IsValid again.
                                If IsValid(cPreLoadedImage.Image) Then

                                    If Not bPreviewLoaded Then

                                        tmpImage.RotateBitmap(cPreLoadedImage, True, Nothing, True)

                                    End If

                                    ' First fit to the full cell size; the paint step below fits
                                    ' again to a slightly smaller box.
                                    BitmapSizeToFit(cPreLoadedImage, y, x, True, True, imageType.dp_image_thumb_any, "")

                                    bNeedsLoad = False
                                Else
                                    DP.dpLog("Invalid Image ERROR displaying cell for: " & tmpImage.sFullPath, "", False)
                                End If

                            Else
                                dImage = Nothing
                                ' Fallback when the thumbnail failed: try LoadPreview directly,
                                ' and if that also fails queue preview generation so the cell can
                                ' be filled later.
                                If LoadPreview(cPreLoadedImage, tmpImage) Then

                                    bNeedsLoad = False

                                Else

                                    BackgroundCode.backgroundCreatePreviewThread(tmpImage.sFullPath, True, cell, BackgroundCode.GetLTGeneration())
                                    bNeedsLoad = True

                                End If
                            End If
                        Catch exErr As Exception
                            bNeedsLoad = True
                            DP.dpEx(exErr, "Preparing thumbnail for: " & tmpImage.sFullPath, False)
                        Finally
                            resCode.fMain.Cursor = oldCursor
                        End Try

                    ElseIf IsImageFile(tmpImage.sFullPath) = dpImaging.eImageType.dp_show Then
                        Try
                            ' Show files only try the embedded thumbnail; no background preview is
                            ' queued for them.
                            If cPreLoadedImage.LoadThumbnail(tmpImage) Then
                                bNeedsLoad = False
                            Else
                                bNeedsLoad = True
                            End If
                        Catch exErr As Exception
                            bNeedsLoad = True
                            DP.dpEx(exErr, "Error setting cell for: " & tmpImage.sFullPath & " to new image.", False)
                        End Try
                    End If

                Else
                    DP.dpLog("SETCELL DONE WITH FIRST BNOIMAGE: ", tmpImage.sFullPath, False)
                End If

                If Not bNeedsLoad Then
                    If nTemp Then
                        'Dont' update status if we aren't needing to do anything...
                        BackgroundCode.backSetStatus("", "", "Loading  thumbnail " & Format(cell + 1) & " for: " & tmpImage.sTitle, True, False)
                    End If
                    ' Resizing, handle creation, painting and highlight all run under a lock on
                    ' the main form's image list so that other threads painting cells cannot
                    ' interleave with this cell update.
                    SyncLock resCode.fMain.pubImages.ImgList

                        If Not (bNeedsLoad) AndAlso IsValid(cPreLoadedImage.Image) Then
                            ' Fits the image 3 pixels inside each cell dimension to leave a
                            ' border; for a 160 by 120 cell the bitmap is fitted into 157 by 117.
                            bResized = BitmapSizeToFit(cPreLoadedImage, y - 3, x - 3, True, True, imageType.dp_image_thumb_any, "")
                            DP.dpLog("SETCELL AFTER RESIZE: ", tmpImage.sFullPath, False)
                            Try
                                If IsValid(cPreLoadedImage.Image) Then
                                    ' Once the GDI handle exists, the managed bitmap and workspace
                                    ' are disposed and the variable is set to Nothing so the outer
                                    ' Finally does not dispose them a second time.
                                    handle = HBitmap(cPreLoadedImage)
                                    cPreLoadedImage.Image.Dispose()
                                    cPreLoadedImage.Dispose()
                                    cPreLoadedImage = Nothing
                                End If
                            Catch exErr As Exception

                                DP.dpEx(exErr, "Getting bitmap handle for: " & tmpImage.sFullPath, False)
                                Return False

                            End Try
                            DP.dpLog("SETCELL AFTER GOT HBITMAP: ", tmpImage.sFullPath, False)

                            ' A zero handle means no bitmap was produced; the cell is not painted
                            ' here and the function returns False.
                            If handle <> 0 Then
                                Try
                                    PaintCell(cell, handle, tmpImage, tmpImage.lIndex, True)
                                    DP.dpLog("SETCELL AFTER PAINTCELL: ", tmpImage.sFullPath, False)

                                Catch exErr As Exception

                                    DP.dpEx(exErr, "Setting cell for image: " & tmpImage.sFullPath, True)
                                End Try
                                ' Records which cell now shows this image; this is set only after
                                ' a non-zero handle was painted.
                                tmpImage.lDisplayIndex = cell
                                SetCell = True
                            Else
                                SetCell = False
                            End If
                            retCode = 0
                        End If


                        Dim sTag As New StringBuilder
                        ' Priority comes from catalog metadata when present; otherwise tag 1 is
                        ' read and converted with Val, so a non-numeric tag gives 0 and no
                        ' highlight.
                        If Not tmpImage.Meta Is Nothing Then
                            lValue = tmpImage.Meta.Priority
                        Else
                            Call tmpImage.ReadTag(1, sTag, "", False)
                            lValue = CInt(Val(sTag.ToString))
                        End If

                        DP.dpLog("SETCELL AFTER READ PRIORITY TAG: ", tmpImage.sFullPath, False)


                        ' A positive priority colours the caption and reloads metadata from the
                        ' catalog.
                        If lValue > 0 Then
                            PaintHighlight(cell, lValue.ToString)
                            tmpImage.MetaLoad(DP.DPDB.dbSession, False, True, False, False)
                        End If
                    End SyncLock

                Else


                    Try
                        ' Handle 0 paints the cell without a bitmap so the slot still shows the
                        ' image entry.
                        PaintCell(cell, 0, tmpImage, tmpImage.lIndex, True)
                        DP.dpLog("SETCELL AFTER ELSE PAINTCELL: ", tmpImage.sFullPath, False)
                    Catch exErr As Exception
                        DP.dpEx(exErr, String.Format("setting no bitmap in cell for image file: {0}", tmpImage.sFullPath), True)

                    End Try
                End If
            Catch exErr As Exception
                DP.dpEx(exErr, "Setting Cell #: " & Str(cell), True)
            Finally
            End Try

        Catch exErr As Exception
            DP.dpEx(exErr, "Setting Cell #: " & Str(cell), True)
        Finally
            If cPreLoadedImage IsNot Nothing Then
                If IsValid(cPreLoadedImage.Image) Then cPreLoadedImage.Image.Dispose()
                cPreLoadedImage.Dispose()
            End If
        End Try

    End Function


    ''' <summary>
    ''' Rebuilds the long caption for a cell while keeping its current bitmap handle and user data,
    ''' so only the text changes.
    ''' </summary>
    Friend Sub PaintCaption(ByVal cell As Integer, ByVal tImage As clImage)

        Try


            Dim lUserData As Integer
            Dim sCaption As String

            ' User data and bitmap handle are read back first because SafeSetCell rewrites the
            ' whole cell.
            lUserData = ImgList.GetCellUserData(cell)


            sCaption = MakeCaptionLong(cell, tImage)
            Dim handle As Integer = ImgList.GetCellBitmap(cell)
            SafeSetCell(cell, handle, sCaption, lUserData, "")

        Catch exErr As Exception
            DP.dpEx(exErr, "Failed to set new caption for cell: " & Str(cell), True)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the caption background of a cell from a priority number held in a string. Values that
    ''' Val turns into 0 or 10 clear the colour.
    ''' </summary>
    Friend Sub PaintHighlight(ByRef cell As Integer, ByRef sTag As String)
        Try

            Dim dPriority As DigitalPro.imageDB.Priority
            Dim labelColor As Color

            If Val(sTag) = 0 Or Val(sTag) = 10 Then
                resCode.fMain.pubImages.ImgList.SetCellTextBackgroundColor(cell, 0)

            Else
                ' The priority record is looked up by its numeric value; a lookup that throws is
                ' caught below and only logged.
                dPriority = DP.DPDB.priorities.Object(Val(sTag))
                ' The stored colour is an ARGB integer; the alpha byte is dropped when it is
                ' repacked with RGB, which stores red in the low byte, so pure red (R=255, G=0,
                ' B=0) becomes 255.
                labelColor = System.Drawing.Color.FromArgb(dPriority.Color)
                ' A stored colour of 0 is treated as no highlight and clears the background.
                If dPriority.Color <> 0 Then

                    resCode.fMain.pubImages.ImgList.SetCellTextBackgroundColor(cell, RGB(labelColor.R, labelColor.G, labelColor.B))
                Else
                    resCode.fMain.pubImages.ImgList.SetCellTextBackgroundColor(cell, 0)
                End If

            End If
        Catch exErr As Exception
            DP.dpEx(exErr, "Error painting highlight for cell: " & cell.ToString, True)
        End Try

    End Sub

    ''' <summary>
    ''' Applies a sort order in three steps: save it under the LightTableSort setting, press the
    ''' matching buttons, and when bRefresh is True run the matching SortBy routine. An Index
    ''' outside the listed cases saves nothing and presses nothing, but is still stored in
    ''' SortOrder.
    ''' </summary>
    Friend Sub sortTable(ByRef Index As SortOrderValue, ByRef bRefresh As Boolean)


        Select Case Index
            Case SortOrderValue.SORT_DATE_ASCENDING
                ' Str turns the enum value into text with a leading space for non-negative
                ' numbers; that text is what gets saved as the setting.
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "LightTableSort", Str(SortOrderValue.SORT_DATE_ASCENDING))

            Case SortOrderValue.SORT_DATE_DESCENDING
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "LightTableSort", Str(SortOrderValue.SORT_DATE_DESCENDING))

            Case SortOrderValue.SORT_NAME_ASCENDING

                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "LightTableSort", Str(SortOrderValue.SORT_NAME_ASCENDING))

            Case SortOrderValue.SORT_NAME_DESCENDING
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "LightTableSort", Str(SortOrderValue.SORT_NAME_DESCENDING))
            Case SortOrderValue.SORT_CAPTURE_DESCENDING
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "LightTableSort", Str(SortOrderValue.SORT_CAPTURE_DESCENDING))

            Case SortOrderValue.SORT_CAPTURE_ASCENDING
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "LightTableSort", Str(SortOrderValue.SORT_CAPTURE_ASCENDING))

            Case SortOrderValue.SORT_PRIORITY_DESCENDING
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "LightTableSort", Str(SortOrderValue.SORT_PRIORITY_DESCENDING))

            Case SortOrderValue.SORT_CAMERA
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "LightTableSort", Str(SortOrderValue.SORT_CAMERA))

            Case SortOrderValue.SORT_FILE_TYPE_DESCENDING
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "LightTableSort", Str(SortOrderValue.SORT_FILE_TYPE_DESCENDING))

        End Select


        ' Each case presses the button for the order on the main form and on the light table;
        ' camera and file-type orders only have light-table buttons.
        Select Case Index
            Case SortOrderValue.SORT_DATE_ASCENDING
                resCode.fMain.btnDateOldestFirst.Down = True
                resCode.fMain.cLightTable.btnSortOldestFirst.Down = True
                If bRefresh Then SortByDate(System.Windows.Forms.SortOrder.Ascending)


            Case SortOrderValue.SORT_DATE_DESCENDING
                resCode.fMain.btnDateNewestFirst.Down = True
                resCode.fMain.cLightTable.btnSortDateNewest.Down = True

                If bRefresh Then SortByDate(System.Windows.Forms.SortOrder.Descending)

            Case SortOrderValue.SORT_NAME_ASCENDING

                resCode.fMain.btnNameAZ.Down = True
                resCode.fMain.cLightTable.btnSortAZ.Down = True

                If bRefresh Then SortByName(System.Windows.Forms.SortOrder.Ascending)

            Case SortOrderValue.SORT_NAME_DESCENDING
                resCode.fMain.btnNameZA.Down = True
                resCode.fMain.cLightTable.btnSortZA.Down = True

                If bRefresh Then SortByName(System.Windows.Forms.SortOrder.Descending)

            Case SortOrderValue.SORT_CAPTURE_DESCENDING
                resCode.fMain.btnSortCaptureDate.Down = True
                resCode.fMain.cLightTable.btnSortCaptureDateNewest.Down = True

                If bRefresh Then SortByCaptureDate(System.Windows.Forms.SortOrder.Descending)

            Case SortOrderValue.SORT_CAPTURE_ASCENDING
                resCode.fMain.btnSortCaptureDate.Down = False
                resCode.fMain.cLightTable.btnSortCaptureDateOldest.Down = True
                If bRefresh Then SortByCaptureDate(System.Windows.Forms.SortOrder.Ascending)
            Case SortOrderValue.SORT_PRIORITY_DESCENDING
                resCode.fMain.btnSortPriority.Down = True
                resCode.fMain.cLightTable.btnSortPriority.Down = True
                If bRefresh Then SortByPriority()
            Case SortOrderValue.SORT_CAMERA
                resCode.fMain.cLightTable.btnSortCamera.Down = True
                If bRefresh Then SortByCamera()

            ' The file-type sort is run with Ascending; compareFileExtension is built without any
            ' direction, so the order comes from the comparer alone.
            Case SortOrderValue.SORT_FILE_TYPE_DESCENDING
                resCode.fMain.cLightTable.btnSortFileType.Down = True

                If bRefresh Then
                    SortByFileType(System.Windows.Forms.SortOrder.Ascending)
                End If
        End Select
        SortOrder = Index

    End Sub

    ''' <summary>
    ''' Sorts the displayed images by file extension and redisplays them. The Direction parameter is
    ''' not used.
    ''' </summary>
    Friend Sub SortByFileType(ByVal Direction As System.Windows.Forms.SortOrder)

        Dim al As ArrayList
        Dim tDB As DP.dpImages
        Dim lIndex As Integer
        Dim currentItem As clImage

        Try

            ' The sort works on a copy of the collection, so the live collection is replaced only
            ' when DisplayCollection receives the new list.
            al = New ArrayList(resCode.fMain.pubImages.ImgCollection) ' populate ArrayList with list
            al.Sort(New compareFileExtension)

            ' Positions are renumbered from 1 in sorted order; for three images this gives lIndex
            ' 1, 2 and 3, written into the shared clImage objects.
            lIndex = 1
            tDB = New DP.dpImages
            For Each currentItem In al
                currentItem.lIndex = lIndex
                tDB.Add(currentItem)
                lIndex += 1
            Next
            resCode.fMain.SetMainStatus("Sorting...", "", "")

            ' The refresh flag is False here, so this call only saves the order and presses its
            ' button; the sort has already been done above.
            resCode.fMain.sortTable(SortOrderValue.SORT_FILE_TYPE_DESCENDING, False)

            resCode.fMain.pubImages.SortOrder = SortOrderValue.SORT_FILE_TYPE_DESCENDING
            ' The new collection is displayed with start value 0 and a False flag, the same
            ' arguments used by every sort routine here.
            resCode.fMain.pubImages.DisplayCollection(tDB, 0, False)


        Catch exErr As Exception
            DP.dpEx(exErr, "Failed to find image items", True)
        End Try

    End Sub

    ''' <summary>
    ''' Sorts the displayed images by capture date in the given direction, renumbers them and
    ''' redisplays them under a wait cursor.
    ''' </summary>
    Friend Sub SortByCaptureDate(ByVal Direction As System.Windows.Forms.SortOrder)
        Dim al As ArrayList
        Dim tDB As DP.dpImages
        Dim lIndex As Integer
        Dim currentItem As clImage

        Try

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            al = New ArrayList(resCode.fMain.pubImages.ImgCollection) ' populate ArrayList with list
            ' compareCaptureDate receives the direction, so the comparer decides whether the
            ' newest or the oldest images come first.
            al.Sort(New compareCaptureDate(Direction))

            lIndex = 1
            tDB = New DP.dpImages
            For Each currentItem In al
                currentItem.lIndex = lIndex
                tDB.Add(currentItem)
                lIndex += 1
            Next
            resCode.fMain.SetMainStatus("Sorting...", "", "")


            ' Only Ascending and Descending set a capture order; SortOrder.None leaves the stored
            ' order unchanged but still redisplays the sorted list.
            Select Case Direction
                Case System.Windows.Forms.SortOrder.Ascending

                    resCode.fMain.pubImages.SortOrder = SortOrderValue.SORT_CAPTURE_ASCENDING

                Case System.Windows.Forms.SortOrder.Descending
                    resCode.fMain.pubImages.SortOrder = SortOrderValue.SORT_CAPTURE_DESCENDING

            End Select


            ' Unlike the name sort, this routine does not call sortTable, so the saved setting and
            ' the toolbar buttons are not updated here.
            resCode.fMain.pubImages.DisplayCollection(tDB, 0, False)

        Catch exErr As Exception
            DP.dpEx(exErr, "Failed to find image items", True)
        Finally
            ' The cursor is reset in Finally so it returns to normal even when sorting or display
            ' throws.
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Sorts the displayed images by file name in the given direction, then records the order,
    ''' updates the buttons through sortTable and redisplays the list.
    ''' </summary>
    Friend Sub SortByName(ByVal Direction As System.Windows.Forms.SortOrder)
        Dim al As ArrayList
        Dim tDB As DP.dpImages
        Dim lIndex As Integer
        Dim currentItem As clImage

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            resCode.fMain.SetMainStatus("Sorting...", "", "")


            al = New ArrayList(resCode.fMain.pubImages.ImgCollection) ' populate ArrayList with list
            ' compareFileName takes the direction, so one comparer covers both A to Z and Z to A.
            al.Sort(New compareFileName(Direction))

            lIndex = 1
            tDB = New DP.dpImages
            For Each currentItem In al
                currentItem.lIndex = lIndex

                tDB.Add(currentItem)
                lIndex += 1
            Next

            Select Case Direction
                Case System.Windows.Forms.SortOrder.Ascending

                    resCode.fMain.pubImages.SortOrder = SortOrderValue.SORT_NAME_ASCENDING
                    ' sortTable is called with refresh False so it saves the setting and presses
                    ' the button without running this sort again.
                    resCode.fMain.sortTable(SortOrderValue.SORT_NAME_ASCENDING, False)
                Case System.Windows.Forms.SortOrder.Descending
                    resCode.fMain.pubImages.SortOrder = SortOrderValue.SORT_NAME_DESCENDING
                    resCode.fMain.sortTable(SortOrderValue.SORT_NAME_DESCENDING, False)


            End Select

            ' Display happens after the order is recorded, so the stored SortOrder already matches
            ' when DisplayCollection runs.
            resCode.fMain.pubImages.DisplayCollection(tDB, 0, False)

        Catch exErr As Exception
            DP.dpEx(exErr, "Failed to find image items", True)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

End Class
