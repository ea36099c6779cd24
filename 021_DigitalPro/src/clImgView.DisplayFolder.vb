' Loads one folder of image files into the viewer by listing the directory, reconciling it with
' the image database, ordering it by the chosen sort order, and handing the result to
' DisplayCreatedCollection. DisplayFolder first resets the preview, light table and background
' work. It then either rescans the disk or, when the database catalog entry for the folder is up
' to date, builds images straight from the stored records. The fields below carry state between
' calls: the last path scanned, the last database query and its path, and a flag that blocks
' re-entrant calls. FilterOutRawJPEG and FilterOutStacks run on the built list before the visible
' images are numbered and shown.
#Region "Option Defines"
#If Not TEST = 1 Then
#Const DemoMode = 0
#End If
#Const doKBThing = 0
#End Region
#Region "Imports"
Imports DigitalPro.ImgList
Imports DigitalPro.Components
Imports DigitalPro.dpUtil
Imports DigitalPro.resCode
Imports System.Math
Imports System.IO
Imports System.Management
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec
Imports DigitalPro.imageDB
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.FileIO
Imports DigitalPro.XMP
Imports Atalasoft.Imaging.ImageProcessing
Imports DevExpress.Utils
Imports DigitalPro.comparers
Imports DigitalPro.strSearch
#End Region
Partial Friend Class clImgView

#Region "Members"
    ''' <summary>
    ''' Drives three things in DisplayFolder: the database sort criteria, the in-memory comparer
    ''' used on the file listing, and which branch turns files or records into clImage objects.
    ''' </summary>
    Friend SortOrder As SortOrderValue
    ''' <summary>
    ''' Result of the last DP.DPDB.ListFolder query. It is kept between calls and set to Nothing
    ''' when a folder has no image files and no up-to-date catalog entry.
    ''' </summary>
    Private p_Images As DevExpress.Xpo.XPCollection
    ''' <summary>
    ''' Replaced with a new FolderStacks each time a non-empty folder path is displayed.
    ''' </summary>
    Private mvar_StackArray As FolderStacks
    ''' <summary>
    ''' Last folder path that was actually opened. When the same path is passed again, the
    ''' DirectoryInfo and catalog lookup are skipped, which leaves tempCF Nothing and forces a fresh
    ''' disk listing.
    ''' </summary>
    Private currentPath As String
    Private bOkaytoDisplay As Boolean
    ''' <summary>
    ''' Re-entrancy guard for DisplayFolder. It is set on entry and cleared in the Finally blocks,
    ''' including on the GoTo exits, because leaving a Try by GoTo still runs its Finally.
    ''' </summary>
    Private bInShow As Boolean
    Private iPriorityFilter As Integer
    Private displayMode As String
    ''' <summary>
    ''' Number of image or show files found by the last disk listing. The file-order loop reads
    ''' exactly this many entries of ArrayFS.
    ''' </summary>
    Private Howmany As Integer
    ''' <summary>
    ''' Folder that p_Images was queried for. A resort call with an empty path reuses it as the
    ''' query path.
    ''' </summary>
    Private ImgCollectionPath As String
