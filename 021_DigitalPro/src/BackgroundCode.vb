' Runs the program's background worker threads: preview generation, light-table thumbnail
' painting, single-cell repainting, folder cataloging and validation, full-size image loading,
' memory-card import and deferred metadata writes. Each worker is a module-level Thread that a
' backgroundCreate... routine builds when none exists. The routine first queues work in a shared
' list, deduplicated by file name or by cell and generation, then sets a reset event that the
' worker waits on. Light-table work is tied to m_LightTableGeneration: backgroundLightTableAbort
' increments it, and painting code compares its captured generation before touching the control,
' so stale work is dropped. Control calls go through reflection under a SyncLock on the main
' form's image list, and status text reaches the form through backSetStatus, which marshals with
' BeginInvoke. backgroundThreadEnd aborts the workers, giving the metadata-write and validate
' threads up to about twenty seconds to stop first.
#Region "Imports"
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Threading
Imports System.IO
Imports System.IO.Path
Imports System.Math
Imports System.Collections
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Microsoft.Win32



Imports AxIMGLISTLib
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.WinControls
Imports Atalasoft.Imaging.AdvancedPhotoEffects
Imports Atalasoft.Imaging.Codec


Imports DigitalPro.imageDB
Imports DevExpress.Xpo
Imports DevExpress.Data.Filtering
Imports DevExpress.XtraEditors

#End Region

#Region "class BackgroundCode"
Module BackgroundCode

#Region "Declarations"
    ''' <summary>
    ''' Set by backgroundCreatePreviewThread after it queues an entry in cFolders.
    ''' backgroundGeneratePreviews resets it and waits on it while that queue is empty. It is a
    ''' manual-reset event, so the worker clears it itself before and after waiting.
    ''' </summary>
    Public zBackNeedPreviews As New ManualResetEvent(False)
    ''' <summary>
    ''' Wake-up signal for backgroundCatalog. It is set after a folder is queued in cCatalogFolders
    ''' and reset by the worker around its wait, like zBackNeedPreviews.
    ''' </summary>
    Public zBackNeedCatalog As New ManualResetEvent(False)
    ''' <summary>
    ''' Wake-up signal for backgroundValidate. It is set after a folder is queued in
    ''' cValidateFolders and reset by the worker around its wait.
    ''' </summary>
    Public zBackNeedValidate As New ManualResetEvent(False)
    Public zBackNeedDisplay As New ManualResetEvent(False)
    ''' <summary>
    ''' Auto-reset event that backgroundCreateLoadImageThread sets when the load thread already
    ''' exists. It wakes backgroundLoadImage after m_LoadImageDesired has been changed.
    ''' </summary>
    Public zBackNeedLoad As New AutoResetEvent(False)
    ''' <summary>
    ''' Set by backgroundLoadImage when a requested image has finished loading, whether it turned
    ''' out valid or not; nothing in this module resets it.
    ''' </summary>
    Public zBackLoaded As New ManualResetEvent(False)
    ''' <summary>
    ''' Wake-up signal for backgroundPaintCells. It is set each time backgroundCreatePaintCellThread
    ''' queues a cell.
    ''' </summary>
    Public zBackNeedPaintCells As New ManualResetEvent(False)
    Dim cLoadFiles As New SortedList
    Dim cCacheImages As New SortedList

    ''' <summary>
    ''' Each Thread field holds the single worker of its kind. A field that is Nothing makes the
    ''' matching create routine build and start a new thread, and some failure paths and
    ''' backLoadImageThreadEnd set a field back to Nothing for that purpose. The ThreadStart fields
    ''' keep the delegate handed to the constructor.
    ''' </summary>
    Dim backThread As Thread
    Dim backThreadStart As ThreadStart
    Dim backPaintThread As Thread
    Dim backPaintThreadStart As ThreadStart
    Dim backCacheThread As Thread
    Dim backCacheThreadStart As ThreadStart
    Dim backLightTableThread As Thread
    Dim backLightTableThreadStart As ThreadStart
    Dim backLoadImageThread As Thread
    Dim backLoadImageThreadStart As ThreadStart
    Dim backCatalogThread As Thread
    Dim backCatalogThreadStart As ThreadStart
    ''' <summary>
    ''' Friend so that other code can reach it; backgroundThreadEnd polls its IsAlive before
    ''' aborting it.
    ''' </summary>
    Friend backValidateThread As Thread
    Dim backValidateThreadStart As ThreadStart
    Dim backLoadCardThread As Thread
    Dim backLoadCardThreadStart As ThreadStart
    Dim backWriteMetaDataThread As Thread


    ''' <summary>
    ''' The light-table control that the display thread and backgroundSetCell paint. It is adopted
    ''' by backgroundCreateLightTableThread and set back to Nothing when the display thread hits a
    ''' control failure, which lets a later create call bind a control again.
    ''' </summary>
    Dim m_LightTable As AxImgList
    ''' <summary>
    ''' Cell count and cell size from the last backgroundCreateLightTableThread call. Width and
    ''' height fall back to 100 when a non-positive value is passed, and they size the thumbnails
    ''' and choose the preview scale.
    ''' </summary>
    Dim m_CellTotal As Integer
    Dim m_CellWidth As Integer
    Dim m_CellHeight As Integer
    ''' <summary>
    ''' Generation counter for light-table work. backgroundLightTableAbort increments it, and paint
    ''' entries, display passes and backgroundSetCell calls carrying an older value give up before
    ''' writing to the control.
    ''' </summary>
    Dim m_LightTableGeneration As Integer
    Dim m_CreatePreviewFolderGeneration As Integer
    ''' <summary>
    ''' Desired/current handshake with backgroundLoadImage. The thread loads whenever the desired
    ''' name is non-empty and differs from the current one, then copies the loaded name into
    ''' current.
    ''' </summary>
    Dim m_LoadImageDesired As String
    Dim m_LoadImageCurrent As String
    ''' <summary>
    ''' Cells, keyed by Short cell number, that were painted from a successfully loaded preview
    ''' file. The display loop skips them, and backgroundLightTableAbort clears the list so the next
    ''' pass repaints everything.
    ''' </summary>
    Dim CellsOkay As New SortedList

    Const BACK_SLEEP_TIME As Short = 100

    'Holds cell infos for painting in a generational sense.
    'So that we don't hang the main thread painting images we no longer
    'need to display.
    Dim cPaintCells As ArrayList
    ''' <summary>
    ''' Cell and generation the display loop last started on; both stay -1 until its first cell.
    ''' </summary>
    Dim DLTCell As Integer = -1
    Dim DLTGeneration As Integer = -1

    ''' <summary>
    ''' Upper limit for the cell index in one display pass. The loop exits once the index exceeds
    ''' it, so indexes 0 to 1500 are covered, and it is halved to 750 when the control is wider than
    ''' 600 pixels.
    ''' </summary>
    Const DP_BACKGROUND_PAINT_MAX_CELLS As Integer = 1500
    ''' <summary>
    ''' When both cell dimensions are at most 300 the display loop uses the best available
    ''' thumbnail. Larger cells first try a preview-sized load.
    ''' </summary>
    Const CELL_THUMBNAIL_MIN As Integer = 300

    Public bJustChecking As Boolean
    Dim fForm As Form

    ''' <summary>
    ''' Directory most recently enumerated by the preview worker.
    ''' </summary>
    Friend fBackDirInfo As DirectoryInfo

    ''' <summary>
    ''' Last name passed to backgroundCreatePreviewThread, stored even when that name is empty and
    ''' nothing is queued.
    ''' </summary>
    Public sBackgroundImageFolder As String
    ''' <summary>
    ''' Work queues of dpImageInfo entries for the preview, catalog and validate workers. Each is
    ''' created on first use and is read and changed under its SyncRoot lock. Each worker reads
    ''' index 0 and removes that entry after processing it.
    ''' </summary>
    Friend cFolders As ArrayList
    Friend cCatalogFolders As ArrayList
    Friend cValidateFolders As ArrayList

    'Our local storage for the load image.
    Dim m_LoadImage As dpWorkspace
#End Region

    ''' <summary>
    ''' Deferred metadata writing. AddFile records metadata OIDs in a synchronized sorted list.
    ''' WriteMetaDataTask, running on backWriteMetaDataThread, turns those OIDs into database dirty
    ''' marks and then writes every dirty record back to its image file. Shutdown interrupts the
    ''' task's long sleep.
    ''' </summary>
    Friend Class BackgroundWriteMetaData
        'Holds a list of images that are dirty for which we need
        'to write dirty metadata in a lower thread.
        Private Shared mvar_DirtyFileList As SortedList
        ''' <summary>
        ''' Plain list that the synchronized wrapper in mvar_DirtyFileList wraps; the code reads and
        ''' writes through the wrapper only.
        ''' </summary>
        Private Shared pList As SortedList
        ''' <summary>
        ''' Creates the synchronized list on first read and returns the same wrapper afterwards, so
        ''' AddFile and WriteMetaDataTask share one list.
        ''' </summary>
        Private Shared ReadOnly Property DirtyFileList() As SortedList
            Get
                If mvar_DirtyFileList Is Nothing Then
                    pList = New SortedList
                    mvar_DirtyFileList = SortedList.Synchronized(pList)
                Else
                    'List exists, fine.
                End If
                Return mvar_DirtyFileList
            End Get
        End Property
        ''' <summary>
        ''' Calls ImageMetaData.DirtyFileCollection on every read, passing Force through, and
        ''' returns that list's Images collection or Nothing. Each mention in WriteMetaDataTask's
        ''' loop therefore asks again.
        ''' </summary>
        Private Shared ReadOnly Property DirtyFiles(Optional ByVal Force As Boolean = False) As XPCollection
            Get
                Dim cImageList As imageDB.ImageList
                cImageList = ImageMetaData.DirtyFileCollection(Force)
                If cImageList IsNot Nothing Then
                    Return cImageList.Images
                Else
                    Return Nothing
                End If

            End Get
        End Property
        ''' <summary>
        ''' Queues one metadata record by OID, with the OID used as both key and value. A second
        ''' AddFile for an OID that is still queued does nothing. Failures are logged, not thrown.
        ''' </summary>
        Public Shared Sub AddFile(ByVal eMeta As ImageMetaData)
            Try
                dpLog("Added file for background metadata write: " & eMeta.FullPath, "", True)
                ' The indexer returns Nothing for a missing key, so this lookup is the duplicate
                ' check that keeps Add from throwing on a repeated key.
                If DirtyFileList(eMeta.OID) Is Nothing Then
                    'Remember, OID is same for all writable items.
                    DirtyFileList.Add(eMeta.OID, eMeta.OID)
                End If
            Catch ex As Exception
                dpEx(ex, "Failed to add file: " & eMeta.FullPath & " to background write.", True)
            End Try
        End Sub
        ''' <summary>
        ''' Interrupting the thread makes its Thread.Sleep throw ThreadInterruptedException.
        ''' WriteMetaDataTask catches that and starts another pass, so a write happens before the
        ''' loop sees Exiting.
        ''' </summary>
        Public Shared Sub Shutdown()
            If backWriteMetaDataThread IsNot Nothing Then
                backWriteMetaDataThread.Interrupt()
            End If
        End Sub
        ''' <summary>
        ''' Endless worker loop. Each pass reopens the session, marks queued OIDs dirty in the
        ''' database, writes and saves every dirty record, reports status, then sleeps about eight
        ''' minutes or until interrupted. When Exiting is seen it sets the static WritesDone and
        ''' returns, and any later call then returns at once.
        ''' </summary>
        Public Shared Sub WriteMetaDataTask()
            ' Static, so its value survives across calls on any thread.
            Static WritesDone As Boolean = False
            Dim m As ImageMetaData
            Dim oMeta As ImageMetaData
            If WritesDone Then
            Else
                Do While True
                    ' The shared session is reopened at the start of every pass, before any
                    ' lookups by key.
                    DPDB.dbSessionReopen(DPDB.dbSession)
                    If Not DirtyFileList Is Nothing AndAlso DirtyFileList.Count > 0 Then
                        Dim n As Integer
                        Dim lLink As Integer
                        ' Walks backwards because each processed key is removed; removing index n
                        ' leaves the lower, unvisited indexes where they were.
                        For n = DirtyFileList.Count - 1 To 0 Step -1
                            Try
                                lLink = CInt(DirtyFileList.GetByIndex(n))
                                ' Looks up the record by OID in the shared session. A missing
                                ' record is simply not marked, but its key is still removed below.
                                m = CType(DPDB.dbSession.GetObjectByKey(GetType(ImageMetaData), lLink, True), ImageMetaData)
                                If m IsNot Nothing Then
                                    m.MarkDirty(True)
                                End If
                                ' The key is removed only after the lookup and mark succeed. An
                                ' exception leaves it in the list for the next pass.
                                DirtyFileList.Remove(lLink)
                            Catch ex As Exception
                                dpEx(ex, "Failed to add file to Dirty File Collection", False)
                            End Try

                        Next
                    End If
                    Try

                        ' Drains the dirty collection one record at a time. It takes the first
                        ' item, re-fetches it by OID, writes its metadata to the image file,
                        ' removes it from the collection and saves it. The loop stops early when
                        ' Exiting becomes True.
                        While (Not DirtyFiles(False) Is Nothing) AndAlso DirtyFiles(False).Count > 0 AndAlso Not Exiting
                            oMeta = CType(DirtyFiles(False)(0), ImageMetaData)
                            ' Re-fetching by OID gives the object held by the shared session
                            ' rather than the collection's instance, and that object is written
                            ' and saved.
                            m = CType(DPDB.dbSession.GetObjectByKey(GetType(ImageMetaData), oMeta.OID, True), ImageMetaData)
                            backSetStatus("", "", "Background update of: " & m.FileTitle, True, True)
                            m.WriteToFile(False, False)
                            ' The item is removed before the save. If WriteToFile throws, the
                            ' exception leaves the loop and the record stays dirty.
                            DirtyFiles(False).Remove(oMeta)
                            m.MetaSafeSave(True)
                            backSetStatus("", "", "Background update: " & m.FileTitle, True, True)
                        End While
                        ' Exiting stops the thread for good; WritesDone makes any later call to
                        ' this routine return immediately.
                        If Exiting Then
                            WritesDone = True
                            Return
                        End If
                        backSetStatus("", "", "Finished Background update.", True, True)

                        ' 500000 milliseconds is about 8 minutes 20 seconds.
                        ' backgroundCreateWriteMetaDataThread or Shutdown interrupts the sleep so
                        ' queued work is picked up sooner.
                        Thread.Sleep(500000)

                    Catch ex As System.Threading.ThreadInterruptedException
                        dpLog("Background Meta Write got interrupted.", ex.Message, False)
                    Catch ex As ObjectDisposedException
                        dpLog("Cross thread problem in writemetadatatask", "", True)

                    Catch ex As Exception
                        dpEx(ex, "In Meta Write Task", False)
                    End Try
                Loop
            End If

        End Sub
        ''' <summary>
        ''' Synchronous write of one record: metadata goes to the file, then the record is marked
        ''' clean and saved. AlternateSession is False here, so the else branch runs.
        ''' </summary>
        Public Shared Sub WriteMetaData(ByVal eMeta As ImageMetaData)
            Try
                exifCode.WriteMetaDataToFile(eMeta, False, False)
                eMeta.MarkClean(False)
                'Testing and should probably always use 
                'session specific object in background thread.
                Dim AlternateSession As Boolean = False
                If AlternateSession Then
                    dpLog("Saved background sync write", "", False)
                    Dim tMeta As ImageMetaData
                    tMeta = CType(DPDB.dbSession.GetObjectByKey(GetType(ImageMetaData), eMeta.OID), ImageMetaData)
                    If tMeta Is Nothing Then
                    Else
                        tMeta.MarkClean(False)
                        tMeta.MetaSafeSave(True)
                    End If
                Else
                    ' If the save fails, the record is reloaded, marked clean and saved once more.
                    ' A second failure reaches the outer handler and is only logged.
                    eMeta.MarkClean(False)
                    Try
                        eMeta.MetaSafeSave(True)
                    Catch ex As Exception
                        eMeta.Reload()
                        eMeta.MarkClean(False)
                        eMeta.MetaSafeSave(True)
                    End Try

                End If
                ' Uses the background flag so the status call marshals to the main form instead of
                ' touching it from this thread.
                backSetStatus("", "", "Background update: " & eMeta.FileTitle, True, True)
            Catch ex As Exception
                dpEx(ex, "Failed to do background write for meta", False)
            End Try
        End Sub

    End Class


#Region "Function IsUIThread()"
    '------------------------------------------------------------------------------
    'Function IsUIThread
    '------------------------------------------------------------------------------
    'What it does - Identifies if the current thread is the UI thread.
    'Purpose - To identify what code needs to be executed.
    '------------------------------------------------------------------------------
    Friend Function IsUIThread() As Boolean
        ' Compares the thread's Name only. A thread that was never named "UI" returns False.
        If Thread.CurrentThread.Name = "UI" Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region "=Background Thread Code================================================"
#Region "Class BackgroundLoadCard"
    '-----------------------------------------------------------------------------------
    'Class BackgroundLoadCard
    '-----------------------------------------------------------------------------------
    'What it does - Loads the card and gets it into the local file system.
    '-----------------------------------------------------------------------------------
    Friend Class BackgroundLoadCard

