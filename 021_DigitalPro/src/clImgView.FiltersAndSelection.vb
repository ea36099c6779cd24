' Builds the light table's thumbnail grid from an image collection, filters that collection,
' matches images to catalog records, and reads back the user's selection. DisplayCreatedCollection
' calls SetDisplayParameters to size the cells. It then resets the shared ImgList control under a
' lock on the main form's ImgList, paints each image that passes the priority filter, re-enables
' redraw and cell requests, and starts a background thread. FilterOutStacks and FilterOutRawJPEG
' set bHide using sorted ArrayLists searched by base path, then remove the flagged images by full
' path. FindMeta steps through a sorted XPCollection of metadata records in step with images in
' the same SortOrder and returns the index to resume from; CleanMeta prunes the tail of that
' collection. GetSelected walks the selected cells, maps each cell's user string back to an image
' in ImgCollection, and reloads its metadata in the current database session.
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports DigitalPro.DPDB
Imports DevExpress.Xpo
Imports DevExpress.XtraEditors
Imports DigitalPro.clImage
Imports DevExpress.Utils

Partial Friend Class clImgView


#Region "Properties"


#End Region

    ''' <summary>
    ''' Paints ImgCollection into ImgList and returns True when it gets through to the end. It
    ''' returns False, the default, when there are no cells or when an outer exception is caught.
    ''' </summary>
    Private Function DisplayCreatedCollection(ByVal showCollection As dpImages, Optional ByVal Location As String = Nothing, Optional ByVal PriorityFilter As Integer = 0, Optional ByVal NumCells As Integer = -1) As Boolean
        Try
            ''if we set a override NumCells value then use it.  Otherwise count
            Dim maxCells As Integer
            ' The default of -1 means the collection count is used. An override of 0 is honored
            ' and leads to the empty-grid exit below.
            If NumCells >= 0 Then
                maxCells = NumCells
            Else
                maxCells = ImgCollection.Count
            End If

            SetDisplayParameters()
            ' Clear and CellTotal must come before GoToCell and SetDimensions. The lock keeps
            ' other code that locks the same object from touching the control during the reset.
            SyncLock resCode.fMain.pubImages.ImgList
                ImgList.Clear()
                ImgList.CellTotal = maxCells
                initGlyphs()
                If ImgList.CellTotal > 0 Then
                    ImgList.GoToCell(0)
                    ImgList.SetDimensions(mvarHorizontal, mvarVertical)
                Else
                    ' With no cells, the cursor and bInShow are reset here because the function
                    ' returns at once. Re-enabling redraw, setting up the buttons and starting the
                    ' background thread are all skipped on this path.
                    resCode.fMain.Cursor = Cursors.Default
                    bInShow = False
                    Exit Function
                End If
            End SyncLock
            DP.dpLog("Before Paint Cells", "", False)
            Try
                Dim intX As Integer
                Dim bShow As Boolean
                intX = 0
                Dim image As clImage
                With ImgCollection
                    For Each image In ImgCollection
                        With image
                            ' With no filter and no hide flag, an image is always shown. Otherwise
                            ' Priority(True, False) must reach PriorityFilter. For example, with a
                            ' filter of 3, an image of priority 2 is skipped, and with a filter of
                            ' 0 a hidden image shows only if its priority is at least 0.
                            If image.bHide OrElse PriorityFilter <> 0 Then
                                If image.Priority(True, False) >= PriorityFilter Then
                                    bShow = True
                                Else
                                    bShow = False
                                End If
                            Else
                                bShow = True

                            End If
                            If bShow Then
                                ' intX counts only shown images, so cells are packed with no gaps.
                                ' A cell's position can therefore differ from image.lIndex, and
                                ' with a filter the trailing cells of CellTotal are left
                                ' unpainted.
                                PaintCell(CShort(intX), 0, image, image.lIndex, False)
                                intX += 1
                            End If

                        End With
                    Next
                End With
            Catch ex As Exception
                ' An exception ends the painting loop, but the rest of the method still runs, so
                ' later images stay unpainted.
                DP.dpEx(ex, "Failed to paint all cells", False)

            End Try

            DP.dpLog("All CELLS painted!", "", False)

            resCode.fMain.Cursor = Cursors.Default

            ''turn requests back on
            Try
                ' Redraw and cell requests are turned back on only after all painting is done,
                ' under the same lock used for the reset.
                SyncLock resCode.fMain.pubImages.ImgList
                    ImgList.EnableRedraw = True
                    ImgList.EnableCellRequests = True
                End SyncLock

            Catch ex As Exception
                DP.dpEx(ex, "Unable to turn on cell requests", False)
            End Try
            InitImageGotoButton(m_mainform.cLightTable.btnGoto)
            InitImageKeywordButton(m_mainform.cLightTable.btnKeywordAdd)
            ' The background thread receives the cell count and the cell size that were in effect
            ' after painting.
            backgroundCreateLightTableThread(ImgList, ImgList.CellTotal, ImgList.CellWidth, ImgList.CellHeight)

            Return True
        Catch ex As Exception
            DP.dpEx(ex, "Failed to display created collection/folder", False)
        End Try
    End Function

    ''' <summary>
    ''' First pass: sorts HiddenFileArray, marks each image whose sTitle is in it as IsStacked, and
    ''' records its base path. Second pass: sets bHide from those base paths. If no title matches,
    ''' bHide keeps whatever value it had before the removal step.
    ''' </summary>
    Private Sub FilterOutStacks(ByRef tmpCollection As dpImages)
        Try
            Dim intX As Integer
            Dim index As Integer = 0
            Dim colHide As New ArrayList
            Dim h As clImage
            With mvar_StackArray.HiddenFileArray
                ' Sorting is required before BinarySearch. Both calls use the elements' default
                ' comparison, so the orders agree.
                .Sort()
                For Each h In tmpCollection
                    Try
                        ' Searches the whole list, from 0 for Count items, with the default
                        ' comparer. An index of 0 or more means an exact title match.
                        index = .BinarySearch(CType(0, Integer), .Count, CType(h.sTitle, [Object]), Nothing)
                        If index >= 0 Then
                            colHide.Add(LPath.GetBasePath(h.sFullPath))
                            h.IsStacked = True
                        End If
                    Catch ex As Exception
                        DP.dpEx(ex, "Failure hiding item: " & index.ToString, False)
                    End Try
                Next h
            End With
            DP.dpLog("Got hide list of: " & colHide.Count.ToString, "", False)
            If colHide.Count > 0 Then
                colHide.Sort()
                DP.dpLog("Sorted hide list of: " & colHide.Count.ToString, "", False)

                For Each h In tmpCollection
                    ' Only images flagged IsStacked can be hidden. This includes flags left from
                    ' earlier calls, which count only if their base path is also in colHide.
                    If h.IsStacked AndAlso (colHide.BinarySearch(CType(0, Integer), colHide.Count, CType(LPath.GetBasePath(h.sFullPath), [Object]), Nothing) >= 0) Then
                        h.bHide = True
                    Else
                        h.bHide = False
                    End If

                Next
            End If

            ''loop through and delete all images flagged for hiding from the main collection
            intX = tmpCollection.Count
            DP.dpLog(String.Format("About to remove Raws from Collection of count: {0}", tmpCollection.Count), "", False)
            ' Full paths are gathered first and removed in a separate loop, so tmpCollection is
            ' not changed while it is being enumerated.
            Dim colRemove As New Collection
            For Each h In tmpCollection
                If h.bHide Then colRemove.Add(h.sFullPath)
            Next
            For Each f As String In colRemove
                ' Remove is called with the image's sFullPath as the key.
                tmpCollection.Remove(f)
            Next
            DP.dpLog("Removed all raw files!!!", "", False)
        Catch ex As Exception
            DP.dpEx(ex, "Failed filtering out Stacked Images which are hidden", False)
        End Try
    End Sub


    ''' <summary>
    ''' Used when bJPEGRaw is on. A raw image and a JPEG with equal LPath.GetBasePath values form a
    ''' pair, and the raw one is removed while the JPEG stays. A raw image with no matching JPEG
    ''' stays. When the setting is off, every bHide is cleared and nothing is removed.
    ''' </summary>
    Private Sub FilterOutRawJPEG(ByRef tmpCollection As dpImages)
        hiddenCollection.Clear()
        Try
            Dim intX As Integer
            Dim index As Integer
            Dim h As clImage

            If Not dpAppSettings.bJPEGRaw Then
                For Each h In tmpCollection
                    h.bHide = False
                Next
                Exit Sub
            End If
            Dim colRaws As New ArrayList
            For Each h In tmpCollection
                If h.IsRaw Then
                    colRaws.Add(LPath.GetBasePath(h.sFullPath))
                End If

            Next
            DP.dpLog("Finished creating raw list with count: ", colRaws.Count.ToString, False)
            ' If there are no raw images, the method returns before any removal and leaves bHide
            ' values as they were.
            If colRaws.Count <= 0 Then Exit Sub
            ''Prepare ArrayList to be used for a BinarySearch
            ''sort BEFORE we search.
            DP.dpLog("Before Raw sort", "", False)
            colRaws.Sort()
            DP.dpLog("After Raw sort", "", False)

            Dim colJpgHide As New ArrayList
            colRaws.Sort()

            With colJpgHide
                For Each h In tmpCollection
                    Try
                        If h.IsJPEG Then
                            ' A JPEG whose base path is found among the raw base paths marks a
                            ' pair, and that base path is recorded.
                            index = colRaws.BinarySearch(CType(0, Integer), colRaws.Count, CType(LPath.GetBasePath(h.sFullPath), [Object]), Nothing)
                            If index >= 0 Then .Add(LPath.GetBasePath(h.sFullPath))
                        End If
                    Catch ex As Exception
                        DP.dpEx(ex, "Failure hiding item: " & index.ToString, False)
                    End Try
                Next h
            End With
            DP.dpLog("Got hide list of: " & colJpgHide.Count.ToString, "", False)
            If colJpgHide.Count > 0 Then
                colJpgHide.Sort()
                DP.dpLog("Sorted hide list of: " & colJpgHide.Count.ToString, "", False)

                For Each h In tmpCollection
                    ' Only the raw member of a pair gets bHide True. The JPEG, and any image not
                    ' in a pair, gets False.
                    If h.IsRaw AndAlso (colJpgHide.BinarySearch(CType(0, Integer), colJpgHide.Count, CType(LPath.GetBasePath(h.sFullPath), [Object]), Nothing) >= 0) Then
                        h.bHide = True
                    Else
                        h.bHide = False
                    End If

                Next
            End If

            ''loop through and delete all images flagged for hiding from the main collection
            intX = tmpCollection.Count
            DP.dpLog(String.Format("About to remove Raws from Collection of count: {0}", tmpCollection.Count), "", False)
            Dim colRemove As New Collection
            For Each h In tmpCollection
                If h.bHide Then colRemove.Add(h.sFullPath)
            Next
            For Each f As String In colRemove
                tmpCollection.Remove(f)
            Next
            DP.dpLog("Removed all raw files!!!", "", False)
        Catch ex As Exception
            DP.dpEx(ex, "Failed filtering out Raw files from Raw+JPEG", False)
        End Try
    End Sub

    ''' <summary>
    ''' Prunes records from imageIndex to the end of pImages, comparing each record's file against
    ''' dir. Nothing is done when dir fails DirectoryPathOkay.
    ''' </summary>
    Private Sub CleanMeta(ByVal pImages As XPCollection, ByVal imageIndex As Integer, ByVal dir As String)
        If Not dpUtil.Files.DirectoryPathOkay(dir) Then Exit Sub
        Dim pMeta As imageDB.ImageMetaData
        ' Walks backwards so that Remove does not shift the positions of records still to be
        ' visited.
        For index As Integer = pImages.Count - 1 To imageIndex Step -1
            pMeta = pImages.Object(index)
            ' A record leaves the collection when its file sits in another directory (a subfolder)
            ' or no longer exists; only in the latter case is it then deleted.
            If Not New IO.FileInfo(pMeta.FullPath).Directory.FullName = dir OrElse Not IO.File.Exists(pMeta.FullPath) Then
                pImages.Remove(pMeta)
                If IO.File.Exists(pMeta.FullPath) Then Continue For
                DP.dpLog("Deleting orphaned image record for: ", pMeta.FullPath, True)
                pMeta.CleanDelete()

            End If
        Next

    End Sub

    ''' <summary>
    ''' Steps through pImages from imageIndex, assuming records are in the same SortOrder as the
    ''' images. An exact full-path match attaches Meta, sets Cataloged to Yes and returns the index
    ''' after the record. If the record at 4 matches, 5 is returned. If instead the record meets the
    ''' case's stop test, Cataloged is No and 4 is returned, so that record is tried again for the
    ''' next image. Records that do neither are scrubbed, and the scan moves on.
    ''' </summary>
    Private Function FindMeta(ByVal pImages As XPCollection, ByVal imageIndex As Integer, ByVal pImage As clImage, Optional ByVal sDir As String = "") As Integer
        Dim fiTmp As IO.FileInfo
        Dim prevMatch As String = ""
        Dim index As Integer
        For index = imageIndex To pImages.Count - 1
            Dim pMeta As imageDB.ImageMetaData
            If index >= pImages.Count Then Exit For
            pMeta = pImages.Object(index)
            sDir = LCase(sDir)
            ' Records outside sDir are skipped using a case-insensitive comparison. They are not
            ' scrubbed, because Continue For jumps past Scrub.
            If sDir <> "" AndAlso sDir <> LCase(System.IO.Path.GetDirectoryName(pMeta.FullPath)) Then
                Continue For
            End If

            ' For a SortOrder not listed below, no case matches, so each record in sDir from
            ' imageIndex on is scrubbed and Cataloged is left unchanged.
            Select Case SortOrder
                Case SortOrderValue.FileCreatedNew, SortOrderValue.FileCreatedOld
                    fiTmp = New IO.FileInfo(pImage.sFullPath)
                    If LPath.GetFullPath(pMeta.FullPath) = LPath.GetFullPath(pImage.sFullPath) Then
                        pImage.Meta = pMeta
                        pImage.Cataloged = "Yes"
                        ' index is moved past the matched record before Exit For, so the caller
                        ' resumes after it.
                        index += 1
                        Exit For
                    ElseIf pMeta.FileCreated >= fiTmp.CreationTime Then
                        pImage.Cataloged = "No"
                        Exit For
                    End If
                Case SortOrderValue.SORT_DATE_DESCENDING, SortOrderValue.SORT_DATE_ASCENDING
                    fiTmp = New IO.FileInfo(pImage.sFullPath)
                    If LPath.GetFullPath(pMeta.FullPath) = LPath.GetFullPath(pImage.sFullPath) Then
                        pImage.Meta = pMeta
                        pImage.Cataloged = "Yes"
                        index += 1
                        Exit For
                    ElseIf (SortOrder = SortOrderValue.SORT_DATE_DESCENDING AndAlso pMeta.FileModifiedUTC <= fiTmp.LastWriteTimeUtc) _
                        OrElse (SortOrder = SortOrderValue.SORT_DATE_ASCENDING AndAlso pMeta.FileModifiedUTC >= fiTmp.LastWriteTimeUtc) Then
                        ' The records are sorted by FileModifiedUTC, so a record past the image in
                        ' that order is compared by its modification time.
                        pImage.Cataloged = "No"
                        Exit For
                    End If

                Case SortOrderValue.SORT_NAME_DESCENDING
                    If LPath.GetFullPath(pMeta.FullPath) = LPath.GetFullPath(pImage.sFullPath) Then
                        pImage.Meta = pMeta
                        pImage.Cataloged = "Yes"
                        index += 1
                        Exit For
                    ElseIf LPath.GetFullPath(pMeta.FullPath) > LPath.GetFullPath(pImage.sFullPath) Then
                        pImage.Cataloged = "No"
                        Exit For
                    End If
                Case SortOrderValue.SORT_NAME_ASCENDING

                    If LPath.GetFullPath(pMeta.FullPath) = LPath.GetFullPath(pImage.sFullPath) Then
                        pImage.Meta = pMeta
                        pImage.Cataloged = "Yes"
                        index += 1
                        Exit For
                    ElseIf LPath.GetFullPath(pMeta.FullPath) < LPath.GetFullPath(pImage.sFullPath) Then
                        pImage.Cataloged = "No"
                        Exit For
                    End If
            End Select
            prevMatch = pMeta.FullPath
            ''This code handles the case in which the file was deleted and couldn't be hidden
            ''I have not yet seen this issue since fixing the bug of the other import issues but it is theoretically possible.
            pMeta.Scrub()
        Next
        ' If no Exit For happens, the For loop leaves index at pImages.Count. If imageIndex is
        ' already past the end, the loop does not run and imageIndex is returned.
        Return index
    End Function

    ''' <summary>
    ''' Passes -1 as the cell and 1 as the state to SelectCells. ClearSelected makes the same call
    ''' with 0.
    ''' </summary>
    Friend Sub SelectAll()
        Try
            SelectCells(-1, 1, False)
        Catch ex As Exception
            DP.dpEx(ex, "Selecting all cells", True)
        End Try
    End Sub

    Friend Sub ClearSelected()
        Try
            SelectCells(-1, 0, False)

        Catch ex As Exception
            DP.dpEx(ex, "Clearing selection for all cells", True)
        End Try
    End Sub

    ''' <summary>
    ''' Fills tmpCollection with the image behind each selected cell and returns the first selected
    ''' cell. When nothing is selected, it returns 0, the same value as when cell 0 is the first
    ''' selected. Each cell's user string is the key into ImgCollection.
    ''' </summary>
    Public Function GetSelected(ByRef tmpCollection As dpImages, Optional ByVal WithStacks As Boolean = False) As Integer
        Dim last As Integer
        Dim userData As String
        Dim tmpImg As clImage
        Dim tmpCol As New SortedList
        Try
            tmpCollection.Clear()
            With ImgList
                SyncLock resCode.fMain.pubImages.ImgList

                    last = .FirstSelectedCell()
                    If last = -1 Then
                        Exit Function
                    End If
                    'return where we start from and if nothing is selected
                    GetSelected = last
                    While last > -1
                        Try
                            ' A failure reading a cell's user string ends the walk and keeps the
                            ' images already collected.
                            userData = backGetCellUserString(CType(ImgList, AxIMGLISTLib.AxImgList), last)

                        Catch ex As Exception
                            DP.dpEx(ex, "Unable to get user data for cell: " & Microsoft.VisualBasic.Format(last, ""), True)
                            Exit While
                        End Try
                        Try
                            ' An empty user string shows a message and ends the walk. The SyncLock
                            ' is still held while the message box is open.
                            If userData Is Nothing OrElse userData = "" Then
                                DevExpress.XtraEditors.XtraMessageBox.Show("Invalid data for cell: " & Microsoft.VisualBasic.Format(last, ""))
                                Exit While
                            Else
                                tmpImg = ImgCollection(userData)
                                Try
                                    If Not tmpImg Is Nothing Then
                                        tmpImg.lDisplayIndex = last
                                        tmpCollection.Add(tmpImg)
                                        ' Meta from a different session is dropped so that
                                        ' MetaLoad binds the image to DP.DPDB.dbSession.
                                        If Not tmpImg.Meta Is Nothing AndAlso Not DP.DPDB.dbSession Is tmpImg.Meta.Session Then tmpImg.Meta = Nothing
                                        tmpImg.MetaLoad(DP.DPDB.dbSession, False, True, False, False)
                                        If WithStacks AndAlso Not mvar_StackArray Is Nothing Then
                                            Try
                                                tmpCol = mvar_StackArray.GetStackedImages(tmpImg.sFullPath, True)
                                                If Not tmpCol Is Nothing AndAlso tmpCol.Count > 0 Then
                                                    For Each h As clImage In tmpCol.Values
                                                        tmpCollection.Add(h)

                                                    Next
                                                End If

                                            Catch ex As Exception
                                                DP.dpEx(ex, "Failed to add stacked images to selection", False)
                                            End Try
                                        End If
                                    End If
                                Catch ex As Exception
                                    DP.dpEx(ex, "Adding image: " & tmpImg.sFullPath, False)
                                End Try
                            End If
                        Catch ex As Exception
                            DP.dpEx(ex, "getting selected image for cell: " & Microsoft.VisualBasic.Format(last, "") & " data: " & Microsoft.VisualBasic.Format(userData, ""), False)
                        End Try
                        ' The loop ends when NextSelectedCell returns a value below 0.
                        last = .NextSelectedCell
                    End While
                End SyncLock
            End With
        Catch ex As Exception
            DP.dpEx(ex, "You've selected a cell, # " & Microsoft.VisualBasic.Str(last) & " with a thumbnail without a valid image. Please re-select and try again. If you continue to have problems, re-display the current folder.", True)

        End Try


    End Function

    ''' <summary>
    ''' Does the same walk as the dpImages overload, but adds through DP.dpImageAdd into a
    ''' SortedList. Selected images are keyed by their cell's user string, and stacked images are
    ''' keyed by sTitle.
    ''' </summary>
    Public Function GetSelected(ByRef tmpCollection As SortedList, Optional ByVal WithStacks As Boolean = False) As Integer
        Dim last As Integer
        Dim userData As String
        Dim tmpImg As clImage
        Dim tmpCol As New SortedList
        Try
            tmpCollection.Clear()
            With ImgList
                SyncLock resCode.fMain.pubImages.ImgList

                    last = .FirstSelectedCell()
                    If last = -1 Then
                        Exit Function
                    End If
                    'return where we start from and if nothing is selected
                    GetSelected = last
                    While last > -1
                        Try
                            userData = backGetCellUserString(CType(ImgList, AxIMGLISTLib.AxImgList), last)

                        Catch ex As Exception
                            DP.dpEx(ex, "Unable to get user data for cell: " & Microsoft.VisualBasic.Format(last, ""), True)
                            Exit While
                        End Try
                        Try
                            If userData Is Nothing OrElse userData = "" Then
                                DevExpress.XtraEditors.XtraMessageBox.Show("Invalid data for cell: " & Microsoft.VisualBasic.Format(last, ""))
                                Exit While
                            Else
                                tmpImg = ImgCollection(userData)
                                Try
                                    If Not tmpImg Is Nothing Then
                                        tmpImg.lDisplayIndex = last
                                        DP.dpImageAdd(tmpCollection, tmpImg, userData)
                                        If Not tmpImg.Meta Is Nothing AndAlso Not DP.DPDB.dbSession Is tmpImg.Meta.Session Then tmpImg.Meta = Nothing
                                        tmpImg.MetaLoad(DP.DPDB.dbSession, False, True, False, False)
                                        If WithStacks AndAlso Not mvar_StackArray Is Nothing Then
                                            Try
                                                tmpCol = mvar_StackArray.GetStackedImages(tmpImg.sFullPath, True)
                                                If Not tmpCol Is Nothing AndAlso tmpCol.Count > 0 Then
                                                    For Each h As clImage In tmpCol.Values
                                                        DP.dpImageAdd(tmpCollection, h, h.sTitle)
                                                    Next
                                                End If

                                            Catch ex As Exception
                                                DP.dpEx(ex, "Failed to add stacked images to selection", False)
                                            End Try
                                        End If
                                    End If
                                Catch ex As Exception
                                    DP.dpEx(ex, "Adding image: " & tmpImg.sFullPath, False)
                                End Try
                            End If
                        Catch ex As Exception
                            DP.dpEx(ex, "getting selected image for cell: " & Microsoft.VisualBasic.Format(last, "") & " data: " & Microsoft.VisualBasic.Format(userData, ""), False)
                        End Try
                        last = .NextSelectedCell
                    End While
                End SyncLock
            End With
        Catch ex As Exception
            DP.dpEx(ex, "You've selected a cell, # " & Microsoft.VisualBasic.Str(last) & " with a thumbnail without a valid image. Please re-select and try again. If you continue to have problems, re-display the current folder.", True)

        End Try

    End Function

    ''' <summary>
    ''' Sets the column count and cell size. With an ImgList width of 800 and iAreaColumns of 4,
    ''' there are Min(4, 800\128 = 6) = 4 columns. The width is then CInt(800/4 - 3 - 20/4) = 192,
    ''' giving a height of 134 for Landscape, 192 for Square, 288 for Portrait and 48 for Panoramic.
    ''' </summary>
    Private Sub SetDisplayParameters()
        Dim iHeight As Integer
        Dim iWidth As Integer
        Dim sAspect As String

        If dpImaging.pImageArea(dpImaging.pcurrentImageArea).iAreaColumns > 0 Then
            mvarCalcCols = CInt(Math.Max(1, Math.Min(dpImaging.pImageArea(dpImaging.pcurrentImageArea).iAreaColumns, ImgList.Width \ 128)))
        Else
            ' With no column setting, the count comes from the area's iWidth. A width of 800 with
            ' iWidth 150 gives 5 columns, and Max keeps the result at least 1. iWidth must be
            ' above zero for the integer division.
            mvarCalcCols = CInt(Math.Max(1, ImgList.Width \ (dpImaging.pImageArea(dpImaging.pcurrentImageArea).iWidth)))
        End If

        ' CellSpacing must be set before the width calculation below subtracts it.
        ImgList.CellSpacing = 3

        iHeight = dpImaging.PreviewHeight
        iWidth = dpImaging.PreviewWidth
        mvarHorizontal = CInt(ImgList.Width / mvarCalcCols - ImgList.CellSpacing - 20 / mvarCalcCols)
        ''this is from Image Editor!!
        sAspect = dpImaging.pImageArea(dpImaging.pcurrentImageArea).sAspect

        ' Any other sAspect value leaves mvarVertical at its previous value.
        If sAspect = "Landscape" Then
            ''Use to be 3/4 which is wrong
            mvarVertical = CInt(Int((mvarHorizontal * 0.7)))
        ElseIf sAspect = "Square" Then
            mvarVertical = mvarHorizontal
        ElseIf sAspect = "Portrait" Then
            mvarVertical = CInt(1.5 * mvarHorizontal)
        ElseIf sAspect = "Panoramic" Then
            mvarVertical = CInt((Int(0.25 * mvarHorizontal)))
        End If


    End Sub

End Class