#End Region
    ''' <summary>
    ''' Passing an empty or Nothing sDir means redisplay the current folder or collection; ReSort
    ''' forces the list to be cleared and rebuilt in that case. Returns False on re-entry or when
    ''' the folder cannot be read.
    ''' </summary>
    Friend Function DisplayFolder(ByVal sDir As String, ByVal ReSort As Boolean, ByVal ReRead As Boolean, ByVal RecalcImages As Boolean) As Boolean
        Dim tImgCollection As New DP.dpImages
        Dim FileCount As Integer = 0
        Dim tImage As clImage
        ' Normalising Nothing to "" lets every later test compare against "" only.
        If sDir Is Nothing Then
            sDir = ""
        End If
        If sDir = "" AndAlso Me.FileFolder Is Nothing Then
        End If
        ' A call made while another is still running returns at once, so two listings never fill
        ' ImgCollection at the same time.
        If bInShow Then
            DisplayFolder = False
        Else
            bInShow = True
            Dim caption As String
            ' The window caption is only changed when a real path is given. A reload keeps the
            ' existing caption.
            If sDir Is Nothing OrElse sDir = "" Then
                caption = ""
            Else
                caption = sDir
                fMain.SetCaptions("Folder", caption, "")
            End If
            Try
                ' Pending edits are saved before the preview and light table are cleared, so
                ' changes to the current image are not lost when its collection is replaced.
                fMain.SaveChanges()
                Try
                    fMain.comImagePreview.Image = dpImaging.EmptyImage
                    fMain.comImagePreview.Refresh()
                    fMain.comImagePreview.Text = "..."
                    fMain.dockImagePreview.Text = "Preview Window"
                    fMain.cLightTable.ClearImage()
                Catch ex As Exception
                    DP.dpEx(ex, "Failed to clear the preview image")
                End Try
                Try
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                    DP.dpLog("Begin DisplayFolder for: " & sDir)
                    bOkaytoDisplay = False
                    ' A new folder resets folder-scoped state: stacks, the show-marked toggle, the
                    ' background preview job, the priority filter and the display mode.
                    If sDir <> "" Then
                        mvar_StackArray = New FolderStacks(sDir)
                        fMain.btnShowMarked.Down = False
                        BackgroundCode.backgroundCreatePreviewFolderAbort()
                        iPriorityFilter = 0
                        fMain.cLightTable.PriorityMode = False
                        displayMode = "Folder"
                    End If
                    DP.dpLog("Before Light Table Abort")
                    DP.bBackgroundDisplay = False
                    ' The background light-table work is aborted before the trees are cleared, so
                    ' it no longer touches cells that are being replaced.
                    BackgroundCode.backgroundLightTableAbort()
                    fMain.cLightTable.clearLastCell()
                    DP.dpLog("Before Clear Trees")
                    fMain.ClearTrees()
                    DP.dpLog("Cleared Image Collection in DisplayFolder for: " & sDir)
                    SetDisplayParameters()
                Catch ex As Exception
                    DP.dpEx(ex, "Initializing Folder Display", True)
                End Try
                ' Holds normalised full paths of the listed image files. It is sorted later so it
                ' can be binary-searched against database records.
                Dim FullPaths As New ArrayList
                Dim ArrayFS() As MinFileInfo = Nothing
                Dim fsInfo As MinFileInfo
                Dim dialog As dpUtil.WaitDialog
                ' The dialog caption shows only the folder name, for example "Loading folder: Trip
                ' ..." for a path ending in "\Trip".
                If sDir <> "" Then
                    dialog = New dpUtil.WaitDialog("Loading folder: " & Path.GetFileName(sDir) & " ...", "Loading Folder:")
                Else
                    dialog = New dpUtil.WaitDialog("Re-Loading folder/collection", "Loading Folder:")
                End If

                dialog.Display(fMain.Handle)
                Dim tempCF As DPCatalogFolder = Nothing
                Try
#Region "FS Stuff"
                    ' The disk and catalog work is only done when there is a new path or a resort
                    ' is requested. A plain reload keeps the existing collections.
                    If sDir <> "" OrElse ReSort Then
                        ImgCollection.Clear()
                        tImgCollection.Clear()
                        ' The catalog lookup runs only for a path other than the last one opened;
                        ' repeating the same path falls to the Else branch with tempCF left
                        ' Nothing.
                        If sDir <> "" AndAlso sDir <> currentPath Then
                            currentPath = sDir
                            DP.dpLog("Getting dir info for: ", sDir)
                            Try
                                Me.FileFolder = New DirectoryInfo(sDir)
                            Catch ex As Exception
                                DP.dpEx(ex, "Can't enumerate directory: " & sDir & ". It may be a library?")
                                ' The GoTo leaves the nested Try blocks, so their Finally parts
                                ' still close the dialog and clear bInShow.
                                GoTo ExitDisplayFolder1
                            End Try
                            'Go and check if we already have this dir in the DB
                            tempCF = DP.DPDB.dbSession.GetObjectByKey(GetType(DPCatalogFolder), DP.LPath.GetFullPath(sDir))
                            ' A folder never seen before gets a new catalog record. A known one is
                            ' checked against the DirectoryInfo, which sets UpToDate that decides
                            ' below whether the disk must be listed.
                            If tempCF Is Nothing Then
                                'Create a new latest list of files, do what is necessary to add to database
                                tempCF = New DPCatalogFolder(DP.DPDB.dbSession, Me.FileFolder, False)
                            Else
                                tempCF.CheckUpToDate(Me.FileFolder)
                            End If
                            'get the directory info and collection
                            ReDim ArrayFS(0)
                        Else
                            ' A reload or resort with no path needs a folder that was opened
                            ' before. Without one, the call returns False.
                            If Me.FileFolder Is Nothing Then
                                DisplayFolder = False
                                GoTo ExitDisplayFolder1
                            Else
                                ReDim ArrayFS(0)
                            End If
                        End If

                        ' The disk is listed when the catalog record is stale or was never looked
                        ' up, which includes every resort and every repeat of the same path.
                        If tempCF Is Nothing OrElse tempCF.UpToDate = False Then
                            Dim tarraysize As Integer = 0
                            Dim tEnd As Integer = 0
                            DP.dpLog("Before listing Getfiles for: ", sDir)
                            ' The array is sized to all files in the folder and trimmed after the
                            ' loop. For example, 50 files of which 30 are images give an array of
                            ' 50 that is cut to 30.
                            tEnd = Me.FileFolder.GetFiles.Length
                            ReDim ArrayFS(tEnd - 1)
                            Dim currentFileCount As Integer = 0
                            DP.dpLog("Listing files with sort order: " & SortOrder.ToString, , True)
                            Dim k As Integer = 0
                            dialog.SetProgress(k, tEnd)
                            For Each fi As FileInfo In Me.FileFolder.GetFiles
                                ' Only files classified as still images or shows are kept. Every
                                ' other file still advances the progress bar.
                                If dpImaging.IsImageFile(fi.Name) = dpImaging.eImageType.dp_image OrElse dpImaging.IsImageFile(fi.Name) = dpImaging.eImageType.dp_show Then
                                    FileCount += 1
                                    fsInfo.FileTitle = fi.Name
                                    DP.dpLog("--START ENTRY for: " & fsInfo.FileTitle, " File # " & FileCount.ToString)
                                    fsInfo.FileExtension = fi.Extension
                                    ' The write time is only read for the date sorts, since only
                                    ' ModifiedDateComparer uses it.
                                    If SortOrder = SortOrderValue.SORT_DATE_ASCENDING OrElse SortOrder = SortOrderValue.SORT_DATE_DESCENDING Then
                                        fsInfo.FileModified = fi.LastWriteTime
                                    End If
                                    fsInfo.FullPath = fi.FullName
                                    ArrayFS(tarraysize) = fsInfo
                                    ' Paths are normalised with DP.LPath.GetFullPath so they match
                                    ' the form used for database records in the later binary
                                    ' search.
                                    FullPaths.Add(DP.LPath.GetFullPath(fsInfo.FullPath))
                                    tarraysize += 1
                                    currentFileCount += 1
                                    DP.dpLog("ADDED FS ENTRY for: " & fsInfo.FileTitle, " File #: " & FileCount.ToString)
                                End If
                                k += 1
                                dialog.SetProgress(k, tEnd)
                            Next
                            DP.dpLog("About to redim filelist to: " & (currentFileCount - 1).ToString)
                            ' Trims the array to the image files found. With none found the bound
                            ' becomes -1, which gives an empty array rather than an error.
                            ReDim Preserve ArrayFS(currentFileCount - 1)
                            Howmany = tarraysize
                            DP.dpLog("Getting fs Info for: " & sDir)
                        End If

                    End If
#End Region
                Catch ex As Exception
                    DP.dpEx(ex, "Setting folders for Display Folder.", True)
                    DisplayFolder = False
                    GoTo ExitDisplayFolder1
                Finally
                    DP.dpLog("Closing fs Try block")
                    dialog.Close()
                End Try

                ' Sorting and the database query only happen for a new path or a resort; a plain
                ' reload goes straight to display.
                If sDir <> "" Or ReSort Then

                    DP.dpLog("Going to resort folder with sort order: ", SortOrder.ToString)
                    Try
                        Dim tCriteria() As DevExpress.Xpo.SortProperty = Nothing
                        Dim tcomparer As IComparer = Nothing
                        Dim tSortProp As DevExpress.Xpo.SortProperty, tSortProp2 As DevExpress.Xpo.SortProperty
                        ' Each sort order builds two parallel orderings. tCriteria orders the
                        ' database query, and tcomparer orders the disk listing. Sort orders not
                        ' listed leave both Nothing, so neither is sorted.
                        Select Case SortOrder
                            Case SortOrderValue.SORT_DATE_ASCENDING
                                tSortProp = New DevExpress.Xpo.SortProperty("FileModifiedUTC", DevExpress.Xpo.DB.SortingDirection.Ascending)
                                tSortProp2 = New DevExpress.Xpo.SortProperty("FileTitle", DevExpress.Xpo.DB.SortingDirection.Ascending)
                                tcomparer = New ModifiedDateComparer("Ascending")
                                ReDim tCriteria(1)
                                tCriteria(0) = tSortProp
                                tCriteria(1) = tSortProp2
                            Case SortOrderValue.SORT_DATE_DESCENDING
                                tSortProp = New DevExpress.Xpo.SortProperty("FileModifiedUTC", DevExpress.Xpo.DB.SortingDirection.Descending)
                                tSortProp2 = New DevExpress.Xpo.SortProperty("FileTitle", DevExpress.Xpo.DB.SortingDirection.Descending)
                                tcomparer = New ModifiedDateComparer("Descending")
                                ReDim tCriteria(1)
                                tCriteria(0) = tSortProp
                                tCriteria(1) = tSortProp2
                            ' Priority order is listed by name here. The actual priority ordering
                            ' is applied later to the built clImage list.
                            Case SortOrderValue.SORT_NAME_ASCENDING, SortOrderValue.SORT_PRIORITY_DESCENDING
                                tSortProp = New DevExpress.Xpo.SortProperty("FileTitle", DevExpress.Xpo.DB.SortingDirection.Ascending)
                                tcomparer = New TitleComparer("Ascending")
                                ReDim tCriteria(0)
                                tCriteria(0) = tSortProp
                            Case SortOrderValue.SORT_NAME_DESCENDING
                                tSortProp = New DevExpress.Xpo.SortProperty("FileTitle", DevExpress.Xpo.DB.SortingDirection.Descending)
                                tcomparer = New TitleComparer("Descending")
                                ReDim tCriteria(0)
                                tCriteria(0) = tSortProp
                            ' For capture-date orders the records come back ordered by
                            ' CaptureDate. The disk array is only sorted by title, because the
                            ' build step below follows database order for these sorts.
                            Case SortOrderValue.SORT_CAPTURE_DESCENDING
                                tSortProp = New DevExpress.Xpo.SortProperty("CaptureDate", DevExpress.Xpo.DB.SortingDirection.Descending)
                                tSortProp2 = New DevExpress.Xpo.SortProperty("FileTitle", DevExpress.Xpo.DB.SortingDirection.Ascending)
                                tcomparer = New TitleComparer("Ascending")
                                ReDim tCriteria(1)
                                tCriteria(0) = tSortProp
                                tCriteria(1) = tSortProp2
                            Case SortOrderValue.SORT_CAPTURE_ASCENDING
                                tSortProp = New DevExpress.Xpo.SortProperty("CaptureDate", DevExpress.Xpo.DB.SortingDirection.Ascending)
                                tSortProp2 = New DevExpress.Xpo.SortProperty("FileTitle", DevExpress.Xpo.DB.SortingDirection.Ascending)
                                tcomparer = New TitleComparer("Ascending")
                                ReDim tCriteria(1)
                                tCriteria(0) = tSortProp
                                tCriteria(1) = tSortProp2
                            Case SortOrderValue.SORT_FILE_TYPE_DESCENDING
                                tSortProp = New DevExpress.Xpo.SortProperty("FileExtension", DevExpress.Xpo.DB.SortingDirection.Ascending)
                                tSortProp2 = New DevExpress.Xpo.SortProperty("FileTitle", DevExpress.Xpo.DB.SortingDirection.Ascending)
                                tcomparer = New ExtensionComparer("Ascending")
                                ReDim tCriteria(1)
                                tCriteria(0) = tSortProp
                                tCriteria(1) = tSortProp2
                            ' Criteria are applied in array order: capture date first, then serial
                            ' number, then camera model.
                            Case SortOrderValue.SORT_CAMERA
                                tSortProp2 = New DevExpress.Xpo.SortProperty("EXIF.Model", DevExpress.Xpo.DB.SortingDirection.Ascending)
                                Dim tSortProp3 As New DevExpress.Xpo.SortProperty("EXIF.SerialNumberString", DevExpress.Xpo.DB.SortingDirection.Ascending)
                                tSortProp = New DevExpress.Xpo.SortProperty("CaptureDate", DevExpress.Xpo.DB.SortingDirection.Ascending)
                                tcomparer = New TitleComparer("Ascending")
                                ReDim tCriteria(2)
                                tCriteria(0) = tSortProp
                                tCriteria(1) = tSortProp3
                                tCriteria(2) = tSortProp2

                        End Select
                        DP.dpLog("Before sorting the Array of file info with: " & ArrayFS.Length)

                        ' The file array is sorted only when it was freshly listed. For an
                        ' up-to-date catalog, the database query already returns the order.
                        If tempCF Is Nothing OrElse tempCF.UpToDate = False Then 'if we have a DPCatalog folder and the collection then dont need to sort
                            If Not tcomparer Is Nothing Then
                                ' In test builds, the first and last 21 entries are logged. For 30
                                ' files, indices 0 to 20 and then 9 to 29 are logged. With 20 or
                                ' fewer files, each entry is logged once.
                                If DP.dpIsTEST Then
                                    'For testing, log the first and the last 20 entries before sorting
                                    Dim limit As Integer = 0
                                    Dim internal As Integer
                                    If ArrayFS.Length > 20 Then
                                        limit = 20
                                    Else
                                        limit = ArrayFS.Length - 1
                                    End If
                                    For internal = 0 To limit
                                        DP.dpLog("Array " & internal.ToString & ", W: " & ArrayFS(internal).FileModified.ToString & ", Title: " & ArrayFS(internal).FileTitle)
                                    Next
                                    If ArrayFS.Length > 20 Then
                                        limit = ArrayFS.Length - 1
                                        For internal = limit - 20 To limit
                                            DP.dpLog("Array " & internal.ToString & ", W: " & ArrayFS(internal).FileModified.ToString & ", Title: " & ArrayFS(internal).FileTitle)
                                        Next
                                    End If
                                End If
                                System.Array.Sort(ArrayFS, tcomparer)
                            End If
                            DP.dpLog("Sorted ArrayFolder in DisplayFolder for: " & sDir)
                        End If
                        ' A resort with no path reuses ImgCollectionPath, so the query targets the
                        ' folder that the current collection came from.
                        If sDir <> "" OrElse ReSort Then
                            Dim ttsdir As String
                            If sDir <> "" Then
                                ttsdir = sDir
                            Else
                                ttsdir = ImgCollectionPath
                            End If
                            ' The database is queried when the listing found image files or when
                            ' the catalog is current. FileCount stays 0 when the listing was
                            ' skipped, so the UpToDate test keeps that case from producing an
                            ' empty result.
                            If FileCount > 0 OrElse (Not IsNothing(tempCF) AndAlso tempCF.UpToDate) Then
                                'get the sorted collection
                                p_Images = DP.DPDB.ListFolder(DP.DPDB.dbSession, ttsdir, tCriteria)
                            Else
                                p_Images = Nothing
                            End If
                            DP.dpLog("Pre Load for: " & sDir)
                            Try
                                If Not p_Images Is Nothing Then
                                    ' Load forces the XPO collection to fetch its objects now,
                                    ' inside this Try, instead of on first access later.
                                    p_Images.Load()
                                Else
                                    DP.dpLog("p_images is nothing!", , True)
                                End If
                            Catch oe As OutOfMemoryException
                                DP.dpEx(oe, "Out of Memory trying to Display Images", True)
                            Catch ex As Exception
                                DP.dpEx(ex, "Failed to load new image collection", True)
                            End Try
                            DP.dpLog("Post Load for: " & sDir)


                            ' Remembers the queried path so a later resort without a path can
                            ' repeat the query.
                            ImgCollectionPath = ttsdir
                        End If
                    Catch ex As Exception
                        DP.dpEx(ex, "Failure sorting Folder: " & sDir, True)
                    End Try
                End If

                Dim msg As String
                ' When the listing ran, ArrayFS.Length is the count of image files kept after the
                ' trim.
                If Not ArrayFS Is Nothing Then
                    msg = "It contains: " & ArrayFS.Length.ToString & " total files."
                Else
                    msg = " "
                End If
                If Not p_Images Is Nothing Then
                    BackgroundCode.backSetStatus(String.Format("Refreshing folder: {0}", sDir), msg, "", False, True)
                End If
                Try
#Region "DB stuff"
                    Dim numImgCount As Integer
                    Dim expectedItemCount As Integer
                    Dim tidx As Integer
                    If sDir <> "" OrElse ReSort Then
                        tidx = 0
                        If tempCF Is Nothing OrElse tempCF.UpToDate = False Then
                            'Add new files to the Database
                            FullPaths.Sort()
                            Dim idx As Integer = 0
                            ''create image objects for each file FS
                            Try
                                Select Case SortOrder
                                    ' For these orders the sorted disk array sets the sequence.
                                    ' Each file becomes a clImage numbered from 1, and its
                                    ' database metadata is attached by FindMeta.
                                    Case SortOrderValue.SORT_DATE_ASCENDING, SortOrderValue.SORT_DATE_DESCENDING, SortOrderValue.SORT_NAME_ASCENDING, SortOrderValue.SORT_NAME_DESCENDING, SortOrderValue.SORT_FILE_TYPE_DESCENDING, SortOrderValue.SORT_PRIORITY_DESCENDING
                                        For tidx = 0 To Howmany - 1
                                            Dim fsName As String = ArrayFS(tidx).FullPath
                                            If dpImaging.IsImageFile(fsName) <> dpImaging.eImageType.dp_ignore Then
                                                numImgCount += 1
                                                tImage = New clImage
                                                tImage.Init(fsName, Nothing, True)
                                                tImage.lIndex = numImgCount
                                                ' idx is a running position in p_Images that
                                                ' FindMeta returns and takes back on the next call,
                                                ' so the records are walked once in step with the
                                                ' files.
                                                idx = FindMeta(p_Images, idx, tImage, sDir)
                                                tImgCollection.Add(tImage)
                                            End If
                                        Next
                                        ' Once all files are matched, CleanMeta is handed the
                                        ' final position in p_Images. This only happens for a real
                                        ' path and an existing query result.
                                        If Not p_Images Is Nothing And sDir <> "" Then
                                            CleanMeta(p_Images, idx, sDir)
                                        End If
                                    ' For capture and camera orders the database order sets the
                                    ' sequence. Each record is kept only if its file is still in
                                    ' the disk listing.
                                    Case SortOrderValue.SORT_CAPTURE_ASCENDING, SortOrderValue.SORT_CAPTURE_DESCENDING, SortOrderValue.SORT_CAMERA
                                        Dim nindex As Integer
                                        Dim metaInfo As ImageMetaData
                                        tidx = 0
                                        While Not p_Images Is Nothing AndAlso tidx < p_Images.Count
                                            metaInfo = p_Images.Object(tidx)
                                            Dim fsName2 As String = metaInfo.FullPath
                                            ' The record path is normalised the same way as
                                            ' FullPaths, and the comparer is Nothing so the
                                            ' default string comparison is used, matching the
                                            ' earlier Sort.
                                            nindex = FullPaths.BinarySearch(0, FullPaths.Count, DP.LPath.GetFullPath(fsName2), Nothing)
                                            If nindex >= 0 Then
                                                numImgCount += 1
                                                tImage = New clImage
                                                tImage.Init(fsName2, Nothing, True)
                                                tImage.lIndex = numImgCount
                                                tImage.Meta = metaInfo
                                                tImgCollection.Add(tImage)
                                                ' Removing a matched path leaves FullPaths holding
                                                ' only files with no database record, which the loop
                                                ' after this Select adds separately.
                                                FullPaths.RemoveAt(nindex)
                                            Else
                                                ' A record whose file is neither listed nor on disk
                                                ' is deleted from the database. A record whose file
                                                ' exists but was not listed, such as a non-image
                                                ' type, is left alone.
                                                If Not File.Exists(fsName2) Then
                                                    DP.dpLog("Removing orphaned entry for: " & fsName2, , True)
                                                    metaInfo.CleanDelete(True)
                                                End If
                                            End If
                                            tidx += 1
                                        End While

                                End Select
                            Catch ex As Exception
                                DP.dpEx(ex, "Failed to sort files for folder: " & sDir)
                            End Try
                            ' Files with no database record are added directly to ImgCollection.
                            ' ImgCollection was cleared earlier, so they come before the images
                            ' copied from tImgCollection further down.
                            Select Case SortOrder
                                Case SortOrderValue.SORT_CAPTURE_DESCENDING, SortOrderValue.SORT_CAPTURE_ASCENDING, SortOrderValue.SORT_CAMERA
                                    For i As Integer = 0 To FullPaths.Count - 1
                                        DP.dpLog("DELAY for i: " & i.ToString)
                                        Dim l As String = CStr(FullPaths(i))
                                        If dpImaging.IsImageFile(l) <> dpImaging.eImageType.dp_ignore Then
                                            numImgCount += 1
                                            tImage = New clImage
                                            tImage.Init(l, Nothing, True)
                                            tImage.lIndex = numImgCount
                                            ImgCollection.Add(tImage)
                                        End If
                                    Next
                            End Select

                            DP.dpLog("Added files to Collection for: " & sDir)
                            expectedItemCount = numImgCount
                            ' Stamping the folder's write times and the listing time on the
                            ' catalog record lets a later CheckUpToDate skip the disk scan.
                            If Not tempCF Is Nothing Then
                                tempCF.LastWriteTime = Me.FileFolder.LastWriteTime
                                tempCF.LastWriteTimeUTC = Me.FileFolder.LastWriteTimeUtc
                                tempCF.LastListedDate = Now
                                tempCF.Save()
                            End If
                        Else
                            ' The catalog is current, so images are built straight from the query
                            ' results without touching the disk listing.
                            numImgCount = 0
                            If Not p_Images Is Nothing AndAlso p_Images.Count > 0 Then
                                Dim ptDPS As String = DP.LPath.GetBasePath(sDir)
                                For tidx = 0 To p_Images.Count - 1
                                    Dim metaInfo As ImageMetaData = p_Images.Object(tidx)
                                    ' Records whose directory differs from the base path of sDir
                                    ' are skipped, so only files directly in this folder are
                                    ' shown.
                                    If DP.LPath.GetDirectoryName(metaInfo.FullPath) <> ptDPS Then
                                        Continue For
                                    End If
                                    numImgCount += 1
                                    tImage = New clImage
                                    tImage.Init(metaInfo.FullPath, metaInfo.FileTitle, True)
                                    tImage.lIndex = numImgCount
                                    tImage.Meta = metaInfo
                                    tImgCollection.Add(tImage)
                                Next
                            End If
                        End If
                    Else
                        If tImgCollection IsNot Nothing Then
                            expectedItemCount = tImgCollection.Count
                        Else
                            expectedItemCount = 0
                        End If

                    End If
#End Region
                    DP.dpLog("Before Filter out raw for: " & sDir)
                    ' Raw/JPEG pairing and stack filtering run on both lists, since images without
                    ' database records went into ImgCollection rather than tImgCollection.
                    If Not tImgCollection Is Nothing AndAlso tImgCollection.Count > 0 Then
                        FilterOutRawJPEG(tImgCollection)
                        FilterOutStacks(tImgCollection)
                    End If
                    If Not Me.ImgCollection Is Nothing AndAlso Me.ImgCollection.Count > 0 Then
                        FilterOutRawJPEG(Me.ImgCollection)
                        FilterOutStacks(Me.ImgCollection)
                    End If
                    DP.dpLog("After Filter out raw for: " & sDir)
                    ' The visible list is rebuilt and renumbered only for a new path or a resort.
                    ' A plain reload redisplays ImgCollection as it stands.
                    If sDir <> "" OrElse ReSort Then
                        'set the first image
                        Try
                            Dim imgIndex As Integer = 0
                            Select Case SortOrder
                                ' Priority order sorts a copy of the built list with
                                ' comparePriority, then appends it the same way as the default
                                ' branch.
                                Case SortOrderValue.SORT_PRIORITY_DESCENDING 'priority filter
                                    Dim progressFrm As DevExpress.Utils.WaitDialogForm = Nothing
                                    Try
                                        Dim priorSearchArray As New ArrayList(tImgCollection)
                                        progressFrm = New DevExpress.Utils.WaitDialogForm("Checking image priorities...")
                                        progressFrm.AutoScaleMode = Windows.Forms.AutoScaleMode.Font
                                        progressFrm.Show()
                                        DP.dpLog("Before Sorting tImage List for: " & sDir)
                                        priorSearchArray.Sort(New comparePriority())
                                        DP.dpLog("After Sorting tImage List for: " & sDir)
                                        Dim matchedImages As Integer = 1
                                        Dim priorFound As New SortedList
                                        For Each listImage As clImage In priorSearchArray
                                            ' Hidden images are skipped and do not use up a
                                            ' number. Five images with the second hidden get
                                            ' lIndex 1, 2, 3, 4 on images one, three, four and
                                            ' five.
                                            If Not listImage.bHide Then
                                                imgIndex += 1
                                                listImage.lIndex = imgIndex
                                                ImgCollection.Add(listImage)
                                            End If
                                        Next
                                    Catch ex As Exception
                                        DP.dpEx(ex, "Error sorting by priority")
                                    Finally
                                        ' The progress form is disposed in Finally, so it closes
                                        ' even when the priority sort throws.
                                        If Not progressFrm Is Nothing Then
                                            progressFrm.Dispose()
                                        End If
                                    End Try
                                Case Else

                                    ' The default branch keeps the order tImgCollection was built
                                    ' in, whether that came from the sorted file array or from the
                                    ' database.
                                    For Each listImage As clImage In tImgCollection
                                        If Not listImage.bHide Then
                                            imgIndex += 1
                                            listImage.lIndex = imgIndex
                                            ImgCollection.Add(listImage)
                                        End If
                                    Next
                            End Select
                            If DP.dpIsGALNORIA Then
                                If ImgCollection.Count = 0 Then
                                End If
                            End If
                        Catch e As Exception
                            DP.dpEx(e, "Unable to sort for priority")
                        End Try
                    End If
                    ' ImgCollection is displayed on every path through this block, including a
                    ' plain reload where it was not rebuilt.
                    If Not ImgCollection Is Nothing Then
                        DisplayCreatedCollection(ImgCollection, sDir, 0, -1)
                    End If

                Catch ex As Exception
                    DP.dpEx(ex, "Error in Display Folder.", True)
                    DisplayFolder = False
                    GoTo ExitDisplayFolder1

                Finally
                    ' Restores the cursor and clears the guard and the background-display flag
                    ' even when display fails, so the next call is not blocked.
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    bInShow = False
                    DP.bBackgroundDisplaying = False
                End Try
            Catch ex As Exception
                DP.dpEx(ex, "Failed to display folder: " & sDir, True)
            Finally
                ' Clears the guard a second time for failures raised before the inner Try, such as
                ' in SaveChanges or in the preview reset.
                bInShow = False

            End Try
' Target of every early exit. Each GoTo here passes through the enclosing Finally blocks first.
ExitDisplayFolder1:
        End If
    End Function

End Class