#Region "Declarations"
        ''' <summary>
        ''' Totals handed to LCCallback. LoadCard fills FileCount, BytesMoved and MoveTime.
        ''' </summary>
        Friend Structure LoadingStats
            Public Card As String
            Public FileCount As Integer
            Public BytesMoved As Long
            Public TimeElapsed As TimeSpan
            Public MoveTime As TimeSpan
        End Structure
        ''' <summary>
        ''' Shared, so a form can stop a running load. LoadCard checks it before each file, and it
        ''' is also set when a moved file is missing from its destination.
        ''' </summary>
        Friend Shared CancelLoad As Boolean = False
        ''' <summary>
        ''' True from the start of LoadCard until its Finally block, including when the load stops
        ''' early.
        ''' </summary>
        Friend Shared LoadingCard As Boolean = False
        Private LoadStats As New LoadingStats
        ''' <summary>
        ''' Source files as FileInfo values. They are enumerated in sorted-key order while this list
        ''' is locked.
        ''' </summary>
        Friend cfFileList As SortedList
        ''' <summary>
        ''' When True, destination names come from ImageRenameString plus the running number.
        ''' Otherwise the card's own file names are kept.
        ''' </summary>
        Friend RenameImages As Boolean = False

        ''' <summary>
        ''' Options that the caller fills in before the thread starts; LoadCard only reads them.
        ''' </summary>
        Friend TargetDirectory As String
        Friend BackupImages As Boolean
        Friend AutoTag As Boolean
        Friend BackupDirectory As String
        Friend CopyImages As Boolean
        Friend TagNikonImages As Boolean
        Friend TagCanonImages As Boolean
        Friend AddICCProfile As Boolean
        Friend ImageRenameString As String
        Friend ImageCaption As String
        Friend AddPhotoInfo As Boolean
        Friend Credit As String
        Friend CopyRight As String
        Friend AddEXIFasIPTC As Boolean
        Friend CustomCaption As Boolean
        Friend GenerateChecksum As Boolean
        ''' <summary>
        ''' Values written as IPTC/XMP and keywords/categories when CustomCaption is True.
        ''' </summary>
        Friend CustomDataStruct As imageDB.ImageMetaStruct
        Friend LoadAdditionalReaders As Boolean
        ''' <summary>
        ''' Progress callback, invoked on the load thread. During the load the second argument is a
        ''' percentage from 0 to 100; at the end it is -100 for finished or -101 for cancelled.
        ''' </summary>
        Friend LCCallback As frmLoadCard.LoadCardCallbackDelegate


#End Region


        ''' <summary>
        ''' Imports every file in cfFileList. For each file it loads the metadata and works out the
        ''' destination name, resolving name clashes with dpMakeName. It optionally moves or copies
        ''' the file into BackupDirectory first. Then the file either goes through the EXIF tool, to
        ''' add IPTC fields and a colour profile and SaveAs at the destination, or is moved or
        ''' copied as is. After that the record is repointed at its final path and saved, and a
        ''' preview can be queued. Transfer time and bytes build up in LoadStats.
        ''' </summary>
        Public Sub LoadCard()
            Dim dpLocalImg As New dpWorkspace
            Dim fExifTool As New DPEXIFLib.DPEXIFCtrl
            Dim iResult As Integer
            Dim iProfileResult As Integer
            Dim sDestFile As String
            Dim sRename As String
            Dim tmpImage As New clImage
            Dim sExtendedName As String = ""
            Dim IPTCCaption As String

            Dim lElapsedTicks As Long
            Dim tElapsedTime As New TimeSpan(0)
            Dim lBytesMoved As Long = 0
            Dim bAskRename As Boolean = True
            Try
                CancelLoad = False
                LoadingCard = True
                Dim n As Integer
                Dim sNumber As String
                Dim sFormat As String
                ' The same setting is both the starting number and the format used to increment
                ' it; the default "0000" starts numbering at "0000".
                sFormat = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "initial_image_number", "0000")
                'Check to see if settings exist which allow us to set these
                'values from settings file.
                sNumber = sFormat
                Dim FileInfo As FileInfo
                ' Holding the list's lock for the whole import keeps other code that locks
                ' cfFileList from changing it during enumeration. Exit Sub and GoTo out of the
                ' block still release the lock.
                SyncLock cfFileList
                    For Each FileInfo In cfFileList.Values
                        ' Exiting is checked before CancelLoad, so an application exit stops the
                        ' load without the cancel log line.
                        If Exiting Then
                            Exit For
                        End If
                        If CancelLoad Then
                            dpLog("Card load cancelled by user", "", True)
                            Exit For
                        End If


                        dpLog("Before Loadimages of: " & FileInfo.FullName, "", False)
                        resCode.gStats.ImageLoad(True)
                        Dim bSkip As Boolean = False


                        Dim wLoadImage As New clImage
                        wLoadImage.Init(FileInfo.FullName, Nothing, True)

                        ' n is the count of files already started. For the 3rd of 8 files n is 2,
                        ' so the percentage is CInt(2 / 8 * 100) = 25 and the message reads "image
                        ' # 3 of 8".
                        LoadStats.FileCount = n
                        LCCallback.Invoke("About to Load: " & FileInfo.FullName & ", image # " & (n + 1).ToString & " of " & cfFileList.Count.ToString, CInt(n / cfFileList.Count * 100), LoadStats)
                        n += 1
                        Try
                            iResult = 0
                            ' Rename mode builds the name from the pattern, the loaded metadata
                            ' and the current sNumber.
                            If RenameImages Then
                                'Here we are renaming the images for the user's
                                'purposes. 
                                Dim sOldName, sExt As String

                                sOldName = FileInfo.FullName
                                sExt = FileInfo.Extension

                                dpLog("Before Meta Load in LoadImages", "", False)
                                ' A zero MetaLoad result is treated as success and the pattern
                                ' gets the original path. On any other result the file's last
                                ' write time stands in as the EXIF date before the pattern is
                                ' applied.
                                iResult = wLoadImage.MetaLoad(DP.DPDB.dbSession, True, False, False, True)
                                dpLog("After Meta Load in LoadImages", "", False)

                                If iResult = 0 Then
                                    sDestFile = Path.Combine(TargetDirectory, fileCode.fileNamePattern(ImageRenameString, wLoadImage.Meta, sOldName, sNumber) & sExt)
                                Else
                                    ' Generate Target File Name
                                    wLoadImage.Meta.EXIF.DateTime = CStr(FileInfo.LastWriteTime)
                                    sDestFile = Path.Combine(TargetDirectory, _
                                                             fileCode.fileNamePattern(ImageRenameString, wLoadImage.Meta, _
                                                                                      wLoadImage.sFullPath, sNumber) & GetExtension(wLoadImage.sFullPath))
                                End If
                            Else
                                'Here we are using the naming convention kept by the camera
                                'as our basis for identifying the images.
                                dpLog("Before Meta Load in LoadImages", "", False)
                                iResult = wLoadImage.MetaLoad(DP.DPDB.dbSession, True, False, False, True)
                                dpLog("After Meta Load in LoadImages", "", False)
                                ' Camera-named mode keeps the card's file name in the target
                                ' folder.
                                sDestFile = Path.Combine(TargetDirectory, FileInfo.Name)
                            End If

                            ' A clash is resolved by asking dpMakeName for a new name in the same
                            ' folder when bAskRename is True. Otherwise the existing name is kept.
                            If File.Exists(sDestFile) Then
                                If Not bAskRename Then
                                    'Only once is all we need.
                                    iResult = XtraMessageBox.Show("The image: " & Path.GetFileName(sDestFile) & " already exists in your target folder: " & Path.GetDirectoryName(sDestFile) & ". Do you want " & DP.SPLicense.AppName & " to rename this and any other conflicting images?", "Image Rename?", MessageBoxButtons.YesNo)
                                    If iResult = DialogResult.Yes Then
                                        bAskRename = True
                                    Else
                                        XtraMessageBox.Show("File: " & FileInfo.FullName & " skipped.", "Skipped image", MessageBoxButtons.OK)
                                        Continue For
                                    End If
                                End If
                                If bAskRename Then
                                    sDestFile = dpMakeName(GetDirectoryName(sDestFile), GetFileName(sDestFile))
                                End If

                            End If
                            ' Backup and tagging share this branch because both need a working
                            ' copy, tmpImage. With a backup it is the backup file, and without one
                            ' it is the card file itself.
                            If BackupImages OrElse AutoTag Then
                                If BackupImages Then
                                    ' Copy the File to Backup
                                    sRename = Path.Combine(BackupDirectory, Path.GetFileName(sDestFile))

                                    iResult = 0
                                    dpLog("Before CopyTo/MoveTo of: " & FileInfo.FullName, "", True)
                                    lElapsedTicks = Now.Ticks
                                    ' In move mode a read-only source is copied rather than moved,
                                    ' so it stays on the card. Copy mode always copies,
                                    ' overwriting an existing backup.
                                    If CopyImages = False Then
                                        If (CInt(FileInfo.Attributes And FileAttributes.ReadOnly)) > 0 Then
                                            FileInfo.CopyTo(sRename, True)
                                        Else
                                            FileInfo.MoveTo(sRename)
                                        End If
                                    Else
                                        FileInfo.CopyTo(sRename, True)
                                    End If
                                    ' Only transfer time is counted. Now.Ticks are 100-nanosecond
                                    ' units, so a 2-second copy adds 20,000,000 ticks to
                                    ' tElapsedTime.
                                    tElapsedTime = tElapsedTime.Add(New TimeSpan(Now.Ticks - lElapsedTicks))
                                    ' After MoveTo the FileInfo points at the new location, but
                                    ' Length is the same file size either way.
                                    lBytesMoved += FileInfo.Length
                                    dpLog("After CopyTo/MoveTo of: " & FileInfo.FullName, "", True)
                                    If iResult <> 0 AndAlso iResult <> 9998 Then
                                        XtraMessageBox.Show("Error creating backup copy of image: " & FileInfo.FullName & " in folder: " & BackupDirectory, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        bSkip = True
                                    End If

                                    ' From here on the backup file is the source for tagging and
                                    ' for the transfer to the destination.
                                    tmpImage.Init(sRename, Nothing, True)
                                Else
                                    ' Without a backup, tmpImage becomes the same object as
                                    ' wLoadImage, so later steps read the card file.
                                    sRename = FileInfo.FullName
                                    tmpImage = wLoadImage

                                End If
                                ' Tagging path. It decides per file type whether to add IPTC and a
                                ' profile through the EXIF tool and SaveAs, or to fall back to a
                                ' plain transfer.
                                If AutoTag Then
                                    ' Rotate and Tag the Destination File
                                    Dim bExifOkay As Boolean

                                    bExifOkay = False
                                    Try


                                        lElapsedTicks = Now.Ticks
                                        ' For Open a zero result means failure, the opposite of
                                        ' MetaLoad. A failed open stops the whole import.
                                        iResult = fExifTool.Open(sRename)
                                        If iResult = 0 Then
                                            dpLog("Unable to open file: " & sRename & " to load it from card!", "", True)
                                            MsgBox("Had to stop loading images because could not read: " & sRename, MsgBoxStyle.Exclamation)
                                            ' Jumps out of the For Each to the label inside the
                                            ' SyncLock, so the final statistics and callback still
                                            ' run.
                                            GoTo LeaveLoop
                                        End If
                                        tElapsedTime = tElapsedTime.Add(New TimeSpan(Now.Ticks - lElapsedTicks))
                                    Catch ex As Exception
                                        dpEx(ex, "Unable to open: " & sRename & " for tagging.", False)
                                    End Try

                                    ' bInjectProfile decides whether an ICC profile is added;
                                    ' bExifOkay decides between the tagged SaveAs path and a plain
                                    ' transfer.
                                    Dim bInjectProfile As Boolean
                                    ' A JPEG with EXIF resets iResult to 0 and is tagged. A JPEG
                                    ' without EXIF keeps Open's non-zero result, so bExifOkay
                                    ' stays False and the file is transferred unchanged.
                                    If dpImaging.IsJPEG(sRename) Then
                                        If wLoadImage.Meta.HasEXIF() Then
                                            iResult = 0
                                        End If
                                        If iResult = 0 Then
                                            ' Only the two camera makes checked here get a
                                            ' profile; other JPEGs are tagged without one.
                                            If wLoadImage.Meta.IsCamera("CANON", "", "") OrElse _
                                                wLoadImage.Meta.IsCamera("NIKON", "", "") Then
                                                bInjectProfile = True
                                                bExifOkay = True
                                            Else
                                                bInjectProfile = False
                                                bExifOkay = True
                                            End If
                                        End If
                                    ElseIf dpIsExt(sRename, "tif") OrElse dpIsExt(sRename, "nef") OrElse dpIsExt(sRename, "nrw") Then
                                        If wLoadImage.Meta.HasEXIF() Then
                                            iResult = 0
                                        End If

                                        If iResult = 0 Then
                                            bInjectProfile = False
                                            bExifOkay = exifCode.IPTCisOkay(sRename)
                                        Else
                                            bInjectProfile = False
                                            bExifOkay = False
                                        End If
                                        If Not bExifOkay Then
                                            fExifTool.Close()
                                        End If

                                    ElseIf dpImaging.IsCRW(sRename) Then
                                        ' CRW files are not tagged; they take the plain-transfer
                                        ' route.
                                        bInjectProfile = False
                                        If wLoadImage.Meta.HasEXIF() Then
                                            iResult = 0
                                        End If

                                        bExifOkay = False
                                    Else

                                        ' Every other file type is transferred without tagging.
                                        bInjectProfile = False
                                        bExifOkay = False

                                    End If

                                    ' Untagged files are moved or copied as they are; a backup
                                    ' is always copied, so it stays. An existing destination
                                    ' makes the Move or Copy throw; that is logged and the file
                                    ' is marked skipped.
                                    If bExifOkay = False Then
                                        fExifTool.Close()

                                        Dim bTransferOkay As Boolean
                                        Dim sExtendedError As String

                                        bTransferOkay = False
                                        sExtendedError = ""

                                        ' Move or Copy the File to Destination
                                        sExtendedName = sDestFile
                                        Try
                                            dpLog("Before CopyTo/MoveTo of: " & FileInfo.FullName, "", True)
                                            lElapsedTicks = Now.Ticks
                                            ' Moves only when neither copy mode nor a backup is
                                            ' active. With a backup, tmpImage points at the backup
                                            ' file, and copying leaves that backup in place.
                                            If CopyImages = False AndAlso Not BackupImages Then
                                                System.IO.File.Move(tmpImage.sFullPath, sDestFile)
                                            Else
                                                System.IO.File.Copy(tmpImage.sFullPath, sDestFile, False)
                                            End If
                                            tElapsedTime = tElapsedTime.Add(New TimeSpan(Now.Ticks - lElapsedTicks))
                                            dpLog("After CopyTo/MoveTo of: " & FileInfo.FullName, "", True)

                                            ' A failed transfer sets bSkip, which later keeps a
                                            ' preview from being queued for this file.
                                            bTransferOkay = True
                                        Catch ex As Exception
                                            dpEx(ex, "Error Copying/Moving: " & wLoadImage.sFullPath, True)
                                            bTransferOkay = False
                                        End Try

                                        If bTransferOkay Then
                                            If (Not sExtendedError Is Nothing) AndAlso (sExtendedError <> "") AndAlso (sExtendedError <> sDestFile) Then
                                                sDestFile = sExtendedError
                                            End If

                                            ' Transfer Sidecars
                                            wLoadImage.MoveSidecars(sDestFile, CopyImages)


                                        Else
                                            ' Sidecars are moved only after a successful transfer;
                                            ' a failed one only marks the file skipped.
                                            bSkip = True
                                        End If
                                    Else
                                        ' Save a Copy to the Destination
                                        If AddPhotoInfo Then
                                            ' A non-zero first-tag value means an IPTC block
                                            ' already exists; otherwise one is created before any
                                            ' tag is written.
                                            If fExifTool.IPTCFirstTag <> 0 Then
                                            Else
                                                ' Create IPTC Block if needed
                                                iResult = fExifTool.IPTCCreate
                                                If iResult = 0 Then
                                                End If
                                            End If

                                            If Not bSkip Then
                                                If AddPhotoInfo Then


                                                    If CustomCaption = False Then
                                                        iResult = exifCode.IPTCModifyTag(fExifTool, 110, "", Credit, False)
                                                        iResult = exifCode.IPTCModifyTag(fExifTool, 116, "", CopyRight, False)

                                                        wLoadImage.Meta.IPTC.Credit = Credit
                                                        wLoadImage.Meta.IPTC.Copyright = CopyRight
                                                    Else
                                                        ' Custom mode writes the whole CustomDataStruct to
                                                        ' the file through a scratch metadata object. It
                                                        ' then copies the IPTC and XMP parts onto the record
                                                        ' and populates keywords and categories only when
                                                        ' they were supplied.
                                                        Dim customMeta As New ImageMetaData(DP.DPDB.dbSession)
                                                        exifCode.IPTCWriteTags(fExifTool, customMeta, CustomDataStruct, True, False, True)

                                                        wLoadImage.Meta.IPTC = CustomDataStruct.IPTC.Copy()
                                                        wLoadImage.Meta.XMP = CustomDataStruct.XMP.Copy()

                                                        If Not CustomDataStruct.Keywords Is Nothing Then
                                                            wLoadImage.Meta.PopulateKeywords(CustomDataStruct.Keywords)
                                                        End If
                                                        If Not CustomDataStruct.Categories Is Nothing Then
                                                            wLoadImage.Meta.PopulateCategories(CustomDataStruct.Categories)
                                                        End If

                                                    End If
                                                End If

                                                ' Captions come from an EXIF summary of tmpImage,
                                                ' the backup or card file. Any ImageCaption text is
                                                ' put in front: with "Trip: " the caption becomes
                                                ' "Trip: " followed by the summary.
                                                If AddEXIFasIPTC Then
                                                    tmpImage.MetaLoad(DP.DPDB.dbSession, False, True, False, False)
                                                    If Not tmpImage.Meta Is Nothing Then
                                                        IPTCCaption = exifCode.exifShowInfo(tmpImage.Meta, True)
                                                        If ImageCaption <> "" Then
                                                            IPTCCaption = ImageCaption & IPTCCaption
                                                        End If
                                                        wLoadImage.Meta.IPTC.Caption = IPTCCaption

                                                        iResult = exifCode.IPTCModifyTag(fExifTool, 120, "", IPTCCaption, False)
                                                    End If

                                                ElseIf ImageCaption <> "" Then
                                                    ' Without the EXIF summary, a non-empty ImageCaption
                                                    ' alone becomes the caption on both the file and the
                                                    ' record.
                                                    wLoadImage.Meta.IPTC.Caption = ImageCaption
                                                    iResult = exifCode.IPTCModifyTag(fExifTool, 120, "", ImageCaption, False)
                                                End If
                                            End If
                                        End If

                                        ' The profile is added only for JPEGs from the checked
                                        ' makes. The metadata is reloaded first, and the result is
                                        ' only logged.
                                        If AddICCProfile AndAlso bInjectProfile Then
                                            wLoadImage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
                                            dpLog("About to add profile to image: ", sRename, True)
                                            iProfileResult = ICC.ICCAddProfile(fExifTool, wLoadImage.Meta, ICC.iccStruct, System.IO.Path.GetFileName(sRename))
                                            ' All three result values fall through to the same log
                                            ' line, so the import goes on whatever the profile
                                            ' outcome.
                                            Select Case iProfileResult
                                                Case -1
                                                Case 0
                                                Case 1
                                            End Select
                                            dpLog("Added profile to image: " & sRename & " with result: ", iProfileResult.ToString, True)
                                        End If


                                        ' The tagged file reaches the destination through SaveAs,
                                        ' which writes a new file. A clash is resolved with
                                        ' dpMakeName first when bAskRename is True.
                                        sExtendedName = sDestFile

                                        If File.Exists(sExtendedName) Then
                                            If Not bAskRename Then
                                                iResult = XtraMessageBox.Show("The image: " & Path.GetFileName(sDestFile) & " already exists in your target folder: " & Path.GetDirectoryName(sDestFile) & ". Do you want " & DP.SPLicense.AppName & " to rename this and any other conflicting images?", "Rename Images?", MessageBoxButtons.YesNo)
                                                If iResult = DialogResult.Yes Then
                                                    bAskRename = True
                                                End If
                                            End If
                                            If bAskRename Then
                                                sExtendedName = dpMakeName(GetDirectoryName(sDestFile), GetFileName(sDestFile))
                                                lElapsedTicks = Now.Ticks


                                                ' SaveAs returns zero on failure. The user is told
                                                ' and the sidecars are not moved.
                                                iResult = fExifTool.SaveAs(sExtendedName)
                                                tElapsedTime = tElapsedTime.Add(New TimeSpan(Now.Ticks - lElapsedTicks))
                                                ' Bytes are counted from the source file's length,
                                                ' not from the size of the file that was saved.
                                                lBytesMoved += FileInfo.Length


                                                If iResult = 0 Then
                                                    XtraMessageBox.Show("Unable to store image in file: " & sExtendedName)
                                                Else
                                                    wLoadImage.MoveSidecars(sExtendedName, CopyImages)

                                                End If
                                            End If
                                        Else
                                            lElapsedTicks = Now.Ticks
                                            Try

                                                iResult = fExifTool.SaveAs(sExtendedName)
                                                tElapsedTime = tElapsedTime.Add(New TimeSpan(Now.Ticks - lElapsedTicks))
                                                lBytesMoved += FileInfo.Length

                                                If iResult = 0 Then
                                                    XtraMessageBox.Show("Unable to store image in file: " & sExtendedName)
                                                Else
                                                    wLoadImage.MoveSidecars(sExtendedName, CopyImages)

                                                    ' In move mode the card file is deleted after a
                                                    ' successful SaveAs, because SaveAs wrote a copy and
                                                    ' left the original in place.
                                                    If CopyImages = False Then
                                                        fExifTool.Close()
                                                        'Need to delete the original file
                                                        'that was transferred.
                                                        Try

                                                            If File.Exists(wLoadImage.sFullPath) Then
                                                                wLoadImage.DeleteFile(False)
                                                            End If
                                                        Catch ex As Exception
                                                            dpEx(ex, "Didn't find original file: " & wLoadImage.sFullPath & " to delete.", False)
                                                        End Try

                                                    End If
                                                End If
                                            Catch ex As Exception
                                                dpEx(ex, "Failed to save transferred image: " & sExtendedName, False)
                                            End Try


                                        End If

                                        ' Closes the EXIF tool after the file is saved so the next
                                        ' file can be opened with it.
                                        fExifTool.Close()
                                    End If

                                Else
                                    ' Backup without tagging copies from the backup (sRename) to
                                    ' the destination, so the backup stays. A clash is renamed
                                    ' first, because File.Copy with overwrite False throws on an
                                    ' existing file.
                                    sExtendedName = sDestFile
                                    If File.Exists(sExtendedName) Then
                                        If Not bAskRename Then
                                            iResult = XtraMessageBox.Show("The image: " & Path.GetFileName(sDestFile) & " already exists in your target folder. Do you want " & DP.SPLicense.AppName & " to rename this and any other conflicting images?", "Rename Images", MessageBoxButtons.YesNo)
                                            If iResult = DialogResult.Yes Then
                                                bAskRename = True
                                            End If
                                        End If
                                        If bAskRename Then
                                            sExtendedName = dpMakeName(GetDirectoryName(sDestFile), GetFileName(sDestFile))

                                            File.Copy(sRename, sExtendedName, False)

                                            wLoadImage.MoveSidecars(sExtendedName, CopyImages)
                                        Else
                                            'Don't fail here move on to next image.
                                        End If
                                    Else
                                        Dim bTransferOkay As Boolean = False
                                        Try
                                            ' Sidecars follow only when the copy succeeded; a
                                            ' failure is logged and the import goes on with the
                                            ' next file.
                                            File.Copy(sRename, sExtendedName, False)
                                            bTransferOkay = True
                                        Catch ex As Exception
                                            dpEx(ex, "Error Copying: " & sRename & " to: " & sExtendedName, True)
                                            bTransferOkay = False
                                        End Try

                                        If bTransferOkay Then
                                            wLoadImage.MoveSidecars(sExtendedName, CopyImages)
                                        End If
                                    End If
                                End If
                            Else
                                ' Without backup or tagging, move mode moves card files into the
                                ' target and copy mode copies them. Both resolve clashes the same
                                ' way.
                                If CopyImages = False Then
                                    ' Rename and Move the Card File
                                    sExtendedName = sDestFile
                                    ' A clashing name is replaced through dpMakeName when
                                    ' bAskRename is True. Otherwise the file is left where it is.
                                    If File.Exists(sExtendedName) Then
                                        If Not bAskRename Then
                                            iResult = XtraMessageBox.Show("The image: " & Path.GetFileName(sDestFile) & " already exists in your target folder. Do you want " & DP.SPLicense.AppName & " to rename this and any other conflicting images?", "Rename?", MessageBoxButtons.YesNo)
                                            If iResult = DialogResult.Yes Then
                                                bAskRename = True
                                            End If

                                        End If
                                        If bAskRename Then
                                            sExtendedName = dpMakeName(GetDirectoryName(sDestFile), GetFileName(sDestFile))

                                            Try
                                                lElapsedTicks = Now.Ticks
                                                ' MoveTo also repoints FileInfo, so Length and
                                                ' FullName afterwards describe the moved file.
                                                FileInfo.MoveTo(sExtendedName)
                                                tElapsedTime = tElapsedTime.Add(New TimeSpan(Now.Ticks - lElapsedTicks))
                                                lBytesMoved += FileInfo.Length
                                                wLoadImage.MoveSidecars(sExtendedName, CopyImages)
                                                ' If a move reports success but the file is not at
                                                ' the destination, the whole load stops. Exit Sub
                                                ' skips the final callback, though the Finally block
                                                ' still clears LoadingCard.
                                                If Not File.Exists(sExtendedName) Then
                                                    XtraMessageBox.Show("Windows moved file: " & FileInfo.FullName & " to: " & sExtendedName & " but it is not there! Aborting Card Load.", "Abort", MessageBoxButtons.OK)
                                                    CancelLoad = True
                                                    Exit Sub
                                                End If
                                            Catch ex As Exception
                                                dpEx(ex, "Moving file: " & FileInfo.FullName & " to: " & sExtendedName, True)
                                            End Try

                                        Else
                                            'File already exists, skip.
                                        End If
                                    Else
                                        'Move File name is unique
                                        Try
                                            lElapsedTicks = Now.Ticks
                                            ' The name is free, so the file is moved straight to
                                            ' it; no database record is added at this point.
                                            FileInfo.MoveTo(sExtendedName)
                                            tElapsedTime = tElapsedTime.Add(New TimeSpan(Now.Ticks - lElapsedTicks))
                                            lBytesMoved += FileInfo.Length
                                            wLoadImage.MoveSidecars(sExtendedName, CopyImages)
                                        Catch ex As Exception
                                            dpEx(ex, "Error moving: " & wLoadImage.sFullPath & " to: " & sExtendedName, True)
                                        End Try
                                        'Don't add to database this will be done later in metadatapath.
                                    End If
                                Else
                                    ' Copy the Card File (or transfer from backup to destination)
                                    sExtendedName = sDestFile
                                    ' Copy mode uses FileInfo.CopyTo with overwrite False, so a
                                    ' clash has to be renamed first or the file is left out.
                                    If File.Exists(sExtendedName) Then
                                        If Not bAskRename Then
                                            iResult = XtraMessageBox.Show("The image: " & Path.GetFileName(sDestFile) & " already exists in your target folder. Do you want " & DP.SPLicense.AppName & " to rename this and any other conflicting images?", "Rename?", MessageBoxButtons.YesNo)
                                            If iResult = DialogResult.Yes Then
                                                bAskRename = True
                                            End If

                                        End If
                                        If bAskRename Then
                                            sExtendedName = dpMakeName(GetDirectoryName(sDestFile), GetFileName(sDestFile))

                                            Try
                                                lElapsedTicks = Now.Ticks
                                                FileInfo.CopyTo(sExtendedName, False)
                                                tElapsedTime = tElapsedTime.Add(New TimeSpan(Now.Ticks - lElapsedTicks))
                                                lBytesMoved += FileInfo.Length
                                                wLoadImage.MoveSidecars(sExtendedName, CopyImages)
                                            Catch ex As Exception
                                                dpEx(ex, "Error Copying: " & FileInfo.FullName & " to: " & sExtendedName, True)
                                            End Try

                                        Else
                                            'File already exists, skip.
                                        End If
                                    Else
                                        ' Windows will verify the file
                                        Try
                                            dpLog("Before CopyTo/MoveTo of: " & FileInfo.FullName, "", True)
                                            lElapsedTicks = Now.Ticks
                                            ' A CopyTo failure is logged, and the file's metadata
                                            ' is still repointed below.
                                            FileInfo.CopyTo(sExtendedName, False)
                                            tElapsedTime = tElapsedTime.Add(New TimeSpan(Now.Ticks - lElapsedTicks))
                                            lBytesMoved += FileInfo.Length
                                            dpLog("After CopyTo/MoveTo of: " & FileInfo.FullName, "", True)
                                            ' Transfer Sidecars
                                            wLoadImage.MoveSidecars(sExtendedName, CopyImages)
                                            dpLog("After Sidecar CopyTo/MoveTo of: " & FileInfo.FullName, "", True)

                                        Catch ex As Exception
                                            dpEx(ex, "Error2 Copying: " & FileInfo.FullName & " to: " & sExtendedName, True)
                                        End Try
                                    End If
                                End If
                            End If

                            ' Whatever route the file took, the image and its metadata are
                            ' repointed at sExtendedName. Volatile data is refreshed, a checksum
                            ' is made when asked for, and the record is saved.
                            wLoadImage.sFullPath = sExtendedName
                            If Not wLoadImage.Meta Is Nothing Then
                                wLoadImage.Meta.SetFullPath(sExtendedName)
                                wLoadImage.Meta.ReloadVolatileData()
                                ' Checksums are computed on the file at its final path, after any
                                ' tagging and renaming.
                                If GenerateChecksum Then
                                    wLoadImage.Meta.GenerateChecksum()
                                End If

                                wLoadImage.MetaSave(True)
                            End If
                        Catch ex As Exception
                            dpEx(ex, "Error moving image: " & FileInfo.FullName & " to: " & sExtendedName & " from card.", True)

                        End Try

                        Try
                            ' Preview generation is queued for files that were not marked skipped,
                            ' and only when the setting asks for previews during load.
                            If Not bSkip Then
                                ' Passing bDisplay False queues the preview with cell and
                                ' generation -1, so no light-table cell is painted when it
                                ' finishes.
                                If DP.dpAppSettings.bGeneratePreviewsDuringLoad Then
                                    backgroundCreatePreviewThread(sExtendedName, False, -1, -1)
                                End If

                            End If
                        Catch ex As Exception
                            dpEx(ex, "Error starting preview thread from load card", False)
                        End Try

                        ' Val reads the digits, and the result is reformatted with the same
                        ' pattern: with "0000", "0041" becomes 42 and then "0042".
                        sNumber = (Val(sNumber) + 1).ToString(sFormat)

                    Next
' Target of the GoTo from a failed EXIF open; it is still inside the SyncLock.
LeaveLoop:
                End SyncLock
                ' FileCount is the number of files started, including ones skipped by the user or
                ' by a failed backup or transfer.
                LoadStats.MoveTime = tElapsedTime
                LoadStats.BytesMoved = lBytesMoved
                LoadStats.FileCount = n
                If CancelLoad Then
                    ' The out-of-range values -101 and -100 let the callback tell completion apart
                    ' from the 0 to 100 progress calls.
                    LCCallback.Invoke("Canceled Loading Images to: " & TargetDirectory & " after: " & n.ToString & " images.", -101, LoadStats)
                Else
                    LCCallback.Invoke("Finished Loading " & n.ToString & " images to: " & TargetDirectory, -100, LoadStats)
                End If

            Catch ex As Exception
                dpEx(ex, "Failed in background load card", False)
            Finally

                ' Runs on every exit, including the early Exit Sub after a failed move check.
                LoadingCard = False

            End Try


        End Sub

    End Class
#End Region

    ''' <summary>
    ''' Starts the card import on its own thread, bound to this cLoadCard's LoadCard. A lock-guarded
    ''' static flag turns away a second call that arrives while one is being handled.
    ''' </summary>
    Public Sub backgroundCreateLoadCardThread(ByVal cLoadCard As BackgroundLoadCard)
        Dim pExiting As Boolean
        ' Static values are shared by all calls. sBackingUp is tested and set under lockObj so
        ' that only one call at a time gets past the gate.
        Static sBackingUp As Boolean
        Static lockObj As New Object
        SyncLock lockObj
            If Not sBackingUp Then
                sBackingUp = True
                pExiting = False
            Else
                'Skip it
                Exit Sub
            End If
        End SyncLock
        If pExiting Then
            'Skip it
        Else
            sBackingUp = True
            ' A call with no load running creates the thread, bound to that call's cLoadCard; a
            ' load that is still running is interrupted instead of replaced.
            If backLoadCardThread Is Nothing OrElse Not backLoadCardThread.IsAlive Then

                ' The thread runs LoadCard on the instance passed in, so its option fields have to
                ' be set before this call.
                backLoadCardThread = New Thread(AddressOf cLoadCard.LoadCard)
                backLoadCardThread.Name = "LoadCardThread"
                backLoadCardThread.IsBackground = True
                backLoadCardThread.Priority = ThreadPriority.Normal
                ' A single-threaded apartment for the COM components that LoadCard creates, such
                ' as the EXIF control, and for the message boxes it shows.
                backLoadCardThread.SetApartmentState(ApartmentState.STA)
                backLoadCardThread.Start()
            Else
                bJustChecking = False
                backLoadCardThread.Interrupt()
            End If
            ' Reopens the gate for the next call once this one has started or interrupted the
            ' thread.
            sBackingUp = False
        End If
    End Sub

#Region "Sub backGroundCreateWriteMetaDataThread()"
    '***********************************************************************
    '* Name: backgroundCreateWriteMetaDataThread()
    '*
    '* Description: Creates and instantiates WriteMetaDataThread.
    '*
    '* Algorithm:
    '*  if the write meta data thread object does not exists.
    '*     Create the thread object.
    '*     Start the thread running
    '*  else
    '*     Interrupt the thread
    '***********************************************************************

    Public Sub backgroundCreateWriteMetaDataThread()
        ' Static re-entry flag. A call made while another call is in its body returns without
        ' doing anything.
        Static bRunning As Boolean = False

        If bRunning Then
        Else
            bRunning = True
            ' The first call creates the thread. Later calls interrupt it, which wakes
            ' WriteMetaDataTask from its long sleep to start a new pass.
            If backWriteMetaDataThread Is Nothing Then

                backWriteMetaDataThread = New Thread(AddressOf BackgroundWriteMetaData.WriteMetaDataTask)
                backWriteMetaDataThread.Name = "WriteMetaDataThread"
                backWriteMetaDataThread.IsBackground = True
                ' Below-normal priority keeps file writing behind interactive work.
                backWriteMetaDataThread.Priority = ThreadPriority.BelowNormal
                backWriteMetaDataThread.SetApartmentState(ApartmentState.STA)
                backWriteMetaDataThread.Start()
            Else
                backWriteMetaDataThread.Interrupt()
            End If
            bRunning = False

        End If
    End Sub


#End Region

#Region "Sub backgroundCreateLightTableThread"
    '-----------------------------------------------------------------------------------
    'Sub backgroundCreateLightTableThread
    '-----------------------------------------------------------------------------------
    'Starts (or wakes up) the thread which paints the light table.
    '-----------------------------------------------------------------------------------
    Public Sub backgroundCreateLightTableThread(ByRef pLightTable As AxImgList, ByVal celltotal As Integer, ByVal cellwidth As Integer, ByVal cellheight As Integer)
        ' Static re-entry flag for this routine, cleared on every path that leaves it.
        Static bCreating As Boolean = False
        If bCreating Then
            'Skip it
        Else
            bCreating = True
            ' Records whether a control has ever been adopted.
            Static pInitialized As Boolean = False

            Try
                ' A control is adopted when one is passed and either none is set or none was ever
                ' adopted. Once a control is in use, later ones are ignored until the display
                ' thread sets m_LightTable to Nothing after a failure. With no control passed and
                ' none set, the routine returns without starting anything.
                If (pLightTable IsNot Nothing AndAlso m_LightTable Is Nothing) OrElse Not (pLightTable Is Nothing OrElse pInitialized) Then
                    'We are going to set the m_light table value
                    m_LightTable = pLightTable
                    pInitialized = True
                Else
                    If m_LightTable Is Nothing Then
                        bCreating = False
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                dpEx(ex, "Failure to set the Light Table control for background loading.", True)
            End Try

            ' Sizes are stored before the thread is started or woken, so the next display pass
            ' uses them; a width of 0 is stored as 100.
            m_CellTotal = celltotal
            If cellwidth > 0 Then
                m_CellWidth = cellwidth
            Else
                m_CellWidth = 100
            End If
            If cellheight > 0 Then
                m_CellHeight = cellheight
            Else
                m_CellHeight = 100
            End If

            Try
                ' The thread is created once; later calls interrupt it. If the display thread gave
                ' up and set this field to Nothing, the next call creates a fresh one.
                If backLightTableThread Is Nothing Then
                    backLightTableThreadStart = AddressOf backgroundDisplayLightTable
                    backLightTableThread = New Thread(backLightTableThreadStart)
                    backLightTableThread.Name = "LightTableThread"
                    backLightTableThread.IsBackground = True
                    backLightTableThread.Priority = ThreadPriority.Normal
                    backLightTableThread.SetApartmentState(ApartmentState.STA)
                    backLightTableThread.Start()
                Else
                    bJustChecking = False
                    ' The interrupt wakes backgroundDisplayLightTable from its infinite sleep and
                    ' starts a new display pass.
                    backLightTableThread.Interrupt()
                End If
            Catch ex As Exception
                dpLog("Fatal error creating Light Table Thread", ex.Message, True)
            End Try
            bCreating = False
        End If
    End Sub
#End Region


#Region "Function Create Preview"
    '-----------------------------------------------------------------------------------
    ' backgroundCreatePreviewThread
    ' Abstract:
    '	Queues a file or folder for preview generation and
    '	starts the preview thread if needed.
    '-----------------------------------------------------------------------------------
    Public Sub backgroundCreatePreviewThread(ByRef sFolderName As String, ByVal bDisplay As Boolean,
            ByVal iCell As Integer, ByVal iGeneration As Integer)
        ' Recorded before the empty-name check, so an empty call still replaces the stored folder.
        sBackgroundImageFolder = sFolderName

        If cFolders Is Nothing Then cFolders = New ArrayList

        Dim imginfo As New dpImageInfo
        Dim tmpinfo As dpImageInfo

        ' An empty name queues nothing and leaves the worker thread untouched.
        If sFolderName <> "" Then
            'Add to the collection.
            imginfo = Nothing
            imginfo.sFileName = sFolderName
            ' Display requests carry the cell and generation so that the preview worker can paint
            ' that cell when the preview is ready. Other requests use -1 for both.
            If bDisplay Then
                imginfo.bDisplay = True
                imginfo.iCell = iCell
                imginfo.iGeneration = iGeneration
            Else
                imginfo.iCell = -1
                imginfo.iGeneration = -1
            End If

            ' Duplicates are decided by name alone. A second request for a name still waiting is
            ' dropped, together with its cell and generation.
            SyncLock cFolders.SyncRoot
                Dim bCanAdd As Boolean = True
                For Each tmpinfo In cFolders
                    If tmpinfo.sFileName = sFolderName Then
                        'Avoid double paints at all costs
                        bCanAdd = False
                        Exit For
                    End If
                Next
                If bCanAdd Then
                    cFolders.Add(imginfo)
                End If

            End SyncLock
        Else
            Exit Sub
        End If

        Try
            ' The preview thread is created on the first request and kept; later calls only set
            ' the event.
            If backThread Is Nothing Then
                backThreadStart = AddressOf backgroundGeneratePreviews
                backThread = New Thread(backThreadStart)
                backThread.Name = "PreviewGenerationThread"
                backThread.IsBackground = True
                backThread.Priority = ThreadPriority.Normal
                backThread.SetApartmentState(ApartmentState.STA)
                backThread.Start()
            End If
            ' Set after every successful queueing, which wakes the worker if it is waiting on an
            ' empty queue.
            zBackNeedPreviews.Set()
        Catch ex As Exception
            dpLog("Fatal error creating preview thread", ex.Message, True)
        End Try

    End Sub
#End Region

#Region "Function CPaintCellThread"
    '-----------------------------------------------------------------------------------
    'Sub backgroundCreatePaintCellThread
    '-----------------------------------------------------------------------------------
    'Queues a cell for painting and starts the paint thread if needed.
    '-----------------------------------------------------------------------------------

    Public Structure cellinfo
        ''' <summary>
        ''' One pending repaint. generation is m_LightTableGeneration at the time the cell was
        ''' queued, and backgroundPaintCells drops the entry if the counter has moved on.
        ''' </summary>
        Public cell As Integer
        Public tImage As clImage
        Public generation As Integer
    End Structure

    Public Sub backgroundCreatePaintCellThread(ByVal iCell As Integer, ByVal tmpimage As clImage)
        ' The paint queue is created on the first request.
        If cPaintCells Is Nothing Then
            Dim bValidate As Boolean
            bValidate = False
            If bValidate Then
                'Skip out and don't create thread.
                Exit Sub
            End If
            cPaintCells = New ArrayList
        End If
        Dim cellinfo As New cellinfo
        Dim tmpcellinfo As cellinfo

        cellinfo.cell = iCell
        cellinfo.tImage = tmpimage
        ' Stamped with the current generation, so a backgroundLightTableAbort after queuing makes
        ' this entry stale.
        cellinfo.generation = m_LightTableGeneration

        ' Entries are compared by cell and generation. The same cell may be queued again for a
        ' newer generation, but not twice for the same one.
        SyncLock cPaintCells.SyncRoot
            Dim bCanAdd As Boolean = True

            For Each tmpcellinfo In cPaintCells
                If (tmpcellinfo.cell = iCell) AndAlso (tmpcellinfo.generation = cellinfo.generation) Then
                    'Avoid double paints at all costs
                    bCanAdd = False
                    Exit For
                End If
            Next
            If bCanAdd Then
                cPaintCells.Add(cellinfo)
            End If

        End SyncLock

        Try
            ' The paint thread is created once at above-normal priority and reused; later calls
            ' only signal it.
            If backPaintThread Is Nothing Then
                backPaintThreadStart = AddressOf backgroundPaintCells
                backPaintThread = New Thread(backPaintThreadStart)
                backPaintThread.Name = "PaintThread"
                backPaintThread.IsBackground = True
                backPaintThread.Priority = ThreadPriority.AboveNormal
                backPaintThread.SetApartmentState(ApartmentState.STA)
                backPaintThread.Start()
            End If
            zBackNeedPaintCells.Set()
        Catch ex As Exception
            dpLog("Fatal error creating cell painting thread", ex.Message, True)
        End Try
    End Sub
#End Region

    Public Sub backgroundCreateCacheThread(ByRef sImageName As String)

    End Sub


    'Keeps track of what cell we are trying to paint.
    Public Sub backgroundLightTableAbort()

        ' Clearing CellsOkay makes the next display pass repaint every cell. The increment makes
        ' queued paints, the running display pass and pending backgroundSetCell calls with older
        ' generations stop.
        CellsOkay.Clear()
        ' Interlocked makes the increment atomic for callers on any thread.
        Interlocked.Increment(m_LightTableGeneration)

    End Sub


#Region "Sub backgroundWriteMetaDataAbort()"
    Public Sub backgroundWriteMetaDataAbort()

    End Sub
#End Region


    'Keeps track of what catalog folder it is currently working with.
    Public Sub backgroundCreatePreviewFolderAbort()
        ' Atomic increment, so it can be called from any thread.
        Interlocked.Increment(m_CreatePreviewFolderGeneration)

    End Sub


    Friend Sub DoSetCell(ByVal tmpinfo As cellinfo)
        ' Paint-queue entry point. NeedPaint True makes backgroundSetCell skip cells that already
        ' hold an image or are not visible; no preview workspace is passed.
        backgroundSetCell(tmpinfo.cell, tmpinfo.generation, tmpinfo.tImage, Nothing, True, False)
    End Sub

#Region "Sub backgroundSetCell()"
    '-----------------------------------------------------------------------------------
    'Sub backgroundSetCell
    '-----------------------------------------------------------------------------------
    'What it does - Set the cell in the light table.
    '-----------------------------------------------------------------------------------
    Private Sub backgroundSetCell(ByVal iCell As Integer, ByVal myGeneration As Integer, _
            ByVal tmpImage As clImage,
            Optional ByVal PreviewWorkspace As dpWorkspace = Nothing,
            Optional ByVal NeedPaint As Boolean = False,
            Optional ByVal OverrideExisting As Boolean = False)

        ' Paints one cell. It calls the control's members through reflection and checks the
        ' generation several times. It confirms, through the cell's user string, that the cell
        ' still belongs to this file. The image comes from the supplied workspace, the preview
        ' file or a thumbnail; it is scaled and turned into a GDI bitmap for SetCell, followed by
        ' glyphs, the user string and a priority colour. The bitmap handle is freed in Finally.
        Dim cImgList As AxImgList
        Dim hBmp As Integer = 0
        Dim hBmp2 As Integer = 0
        Dim wCellNum As Short
        Dim NewCaption As String
        Dim rRes As Integer
        Dim bPreviewOkay As Boolean
        Dim pSetting As String

        ' With no image there is nothing to paint.
        If tmpImage Is Nothing Then Exit Sub

        Dim lIndex As Integer

        ' A call stamped with an older generation stops before any work.
        If myGeneration < m_LightTableGeneration Then
            Exit Sub
        End If
        ' Falls back to the main form's image list when no light-table control has been adopted.
        If Not m_LightTable Is Nothing Then
            cImgList = m_LightTable
        Else
            dpLog("Error in background set cell #: ", iCell.ToString, True)
            ' Logged so the fallback shows up in the log.
            cImgList = resCode.fMain.pubImages.ImgList
        End If

        Try
            Dim [cType] As Type
            Dim cMethodInfo, cMethodInfoBackground, cMethodInfoUser, cGetCellUserString, cGetCellUserData As System.Reflection.MethodInfo
            Dim cParams, cParamsBack, cParamsUser, cParamsUserString, cParamsUserData, cParamsImg As Object()
            Dim oInvokeResult As Object
            Dim bHasImage As Boolean

            ' Members are found on the control's runtime type, and each argument array is sized
            ' from its method's parameter count. The code then fills index 0, and 1 to 3 where
            ' needed, so those counts must be at least that large.
            [cType] = cImgList.GetType

            cMethodInfo = [cType].GetMethod("SetCell")
            cMethodInfoBackground = [cType].GetMethod("SetCellTextBackgroundColor")
            cMethodInfoUser = [cType].GetMethod("SetCellUserString")
            cGetCellUserString = [cType].GetMethod("GetCellUserString")
            cGetCellUserData = [cType].GetMethod("GetCellUserData")

            Dim cMHasImage As System.Reflection.MethodInfo
            cMHasImage = [cType].GetMethod("HasImage")

            ' SetCell receives four arguments below: cell, bitmap handle, caption and index.
            ReDim cParams(cMethodInfo.GetParameters.Length - 1)
            ReDim cParamsBack(cMethodInfoBackground.GetParameters.Length - 1)
            ReDim cParamsUser(cMethodInfoUser.GetParameters.Length - 1)
            ReDim cParamsUserString(cGetCellUserString.GetParameters.Length - 1)
            ReDim cParamsUserData(cGetCellUserData.GetParameters.Length - 1)
            ReDim cParamsImg(cMHasImage.GetParameters.Length - 1)

            wCellNum = CShort(iCell)
            ' The image's own index is used when positive; otherwise the cell number plus one, so
            ' cell 0 gets index 1.
            If tmpImage.lIndex > 0 Then
                lIndex = tmpImage.lIndex
            Else
                lIndex = iCell + 1
            End If


            'Here we are checking if there is a valid preview and
            'if we don't have a valid preview (and no full screen preview
            '(In this case PreviewWorkspace)
            'we require a generated preview to go forth.
            bPreviewOkay = dpImaging.PreviewOkay(tmpImage.sFullPath, Nothing)
            ' Calls from the preview worker pass NeedPaint False and need a valid preview to
            ' continue; queued repaints go on either way.
            If tmpImage Is Nothing OrElse (Not (NeedPaint OrElse bPreviewOkay)) Then
                'No need to do anything
                Exit Sub
            End If


            ' Repeats the control fallback in case cImgList is still Nothing.
            If cImgList Is Nothing Then
                If Not m_LightTable Is Nothing Then
                    cImgList = m_LightTable
                Else
                    dpLog("Error in background set dynamic cell #: ", iCell.ToString, True)
                End If
            End If

            Dim workImage As New dpWorkspace
            ' For queued repaints, a cell that already holds an image is left alone.
            If NeedPaint Then
                Try
                    ' The argument array is Object, so the cell number is boxed as a Short to
                    ' match the control's signature.
                    cParamsImg(0) = CShort(iCell)

                    Dim ilistImages As AxImgList
                    ilistImages = resCode.fMain.pubImages.ImgList
                    ' The main form's image list is the lock every paint path in this module uses
                    ' for control calls.
                    SyncLock ilistImages
                        oInvokeResult = cMHasImage.Invoke(cImgList, cParamsImg)
                    End SyncLock

                    bHasImage = Convert.ToBoolean(oInvokeResult)

                    ' HasImage True means the cell was painted already, so this repaint is not
                    ' needed.
                    If bHasImage Then
                        Exit Sub
                    End If

                Catch ex As Exception
                    dpEx(ex, "Can't check for image in cell: " & iCell.ToString, False)

                End Try

            End If

            Dim ilistUserString As AxImgList
            ilistUserString = resCode.fMain.pubImages.ImgList
            ' The ownership check, the load and the write all run under the same lock. Monitor
            ' locks are re-entrant, so the nested SyncLocks on the same list below do not block
            ' this thread.
            SyncLock ilistUserString

                Try

                    Dim sfilename As String
                    Dim lUserData As Integer
                    cParamsUserString(0) = wCellNum
                    ' The cell's user string holds the full path of the file assigned to it. A
                    ' different path means the cell now belongs to another image, and painting
                    ' stops.
                    sfilename = CStr(cGetCellUserString.Invoke(cImgList, cParamsUserString))

                    ' An empty user string also differs from the path, so an unassigned cell is
                    ' not painted here.
                    If sfilename <> tmpImage.sFullPath Then
                        Exit Sub
                    Else
                        cParamsUserData(0) = wCellNum
                        ' A positive user-data value overrides the index and is written back onto
                        ' the image object.
                        lUserData = CInt(cGetCellUserData.Invoke(cImgList, cParamsUserData))

                        If lUserData > 0 Then
                            tmpImage.lIndex = lUserData
                            lIndex = lUserData
                        End If
                    End If

                    Dim bLoaded As Boolean = False
                    Dim bCorrupted As Boolean = False
                    If (NeedPaint AndAlso (Not cImgList.IsCellVisible(wCellNum))) Then
                        'If we are a high quality image, on an image which was
                        'invisible, ignore it. We will reload it later when
                        'it gets painted again on demand.
                        Exit Sub
                    End If
                    If m_LightTableGeneration > myGeneration Then
                        'Paint cell operations abort.
                        Exit Sub
                    End If
                    If (Not PreviewWorkspace Is Nothing) AndAlso dpImaging.IsValid(PreviewWorkspace.Image) Then
                        'We have a fullscreen dpWorkSpace we can use for the thumbnail
                        workImage.Image = PreviewWorkspace.Image
                        bLoaded = True
                    Else
                        ' A preview file that loads at full scale sets bCorrupted. Despite the
                        ' name, that flag later adds the cell to CellsOkay, so the display loop
                        ' skips it.
                        If bPreviewOkay Then
                            rRes = workImage.Load(dpImaging.PreviewPath(tmpImage.sFullPath), JpegScaleFactor.Full)
                            If rRes = 0 Then
                                bLoaded = True
                                ' bLoaded is only set when Load returns 0, which is the success
                                ' code here.
                                bCorrupted = True
                            End If
                        Else
                            ' Without a preview a thumbnail is used. For image and media files,
                            ' preview generation is then queued for this cell and the current
                            ' generation, so a sharper version can replace it.
                            bLoaded = workImage.LoadThumbnail(tmpImage)
                            ' Media files also qualify, so video cells get a preview request too.
                            If dpImaging.IsImageFile(tmpImage.sFullPath) = dpImaging.eImageType.dp_image OrElse dpImaging.IsMedia(tmpImage.sFullPath) Then
                                backgroundCreatePreviewThread(tmpImage.sFullPath, True, wCellNum, backgroundGetLTGeneration())
                            End If
                            dpLog("Got: " & bLoaded.ToString & " for: " & tmpImage.sFullPath, "", False)
                        End If
                    End If


                    ' Scales to fit the stored cell size and converts to monitor colour when the
                    ' colour-correct setting is "ICC". It then takes a GDI bitmap handle and
                    ' disposes the workspace, since only the handle is needed from here on.
                    If bLoaded AndAlso dpImaging.IsValid(workImage.Image) Then
                        dpImaging.BitmapSizeToFit(workImage, m_CellWidth, m_CellHeight, True, False,
                                        dpImaging.imageType.dp_image_thumb_any, "Thumbnail")
                        If DP.dpAppSettings.sColorCorrect = "ICC" Then
                            ' Conversion happens before the handle is taken, so the bitmap carries
                            ' the monitor-corrected pixels.
                            workImage.ConvertToMonitor()
                        End If
                        ' The handle is an unmanaged GDI object; the Finally block below deletes
                        ' it.
                        hBmp = dpImaging.HBitmap(workImage)
                        hBmp2 = hBmp
                        workImage.Image.Dispose()
                        workImage.Dispose()
                    Else
                        ' With nothing loaded, SetCell gets a zero handle, so the caption and user
                        ' string are still set.
                        hBmp2 = 0
                    End If

                    ' Caption built by the main form for this cell and image.
                    NewCaption = resCode.fMain.pubImages.MakeCaptionLong(iCell, tmpImage)

                    ' Order matches SetCell's parameters: cell, bitmap handle, caption, index.
                    cParams(0) = wCellNum
                    cParams(1) = hBmp2
                    cParams(2) = NewCaption
                    cParams(3) = lIndex

                    cParamsUser(0) = wCellNum
                    cParamsUser(1) = tmpImage.sFullPath

                    ' Last generation check before writing. A newer generation means a later
                    ' operation owns the cells.
                    If myGeneration = m_LightTableGeneration Then
                        Try

                            ' SetCell, then glyphs, then the user string that records which file
                            ' now occupies the cell. All three run under the list lock so other
                            ' painters cannot interleave.
                            SyncLock resCode.fMain.pubImages.ImgList
                                pSetting = "SetCell"
                                cMethodInfo.Invoke(cImgList, cParams)
                                pSetting = "PaintGlyphs"
                                resCode.fMain.pubImages.PaintGlyphs(myGeneration, wCellNum, tmpImage)
                                pSetting = "UserString"
                                cMethodInfoUser.Invoke(cImgList, cParamsUser)
                            End SyncLock

                            ' Cells painted from a real preview are remembered so the display loop
                            ' does not repaint them.
                            If bCorrupted Then
                                If Not CellsOkay.ContainsKey(wCellNum) Then
                                    CellsOkay.Add(wCellNum, tmpImage)
                                End If
                            End If
                            pSetting = "SetStatus"

                            ' Records which cell now shows this image.
                            tmpImage.lDisplayIndex = iCell


                            ' Static, so the priority collection is built on the first coloured
                            ' cell and reused afterwards.
                            If tmpImage.Meta IsNot Nothing AndAlso tmpImage.Meta.Priority <> 0 Then
                                'Also set cell caption appropriately.
                                Static Priorities As XPCollection = New XPCollection(GetType(imageDB.Priority))

                                ' Priorities index the collection directly, so 1 to Count-1 are
                                ' valid; any other value gives background 0.
                                If tmpImage.Meta.Priority > 0 AndAlso tmpImage.Meta.Priority <= Priorities.Count - 1 Then
                                    Dim Pri As imageDB.Priority
                                    Pri = CType(Priorities(tmpImage.Meta.Priority), imageDB.Priority)
                                    Dim cc As System.Drawing.Color

                                    ' FromArgb splits the stored value, and RGB rebuilds it with
                                    ' red in the low byte: R=0, G=128, B=255 gives 0 + 128*256 +
                                    ' 255*65536 = 16744448.
                                    cc = System.Drawing.Color.FromArgb(Pri.Color)
                                    If cc.R = 0 AndAlso cc.G = 0 AndAlso cc.B = 0 Then
                                        'Fix a problem with black priorities not properly reflected
                                        'in the LightTable.
                                        cParamsBack(1) = 0
                                        dpLog("Setting background Light Table to Black in Display Light Table", "", False)
                                    Else
                                        ' Non-black colours are passed in the control's red-low
                                        ' RGB form.
                                        cParamsBack(1) = RGB(cc.R, cc.G, cc.B)
                                    End If
                                Else
                                    cParamsBack(1) = 0
                                End If
                                ' Cell number for the highlight call, boxed as a Short like the
                                ' others.
                                cParamsBack(0) = CShort(iCell)
                                ' The generation is checked again because time has passed since
                                ' the SetCell check.
                                If myGeneration = m_LightTableGeneration Then
                                    pSetting = "SetHighlight"


                                    SyncLock resCode.fMain.pubImages.ImgList
                                        cMethodInfoBackground.Invoke(cImgList, cParamsBack)
                                    End SyncLock
                                Else
                                    Exit Sub
                                End If
                            End If


                        Catch ex As Exception
                            dpEx(ex, "Failed to set cell: " & iCell.ToString & " image: " & tmpImage.sTitle, False)

                        End Try
                    Else
                        'do nothing, another operation ahead of this
                        Exit Sub
                    End If
                Catch ex As Exception
                    dpEx(ex, "Failed to load cell: " & iCell.ToString & " image: " & tmpImage.sTitle, False)
                Finally
                    ' hBmp2 is a copy of hBmp, so only one DeleteObject runs. Exit Sub inside the
                    ' Try still passes through here, and both stay 0 if no bitmap was made.
                    If hBmp2 <> 0 Then
                        winCode.DeleteObject(hBmp2)
                    ElseIf hBmp <> 0 Then
                        winCode.DeleteObject(hBmp)
                    End If

                End Try


            End SyncLock
        Catch ex As Exception
            dpEx(ex, "Failure in backgroundsetcell", False)
        End Try

    End Sub
#End Region


#Region "Function backgroundDisplayLightTable()"
    '-----------------------------------------------------------------------------------
    'Sub backgroundDisplayLightTable
    '-----------------------------------------------------------------------------------
    'What it does - Displays the light table in the background.
    '-----------------------------------------------------------------------------------

    Public Sub backgroundDisplayLightTable()
        ' This algorithm:
        '   0. Select collection to display
        '   1. Find out how many we need to display
        '   2. Set the scroll bars
        '   3. Initialize all the thumbnail cells
        '   4. Fill all the initial thumbnails
        '
        'Note that the background display will set the
        'light table bitmap in whatever generation it was.
        Static bRunning As Boolean
        ' Static re-entry flag. A second start while a display thread runs returns at once, and
        ' the Finally block clears it when the thread leaves.
        If bRunning Then
            'Already running
        Else
            bRunning = True

            ' One workspace is reused for every cell of every pass.
            Dim wPreviewWS As New dpWorkspace
            ' Synchronous loading, so the image is ready as soon as Load returns.
            wPreviewWS.Asynchronous = False
            Dim rRes As Integer
            Dim hBmp As Integer
            Dim hBmp2 As Integer
            Dim x As Integer
            ' Short because the control's cell arguments are Short; cell numbers above 32767 would
            ' overflow CShort.
            Dim iCell As Short = 0 'We are using a short here.
            Dim sNamePattern As String
            Dim iNewName As Integer
            Dim iCurrentGeneration As Integer
            Dim oCellTotal As Object
            Dim bHasImage As Boolean

            sNamePattern = "BACKGROUND"
            iNewName = 1
            oCellTotal = New Object

            ' Without a control the thread ends right away.
            If m_LightTable Is Nothing Then
                'No Light Table to display.
                Exit Sub
            End If
            ' Static, so failures accumulate across thread runs. After more than 10, later starts
            ' only log and end, which stops light-table painting until the process restarts.
            Static DLTFailCount As Integer = 0

            Static bPreviewInitialized As Boolean = False
            If Not bPreviewInitialized Then
                Dim lpdImage As New Atalasoft.Imaging.AtalaImage
                lpdImage.Dispose()
                bPreviewInitialized = True
            End If
            ' DLTFailCount only ever goes up here, so once over 10 every later start stops at this
            ' check.
            If DLTFailCount > 10 Then
                dpLog("Exceeded FAILURE count in Light Table display thread", "", True)
            Else
                Try
                    'Need to load the thumbnails from the database.
                    Dim tmpInfo As clImage = Nothing
                    ' Each pass captures the generation, paints up to the cell limit, then sleeps
                    ' without a timeout. backgroundCreateLightTableThread's Interrupt throws
                    ' ThreadInterruptedException out of that sleep; it is caught below and the
                    ' loop starts the next pass.
                    Do While True
                        ' Captured once per pass, and every cell compares against it through
                        ' CheckLTGeneration.
                        iCurrentGeneration = m_LightTableGeneration
                        Try
                            'At the end of a binding, we'll change m_lightTable
                            'to nothing to get this thread to restart.
                            dpLog("DLT begin display", "", False)
                            ' A control that was set to Nothing or a changed generation skips the
                            ' work of this pass.
                            If m_LightTable Is Nothing OrElse iCurrentGeneration <> m_LightTableGeneration Then
                                'Need to abort this display.
                            Else
                                dpLog("DLT display with correct generation number", "", False)
                                Dim iImageCount As Integer

                                iImageCount = m_CellTotal

                                Dim [cType] As Type
                                Dim cMethodInfo, cMHasImage, cMethodInfoBackground, cMethodInfoUser As System.Reflection.MethodInfo
                                Dim cParams, cParamsImg, cParamsBack, cParamsUser As Object()
                                Dim cMethodPropertyInfo, cMethodWidthPropertyInfo As System.Reflection.PropertyInfo

                                Dim iNumberCellsPaint As Integer

                                ' Reflection lookups are done once per pass against the control's
                                ' current type.
                                [cType] = m_LightTable.GetType
                                cMethodInfo = [cType].GetMethod("SetCell")
                                cMHasImage = [cType].GetMethod("HasImage")
                                cMethodInfoBackground = [cType].GetMethod("SetCellTextBackgroundColor")
                                cMethodInfoUser = [cType].GetMethod("SetCellUserString")
                                ' CellTotal and CellWidth are properties, so they are read with
                                ' PropertyInfo.GetValue.
                                cMethodPropertyInfo = [cType].GetProperty("CellTotal") 'Cell Total is a PROPERTY
                                cMethodWidthPropertyInfo = [cType].GetProperty("CellWidth") 'Cell Width is a PROPERTY

                                Try
                                    ' Argument arrays are sized from each method's parameter count
                                    ' and reused for every cell.
                                    ReDim cParams(cMethodInfo.GetParameters.Length - 1)
                                    ReDim cParamsImg(cMHasImage.GetParameters.Length - 1)
                                    ReDim cParamsBack(cMethodInfoBackground.GetParameters.Length - 1)
                                    ReDim cParamsUser(cMethodInfoUser.GetParameters.Length - 1)

                                    ' Width above 600 halves the limit: at width 800 the pass
                                    ' stops after index 750.
                                    iNumberCellsPaint = DP_BACKGROUND_PAINT_MAX_CELLS
                                    If CInt(cMethodWidthPropertyInfo.GetValue(m_LightTable, Nothing)) > 600 Then
                                        iNumberCellsPaint \= 2
                                    End If
                                    ' iImageCount comes from the create call, not from the
                                    ' control, which is checked against CellTotal per cell.
                                    For x = 0 To iImageCount - 1
                                        ' Strict greater-than, so cell index 1500 (or 750) is
                                        ' still painted.
                                        If x > iNumberCellsPaint Then
                                            Exit For
                                        End If

                                        ' Cells painted from a real preview since the last abort
                                        ' are left alone.
                                        If CellsOkay.ContainsKey(CShort(x)) Then
                                            If dpIsTEST() Then dpLog("Skipping Cell: " & x.ToString, " of: " & iImageCount.ToString, True)
                                            'Skip this cell we've already painted it.
                                        Else
                                            If dpIsTEST() Then dpLog("Painting Cell: " & x.ToString, " of: " & iImageCount.ToString, True)
                                            ' A newer generation ends this pass at once; the
                                            ' thread then sleeps until the next interrupt.
                                            If CheckLTGeneration(iCurrentGeneration) Then
                                                ' Check if this cell is already filled
                                                Try
                                                    iCell = CShort(x)
                                                    ' Records progress for the module's DLT fields
                                                    ' before the control is touched.
                                                    DLTCell = iCell
                                                    DLTGeneration = iCurrentGeneration

                                                    dpLog("DLT display for cell: " & iCell.ToString & " with correct generation number", "", False)

                                                    Try
                                                        ' CellTotal is read for every cell because the
                                                        ' control may still be allocating cells. Failing to
                                                        ' read it drops the control and the thread
                                                        ' reference, counts a failure and ends the thread,
                                                        ' so the next create call starts over.
                                                        oCellTotal = cMethodPropertyInfo.GetValue(m_LightTable, Nothing)

                                                    Catch ex As Exception
                                                        If dpIsTEST() Then
                                                            dpEx(ex, "Error Getting Cell Total for Light Table at cell: " & x.ToString, True)
                                                        Else
                                                            dpEx(ex, "Error Getting Cell Total for Light Table at cell: " & x.ToString, False)
                                                        End If
                                                        ' Clearing both references lets
                                                        ' backgroundCreateLightTableThread adopt a control
                                                        ' and build a new thread.
                                                        m_LightTable = Nothing
                                                        backLightTableThread = Nothing
                                                        DLTFailCount += 1
                                                        Exit Sub
                                                    End Try
                                                    ' A cell beyond what the control has allocated ends
                                                    ' the pass.
                                                    If CShort(oCellTotal) <= iCell Then
                                                        dpLog("Trying to display cell which has not been allocated yet", "", False)
                                                        Exit For
                                                    End If
                                                    cParamsImg(0) = iCell
                                                    Dim ilistImg As AxImgList
                                                    ilistImg = resCode.fMain.pubImages.ImgList
                                                    ' HasImage is called under the same list lock as the
                                                    ' other paint paths.
                                                    SyncLock ilistImg
                                                        bHasImage = Convert.ToBoolean(cMHasImage.Invoke(m_LightTable, cParamsImg))
                                                    End SyncLock
                                                Catch ex As Exception
                                                    dpEx(ex, "Error checking for image on cell #: " & iCell.ToString, False)
                                                    'This was to handle a non-reproduced crash in the light table setting.
                                                    [cType] = m_LightTable.GetType
                                                    cMethodInfo = [cType].GetMethod("SetCell")
                                                    cMHasImage = [cType].GetMethod("HasImage")
                                                    cMethodInfoBackground = [cType].GetMethod("SetCellTextBackgroundColor")
                                                    cMethodPropertyInfo = [cType].GetProperty("CellTotal") 'Cell Total is a PROPERTY
                                                    cMethodInfoUser = [cType].GetMethod("SetCellUserString")
                                                    Exit For
                                                End Try
                                            Else
                                                Exit For
                                            End If
                                            ' Only empty cells are filled; cells that already hold
                                            ' an image are left as they are.
                                            If Not bHasImage Then
                                                Try
                                                    ' The image object comes from the main form's list
                                                    ' by index, and its metadata is loaded so the
                                                    ' caption and priority are available.
                                                    tmpInfo = resCode.fMain.pubImages.GetImageObject(x)
                                                    If Not tmpInfo Is Nothing Then
                                                        dpLog("Starting MetaLoad of: " & tmpInfo.sFullPath, "", False)
                                                        ' A failed MetaLoad is logged, and the cell is still
                                                        ' tried with whatever tmpInfo holds.
                                                        tmpInfo.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
                                                        dpLog("Ending MetaLoad of: " & tmpInfo.sFullPath, "", False)
                                                    Else
                                                        'Image doesn't exist in the collection.
                                                    End If
                                                Catch ex As Exception
                                                    dpEx(ex, "Error Getting Image Object for item#: " & x.ToString, False)
                                                End Try
                                                Dim bLoadedOkay, bCorrupted As Boolean

                                                bLoadedOkay = False
                                                bCorrupted = False

                                                ' Catalogued image files with a valid preview load
                                                ' the preview file. It is loaded at half scale when
                                                ' both cell dimensions are under 1000 and at full
                                                ' scale otherwise.
                                                If tmpInfo IsNot Nothing AndAlso dpImaging.IsImageFile(tmpInfo.sFullPath) = dpImaging.eImageType.dp_image AndAlso dpImaging.PreviewOkay(tmpInfo.sFullPath, Nothing) Then
                                                    'we will load the preview in order to get an image.
                                                    If m_CellWidth < 1000 AndAlso m_CellHeight < 1000 Then
                                                        ' Half scale gives a smaller decode for cells that
                                                        ' are well below preview size.
                                                        rRes = wPreviewWS.Load(dpImaging.PreviewPath(tmpInfo.sFullPath), JpegScaleFactor.Half)
                                                    Else
                                                        rRes = wPreviewWS.Load(dpImaging.PreviewPath(tmpInfo.sFullPath), JpegScaleFactor.Full)
                                                    End If
                                                    ' Zero is success. bCorrupted then marks a real
                                                    ' preview, which also stops another preview request
                                                    ' below.
                                                    If rRes = 0 Then
                                                        bCorrupted = True
                                                        bLoadedOkay = True
                                                    Else
                                                        ' A preview that fails to load is deleted.
                                                        ' bCorrupted stays False, so the request at the end
                                                        ' of the cell queues it to be built again.
                                                        dpLog("Deleting bad preview: ", dpImaging.PreviewPath(tmpInfo.sFullPath), True)
                                                        File.Delete(dpImaging.PreviewPath(tmpInfo.sFullPath))
                                                    End If
                                                Else
                                                    ' Without a usable preview the image is loaded
                                                    ' directly, sized by the cell dimensions.
                                                    If Not tmpInfo Is Nothing AndAlso Not tmpInfo.sFullPath Is Nothing Then


                                                        Dim displayInfo As dpImaging.DisplayInfo
                                                        displayInfo = Nothing
                                                        ' Only the output type is set; the rest of the
                                                        ' structure keeps its default values.
                                                        displayInfo.outputType = "Monitor"
                                                        ' Small cells (both sides at most 300) take the best
                                                        ' thumbnail of any size. Larger cells try a
                                                        ' preview-type load first and fall back to a large
                                                        ' thumbnail.
                                                        If m_CellWidth <= CELL_THUMBNAIL_MIN AndAlso m_CellHeight <= CELL_THUMBNAIL_MIN Then
                                                            bLoadedOkay = tmpInfo.LoadBestThumbnail(wPreviewWS, False, displayInfo, False, False, dpImaging.imageType.dp_image_thumb_any, False)
                                                        Else
                                                            ' LoadFile returns 0 on success, like the preview
                                                            ' load above.
                                                            rRes = tmpInfo.LoadFile(wPreviewWS, -1, dpImaging.imageType.dp_image_preview, displayInfo, True, False, Nothing, False)
                                                            If rRes = 0 Then
                                                                bLoadedOkay = True
                                                            Else
                                                                ' Large thumbnails are the fallback for big cells
                                                                ' when no preview-type load is possible.
                                                                bLoadedOkay = tmpInfo.LoadBestThumbnail(wPreviewWS, False, displayInfo, False, False, dpImaging.imageType.dp_image_thumb_large, False)
                                                            End If
                                                        End If
                                                    Else
                                                        bLoadedOkay = False
                                                    End If

                                                End If
                                                ' Only a successful load produces a bitmap, caption,
                                                ' index and control update for this cell.
                                                If bLoadedOkay Then
                                                    Try
                                                        ' Colour is converted before scaling when the
                                                        ' colour-correct setting is "ICC".
                                                        If DP.dpAppSettings.sColorCorrect = "ICC" Then
                                                            wPreviewWS.ConvertToMonitor()
                                                        End If
                                                        If dpImaging.IsValid(wPreviewWS.Image) Then
                                                            ' Fits the image into the stored cell size before
                                                            ' the GDI handle is taken.
                                                            dpImaging.BitmapSizeToFit(wPreviewWS, m_CellWidth, m_CellHeight, True, True,
                                                                dpImaging.imageType.dp_image_half, "Thumbnail")

                                                            ' Unmanaged handle freed in the Finally block below
                                                            ' once the cell has been set.
                                                            hBmp = dpImaging.HBitmap(wPreviewWS)

                                                            wPreviewWS.Image.Dispose()
                                                            wPreviewWS.Dispose()
                                                        Else
                                                            dpLog("Invalid bitmap in DLT for cell: " & iCell.ToString, "", False)
                                                            hBmp = 0
                                                        End If
                                                        ' hBmp2 keeps the handle value; hBmp is the one
                                                        ' freed.
                                                        hBmp2 = hBmp

                                                        sNamePattern = resCode.fMain.pubImages.MakeCaptionLong(x, tmpInfo)

                                                        ' Same index rule as backgroundSetCell: the image's
                                                        ' own positive index, otherwise cell plus one.
                                                        If tmpInfo.lIndex <= 0 Then
                                                            iNewName = iCell + 1
                                                        Else
                                                            iNewName = tmpInfo.lIndex
                                                        End If

                                                        ' Argument order matches SetCell: cell, bitmap,
                                                        ' caption, index.
                                                        cParams(0) = iCell
                                                        cParams(1) = hBmp
                                                        cParams(2) = sNamePattern
                                                        cParams(3) = iNewName

                                                        cParamsBack(0) = iCell
                                                        cParamsUser(0) = iCell
                                                        cParamsUser(1) = tmpInfo.sFullPath
                                                        'here we'll decide on the way to display the entry
                                                        If CheckLTGeneration(iCurrentGeneration) Then
                                                            Try
                                                                ' Cells are set only while the control is visible. A
                                                                ' hidden control is logged, and the cell is left for
                                                                ' a later pass.
                                                                If m_LightTable.Visible Then
                                                                    ' SetCell, glyphs and user string go in together
                                                                    ' under the list lock, as in backgroundSetCell.
                                                                    SyncLock resCode.fMain.pubImages.ImgList
                                                                        Try
                                                                            cMethodInfo.Invoke(m_LightTable, cParams)

                                                                            resCode.fMain.pubImages.PaintGlyphs(iCurrentGeneration, iCell, tmpInfo)

                                                                            cMethodInfoUser.Invoke(m_LightTable, cParamsUser)
                                                                        Catch ex As Exception
                                                                            dpEx(ex, "Failed to paint LT cell", False)
                                                                        End Try

                                                                    End SyncLock
                                                                Else
                                                                    dpLog("Trying to set Cell for invisible Light Table: ", tmpInfo.sFullPath, True)
                                                                End If


                                                            Catch ex As Exception
                                                                ' An interrupt that surfaces as the inner exception
                                                                ' ends this pass. Any other failure drops the
                                                                ' control and the thread reference, counts a failure
                                                                ' and ends the thread.
                                                                If Not ex.InnerException Is Nothing AndAlso TypeOf ex.InnerException Is Threading.ThreadInterruptedException Then
                                                                    'Break out of the Light Table painting loop we've been interrupted.
                                                                    Exit For
                                                                End If
                                                                dpEx(ex, "Setting cell: " & Format(iCell, "") & " in background light table.", True)
                                                                ' Same reset as the CellTotal failure, so the next
                                                                ' create call starts a new display thread.
                                                                m_LightTable = Nothing
                                                                backLightTableThread = Nothing
                                                                DLTFailCount += 1
                                                                Exit Sub
                                                            End Try
                                                        Else
                                                            Exit For
                                                        End If

                                                        ' Records which cell now shows this image.
                                                        tmpInfo.lDisplayIndex = iCell
                                                        ' Static collection, built once on first use and
                                                        ' indexed by priority number.
                                                        If Not tmpInfo.Meta Is Nothing AndAlso tmpInfo.Meta.Priority > 0 Then
                                                            Static Priorities As XPCollection = New XPCollection(GetType(imageDB.Priority))
                                                            ' A priority beyond the collection is reset to 0 on
                                                            ' the metadata object, and no highlight is set.
                                                            If tmpInfo.Meta.Priority > Priorities.Count - 1 Then
                                                                tmpInfo.Meta.Priority = 0
                                                            Else
                                                                Dim Pri As imageDB.Priority
                                                                Pri = CType(Priorities(tmpInfo.Meta.Priority), imageDB.Priority)

                                                                Dim iCol As Integer
                                                                iCol = Pri.Color


                                                                Dim iPriorityColor As System.Drawing.Color
                                                                ' Black priorities leave cParamsBack(1) unchanged
                                                                ' for this cell; other colours are converted to the
                                                                ' control's red-low RGB value.
                                                                iPriorityColor = System.Drawing.Color.FromArgb(Pri.Color)
                                                                If iPriorityColor.R = 0 AndAlso iPriorityColor.G = 0 AndAlso iPriorityColor.B = 0 Then
                                                                    'Never set color to black in the light table control
                                                                    dpLog("Setting Light Table to Black in Display Light Table", "", False)
                                                                Else
                                                                    ' For R=255, G=0, B=0, RGB gives 255.
                                                                    cParamsBack(1) = RGB(iPriorityColor.R, iPriorityColor.G, iPriorityColor.B)
                                                                    cParamsBack(0) = iCell
                                                                End If
                                                                ' Generation is checked again before the highlight
                                                                ' call.
                                                                If CheckLTGeneration(iCurrentGeneration) Then
                                                                    Try
                                                                        SyncLock resCode.fMain.pubImages.ImgList
                                                                            cMethodInfoBackground.Invoke(m_LightTable, cParamsBack)
                                                                        End SyncLock
                                                                    Catch ex As Exception
                                                                        dpEx(ex, "Error Setting Highlight in Display Light Table", False)
                                                                    End Try
                                                                Else
                                                                    Exit For
                                                                End If
                                                            End If
                                                        End If


                                                    Catch ex As Exception
                                                        dpEx(ex, "Cell failure. Continuing.", False)
                                                    Finally
                                                        ' The control keeps its own copy of the bitmap, so the
                                                        ' handle is freed once the cell is set.
                                                        If hBmp <> 0 Then winCode.DeleteObject(hBmp)
                                                        ' Reset so a cell that loads nothing does not free
                                                        ' the same handle twice.
                                                        hBmp = 0
                                                    End Try
                                                End If

                                                ' Images that did not come from a loaded preview get
                                                ' a preview request for this cell and generation.
                                                ' When it is built, the preview worker can paint the
                                                ' cell with it.
                                                If Not tmpInfo Is Nothing AndAlso Not bCorrupted Then
                                                    Select Case dpImaging.IsImageFile(tmpInfo.sFullPath)
                                                        Case dpImaging.eImageType.dp_image
                                                            'Start async load of Preview file if it is not there.
                                                            Try
                                                                ' Passing the pass's generation means the preview
                                                                ' worker paints only if no abort happened in the
                                                                ' meantime.
                                                                backgroundCreatePreviewThread(tmpInfo.sFullPath, True, iCell, iCurrentGeneration)
                                                            Catch ex As Exception
                                                                dpEx(ex, "Error starting background create preview thread", False)
                                                            End Try
                                                    End Select
                                                End If

                                            End If

                                        End If
                                    Next
                                Catch ex As Exception
                                    ' A failure outside the per-cell handlers refreshes the
                                    ' reflection lookups, counts a failure and ends the thread.
                                    dpEx(ex, "========Cell Error in Display Light Table", False)
                                    [cType] = m_LightTable.GetType
                                    cMethodInfo = [cType].GetMethod("SetCell")
                                    cMHasImage = [cType].GetMethod("HasImage")
                                    cMethodInfoBackground = [cType].GetMethod("SetCellTextBackgroundColor")
                                    cMethodPropertyInfo = [cType].GetProperty("CellTotal")
                                    cMethodInfoUser = [cType].GetMethod("SetCellUserString")
                                    ' Adds to the same static counter that stops restarts once it
                                    ' passes 10.
                                    DLTFailCount += 1
                                    Exit Sub
                                End Try

                                'So we don't pound the disk if no light table is displayed.
                                dpLog("Display Light Table ready to Sleep", "", False)
                                ' Only an Interrupt or an Abort ends this wait.
                                Threading.Thread.Sleep(Threading.Timeout.Infinite)


                            End If

                        Catch ex As ThreadAbortException
                            ' Abort, sent by backgroundThreadEnd, ends the thread; the Finally
                            ' block still clears bRunning.
                            dpLog("Display Light Table got Abort", ex.Message, True)
                            Exit Sub
                        Catch ex As ThreadInterruptedException
                            ' The normal wake-up: the Do loop starts another pass with the current
                            ' generation.
                            dpLog("Display Light Table got interrupted!", ex.Message, True)
                        Catch ex As Exception
                            dpLog("In Background Light Table Display", ex.Message, True)
                        End Try


                    Loop
                    'Continue until told to stop by caller
                Catch ex As Exception
                    dpEx(ex, "Initializing background Light Table Thread", False)
                Finally
                    ' Clearing bRunning lets a later thread run this routine again.
                    dpLog("Exiting DLT Thread routine!", "", True)
                    bRunning = False
                End Try
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Paint worker. It waits while the queue is empty; otherwise it reads index 0 under the lock,
    ''' paints outside the lock and removes index 0 afterwards. Producers only append and this
    ''' thread is the only one removing, so index 0 is still the entry that was painted. Entries
    ''' with an old generation are removed unpainted.
    ''' </summary>
    Public Sub backgroundPaintCells()

        Dim cCellInfo As cellinfo
        Do While True
            Try
                cCellInfo = Nothing
                Dim count As Integer

                ' With nothing queued the event is cleared, waited on and cleared again before the
                ' queue is checked.
                If cPaintCells Is Nothing OrElse cPaintCells.Count <= 0 Then
                    zBackNeedPaintCells.Reset()
                    zBackNeedPaintCells.WaitOne()
                    zBackNeedPaintCells.Reset()
                Else
                    ' Only the read is locked, so backgroundCreatePaintCellThread can keep adding
                    ' while a cell is painted.
                    SyncLock cPaintCells.SyncRoot
                        count = cPaintCells.Count
                        If count > 0 Then
                            cCellInfo = CType(cPaintCells.Item(0), cellinfo)
                        End If
                    End SyncLock
                    ' A zero count skips the paint and the removal.
                    If count > 0 Then
                        ' Stale entries are skipped, but they are still removed below.
                        If cCellInfo.generation = m_LightTableGeneration Then
                            dpLog("Doing setcell for: " & cCellInfo.tImage.sFullPath, "", False)
                            DoSetCell(cCellInfo)
                        Else
                            dpLog("Skipping setcell for: " & cCellInfo.tImage.sFullPath, "", False)
                            'Skip it aborted during light table process.
                        End If
                        ' Removing index 0 discards the entry just handled, painted or skipped.
                        SyncLock cPaintCells.SyncRoot
                            cPaintCells.RemoveAt(0)
                        End SyncLock
                    End If
                End If
            Catch ex As Exception
                dpEx(ex, "Failed during background cell painting", False)
            End Try

        Loop
    End Sub
    ''' <summary>
    ''' Queue entry shared by the preview, catalog and validate queues; each worker reads only the
    ''' fields it needs. As a Structure it is compared field by field, which is how Remove finds it
    ''' in the catalog and validate queues.
    ''' </summary>
    Public Structure dpImageInfo
        Public sFileName As String
        ''' <summary>
        ''' Replication target used by the validate queue only.
        ''' </summary>
        Public sReplicateName As String
        Public bDisplay As Boolean
        Public iGeneration As Integer
        Public iCell As Integer
        ''' <summary>
        ''' bForce, bRecurse, bReplicate and bNewOnly are passed on by the catalog and validate
        ''' workers to MetaLoad and dpFolder.Validate.
        ''' </summary>
        Public bForce As Boolean
        Public bRecurse As Boolean
        Public bReplicate As Boolean
        Public bNewOnly As Boolean
    End Structure


    'Background preview generator: works through the queued
    'folders and files and builds previews for them.
    Public Sub backgroundGeneratePreviews()
        ' Preview worker. For a queued folder it builds missing previews for that folder's image
        ' and media files, without descending into subfolders. For a queued file it builds the
        ' preview and, when the request carries a cell whose generation is still current, paints
        ' that cell with the fresh image. The head entry is removed after each pass whatever the
        ' outcome.
        Dim fFile As FileInfo = Nothing
        Dim dDir As DirectoryInfo = Nothing
        Static pValid As Boolean = False
        If Not pValid Then
            Dim bValid As New Atalasoft.Imaging.AtalaImage
            bValid.Dispose()
            pValid = True
        End If


        Dim cImageInfo As dpImageInfo
        ' Endless loop, ended by Abort from backgroundThreadEnd.
        Do While True
            Try
                cImageInfo = New dpImageInfo
                ' With an empty queue the event is cleared, waited on and cleared again.
                If cFolders Is Nothing OrElse cFolders.Count <= 0 Then
                    zBackNeedPreviews.Reset()
                    zBackNeedPreviews.WaitOne()
                    zBackNeedPreviews.Reset()
                Else
                    Dim count As Integer
                    ' Only reading the head is locked, so callers can keep queuing during slow
                    ' preview work.
                    SyncLock cFolders.SyncRoot
                        count = cFolders.Count
                        If count > 0 Then
                            cImageInfo = CType(cFolders.Item(0), dpImageInfo)
                        End If
                    End SyncLock
                    If count > 0 Then
                        Dim sfilename As String
                        sfilename = cImageInfo.sFileName
                        ' A name is treated as a folder when its path is a valid directory,
                        ' otherwise as a file if it exists. Anything else is dropped in the final
                        ' branch.
                        If dpUtil.Files.DirectoryPathOkay(sfilename) Then
                            dDir = New DirectoryInfo(sfilename)
                            fFile = Nothing
                        ElseIf File.Exists(sfilename) Then
                            fFile = New FileInfo(sfilename)
                            dDir = Nothing
                        End If
                        ' Folder entries are scanned one level deep.
                        If dpUtil.Files.DirectoryPathOkay(sfilename) AndAlso (Not dDir Is Nothing AndAlso dDir.Exists) Then
                            fBackDirInfo = dDir
                            ' Files that already have a valid preview are passed over, so only
                            ' missing ones are built.
                            For Each fFile In dDir.GetFiles()
                                'Check for a potential Preview
                                If dpImaging.IsImageFile(fFile.FullName) = dpImaging.eImageType.dp_image OrElse dpImaging.IsMedia(fFile.FullName) Then
                                    ' The check for a valid preview comes before generation, so
                                    ' requeuing a folder does not rebuild what already exists.
                                    If dpImaging.PreviewOkay(fFile.FullName, Nothing) Then
                                    Else
                                        Try
                                            ' Failures for one file are swallowed so the rest of
                                            ' the folder still gets previews.
                                            dpImaging.BackGeneratePreview(fFile.FullName, 0, True, Nothing, Nothing)
                                            backSetStatus("", "", "Built thumbnail for: " & fFile.Name, True, False)
                                        Catch ex As Exception

                                        End Try
                                    End If
                                End If

                            Next
                            ' The head is removed after the whole folder has been processed.
                            SyncLock cFolders.SyncRoot
                                cFolders.RemoveAt(0)
                            End SyncLock

                        ElseIf File.Exists(sfilename) AndAlso fFile.Exists Then
                            ' Single-file entries take the same image-or-media test as folder
                            ' files.
                            If dpImaging.IsImageFile(fFile.FullName) = dpImaging.eImageType.dp_image OrElse dpImaging.IsMedia(fFile.FullName) Then
                                'In this case, it's a file - generate a preview
                                If dpImaging.PreviewOkay(fFile.FullName, Nothing) Then
                                Else
                                    Try
                                        Dim vImage As New dpWorkspace
                                        Dim oThumb As clImage
                                        ' The generated image is returned in vImage, so the cell
                                        ' can be painted without reading the preview back from
                                        ' disk.
                                        oThumb = dpImaging.BackGeneratePreview(fFile.FullName, 0, True, Nothing, vImage)
                                        If Not oThumb Is Nothing Then
                                            backSetStatus("", "", "Thumbnail for: " & fFile.Name, True, False)
                                        End If
                                        ' Only display requests go on to paint a cell.
                                        If Not oThumb Is Nothing AndAlso cImageInfo.bDisplay Then
                                            'Set the cell with the display.
                                            If m_LightTableGeneration = cImageInfo.iGeneration Then
                                                ' Gives the image the index of cell plus one before
                                                ' painting.
                                                oThumb.lIndex = cImageInfo.iCell + 1
                                                ' NeedPaint False and the fresh workspace make
                                                ' backgroundSetCell use vImage and skip its HasImage
                                                ' check. The workspace is disposed right after.
                                                backgroundSetCell(cImageInfo.iCell, m_LightTableGeneration, oThumb, vImage, False, True)
                                                vImage.Dispose()
                                            End If
                                        End If
                                    Catch ex As Exception

                                    End Try
                                End If
                            End If
                            ' The file entry is removed whether or not its preview was built.
                            SyncLock cFolders.SyncRoot
                                cFolders.RemoveAt(0)
                            End SyncLock
                        Else
                            'remove from the collection
                            SyncLock cFolders.SyncRoot
                                ' Names that are neither a folder nor an existing file are
                                ' dropped.
                                cFolders.RemoveAt(0)
                            End SyncLock

                        End If
                    End If
                End If
            Catch ex As ThreadAbortException
                ' Abort ends the worker thread.
                dpLog("Display Light Table got Abort", ex.Message, True)
                Exit Sub

            Catch ex As Exception
                dpLog("Error in Generate preview loop", ex.Message, True)
            End Try


        Loop
        dpLog("Exiting Preview Thread", "", True)
    End Sub

#Region "Sub backgroundThreadEnd()"
    '-----------------------------------------------------------------------------------
    'Sub BackGroundThreadEnd
    '-----------------------------------------------------------------------------------
    'What it does - Ends all the threads in the background
    '
    'Purpose - So that threads are not running when we close out of DigitalPro
    '-----------------------------------------------------------------------------------
#End Region


    ''' <summary>
    ''' Shutdown. It aborts the preview, paint, cache, light-table, load-image and catalog threads
    ''' at once. The metadata-write and validate threads get up to 20 one-second rounds; each round
    ''' asks them to stop through their Shutdown calls. Whatever is still alive is then aborted. If
    ''' both stop within 3 seconds, the loop ends after its third round.
    ''' </summary>
    Public Sub backgroundThreadEnd()


        Try

            ' Abort raises ThreadAbortException in the target thread; several worker loops catch
            ' it to exit.
            If backThread Is Nothing Then
                'Do Nothing
            Else
                backThread.Abort()
            End If

            If backPaintThread Is Nothing Then
                'Do Nothing
            Else
                backPaintThread.Abort()
            End If

            If backCacheThread Is Nothing Then
                'Do Nothing
            Else
                backCacheThread.Abort()
            End If

            If backLightTableThread Is Nothing Then
            Else
                ' The light-table thread's Finally block clears its running flag when the abort
                ' arrives.
                backLightTableThread.Abort()
            End If

            If backLoadImageThread Is Nothing Then
                'Do Nothing
            Else
                backLoadImageThread.Abort()
            End If

            If backCatalogThread Is Nothing Then
            Else
                backCatalogThread.Abort()
            End If

            Dim n As Integer = 0


            ' n caps the wait at 20 rounds of about one second each.
            Do While ((Not backWriteMetaDataThread Is Nothing AndAlso backWriteMetaDataThread.IsAlive) OrElse
              (Not backValidateThread Is Nothing AndAlso backValidateThread.IsAlive)) AndAlso n < 20

                ' Waits one second before each round of stop requests.
                winCode.Sleep(1000)
                n += 1
                If (Not backWriteMetaDataThread Is Nothing AndAlso backWriteMetaDataThread.IsAlive) Then
                    ' Interrupts the metadata-write sleep, and WriteMetaDataTask returns once it
                    ' sees Exiting.
                    BackgroundWriteMetaData.Shutdown()
                End If

                If (Not backValidateThread Is Nothing AndAlso backValidateThread.IsAlive) Then
                    ' Asks the validate work to stop through dpFolder's own Shutdown.
                    dpFolder.Shutdown()
                End If

            Loop
            ' Threads still alive after the wait are aborted outright.
            If backValidateThread Is Nothing Then
            Else
                backValidateThread.Abort()
            End If

            If backWriteMetaDataThread Is Nothing Then
            Else
                backWriteMetaDataThread.Abort()
            End If

        Catch ex As Exception
            dpLog("Error ending background threads.", "", True)
        End Try
    End Sub


#Region "Function backgroundGetLTGeneration() As Integer"
    '-----------------------------------------------------------------------------------
    'Function backgroundGetLTGeneration
    '-----------------------------------------------------------------------------------
    'What it does - Access to the current background thread generation value.
    '               This reflects what generation value we are expecting the 
    '               background thread to be working with.
    '-----------------------------------------------------------------------------------
    Public Function backgroundGetLTGeneration() As Integer
        ' Unlocked read; reads of a 32-bit Integer are atomic.
        Return m_LightTableGeneration
    End Function
#End Region

    ''' <summary>
    ''' Records the desired image, then creates the load thread or wakes it. A newer call simply
    ''' overwrites m_LoadImageDesired, and the worker drops a load whose name no longer matches.
    ''' </summary>
    Public Sub backgroundCreateLoadImageThread(ByRef sSetname As String, ByVal sImageName As String)
        Static bPreviewLoading As Boolean

        Try
            ' Written before the thread is signalled, so the worker sees the new name when it
            ' wakes.
            m_LoadImageDesired = sImageName

            ' The thread is created once. backLoadImageThreadEnd sets the field to Nothing so a
            ' later call creates a new one.
            If backLoadImageThread Is Nothing Then
                backLoadImageThreadStart = AddressOf backgroundLoadImage
                backLoadImageThread = New Thread(backLoadImageThreadStart)
                backLoadImageThread.Name = "LoadImageThread"
                backLoadImageThread.IsBackground = True
                backLoadImageThread.Priority = ThreadPriority.Normal
                backLoadImageThread.SetApartmentState(ApartmentState.STA)
                backLoadImageThread.Start()
                dpLog("Started Background Load Image thread with image: ", sImageName, True)
            Else
                ' Auto-reset: one Set releases one wait.
                zBackNeedLoad.Set()
            End If
            bPreviewLoading = True
        Catch ex As Exception
            dpLog("Error creating light table thread", ex.Message, True)
        End Try

    End Sub


#Region "Private Sub backgroundLoadImage()"
    '-----------------------------------------------------------------------------------
    'Sub backgroundLoadImage()
    '-----------------------------------------------------------------------------------
    'Purpose - This is a background thread which loads our main image display for us.
    '-----------------------------------------------------------------------------------
    Private Sub backgroundLoadImage()
        ' Load worker. When nothing new is desired it waits on zBackNeedLoad. Otherwise it
        ' disposes the previous workspace, loads the desired file at full size and, if that name
        ' is still the one wanted, publishes it as current and sets zBackLoaded. A failed load
        ' leaves both names unchanged, so the next pass tries the same name again.
        Dim imageLoaded As Integer
        Dim DisplayInfo As New dpImaging.DisplayInfo
        Do While True
            Try

                ' threadDead is checked before each wait and around the load so that an abort
                ' request ends the loop.
                If threadDead() Then
                    Exit Do
                End If

                ' Nothing to do when no name is desired or the desired image is already current.
                If m_LoadImageDesired Is Nothing OrElse _
                        m_LoadImageDesired = "" OrElse _
                        m_LoadImageDesired = m_LoadImageCurrent Then
                    'Wait for an event
                    zBackNeedLoad.Reset()
                    If Not threadDead() Then
                        ' Woken by zBackNeedLoad after a new request.
                        zBackNeedLoad.WaitOne()
                    Else
                        Exit Do
                    End If
                    If Not threadDead() Then
                        zBackNeedLoad.Reset()
                    Else
                        Exit Do
                    End If
                Else
                    'in this case we will load the image.
                    Try
                        ' The previous image is disposed before loading, so backGetImageBitmap's
                        ' earlier result is unusable from this point.
                        If Not m_LoadImage Is Nothing Then
                            m_LoadImage.Dispose()
                            dpLog("Disposing background image to load: ", m_LoadImageDesired, True)
                        End If

                    Catch ex As Exception
                        dpEx(ex, "Failed to dispose background load image", False)
                    End Try
                    ' A fresh workspace for each load.
                    m_LoadImage = New dpWorkspace
                    ' AutoDispose off keeps the workspace's image alive until the next load
                    ' disposes it here.
                    m_LoadImage.AutoDispose = False
                    'Here we'll try to load the best image type we can.
                    DisplayInfo.outputType = "Monitor"

                    Dim fileloadimage As New clImage
                    ' Each load uses a new clImage built from the desired path.
                    fileloadimage.Init(m_LoadImageDesired, Nothing, True)

                    Dim tmpLoadImage As String
                    ' Snapshot of the name being loaded, used to detect a newer request that
                    ' arrived during the load.
                    tmpLoadImage = m_LoadImageDesired

                    If threadDead() Then
                        Exit Do
                    End If
                    ' Loads the full-size image for monitor output; zero is success.
                    imageLoaded = fileloadimage.LoadFile(m_LoadImage, -1, dpImaging.imageType.dp_image_full, DisplayInfo, False, False, Nothing, False)
                    If threadDead() Then
                        Exit Do
                    End If

                    ' A newer request that arrived during the load makes this result be discarded;
                    ' the next pass loads the new name.
                    If imageLoaded = 0 AndAlso tmpLoadImage = m_LoadImageDesired Then

                        ' An invalid image clears both names, so the same file is not retried
                        ' until it is requested again.
                        If Not dpImaging.IsValid(m_LoadImage.Image) Then
                            dpLog("Invalid Image Loaded: ", fileloadimage.sFullPath, True)
                            m_LoadImage.Image = Nothing
                            m_LoadImageCurrent = ""
                            m_LoadImageDesired = ""
                        Else
                            ' Publishing current makes the loop condition wait until a different
                            ' name is desired.
                            m_LoadImageCurrent = tmpLoadImage
                        End If
                        ' Signals waiting code that a load finished, whether the image was valid
                        ' or not.
                        zBackLoaded.Set()

                    End If


                End If
            Catch ex As ThreadAbortException
                ' Abort ends the load thread.
                dpLog("Got a thread abort in load image", "", True)
                Exit Sub
            Catch ex As Exception
                dpEx(ex, "Background image load.", False)
            End Try
        Loop

    End Sub
#End Region

    ''' <summary>
    ''' Reads the name of the image currently held in m_LoadImage.
    ''' </summary>
    Public Function backGetImageCurrent() As String
        Return m_LoadImageCurrent
    End Function

    Public Function backGetImageDesired() As String
        Return m_LoadImageDesired
    End Function

    ''' <summary>
    ''' Clearing current makes a desired name equal to the old current count as new, so the next
    ''' wake reloads it.
    ''' </summary>
    Public Sub backClearImageCurrent()
        m_LoadImageCurrent = ""
    End Sub

    ''' <summary>
    ''' Clearing desired makes the load thread wait at its next check instead of loading.
    ''' </summary>
    Public Sub backClearImageDesired()
        m_LoadImageDesired = ""
    End Sub
    ''' <summary>
    ''' Returns the workspace the load thread filled. The thread disposes it when the next load
    ''' begins.
    ''' </summary>
    Public Function backGetImageBitmap() As dpWorkspace
        Return m_LoadImage
    End Function

#Region "Statics"
    ''' <summary>
    ''' Signature used to marshal status text onto the main form's thread.
    ''' </summary>
    Public Delegate Sub foreSetStatusDelegate(ByVal l As String, ByVal m As String, ByVal r As String)
