' Keeps a disk cache of JPEG previews, one file per source image in the cache folder, indexed in
' memory by a hashtable keyed on the lowercased cache file name. The constructor resolves or
' creates the cache folder, loads entries for the .jpg/.cmp files already there, and sets bInit.
' cachePath returns an empty name until bInit is set, so lookups find nothing before then.
' BackCacheImage clones the caller's image and passes the clone to StoreImage, which writes it
' with the shared encoder and records its quality and the source file's dates. BackRetrieveImage
' checks those records before decoding the file back, and the rename, date, clean and clear
' routines keep the table and the folder in step.
Option Explicit On

Imports System.Drawing.Imaging
Imports System.Runtime.CompilerServices
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.Codec.IppJpeg
Imports DevExpress.XtraEditors

Friend Class clICache


    ''The following is not private because it is used by the background process
    Public Const DP_IMAGE_CACHE_FOLDER_NAME As String = "image_cache"  'Under the preview folder where cached thumbs should be stored
    ''' <summary>
    ''' Cap on hashtable entries: storing evicts the oldest entry once the count reaches it, loading
    ''' stops adding at it, and CleanCache deletes the files found after more than this many have
    ''' been kept.
    ''' </summary>
    Private Const DP_MAX_IMAGE_CACHE As Short = 1000 'Max number of images to be stored in cache at one time

    ''' <summary>
    ''' Read only when CacheEncoder first builds the encoder, so a change after the first save does
    ''' not alter the encoder already in use.
    ''' </summary>
    Friend DP_CACHE_QUALITY As Integer = 75

    Private mvar_Encoder As Atalasoft.Imaging.Codec.ImageEncoder

    ''' <summary>
    ''' A value type, so an element read out of the hashtable is a copy; a changed copy must be
    ''' stored again under its key, as UpdateImageDate does.
    ''' </summary>
    Private Structure CacheElement
        Private _sPath As String
        Private _sName As String

        Public hBitmap As Integer       'Handle to the bitmap
        Public lSize As Integer         'Size of the cache element in memory
        Public dDate As Date            'Date the element was added to cache
        Public iImageType As imageFileType    'File type of the original image
        Public iQuality As imageType       'Quality of the original image
        Public sProfile As String       'ICM Profile name
        Public dFileCreateDate As Date  'Date the underlying file was created
        Public dFileModifiedDate As Date 'Date the underlying file was modified
        Public Bytes() As Byte          'Bytes representing the image

        Public Property CachedPath() As String
            Get
                Return _sPath
            End Get
            Set(ByVal value As String)
                ' The path is lowercased so that sName matches the lowercased keys that every
                ' lookup builds from cachePath.
                _sPath = LCase(value)
                _sName = System.IO.Path.GetFileName(_sPath)
            End Set
        End Property

        Public ReadOnly Property sName() As String
            Get
                Return _sName
            End Get
        End Property

    End Structure

    ''' <summary>
    ''' Builds the encoder once on first use and then reuses it. The trial flag chooses between the
    ''' IPP JPEG encoder and the standard JpegEncoder, and both are set to DP_CACHE_QUALITY.
    ''' </summary>
    Private ReadOnly Property CacheEncoder() As ImageEncoder
        Get
            If mvar_Encoder Is Nothing Then
                If dpProcessing.IsTrial = False Then
                    mvar_Encoder = New IppJpegEncoder
                    CType(mvar_Encoder, IppJpegEncoder).Quality = DP_CACHE_QUALITY
                Else
                    mvar_Encoder = New JpegEncoder(DP_CACHE_QUALITY)
                End If
            End If
            Return mvar_Encoder
        End Get
    End Property

    Private bInit As Boolean = False

    'The Preview cache is a HashTable
    Private PreviewCache As New Hashtable

    ''' <summary>
    ''' BackCacheImage holds this lock for its whole clone, evict and store sequence.
    ''' </summary>
    Private CACHEWRITELOCK As String = "CACHELOCK"

    'Return an image from the cache as a bitmap.  Return false if not found in cache
    Friend Function BackRetrieveImage(ByVal sPath As String, ByRef ctlImage As dpWorkspace, ByRef iImageType As imageFileType, ByVal iQuality As imageType, ByVal bCheckOnly As Boolean) As Boolean

        If Not bInit Then Return False

        'Was color correction in effect when this was stored?
        Dim sColorCorrect As String = DP.dpAppSettings.sColorCorrect

        ' In Proof mode the cache is bypassed entirely.
        If sColorCorrect = "Proof" Then
            'Must be used to preview color so can't rely on cache
            Return False
        End If
        ' Built before the Try, so an exception from constructing it goes to the caller instead of
        ' being logged.
        Dim oFileInfo As New IO.FileInfo(sPath)

        Dim iRet As Short
        Dim iImage As Object
        Dim cacheObj As CacheElement
        Dim sName As String

        Try

            ' Same key that StoreImage uses: the lowercased file name of the cache path.
            sName = LCase(System.IO.Path.GetFileName(cachePath(sPath)))
            iImage = PreviewCache.Item(sName)
            If iImage Is Nothing Then Return False

            cacheObj = CType(iImage, CacheElement)

            Dim bQualityGood As Boolean
            bQualityGood = cacheObj.iQuality <= iQuality

            ' For example, if the source was saved again after caching, its LastWriteTime is newer
            ' than dFileModifiedDate, the check fails, and the caller has to regenerate the
            ' preview.
            bQualityGood = bQualityGood AndAlso cacheObj.dFileCreateDate >= oFileInfo.CreationTime
            bQualityGood = bQualityGood AndAlso cacheObj.dFileModifiedDate >= oFileInfo.LastWriteTime

            If bQualityGood Then
                If bCheckOnly Then
                    Return True
                Else
                    Try
                        Dim bStored As Boolean
                        If System.IO.File.Exists(cachePath(sPath)) = True Then
                            Select Case iQuality

                                Case imageType.dp_image_thumb_any, imageType.dp_image_thumb_large, imageType.dp_image_large
                                    ' Thumbnail and large requests decode at half scale; half and
                                    ' full requests decode at full size below.
                                    bStored = ctlImage.OpenJPEG(cachePath(sPath), JpegScaleFactor.Half)
                                    If bStored Then
                                        iImageType = cacheObj.iImageType
                                        Return True
                                    Else
                                        ' An unreadable cache file is deleted, but its hashtable
                                        ' entry stays. Later calls find the entry, fail the
                                        ' File.Exists test, and return False.
                                        dpSafeDelete(cachePath(sPath))
                                        Return False
                                    End If
                                Case imageType.dp_image_half, imageType.dp_image_full
                                    bStored = ctlImage.OpenJPEG(cachePath(sPath), JpegScaleFactor.None)
                                    If bStored Then
                                        iImageType = cacheObj.iImageType
                                        Return True
                                    Else
                                        dpSafeDelete(cachePath(sPath))
                                        Return False
                                    End If
                            End Select
                        Else
                            Return False
                        End If

                    Catch ex As Exception
                        iRet = -20
                        Return False
                    End Try
                End If
            Else
                Return False
            End If

        Catch ex As Exception
            dpLog("Error reading image: " & sPath & " from cache with message: ", ex.Message, True)
            dpLog("Stack trace: " & ex.StackTrace, "", True)
            Return False
        End Try

    End Function

    'Put the image in the cache (forcing overwrite if bForce)
    <MethodImpl(MethodImplOptions.Synchronized)>
    Friend Function BackCacheImage(ByVal sImagePath As String, ByVal tImage As dpWorkspace, ByVal iImageType As imageFileType, ByVal bForce As Boolean, ByVal iQuality As imageType) As Boolean

        If Not bInit Then Return False
        SyncLock CACHEWRITELOCK

            ' Scratch workspace. The clone-failure paths dispose it directly, and every path
            ' through the second Try disposes it in Finally.
            Dim ctlImage As New dpWorkspace
            ctlImage.Asynchronous = False

            'Clone the input image (clone just the image object)
            Try
                If dpImaging.IsValid(tImage.Image) Then
                    ctlImage.Image = tImage.ImageClone

                    If Not dpImaging.IsValid(ctlImage.Image) Then
                        dpLog("Failed to clone image tImage in BackCacheImage", "", True)
                        ctlImage.Dispose()
                        Return False
                    End If

                Else

                    ctlImage.Dispose()
                    Return False

                End If
            Catch ex As Exception

                'Failed to clone image for caching
                dpEx(ex, "Failed to clone image for caching", False)

                ctlImage.Dispose()
                Return False
            End Try

            Try

                If Not dpImaging.IsValid(ctlImage.Image) Then
                    dpLog("---- Invalid Image in Cache before Store: " & sImagePath, "", False)
                Else
                    dpLog("-+-+ Valid Image in Cache before Store: " & sImagePath, "", False)
                End If

                ' Eviction runs before the key lookup, so when the table is full even a re-store
                ' of an existing key removes the oldest entry.
                If PreviewCache.Count >= DP_MAX_IMAGE_CACHE Then DeleteOldestImage(PreviewCache)
                Dim sName As String
                Dim iImage As Object
                Dim CachedImage As CacheElement

                sName = LCase(System.IO.Path.GetFileName(cachePath(sImagePath)))
                iImage = PreviewCache.Item(sName)
                ' No entry for this source yet, so it is stored whatever its quality.
                If iImage Is Nothing Then
                    StoreImage(ctlImage, sImagePath, iImageType, iQuality)
                    If Not dpImaging.IsValid(ctlImage.Image) Then
                        dpLog("---- Invalid Image in Cache AFTER FIRST Store: " & sImagePath, "", False)
                    Else
                        dpLog("-+-+ Valid Image in Cache AFTER FIRST Store: " & sImagePath, "", False)
                    End If
                    Return True
                End If

                CachedImage = CType(iImage, CacheElement)
                ' An existing entry is replaced only when forced or when the new quality value is
                ' lower than the stored one. Otherwise the existing file is kept and nothing is
                ' saved.
                If bForce Or (iQuality < CachedImage.iQuality) Then
                    StoreImage(ctlImage, sImagePath, iImageType, iQuality)

                    If Not dpImaging.IsValid(ctlImage.Image) Then
                        dpLog("---- Invalid Image in Cache AFTER SECOND Store: " & sImagePath, "", False)
                    Else
                        dpLog("-+-+ Valid Image in Cache AFTER SECOND Store: " & sImagePath, "", False)
                    End If

                End If
                dpLog("Found useful cache entry so not bothering to do any work", "", False)

                Return True
            Catch ex As Exception
                dpEx(ex, "Cache exception", False)
                Return False
            Finally
                ' Finally runs after each Return in the Try as well, so the clone is always
                ' disposed here.
                If Not dpImaging.IsValid(ctlImage.Image) Then
                    dpLog("---- Invalid Image in Cache After Store: " & sImagePath, "", False)
                Else
                    dpLog("-+-+ Valid Image in Cache After Store: " & sImagePath, "", False)
                End If
                ctlImage.Dispose()
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Scans the PreviewCache field for the smallest dDate, and the only caller passes that same
    ''' table. Ties keep the first element met in hashtable order. An empty table finds nothing and
    ''' removes nothing. A failed file delete is logged, but the entry is still removed.
    ''' </summary>
    Private Sub DeleteOldestImage(ByVal pCache As Hashtable)
        Dim oldestCache As New CacheElement, oneCache As CacheElement, DE As DictionaryEntry
        Dim bFoundOne As Boolean = False, dStartDate As Date = Date.MaxValue

        For Each DE In PreviewCache
            oneCache = CType(DE.Value, CacheElement)

            If oneCache.dDate < dStartDate Then
                oldestCache = oneCache
                dStartDate = oneCache.dDate
                bFoundOne = True
            End If
        Next

        If bFoundOne Then
            Try
                If System.IO.File.Exists(oldestCache.CachedPath) Then System.IO.File.Delete(oldestCache.CachedPath)
            Catch ex As Exception
                dpEx(ex, "Failure deleting oldest cache file: " & oldestCache.CachedPath, False)
            End Try
            PreviewCache.Remove(oldestCache.sName)
        End If

    End Sub

    'Threadsafe thread based image storing
    <MethodImpl(MethodImplOptions.Synchronized)>
    Private Function StoreImage(ByVal ctlImage As dpWorkspace, ByVal sPath As String, ByVal iImageType As imageFileType, ByRef iQuality As imageType) As Integer
        Dim cacheObj As New CacheElement
        If Not bInit Then Return 0
        ' Set first so that sName, the hashtable key, is available later.
        cacheObj.CachedPath = cachePath(sPath)

        Dim sThumbPath As String, iRet As Integer

        Try


            sThumbPath = cachePath(sPath)

            ' Converting to the working profile changes ctlImage in place, which is why
            ' BackCacheImage passes a clone.
            If Not ctlImage.Image.ColorProfile Is Nothing Then
                ctlImage.ConvertToWorking()
                If Not dpImaging.IsValid(ctlImage.Image) OrElse Not dpImaging.IsValid(ctlImage.Image) Then
                    dpLog("---- Invalid Image in StoreImage after ConvertToWorking: " & sPath, "", False)
                    Return -100
                End If
            End If

            ' The folder is created again if it was removed after startup.
            If Not System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(sThumbPath)) Then System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(sThumbPath))

            ctlImage.Asynchronous = False
            ctlImage.Save(sThumbPath, CacheEncoder)

        Catch ex As Exception
            dpEx(ex, "Error in Cache Background Store routine", False)
            Return iRet
        End Try

        Try

            cacheObj.iImageType = iImageType

            cacheObj.dDate = Now

            ' Large, half and full requests are recorded as given. Any other request is classified
            ' by pixel height: a 150-pixel image becomes thumb_any, 300 becomes thumb_large, 1000
            ' becomes half, and 3000 becomes full.
            Select Case iQuality
                Case imageType.dp_image_large, imageType.dp_image_half, imageType.dp_image_full
                    cacheObj.iQuality = iQuality
                Case Else           'Determine the resolution of the file based on it's size
                    Select Case ctlImage.Image.Height
                        Case Is <= 199
                            cacheObj.iQuality = imageType.dp_image_thumb_any
                        Case Is <= 399
                            cacheObj.iQuality = imageType.dp_image_thumb_large
                        Case Is <= 2399
                            cacheObj.iQuality = imageType.dp_image_half
                        Case Else
                            cacheObj.iQuality = imageType.dp_image_full
                    End Select
            End Select

            ' Dates come from the source file, not from the cache file; BackRetrieveImage compares
            ' these with the source's live dates.
            cacheObj.dFileCreateDate = System.IO.File.GetCreationTime(sPath)
            cacheObj.dFileModifiedDate = System.IO.File.GetLastWriteTime(sPath)

            'Add the image to the cache
            Try
                ' Any existing entry is removed first, because Hashtable.Add throws on a duplicate
                ' key.
                If PreviewCache.Item(cacheObj.sName) IsNot Nothing Then PreviewCache.Remove(cacheObj.sName)
                PreviewCache.Add(cacheObj.sName, cacheObj)
            Catch ex As Exception
                ' If the first attempt throws, the remove and add are tried once more, and a
                ' second failure is only logged.
                Try
                    dpLog("Removed existing cache entry for: " & cacheObj.sName, "", True)
                    PreviewCache.Remove(cacheObj.sName)
                    PreviewCache.Add(cacheObj.sName, cacheObj)
                Catch ex2 As Exception
                    dpEx(ex, "Failed on 2nd try to store image: " & sPath, False)
                End Try
            End Try

            If Not dpImaging.IsValid(ctlImage.Image) Then
                dpLog("---- Invalid Image at end of StoreImage: " & sPath, "", False)
                Return -101
            Else
                dpLog("-+-+ Returned valid image in StoreImage: " & sPath, "", False)
                Return 0
            End If

        Catch ex As Exception
            dpEx(ex, "Failed to store image: " & sPath, False)
        End Try

    End Function


    'Clear the cache by removing all stored images
    <MethodImpl(MethodImplOptions.Synchronized)>
    Friend Sub FlushImages()
        PreviewCache.Clear()

    End Sub

    ''' <summary>
    ''' Folder resolution works in this order: an existing sCacheDir is used as it is; a set but
    ''' missing sCacheDir is created; an empty one becomes the preview folder plus image_cache. If
    ''' neither setting is present, it reports an error and bInit stays False.
    ''' </summary>
    Public Sub New()
        Dim oFileInfo As System.IO.FileInfo

        'Speed up load
        Try

            If DP.dpAppSettings.sCacheDir <> "" AndAlso IO.Directory.Exists(DP.dpAppSettings.sCacheDir) Then
                'Already checked
            Else
                'First check to see if preview folder is valid
                If DP.dpAppSettings.sCacheDir <> "" AndAlso Not IO.Directory.Exists(DP.dpAppSettings.sCacheDir) Then
                    IO.Directory.CreateDirectory(DP.dpAppSettings.sCacheDir)
                Else
                    If DP.dpAppSettings.sPreviewDir <> "" Then
                        DP.dpAppSettings.sCacheDir = System.IO.Path.Combine(DP.dpAppSettings.sPreviewDir, DP_IMAGE_CACHE_FOLDER_NAME)
                        If Not IO.Directory.Exists(DP.dpAppSettings.sCacheDir) Then
                            System.IO.Directory.CreateDirectory(DP.dpAppSettings.sCacheDir)
                        End If
                    Else
                        dpError("No preview folder to use for cache files.")
                        Exit Sub
                    End If
                End If
            End If

            If DP.dpAppSettings.sCacheDir <> "" And IO.Directory.Exists(DP.dpAppSettings.sCacheDir) Then
                With New System.IO.DirectoryInfo(DP.dpAppSettings.sCacheDir)
                    For Each oFileInfo In .GetFiles
                        Dim CachedImage As New CacheElement
                        If cachelegalpath(oFileInfo) Then

                            CachedImage.CachedPath = oFileInfo.FullName
                            CachedImage.dFileCreateDate = oFileInfo.CreationTime
                            CachedImage.dFileModifiedDate = oFileInfo.LastWriteTime
                            ' dDate comes from the file's write time, so after a restart the files
                            ' written longest ago are evicted first.
                            CachedImage.dDate = oFileInfo.LastWriteTime
                            Dim lLen As Long = oFileInfo.Length
                            ' Quality is estimated from file size. For example, 50,000 bytes is
                            ' recorded as half and 100,000 as large, while anything under 20,000
                            ' or over 200,000,000 bytes is recorded as thumb_large.
                            If lLen >= 80001 AndAlso lLen <= 200000000 Then
                                CachedImage.iQuality = imageType.dp_image_large
                            ElseIf lLen >= 20000 AndAlso lLen <= 80000 Then
                                CachedImage.iQuality = imageType.dp_image_half
                            Else
                                CachedImage.iQuality = imageType.dp_image_thumb_large
                            End If

                            ' Files found after the cap stay on disk without an entry until
                            ' CleanCache or ClearCache removes them.
                            If PreviewCache.Count >= DP_MAX_IMAGE_CACHE Then Exit For

                            PreviewCache.Add(CachedImage.sName, CachedImage)
                        End If
                    Next
                    dpLog("After reading cache entries from disk", "", False)
                End With
            Else
                dpError("No preview folder to use for cache files.")
                Exit Sub
            End If

            Dim sMsg As String = "Finished creating cache"
            tracePrint(sMsg)

            ' Set only when the whole setup ran without an exception; until then cachePath returns
            ' an empty name.
            bInit = True

        Catch ex As Exception
            dpEx(ex, "Initialing File Cache", True)
        End Try
    End Sub

    ''Cache path with color correction
    Private Function cachePath(ByVal sImagePath As String, Optional ByVal sColorCorrect As String = "") As String
        If bInit = False Then Return ""


        Try
            ' The cache folder falls back to the preview folder here too. If neither is set, a
            ' message box is shown and the name is empty.
            If dpAppSettings.sCacheDir = "" AndAlso dpAppSettings.sPreviewDir <> "" Then
                dpAppSettings.sCacheDir = System.IO.Path.Combine(dpAppSettings.sPreviewDir, DP_IMAGE_CACHE_FOLDER_NAME)
                If Not IO.Directory.Exists(dpAppSettings.sCacheDir) Then
                    System.IO.Directory.CreateDirectory(dpAppSettings.sCacheDir)
                End If
            ElseIf dpAppSettings.sCacheDir = "" Then
                XtraMessageBox.Show("Cache path not set because Preview folder is not set.")
                Return ""
            End If

            Dim sPath As String
            sPath = Replace(sImagePath, IO.Path.DirectorySeparatorChar, "-+-", , Len(sImagePath), CompareMethod.Text)
            sPath = Replace(sPath, ":", "-++-", , Len(sPath), CompareMethod.Text)
            sPath = Replace(sPath, ".", "-+++-", , Len(sPath), CompareMethod.Text)

            ' The argument is cleared here, so every caller gets the same name for a given source
            ' path, whatever it passes.
            sColorCorrect = ""
            cachePath = System.IO.Path.Combine(dpAppSettings.sCacheDir, sPath & ".cmp")

            Return cachePath

        Catch ex As Exception
            dpEx(ex, "Getting Cache file Name", True)
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Compares the last three characters of the lowercased extension, so ".jpg" and ".cmp" pass
    ''' and ".jpeg" (giving "peg") does not.
    ''' </summary>
    Public Function cachelegalpath(ByVal fFile As System.IO.FileInfo) As Boolean
        Select Case Right(LCase(fFile.Extension), 3)
            Case "jpg", "cmp"
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Writes the new modification date into the cached element and stores the copy back. It also
    ''' stamps the separate preview file with the same time, so later date comparisons do not treat
    ''' either as stale.
    ''' </summary>
    Friend Sub UpdateImageDate(ByVal eMeta As imageDB.ImageMetaData)
        Dim cacheObj As Object
        cacheObj = PreviewCache.Item(LCase(System.IO.Path.GetFileName(cachePath(eMeta.FullPath))))
        If cacheObj IsNot Nothing Then
            Dim cached As CacheElement = CType(cacheObj, CacheElement)
            cached.dFileModifiedDate = eMeta.FileModifiedLocal
            PreviewCache.Item(LCase(System.IO.Path.GetFileName(cachePath(eMeta.FullPath)))) = cached
        End If

        If System.IO.File.Exists(dpImaging.PreviewPath(eMeta.FullPath)) Then
            Dim oFileInfo As New System.IO.FileInfo(PreviewPath(eMeta.FullPath))
            oFileInfo.LastWriteTime = eMeta.FileModifiedLocal
            oFileInfo.LastWriteTimeUtc = eMeta.FileModifiedUTC
        End If

    End Sub

    ''' <summary>
    ''' Moves an entry to a new source path. It removes the old key, recomputes CachedPath (and so
    ''' sName), drops any entry and file already at the target, moves the cache file, and then adds
    ''' the element under its new key.
    ''' </summary>
    Friend Function UpdateImagePath(ByVal sFrom As String, ByVal sTo As String) As Boolean
        Dim sCachePath As String
        Dim cacheObj As Object, cached As CacheElement

        sCachePath = cachePath(sFrom)

        cacheObj = PreviewCache.Item(LCase(System.IO.Path.GetFileName(sCachePath)))
        If cacheObj IsNot Nothing Then
            cached = CType(cacheObj, CacheElement)

            'Reset file name in internal memory
            PreviewCache.Remove(LCase(System.IO.Path.GetFileName(sCachePath)))
            cached.CachedPath = cachePath(sTo)

            'Re-insert into hash
            Try
                cacheObj = PreviewCache.Item(LCase(System.IO.Path.GetFileName(cachePath(sTo))))
                If cacheObj IsNot Nothing Then
                    'Remove the old one
                    Try
                        PreviewCache.Remove(LCase(System.IO.Path.GetFileName(cachePath(sTo))))
                    Catch ex As Exception
                        dpEx(ex, "Failed to remove old cache entry for: " & sTo, False)
                    End Try
                End If
                ' The cached file takes the new name too, so the moved entry points at a file.
                If System.IO.File.Exists(cachePath(sTo)) Then System.IO.File.Delete(cachePath(sTo))
                If System.IO.File.Exists(sCachePath) Then System.IO.File.Move(sCachePath, cachePath(sTo))
                PreviewCache.Add(cached.sName, cached)

            Catch ex As Exception
                dpEx(ex, "Failed to add new element: " & cached.sName & " to cache.", False)
            End Try

        End If

    End Function


    'Remove image from cache
    Friend Function DeleteImage(ByVal sPath As String) As Integer

        'Delete temp cache files
        Dim sThumb As String = ""
        Try
            sThumb = cachePath(sPath, "Off")
            If System.IO.File.Exists(sThumb) Then System.IO.File.Delete(sThumb)

            sThumb = cachePath(sPath, "ICM")
            If System.IO.File.Exists(sThumb) Then System.IO.File.Delete(sThumb)

        Catch ex As Exception
            dpEx(ex, "Failure in DeleteImage: " & sThumb, False)
        End Try

    End Function

    'Lookup only check for images that are in the cache
    Friend Function CleanCache() As Integer
        Try

            If Not System.IO.Directory.Exists(DP.dpAppSettings.sCacheDir) Then Return -1
            Dim oDirInfo As New System.IO.DirectoryInfo(DP.dpAppSettings.sCacheDir)
            Dim oFileInfo As System.IO.FileInfo
            Dim iCount As Integer = 0

            For Each oFileInfo In oDirInfo.GetFiles
                If iCount > DP_MAX_IMAGE_CACHE OrElse Not cacheTargetExists(oFileInfo.FullName) Then
                    backSetStatus("", "Deleting preview for: " & oFileInfo.FullName, "", False, False)
                    Try
                        oFileInfo.Delete()
                        ' The lowercased file name is the same key the in-memory table uses.
                        If PreviewCache.Item(LCase(oFileInfo.Name)) IsNot Nothing Then
                            PreviewCache.Remove(LCase(oFileInfo.Name))
                        End If
                    Catch ex As Exception
                        dpEx(ex, "Failed to delete preview for: " & oFileInfo.FullName, False)
                    End Try
                Else
                    iCount += 1
                End If
            Next

        Catch ex As Exception
            dpEx(ex, "Removing unused cache entries", False)
            Return -1
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Reverses cachePath. It drops the .cmp extension and any "-icm" suffix, then restores dots,
    ''' colons and separators in the opposite order from cachePath. For example,
    ''' C-++--+-Pics-+-a-+++-jpg.cmp maps back to C:\Pics\a.jpg. Any exception returns False.
    ''' </summary>
    Private Function cacheTargetExists(ByVal sPath As String) As Boolean
        Try
            Dim sTarget As String

            sTarget = System.IO.Path.GetFileNameWithoutExtension(sPath)
            If Right(sTarget, 4) = "-icm" Then
                sTarget = Left(sTarget, Len(sTarget) - 4)
            End If
            sTarget = Replace(sTarget, "-+++-", ".", 1, Len(sTarget), CompareMethod.Text)
            sTarget = Replace(sTarget, "-++-", ":", 1, Len(sTarget), CompareMethod.Text)
            sTarget = Replace(sTarget, "-+-", IO.Path.DirectorySeparatorChar, 1, Len(sTarget), CompareMethod.Text)

            If System.IO.File.Exists(sTarget) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Deletes every file in the cache folder, logging each failed delete and carrying on, then
    ''' clears the table. If the folder is missing, GetFiles throws first and the table is left as
    ''' it was.
    ''' </summary>
    Friend Sub ClearCache()
        Try

            With New System.IO.DirectoryInfo(DP.dpAppSettings.sCacheDir)
                For Each oFileInfo As System.IO.FileInfo In .GetFiles
                    Try
                        oFileInfo.Delete()
                    Catch ex As Exception
                        dpEx(ex, "Error deleting cache file: " & oFileInfo.FullName, False)
                    End Try
                Next
                PreviewCache.Clear()
            End With

        Catch ex As Exception
            dpEx(ex, "Failed to clear cache", False)
        End Try

    End Sub

End Class