#End Region

#Region "Sub backSetStatus"
    '-----------------------------------------------------------------------------
    ' backSetStatus
    ' Abstract:
    '	Sets the display status fields, from any thread.
    '-----------------------------------------------------------------------------

    Public Sub backSetStatus(ByVal sLeft As String, Optional ByVal sMiddle As String = "",
                             Optional ByVal sRight As String = "", Optional ByVal bBackground As Boolean = False,
                             Optional ByVal bRefresh As Boolean = False)
        ' One static flag shared by every thread. A call that arrives while another is running is
        ' dropped, so status updates can be lost under contention.
        Static bInStatus As Boolean = False

        ' Before the main form exists, status calls are ignored.
        If resCode.fMain Is Nothing Then

        Else
            ' Another status call is in progress, so this one is skipped.
            If bInStatus Then
                'Already active, skip this pass
                Exit Sub
            End If

            bInStatus = True

            Try
                ' Off the form's thread, BeginInvoke queues foreSetStatus without waiting for it.
                ' On the form's thread the status is set directly.
                If resCode.fMain.InvokeRequired Then

                    Dim myDelegate As foreSetStatusDelegate
                    Dim args(2) As Object
                    Try
                        myDelegate = AddressOf foreSetStatus
                        args(0) = sLeft
                        args(1) = sMiddle
                        args(2) = sRight

                        ' The three strings go as an Object array in the delegate's parameter
                        ' order.
                        resCode.fMain.BeginInvoke(myDelegate, args)

                    Catch ex As System.Threading.ThreadInterruptedException
                        'Assume we are being woken up for an okay error.
                        dpEx(ex, "Okay error woken up thread", False)
                    Catch ex As Exception
                        dpEx(ex, "In Invoke of status bar", False)
                    Finally

                    End Try

                Else

                    ' Already on the form's thread, so the status is set directly.
                    resCode.fMain.SetMainStatus(sLeft, sMiddle, sRight)

                End If
            Catch ex As Exception
                dpEx(ex, "In setting status bar", False)

            Finally
                ' With bRefresh, dpDoEvents is called after the update. The flag is cleared in
                ' Finally, so a thrown error does not block later status calls.
                If bRefresh Then
                    dpDoEvents()
                End If
                bInStatus = False
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Runs on the form's thread through BeginInvoke, with its own re-entry flag. If it is somehow
    ''' called off that thread, it returns without touching the form.
    ''' </summary>
    Private Sub foreSetStatus(ByVal sLeft As String, ByVal sMiddle As String, ByVal sRight As String)
        Static bInStatus As Boolean = False

        If bInStatus Then
        Else
            bInStatus = True
            Try
                ' Still off the form's thread, so nothing is set.
                If resCode.fMain.InvokeRequired Then
                    Exit Sub
                End If


                resCode.fMain.SetMainStatus(sLeft, sMiddle, sRight)

            Catch ex As Exception
                dpEx(ex, "Error in foreground status", False)
            Finally
                bInStatus = False
            End Try
        End If
    End Sub

#End Region


#Region "Function backGetCellUserData / backGetCellUserString"
    '-----------------------------------------------------------------------------
    ' backGetCellUserData / backGetCellUserString
    ' Abstract:
    '	Reads the user data and the original filename string stored
    '	with a light table cell, from any thread.
    '-----------------------------------------------------------------------------

    Public Function backGetCellUserData(ByRef cImgList As AxImgList, ByVal iCell As Integer) As Integer
        ' Reads the cell's user data, a number such as the one backgroundSetCell uses as the image
        ' index. Off the control's thread the member is called through reflection, on its thread
        ' directly; both calls are under the main image-list lock. A failure is logged and returns
        ' -1.
        Dim lData As Integer = 0

        Try

            ' Chooses between the late-bound call and the typed member depending on whether
            ' InvokeRequired reports a different thread.
            If cImgList.InvokeRequired Then
                Dim cMethodInfo As System.Reflection.MethodInfo
                Dim cParams As Object()
                Dim [cType] As Type

                [cType] = cImgList.GetType
                cMethodInfo = [cType].GetMethod("GetCellUserData")
                ReDim cParams(cMethodInfo.GetParameters.Length - 1)
                cParams(0) = CShort(iCell)
                SyncLock resCode.fMain.pubImages.ImgList
                    lData = CInt(cMethodInfo.Invoke(cImgList, cParams))
                End SyncLock

            Else
                SyncLock resCode.fMain.pubImages.ImgList
                    ' Same lock as the reflective branch, so both paths serialise with the
                    ' painting code.
                    lData = cImgList.GetCellUserData(CShort(iCell))
                End SyncLock
            End If
            Return lData
        Catch ex As Exception
            dpLog(String.Format("ERROR Getting cell data for: {0} :: ", iCell), ex.Message & vbCr & ex.StackTrace, True)
            ' -1 lets callers tell a failure apart from the 0 default.
            Return -1
        End Try

    End Function


    ''' <summary>
    ''' Reads the cell's user string, the full path backgroundSetCell stores, in the same two ways
    ''' as backGetCellUserData. Returns Nothing on failure.
    ''' </summary>
    Public Function backGetCellUserString(ByRef cImgList As AxImgList, ByVal iCell As Integer) As String
        Dim sInfo As String = ""
        Try
            If cImgList.InvokeRequired Then
                Dim cMethodInfo As System.Reflection.MethodInfo
                Dim cParams As Object()
                Dim [cType] As Type

                [cType] = cImgList.GetType
                cMethodInfo = [cType].GetMethod("GetCellUserString")
                ReDim cParams(cMethodInfo.GetParameters.Length - 1)
                cParams(0) = CShort(iCell)
                SyncLock resCode.fMain.pubImages.ImgList
                    sInfo = CStr(cMethodInfo.Invoke(cImgList, cParams))
                End SyncLock

            Else
                SyncLock resCode.fMain.pubImages.ImgList
                    sInfo = cImgList.GetCellUserString(CShort(iCell))
                End SyncLock
            End If


            Return sInfo
        Catch ex As Exception

            dpEx(ex, String.Format("ERROR Getting cell data for: {0}", iCell), False)

            ' Nothing, unlike the "" default, marks a failed read.
            Return Nothing
        End Try
    End Function
#End Region

#Region "Sub backLoadImageThreadEnd"
    '-----------------------------------------------------------------------------------
    'Sub backLoadImageThreadEnd
    '-----------------------------------------------------------------------------------
    'What it does - Aborts the background load image thread.
    '-----------------------------------------------------------------------------------
    Public Sub backLoadImageThreadEnd()
        ' Aborts the load thread and clears the field, so the next backgroundCreateLoadImageThread
        ' builds a new thread.
        Try
            If backLoadImageThread Is Nothing Then
            Else

                backLoadImageThread.Abort()
                ' Without this reset the next request would only signal the aborted thread.
                backLoadImageThread = Nothing
            End If
        Catch ex As Exception
            dpEx(ex, "Error when trying to abort background thread!", False)
        End Try
    End Sub
#End Region

#Region "Sub backgroundCreateCatalogThread"
    '-----------------------------------------------------------------------------------
    'Sub backgroundCreateCatalogThread
    '-----------------------------------------------------------------------------------
    'Queues a folder for cataloging and starts the catalog thread if needed.
    '-----------------------------------------------------------------------------------
    Public Sub backgroundCreateCatalogThread(ByRef sFolderName As String, ByVal bForce As Boolean, ByVal bRecursive As Boolean)
        ' Queues a folder for cataloging. Only names that DirectoryValid accepts are queued, and a
        ' name already waiting is not queued twice. The catalog thread is created on the first
        ' valid request at below-normal priority, and each valid request signals it.
        dpLog("About to catalog: " & sFolderName & " with Force: " & bForce.ToString, " and Recurse: " & bRecursive.ToString, True)
        If cCatalogFolders Is Nothing Then cCatalogFolders = New ArrayList

        Dim imginfo As dpImageInfo
        Dim tmpinfo As dpImageInfo

        ' An invalid folder returns before the thread is touched.
        If dpUtil.Files.DirectoryValid(sFolderName) Then
            'Add to the collection.
            imginfo = Nothing
            imginfo.sFileName = sFolderName
            imginfo.bForce = bForce
            imginfo.bRecurse = bRecursive

            ' A duplicate keeps the first entry's Force and Recurse values.
            SyncLock cCatalogFolders.SyncRoot
                Dim bCanAdd As Boolean = True
                For Each tmpinfo In cCatalogFolders
                    If tmpinfo.sFileName = sFolderName Then
                        'Avoid double catalogs at all costs
                        bCanAdd = False
                        Exit For
                    End If
                Next
                If bCanAdd Then
                    cCatalogFolders.Add(imginfo)
                End If
            End SyncLock
        Else
            Exit Sub
        End If

        Try
            ' If the Thread constructor throws, the field stays Nothing; that is logged and the
            ' event is still set.
            If backCatalogThread Is Nothing Then
                backCatalogThreadStart = AddressOf backgroundCatalog
                Try
                    backCatalogThread = New Thread(backCatalogThreadStart)
                Catch ex As Exception
                    dpEx(ex, "Starting new thread for cataloging", False)
                End Try


                If backCatalogThread Is Nothing Then
                    dpLog("No background catalog thread object", "", True)
                Else
                    backCatalogThread.Name = "CatalogThread"
                    backCatalogThread.IsBackground = True
                    ' Below-normal priority keeps cataloging behind interactive work.
                    backCatalogThread.Priority = ThreadPriority.BelowNormal
                    backCatalogThread.SetApartmentState(ApartmentState.STA)
                    backCatalogThread.Start()
                End If
            End If
            ' Wakes the worker when the queue was empty.
            zBackNeedCatalog.Set()
        Catch ex As Exception
            dpLog("Fatal error cataloging images", ex.Message, True)
        End Try

    End Sub
#End Region

#Region "Sub backgroundCreateValidateThread"
    '-----------------------------------------------------------------------------------
    'Sub backgroundCreateValidateThread
    '-----------------------------------------------------------------------------------
    'Queues a folder for validation and starts the validate thread if needed.
    '-----------------------------------------------------------------------------------
    Public Sub backgroundCreateValidateThread(ByRef sFolderName As String, ByVal sReplicateFolderName As String, ByVal bForce As Boolean, ByVal bRecursive As Boolean,
            ByVal Replicate As Boolean, ByVal NewOnly As Boolean)
        ' Queues a folder for validation with its replication target and options. The rules match
        ' backgroundCreateCatalogThread: the folder must be valid, duplicates are dropped by name,
        ' and the thread is created once and then signalled.
        dpLog("About to validate: " & sFolderName & " with Force: " & bForce.ToString, " and Recurse: " & bRecursive.ToString, True)
        If cValidateFolders Is Nothing Then cValidateFolders = New ArrayList

        Dim imginfo As dpImageInfo
        Dim tmpinfo As dpImageInfo

        ' Only a valid directory is queued.
        If dpUtil.Files.DirectoryValid(sFolderName) Then
            'Add to the collection.
            imginfo = Nothing
            imginfo.sFileName = sFolderName
            imginfo.sReplicateName = sReplicateFolderName
            imginfo.bForce = bForce
            imginfo.bRecurse = bRecursive
            imginfo.bReplicate = Replicate
            imginfo.bNewOnly = NewOnly
            ' bDisplay is set on every validate entry.
            imginfo.bDisplay = True

            SyncLock cValidateFolders.SyncRoot
                Dim bCanAdd As Boolean = True
                For Each tmpinfo In cValidateFolders
                    If tmpinfo.sFileName = sFolderName Then
                        'Avoid double validations at all costs
                        bCanAdd = False
                        Exit For
                    End If
                Next
                If bCanAdd Then
                    cValidateFolders.Add(imginfo)
                End If
            End SyncLock
        Else
            Exit Sub
        End If

        Try
            ' The validate thread is created on the first request and kept.
            If backValidateThread Is Nothing Then
                backValidateThreadStart = AddressOf backgroundValidate
                Try
                    backValidateThread = New Thread(backValidateThreadStart)
                Catch ex As Exception
                    dpEx(ex, "Starting new thread for cataloging", False)
                End Try


                If backValidateThread Is Nothing Then
                    dpLog("No background catalog thread object", "", True)
                Else
                    With backValidateThread
                        .Name = "ValidateThread"
                        .IsBackground = True
                        .Priority = ThreadPriority.BelowNormal
                        .SetApartmentState(ApartmentState.STA)
                        .Start()
                    End With
                End If
            End If
            ' Wakes the worker if it is waiting on an empty queue.
            zBackNeedValidate.Set()
        Catch ex As Exception
            dpLog("Fatal error cataloging images", ex.Message, True)
        End Try

    End Sub
#End Region


    ''' <summary>
    ''' Validate worker. It reads the head entry, runs dpFolder.Validate on it unless KillMe is set
    ''' or the path is no longer a directory, and then removes the entry by value. Errors also
    ''' remove it, so one bad folder does not block the queue.
    ''' </summary>
    Public Sub backgroundValidate()
        Dim postInfo As New dpImageInfo
        Dim sName As String
        Do While True
            ' Resetting postInfo each pass means an empty queue removes an empty entry, which
            ' matches nothing.
            postInfo = Nothing
            postInfo.sFileName = ""
            Try
                ' When the queue is empty the thread reports ready, clears KillMe and waits.
                If cValidateFolders Is Nothing OrElse cValidateFolders.Count <= 0 Then
                    zBackNeedValidate.Reset()
                    backSetStatus("", "", "Validate Thread Ready", True, False)
                    ' While KillMe is set, queued folders are removed without being validated; it
                    ' is cleared only once the queue is empty.
                    dpFolder.KillMe = False

                    ' Set by backgroundCreateValidateThread after a folder is queued.
                    zBackNeedValidate.WaitOne()

                    zBackNeedValidate.Reset()
                Else
                    Dim count As Integer
                    SyncLock cValidateFolders.SyncRoot
                        count = cValidateFolders.Count
                        If count > 0 Then
                            ' The head is copied out under the lock, and validation runs without
                            ' holding it.
                            postInfo = CType(cValidateFolders.Item(0), dpImageInfo)
                        End If
                    End SyncLock
                    If count > 0 Then

                        Dim fValidate As dpFolder
                        sName = postInfo.sFileName
                        Dim dDir As DirectoryInfo
                        If dpUtil.Files.DirectoryPathOkay(sName) Then
                            dDir = New DirectoryInfo(sName)

                        End If
                        ' The path is checked again because the folder may have gone since it was
                        ' queued.
                        If Not dpFolder.KillMe AndAlso dpUtil.Files.DirectoryPathOkay(sName) Then
                            ' dpFolder receives the source and replication folder names.
                            fValidate = New dpFolder(postInfo.sFileName, postInfo.sReplicateName) 'Passing Folders

                            ' The queued recurse, replicate and new-only options are passed to the
                            ' validation.
                            fValidate.Validate(postInfo.bRecurse, postInfo.bReplicate, True, postInfo.bNewOnly)
                        End If

                    End If
                    ' Remove compares the Structure field by field, so it finds the head entry
                    ' that was just processed.
                    SyncLock cValidateFolders.SyncRoot
                        cValidateFolders.Remove(postInfo)
                    End SyncLock

                End If

            Catch ex As Exception
                dpLog("Error in Validating loop", ex.Message, True)
                ' Failed entries are removed as well, so the worker moves on.
                SyncLock cValidateFolders.SyncRoot
                    cValidateFolders.Remove(postInfo)
                End SyncLock

            End Try


        Loop
        dpLog("Exiting Validate Thread", "", True)
    End Sub

#Region "Sub backgroundCatalog()"
    '-----------------------------------------------------------------------------------
    'Sub backgroundCatalog
    '-----------------------------------------------------------------------------------
    'What it does - Our primary catalog background code.
    '-----------------------------------------------------------------------------------

    Public Sub backgroundCatalog()
        ' Catalog worker. For a folder it catalogs each image file one level down, optionally
        ' builds previews, and records the folder with its write times and listing date in the
        ' database. With recursion, each subfolder is appended to the queue, so deeper levels come
        ' after everything already waiting. A single queued file is catalogued and added to the
        ' database.
        Dim catalogInfo As New dpImageInfo
        Dim bGenerateThumbs As Boolean
        Dim fBackFile As FileInfo = Nothing
        Dim fBackDir As DirectoryInfo = Nothing
        ' Static flag so the warm-up image below is created only once per process.
        Static pInitialized As Boolean = False
        If Not pInitialized Then
            Dim lpdImage As New Atalasoft.Imaging.AtalaImage
            lpdImage.Dispose()
            pInitialized = True
        End If
        ' Read once when the thread starts. The default "false" converts to False, and a later
        ' change to the setting is not seen by a running thread.
        bGenerateThumbs = CBool(DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "thumbnail_when_cataloging", "false"))

        ' Endless loop; the catalog thread is ended from outside by Abort.
        Do While True
            Try
                catalogInfo = Nothing
                catalogInfo.sFileName = ""
                ' With an empty queue the thread reports ready and waits for a new folder.
                If cCatalogFolders Is Nothing OrElse cCatalogFolders.Count <= 0 Then
                    zBackNeedCatalog.Reset()
                    backSetStatus("", "", "Catalog Thread Ready", True, False)
                    zBackNeedCatalog.WaitOne()

                    zBackNeedCatalog.Reset()
                Else
                    Dim count As Integer
                    SyncLock cCatalogFolders.SyncRoot
                        count = cCatalogFolders.Count
                        If count > 0 Then
                            catalogInfo = CType(cCatalogFolders.Item(0), dpImageInfo)
                        End If
                    End SyncLock
                    If count > 0 Then
                        Dim sfilename As String
                        sfilename = catalogInfo.sFileName
                        ' A path that is a valid directory is handled as a folder, otherwise as a
                        ' file if it exists.
                        If dpUtil.Files.DirectoryPathOkay(sfilename) Then
                            fBackDir = New DirectoryInfo(sfilename)
                        ElseIf File.Exists(sfilename) Then
                            fBackFile = New FileInfo(sfilename)
                        End If
                        ' Folder entries catalog only the files directly inside the folder;
                        ' subfolders are queued below when recursion is on.
                        If dpUtil.Files.DirectoryPathOkay(sfilename) AndAlso fBackDir.Exists Then
                            'And we need to make sure that it's a valid directory
                            Try

                                Dim cWorkClass As clImage
                                ' Each file gets a new clImage.
                                For Each fBackFile In fBackDir.GetFiles()
                                    cWorkClass = New clImage

                                    ' Only files that IsImageFile classifies as images are
                                    ' catalogued.
                                    Select Case dpImaging.IsImageFile(fBackFile.FullName)
                                        Case dpImaging.eImageType.dp_image
                                            Try
                                                cWorkClass.Init(fBackFile.FullName, Nothing, True)
                                                ' bForce is passed to MetaLoad; a failure is logged
                                                ' and the next file is tried.
                                                cWorkClass.MetaLoad(DP.DPDB.dbSession, catalogInfo.bForce, True, False, True)
                                                backSetStatus("", "", "Cataloged: " & fBackFile.Name, True, False)

                                                If bGenerateThumbs Then
                                                    ' Previews are built only when the
                                                    ' thumbnail-when-cataloging setting was on at thread
                                                    ' start.
                                                    dpImaging.BackGeneratePreview(fBackFile.FullName, 0, True, Nothing, Nothing)
                                                End If

                                            Catch ex As Exception
                                                dpLog("Failed to catalog image: ", cWorkClass.sFullPath, True)
                                            End Try

                                    End Select

                                Next 'catalog the folder.

                                Dim cFolder As imageDB.DPCatalogFolder
                                ' The folder record is found by its full path. A new one is
                                ' created if missing, otherwise its write times are updated;
                                ' either way the listing date is stamped and the record saved.
                                cFolder = CType(DP.DPDB.dbSession.FindObject(GetType(imageDB.DPCatalogFolder), New BinaryOperator("FolderPath", DP.LPath.GetFullPath(fBackDir.FullName), BinaryOperatorType.Equal), False), imageDB.DPCatalogFolder)
                                ' The constructor receives the DirectoryInfo and True for a new
                                ' folder record.
                                If cFolder Is Nothing Then
                                    'Folder does not exist yet. 
                                    cFolder = New imageDB.DPCatalogFolder(DP.DPDB.dbSession, fBackDir, True)
                                Else
                                    'Folder already exists.
                                    cFolder.LastWriteTime = fBackDir.LastWriteTime
                                    cFolder.LastWriteTimeUTC = fBackDir.LastWriteTimeUtc
                                End If
                                ' LastListedDate marks when this folder was last catalogued.
                                cFolder.LastListedDate = Now()
                                cFolder.Save()

                                ' Subfolders are queued rather than walked in place. For a folder
                                ' with subfolders B and C, those two entries are appended and
                                ' handled after any folders already waiting.
                                If catalogInfo.bRecurse Then
                                    Dim dirInfo As DirectoryInfo
                                    Dim nWorkInfo As dpImageInfo
                                    For Each dirInfo In fBackDir.GetDirectories()
                                        nWorkInfo = Nothing
                                        nWorkInfo.bRecurse = catalogInfo.bRecurse
                                        nWorkInfo.sFileName = dirInfo.FullName
                                        nWorkInfo.bDisplay = catalogInfo.bDisplay
                                        nWorkInfo.bForce = catalogInfo.bForce
                                        ' Each level down adds one to iGeneration, so it records
                                        ' the depth below the folder that was first queued.
                                        nWorkInfo.iGeneration = catalogInfo.iGeneration + 1
                                        ' Subfolder entries carry the parent's Recurse, Display
                                        ' and Force values.
                                        cCatalogFolders.Add(nWorkInfo)
                                    Next
                                End If

                            Catch ex As Exception
                                dpEx(ex, "Error enumerating folder: " & catalogInfo.sFileName, False)
                            End Try
                        ElseIf File.Exists(sfilename) AndAlso fBackFile.Exists Then
                            Try
                                If dpImaging.IsImageFile(fBackFile.FullName) = dpImaging.eImageType.dp_image Then
                                    'In this case, it's a file catalog this file.
                                    Try
                                        Dim fClass As clImage
                                        fClass = New clImage()
                                        fClass.Init(fBackFile.FullName, Nothing, True)
                                        ' bForce is passed through for single files as well.
                                        fClass.MetaLoad(DP.DPDB.dbSession, catalogInfo.bForce, True, False, True)
                                        If DP.MetaSaveCount <= 0 Then
                                            DP.MetaSaveCount += 1
                                            SyncLock DP.MetaSaveLock
                                                DP.DPDB.AddImage(fClass, True)
                                                DP.MetaSaveCount -= 1
                                            End SyncLock
                                        Else
                                            DP.DPDB.AddImage(fClass, True)
                                        End If
                                        backSetStatus("", "", "Cataloged: " & fBackFile.Name, True, False)
                                    Catch ex As Exception
                                        'This exception is swallowed
                                    End Try
                                End If
                            Catch ex As Exception
                                dpEx(ex, "Error checking file: " & sfilename, False)
                            End Try
                        End If
                    End If
                    'remove from the collection
                    SyncLock cCatalogFolders.SyncRoot
                        ' The entry is removed by value after it has been handled, whatever the
                        ' outcome.
                        cCatalogFolders.Remove(catalogInfo)
                    End SyncLock

                End If

            Catch ex As Exception
                ' Loop-level errors are logged and the loop continues with the next pass.
                dpLog("Error in Cataloging loop", ex.Message, True)

            End Try


        Loop
        dpLog("Exiting Catalog Thread", "", True)
    End Sub

#End Region
#End Region

    ''' <summary>
    ''' Returns True only when the current thread's state equals AbortRequested or Aborted;
    ''' otherwise the function's default False is returned.
    ''' </summary>
    Private Function threadDead() As Boolean
        ' Compares the whole ThreadState value against each of the two states.
        If Thread.CurrentThread.ThreadState = Threading.ThreadState.AbortRequested Or _
                Thread.CurrentThread.ThreadState = Threading.ThreadState.Aborted Then
            threadDead = True


        End If
    End Function

    ''' <summary>
    ''' Same value as backgroundGetLTGeneration.
    ''' </summary>
    Public Function GetLTGeneration() As Integer
        Return m_LightTableGeneration
    End Function

    ''' <summary>
    ''' True while the captured generation is still current. A pass that captured 5 gets False once
    ''' an abort has raised the counter to 6.
    ''' </summary>
    Public Function CheckLTGeneration(ByVal myGeneration As Integer) As Boolean
        If myGeneration = m_LightTableGeneration Then
            Return True
        Else
            Return False
        End If
    End Function


End Module
#End Region
