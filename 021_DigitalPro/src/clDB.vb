' Keeps the image catalog in an SQLite file through DevExpress XPO. It opens and tracks sessions,
' seeds base categories, priorities and saved searches, and finds, adds and deletes image
' metadata. It also prunes records whose files are gone and backs up, restores and compacts the
' file. Each thread gets its own session from dbSession, opened by dbOpen and kept in allSessions
' so dbClose and dbRestore reach every one. The first dbOpen points the default session at the
' file, updates the schema and installs the ThreadSafeDataLayer that later sessions share. Folder
' queries filter FullPath by a range from FastLikeOperator, and several lookups and saves are
' serialized on lock objects held in DP.
Imports DevExpress.Data.Filtering
Imports System.Configuration
Imports System.IO

Class clDB

#Region "Constants"
    ''' <summary>
    ''' dbFilePath joins these as dbFolder plus db_file_name plus the suffix, so the catalog is
    ''' "&lt;folder&gt;\DigitalPro_Catalog.db", and dbBackupPath inserts a month-day-year part
    ''' before the same suffix.
    ''' </summary>
    Private Const db_file_name As String = "DigitalPro_Catalog"
    Private Const db_file_suffix As String = ".db"
    Private Const db_folder_name As String = "Catalogs"
    Public Const db_id_len As Integer = 64
    Private Const db_short_text As Integer = 32
    Private Const db_mid_text As Integer = 128
    Private Const db_long_text As Integer = 255
    Public Const db_text_short As Integer = 32
    Public Const db_text_short_plus As Integer = 64
    Public Const db_text_mid As Integer = 128
    Public Const db_text_long As Integer = 255
    Public Const db_text_ext As Integer = 1024

    Public Const dp_Folder_ID As String = "Folder"
    Private Const dp_Locations_ID As String = "Locations"
    Private Const dp_Events_ID As String = "Events"
    Private Const dp_Behaviors_ID As String = "Behaviors"
    Private Const dp_Galleries_ID As String = "Galleries"
    Public Const dp_IPTC_ID As String = "IPTC"
    ''' <summary>
    ''' CreateKeyword refuses to create a keyword whose name equals this value, and it stores "0" as
    ''' ParentKeyword for keywords that have no parent.
    ''' </summary>
    Public Const dp_Keyword_Root As String = "0"
    Private Const dp_TimeOfDay_ID As String = "TimeOfDay"
    Private Const dp_TimeOfDay_AM_ID As String = "TimeOfDay\AM"
    Private Const dp_TimeOfDay_PM_ID As String = "TimeOfDay\PM"
    Private Const dp_TimeOfDay_Night_ID As String = "TimeOfDay\Night"

    Friend catMorning As imageDB.Category
    Friend catAfternoon As imageDB.Category
    Friend catNight As imageDB.Category

    Private Const dp_DateCaptured_ID As String = "DateCaptured"

    ''' <summary>
    ''' init passes this as the text "0", the parent of the base Galleries and IPTC categories,
    ''' matching the keyword root value.
    ''' </summary>
    Public Const dp_Root_ID As Integer = 0
#End Region

#Region "Variables"
    ''' <summary>
    ''' Set by dbOpen only on its first pass, from the stored type of the Images table's FileLength
    ''' column: True for Decimal, Int64 or UInt64, and False for 32-bit or any other type.
    ''' </summary>
    Public FileLengthLarge As Boolean
#End Region

#Region "XpoVarialbles"
    ''' <summary>
    ''' init declares a local collection with this same name inside its Using block, which hides
    ''' this field there.
    ''' </summary>
    Friend priorities As DevExpress.Xpo.XPCollection
    Friend allImages As DevExpress.Xpo.XPCollection
#End Region

#Region "Shared"
    ''' <summary>
    ''' ThreadStatic gives each thread its own copy, starting as Nothing, so dbSession opens one
    ''' session per thread on that thread's first access and reuses it afterwards.
    ''' </summary>
    <ThreadStatic()>
    Private Shared mvar_Session As DevExpress.Xpo.Session

#End Region

#Region "PUBLIC INTERFACE"

    ''' <summary>
    ''' Looks the key up in the calling thread's session up to four times, stopping at the first
    ''' hit: as given, lowercased, uppercased, then PascalCase from dpUtil. For "Blue Sky" the tries
    ''' are "Blue Sky", "blue sky", "BLUE SKY" and then the converted form. An exception is logged
    ''' without a message box, and Nothing comes back when no form matches.
    ''' </summary>
    Friend Function GetObjectByCanonicalKey(ourType As Type, ourID As String) As Object
        Dim ourObj As Object = Nothing
        Dim tryKey As String = ourID
        Try
            ourObj = DP.DPDB.dbSession.GetObjectByKey(ourType, tryKey)
            If ourObj IsNot Nothing Then Return ourObj
            'Try lowercase
            tryKey = LCase(ourID)
            ourObj = DP.DPDB.dbSession.GetObjectByKey(ourType, tryKey)
            If ourObj IsNot Nothing Then Return ourObj
            'Try UPPERCASE
            tryKey = UCase(ourID)
            ourObj = DP.DPDB.dbSession.GetObjectByKey(ourType, tryKey)
            If ourObj IsNot Nothing Then Return ourObj
            'Try PascalCase
            tryKey = dpUtil.Utility.ConvertToPascalCase(ourID)
            ourObj = DP.DPDB.dbSession.GetObjectByKey(ourType, tryKey)
            If ourObj IsNot Nothing Then Return ourObj
        Catch ex As Exception
            DP.dpEx(ex, "Failed to get canonical object", False)
        End Try
        Return ourObj
    End Function

    ''' <summary>
    ''' A dirty object is saved through its own session, which holds the edits; the caller's
    ''' reference is then replaced by the session-bound version from ThreadSafe, read back from the
    ''' store. Returns True only when a save was made.
    ''' </summary>
    Friend Function SafeSave(ByRef anyObject As imageDB.DPBaseObject) As Boolean
        If anyObject Is Nothing Then Return False
        Dim ts As imageDB.DPBaseObject
        If anyObject.IsDirty Then
            anyObject.Save()
            ' ThreadSafe returns Nothing when its key lookup throws, and in that case the caller's
            ' reference becomes Nothing even though Save has already run.
            ts = ThreadSafe(anyObject, False)
            anyObject = ts
            Return True
        Else
            ' A clean object is still passed through ThreadSafe, so the caller ends up holding
            ' this thread's copy whether or not anything was saved.
            ts = ThreadSafe(anyObject, False)
            anyObject = ts
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns a version of anyObject that belongs to the calling thread's session. An object
    ''' already owned by that session comes back unchanged. Otherwise the row with the same key is
    ''' fetched into this session, with the last argument asking XPO to read it from the store. When
    ''' no such row exists, a ShallowCopy of the object is returned instead. If the copy is Nothing,
    ''' the original object comes back after a log entry.
    ''' </summary>
    Friend Function ThreadSafe(ByVal anyObject As DevExpress.Xpo.XPBaseObject, Optional SaveMe As Boolean = False) _
        As DevExpress.Xpo.XPBaseObject

        Try
            ' A reference comparison: only an object loaded by this thread's own session skips the
            ' key lookup below.
            If anyObject.Session Is DP.DPDB.dbSession Then
                Return anyObject
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Object inaccessible in Threadsafe call", False)
        End Try
        ' Here we need to copy the object to its right thread.
        ' If there is already a version of this object in our thread, 
        '  we should use it!
        'Note that in this class, we don't actually have explicit threads, since application
        '  doesn't use separate threads for UI and Database operations.  But, ThreadSafeDatalayer
        '  fires and opens/closes a new session for every call.  So, really every call is its own thread.

        Dim reflectionDictionary As New DevExpress.Xpo.Metadata.ReflectionDictionary()
        ' The class metadata from a fresh ReflectionDictionary supplies the key property, whose
        ' value is read off the foreign object and used to find the same row in this session.
        Dim ourXPClassInfo As DevExpress.Xpo.Metadata.XPClassInfo = reflectionDictionary.GetClassInfo(anyObject.GetType())

        Dim copyObject As DevExpress.Xpo.XPBaseObject
        Try
            ' MetaSaveLock is also held by LoadImageMetaData while it searches and by
            ' ApplyKeywords while it writes, so this lookup cannot interleave with those.
            SyncLock (DP.MetaSaveLock)
                If SaveMe = True Then
                    copyObject = DP.DPDB.dbSession.GetObjectByKey(anyObject.GetType(),
                                                                  ourXPClassInfo.KeyProperty.GetValue(anyObject), True)
                Else
                    copyObject = DP.DPDB.dbSession.GetObjectByKey(anyObject.GetType(),
                                                                  ourXPClassInfo.KeyProperty.GetValue(anyObject), True)
                End If
                If copyObject IsNot Nothing Then
                    Return copyObject
                End If
                ' Reached when the store has no row for the key, for example an object never
                ' saved. The DirectCast throws for any XPBaseObject that is not an
                ' imageDB.DPBaseObject, and the Catch below then returns Nothing.
                copyObject = DirectCast(anyObject, imageDB.DPBaseObject).ShallowCopy
                DP.dpLog("New Object Trying to access meta data from another thread", "", True)
                If copyObject IsNot Nothing Then
                    Return copyObject
                End If
                DP.dpLog("PANIC SECOND TRY Trying to access meta data from another thread", "", True)

            End SyncLock
        Catch ex As Exception
            DP.dpEx(ex, "Failure Initializing fields in on Loaded", True)
            Return Nothing
        End Try
        Return anyObject
    End Function

    ''' <summary>
    ''' Lazily opens this thread's session. dbOpen catches its own errors and returns Nothing, so a
    ''' failed open leaves mvar_Session empty and the next access on the same thread tries again.
    ''' </summary>
    Friend ReadOnly Property dbSession As DevExpress.Xpo.Session
        Get
            If mvar_Session IsNot Nothing Then
                Return mvar_Session
            End If
            Try
                DP.dpLog("Creating new database session", "", True)
                mvar_Session = dbOpen()
                Return mvar_Session
            Catch ex As Exception
                DP.dpEx(ex, "Failed to create new session!", True)
                Return Nothing
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Builds a prefix search as a range instead of LIKE so the store can use an index on the
    ''' field. The value, a folder, ends in one separator and is lowercased where file names ignore
    ''' case, as the stored paths are (DP.LPath.GetFullPath), and its last character is bumped by one
    ''' to form the upper bound, e.g. "c:\shoots" gives the range "c:\shoots\" &lt; FullPath &lt;
    ''' "c:\shoots]", which covers the folder and every subfolder but no sibling "c:\shootsold".
    ''' Greater is strict, so a row equal to the folder itself is not matched.
    ''' </summary>
    Friend Shared Function FastLikeOperator(FieldName As String, FieldValue As String) As GroupOperator
        FieldValue = DP.LPath.FileCase(FieldValue.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar)
        Dim endValue As String = Nothing
        ' The last character is always the separator appended above, so the upper bound replaces
        ' it with the next character code. Backslash (92) becomes "]" (93), and on a system using
        ' "/" (47) it becomes "0" (48).
        Dim nextChar As String = Chr(Asc(Right(FieldValue, 1)) + 1)
        endValue = Left(FieldValue, Len(FieldValue) - 1) & nextChar
        Dim rangeFilter As New GroupOperator()
        rangeFilter.Operands.Add(
            New BinaryOperator(FieldName, FieldValue, BinaryOperatorType.Greater))
        rangeFilter.Operands.Add(
            New BinaryOperator(FieldName, endValue, BinaryOperatorType.Less))
        Return rangeFilter
    End Function

    ''' <summary>
    ''' Returns every ImageMetaData whose FullPath lies under sFolder or any of its subfolders, read
    ''' through the session the caller passes. Without a sort an empty sort array is used. The
    ''' caller owns the returned collection; Nothing comes back and the error is logged if building
    ''' it throws.
    ''' </summary>
    Friend Function ListFolder(ByVal useSession As DevExpress.Xpo.Session, ByVal sFolder As String,
                               ByVal useSort As DevExpress.Xpo.SortProperty()) As DevExpress.Xpo.XPCollection
        Dim XPCollect As DevExpress.Xpo.XPCollection
        Try
            Dim folderFilter As GroupOperator = FastLikeOperator("FullPath", sFolder)
            DP.dpLog("Before Listing: ", sFolder, False)
            If useSort IsNot Nothing Then
                XPCollect = New DevExpress.Xpo.XPCollection(useSession, GetType(imageDB.ImageMetaData), folderFilter,
                                                            useSort)
            Else
                XPCollect = New DevExpress.Xpo.XPCollection(useSession, GetType(imageDB.ImageMetaData), folderFilter,
                                                            New DevExpress.Xpo.SortProperty() {})
            End If
            DP.dpLog("After Listing: ", sFolder, False)
            Return XPCollect
        Catch ex As Exception
            DP.dpEx(ex, String.Format("Unable to find all images in folder: {0}", sFolder), False)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Deletes the catalog record of every image whose FullPath lies under sFolder or its
    ''' subfolders, through this thread's session. Each record is deleted and saved on its own, so a
    ''' failure part way leaves the earlier deletions committed. Errors are logged without a message
    ''' box.
    ''' </summary>
    Friend Sub DeleteFolder(ByVal sFolder As String)
        Dim folderFilter As GroupOperator
        Dim XPCollect As DevExpress.Xpo.XPCollection
        Dim MetaData As imageDB.ImageMetaData

        Try
            folderFilter = FastLikeOperator("FullPath", sFolder)
            XPCollect = New DevExpress.Xpo.XPCollection(DP.DPDB.dbSession, GetType(imageDB.ImageMetaData),
                                                        folderFilter, New DevExpress.Xpo.SortProperty() {})
            Try
                If XPCollect.Count > 0 Then
                    ' Counting down from the last index keeps the indices still to visit valid if
                    ' deleted objects drop out of the collection.
                    For i As Integer = XPCollect.Count - 1 To 0 Step -1
                        MetaData = XPCollect.Object(i)
                        MetaData.Delete()
                        MetaData.Save()
                    Next
                End If
            Finally
                ' The collection is disposed whether or not a delete throws; the outer Catch then
                ' logs the failure with the folder name.
                If XPCollect IsNot Nothing Then XPCollect.Dispose()
            End Try
        Catch ex As Exception
            DP.dpEx(ex, String.Format("Failed to delete image catalog for folder: {0}", sFolder), False)
        End Try
    End Sub

    ' Just a convenience function to catalog a folder.
    Friend Function CatalogFolder(ByVal sFolder As String, ByVal bRecursive As Boolean, Optional ByVal bSilent As Boolean = False,
                                  Optional ByVal bForce As Boolean = False) As Integer

        ' Asks for confirmation unless bSilent is set; a No answer returns at once. Otherwise the
        ' folder, force flag and recursive flag go to
        ' BackgroundCode.backgroundCreateCatalogThread. The function returns 0 on every path.
        Dim Busy As Boolean = False
        If Busy Then
            Exit Function
        End If

        Busy = True
        Try
            If Not bSilent Then
                If DevExpress.XtraEditors.XtraMessageBox.Show(
                    String.Format(
                        "About to catalog all images in: {0}. This will happen in the background so you can continue to use DigitalPro. Do you wish to proceed?",
                        sFolder), "Continue Cataloging?", MessageBoxButtons.YesNo) = DialogResult.No Then
                    Return Nothing
                End If
            End If
            Cursor.Current = Cursors.WaitCursor
            ' DoEvents lets pending window messages run before the Finally restores the default
            ' cursor.
            BackgroundCode.backgroundCreateCatalogThread(sFolder, bForce, bRecursive)
            Application.DoEvents()
        Catch ex As Exception
            DP.dpEx(ex, String.Format("Error cataloging folder: {0}", sFolder), True)
        Finally
            Cursor.Current = Cursors.Default
            Busy = False
        End Try
    End Function


    ''' <summary>
    ''' Gives the image a FileTitle from its file name when none is set, reads the hour of its EXIF
    ''' DateTime, and then saves the metadata through MetaSave(True). The function returns 0 on
    ''' every path. On failure, a non-silent call reports through dpEx, while a silent one only
    ''' writes the exception text to the log.
    ''' </summary>
    Friend Function AddImage(tmpImage As clImage, bSilent As Boolean) As Integer
        Dim TimeOfDay As Integer

        If tmpImage Is Nothing Then Exit Function

        Dim TempImageFileInfo As New FileInfo(tmpImage.sFullPath)

        Dim tmpString As String = tmpImage.sFullPath
        Try
            ' For "C:\Shoots\IMG_0042.jpg" an empty FileTitle becomes "IMG_0042.jpg"; a title
            ' already set is kept.
            If tmpImage.Meta.FileTitle = "" Then tmpImage.Meta.FileTitle = Path.GetFileName(tmpImage.sFullPath)
            Try
                ' A date that cannot be parsed is logged and skipped here, so it does not stop the
                ' save below.
                Dim ACTION_TIME As Date = DP.dpMakeDate(tmpImage.Meta.EXIF.DateTime, Nothing, Nothing)
                TimeOfDay = ACTION_TIME.Hour
            Catch ex As Exception
                DP.dpEx(ex, "Categorizing by time of day", False)
            End Try
            DP.dpLog("AddImage::Before Image Save: ", tmpImage.sFullPath, False)
            tmpImage.MetaSave(True)
            DP.dpLog("AddImage::After Image Save: ", tmpImage.sFullPath, False)
        Catch ex As Exception
            If Not bSilent Then
                DP.dpEx(ex, "Error adding image: " & tmpImage.sFullPath & " to database.", bSilent)
            Else
                DP.dpLog("Exception in AddImage", ex.ToString, True)
            End If

        End Try
    End Function

    ''' <summary>
    ''' Returns 0 (Nothing) when tmpImage is Nothing, or when it already has metadata and Force is
    ''' off. With Force and existing metadata, the object is reloaded from the store and 0 is
    ''' returned. Otherwise the record is searched under MetaSaveLock: 1 means it was found and
    ''' attached to tmpImage.Meta, -1002 means no record matched, and -1001 means the search threw.
    ''' </summary>
    Friend Function LoadImageMetaData(ByVal useSession As DevExpress.Xpo.Session, ByRef tmpImage As clImage,
                                      ByVal Force As Boolean) As Integer
        Dim MetaData As imageDB.ImageMetaData

        If tmpImage Is Nothing Then Return Nothing
        If tmpImage.Meta IsNot Nothing And Not Force Then Return Nothing

        If tmpImage.Meta IsNot Nothing Then
            tmpImage.Meta.Reload()
        Else
            DP.dpLog("BEFORE FIND_AND_LOAD OF: ", tmpImage.sFullPath, False)

            SyncLock (DP.MetaSaveLock)

                Try
                    ' The path is normalized through DP.LPath.GetFullPath, which also produces the
                    ' stored FullPath values, so an equality match works. The final False leaves
                    ' out objects marked deleted.
                    Dim testMetaData As Object = useSession.FindObject(GetType(imageDB.ImageMetaData),
                                                                       New BinaryOperator("FullPath",
                                                                                          DP.LPath.GetFullPath(
                                                                                              tmpImage.sFullPath),
                                                                                          BinaryOperatorType.Equal),
                                                                       False)
                    If testMetaData IsNot Nothing Then
                        MetaData = DirectCast(testMetaData, imageDB.ImageMetaData)
                    Else
                        Return -1002
                    End If
                Catch ex As Exception
                    DP.dpEx(ex, "Failed to locate image to get metadata", False)
                    Return -1001
                End Try

                If MetaData Is Nothing Then
                    DP.dpLog("AFTER FAILED FIND_AND_LOAD OF: ", tmpImage.sFullPath, False)
                    Return -1002
                Else
                    DP.dpLog("AFTER SUCCEEDED FIND_AND_LOAD OF: ", tmpImage.sFullPath, False)
                End If

                Try
                    If MetaData IsNot Nothing Then
                        tmpImage.Meta = MetaData
                        Return 1
                    Else
                        Return 0
                    End If
                Catch ex As Exception
                    DP.dpEx(ex, String.Format("Failure in Loading Image from Database: {0}", tmpImage.sFullPath), True)
                End Try
            End SyncLock

        End If
    End Function

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a quoted SQL literal: "O'Neil" becomes
    ''' "O''Neil".
    ''' </summary>
    Friend Shared Function sqlString(sInput As String) As String
        Return Replace(sInput, "'", "''")
    End Function

    ''' <summary>
    ''' Turns a path-like string into one safe as a single name: both kinds of slash become
    ''' underscores and outer spaces are trimmed, so " a/b\c " gives "a_b_c". Nothing is returned as
    ''' Nothing.
    ''' </summary>
    Friend Shared Function FixPath(input As String) As String
        If input Is Nothing Then Return Nothing
        Dim tmpString As String = input.Replace("\", "_")
        tmpString = tmpString.Replace("/", "_")
        Return Trim(tmpString)
    End Function

    ''' <summary>
    ''' Returns its input unchanged; CreateCategory and CreateKeyword pass every name and path
    ''' through it before querying or constructing objects.
    ''' </summary>
    Friend Shared Function DBString(sInput As String) As String
        Return sInput
    End Function

    ''' <summary>
    ''' Builds the clause "ESCAPE '/'" from dbESC, for LIKE patterns that escape wildcard characters
    ''' with a slash.
    ''' </summary>
    Friend Shared Function sqlESC() As String
        Return String.Format("ESCAPE '{0}'", dbESC)
    End Function

    ''' <summary>
    ''' Builds "DP-MERIDIAN-" plus the first eight characters of the name plus the current tick
    ''' count. "IMG_0042.jpg" gives "DP-MERIDIAN-IMG_0042-" followed by the ticks, and a name
    ''' shorter than eight characters is used whole. Two calls give different values only when their
    ''' tick counts differ.
    ''' </summary>
    Private Function dpGenFingerprint(sFileName As String) As String

        Dim dNow As DateTime = DateTime.Now

        Try
            Dim sFingerprint As String

            sFingerprint = String.Format("DP-MERIDIAN-{0}-{1}", Left(sFileName, 8), dNow.Ticks)
            Return sFingerprint

        Catch ex As Exception
            DP.dpEx(ex, "Error generating Fingerprint", True)
            Return ""
        End Try
    End Function
#End Region

#Region "DB Administration"

    Friend Sub init()

        ' In the Future, consider just storing a relative path so backups are easier.

        Try
            ' db_suffix drives the file filters in dbBackup and dbRestore, so those dialogs show
            ' the ".db" filter only after init has run.
            db_suffix = db_file_suffix

            ' CreateCategory returns any existing category with the same FullPath, so running init
            ' again on an existing catalog adds no duplicates.
            CreateCategory(dp_Galleries_ID, dp_Galleries_ID, dp_Root_ID.ToString, False)
            CreateCategory("Categories (IPTC)", dp_IPTC_ID, dp_Root_ID.ToString, True)
        Catch ex As Exception
            DP.dpEx(ex, "Creating base Categories", True)
        End Try
        DP.dpLog("Finished creating base categories", "", True)

        ' Setup Priorities if there are none

        Try
            Dim i As Integer
            Dim tmpPriority As imageDB.Priority

            Using priorities As New DevExpress.Xpo.XPCollection(GetType(imageDB.Priority))
                ' Whenever fewer than ten rows exist, each value 0 to 9 that has no row yet is
                ' written. The count goes through the default-session
                ' collection, not dbSession.
                If priorities.Count < 10 Then
                    ' One Priority object is created ahead and reused. Values that already exist
                    ' are skipped without touching it, and a new object replaces it only after a
                    ' successful save. If Save throws, the same object is refilled for the next
                    ' value.
                    tmpPriority = New imageDB.Priority(DP.DPDB.dbSession)
                    For i = 0 To 9
                        ' A value already stored is left as it is, so init fills gaps without
                        ' overwriting labels or colors changed later.
                        If dbSession.FindObject(GetType(imageDB.Priority), New BinaryOperator("Value", i, BinaryOperatorType.Equal)) IsNot Nothing Then Continue For
                        tmpPriority.Value = i
                        ' Value 0 is light gray with no label, 1 to 6 carry the labels shown, and
                        ' 7 to 9 are gray with empty labels.
                        Select Case i
                            Case 0
                                tmpPriority.Color = Color.LightGray.ToArgb
                                tmpPriority.Label = ""
                            Case 1
                                tmpPriority.Color = Color.Red.ToArgb
                                tmpPriority.Label = "Urgent!"
                            Case 2
                                tmpPriority.Color = Color.Orange.ToArgb
                                tmpPriority.Label = "Important"
                            Case 3
                                tmpPriority.Color = Color.Yellow.ToArgb
                                tmpPriority.Label = "In Process"
                            Case 4
                                tmpPriority.Color = Color.Blue.ToArgb
                                tmpPriority.Label = "Flagged"
                            Case 5
                                tmpPriority.Color = Color.Green.ToArgb
                                tmpPriority.Label = "Normal"
                            Case 6
                                tmpPriority.Color = Color.Transparent.ToArgb
                                tmpPriority.Label = "Background"
                            Case 7
                                tmpPriority.Color = Color.Gray.ToArgb
                                tmpPriority.Label = ""
                            Case 8
                                tmpPriority.Color = Color.Gray.ToArgb
                                tmpPriority.Label = ""
                            Case 9
                                tmpPriority.Color = Color.Gray.ToArgb
                                tmpPriority.Label = ""
                        End Select
                        Try
                            tmpPriority.Save()
                            tmpPriority = New imageDB.Priority(DP.DPDB.dbSession)
                        Catch ex As Exception
                            DP.dpEx(ex, "Error creating priorities", True)
                        End Try
                    Next
                End If
            End Using
        Catch ex As Exception
            DP.dpEx(ex, "Error creating priorities", True)
        End Try

        ' With the DP6 licence check passing, saved searches named "Today", "This Week" and "This
        ' Month" are each looked up by exact name and created with an empty second argument only
        ' when missing.
        If DP.SPLicense.IsDP6(False) Then
            'We need to create Today presets
            Dim TodaySearch, ThisWeekSearch, ThisMonthSearch As imageDB.Search
            TodaySearch = DirectCast(dbSession.FindObject(GetType(imageDB.Search),
                                                          New BinaryOperator("Name", "Today", BinaryOperatorType.Equal)), imageDB.Search)
            If TodaySearch Is Nothing Then
                TodaySearch = New imageDB.Search(DP.DPDB.dbSession, "Today", "")
                TodaySearch.Save()
            End If
            ThisWeekSearch = DirectCast(dbSession.FindObject(GetType(imageDB.Search),
                                                             New BinaryOperator("Name", "This Week", BinaryOperatorType.Equal)), imageDB.Search)
            If ThisWeekSearch Is Nothing Then
                ThisWeekSearch = New imageDB.Search(DP.DPDB.dbSession, "This Week", "")
                ThisWeekSearch.Save()
            End If
            ThisMonthSearch = DirectCast(dbSession.FindObject(GetType(imageDB.Search),
                                                              New BinaryOperator("Name", "This Month", BinaryOperatorType.Equal)),
                                         imageDB.Search)
            If ThisMonthSearch Is Nothing Then
                ThisMonthSearch = New imageDB.Search(DP.DPDB.dbSession, "This Month", "")
                ThisMonthSearch.Save()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks for another catalog record of an image whose file no longer exists on disk. It returns
    ''' Nothing when tmpimage is Nothing or its file still exists. It loads the metadata when
    ''' needed, then returns the first record with the same FileTitle and CaptureDate whose own file
    ''' is also missing. If Meta is still Nothing after loading, the access throws and the Catch
    ''' returns Nothing.
    ''' </summary>
    Friend Function findOriginalImage(tmpimage As clImage) As imageDB.ImageMetaData
        Try
            If tmpimage Is Nothing Then
                Return Nothing
            End If
            If IO.File.Exists(tmpimage.sFullPath) Then
                Return Nothing
            End If
            If tmpimage.Meta Is Nothing Then
                Call tmpimage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
            End If

            ' Windows File system is case insensitive, so we 
            ' just check to see if this file can be found
            Dim MetaSearch As DevExpress.Data.Filtering.GroupOperator = New DevExpress.Data.Filtering.GroupOperator()
            MetaSearch.Operands.Add(New BinaryOperator("FileTitle", tmpimage.Meta.FileTitle, BinaryOperatorType.Equal))
            MetaSearch.Operands.Add(New BinaryOperator("CaptureDate", tmpimage.Meta.CaptureDate, BinaryOperatorType.Equal))
            ' Built without a session argument, so the query runs through XPO's default session
            ' rather than this thread's dbSession.
            Using xpImages As DevExpress.Xpo.XPCollection = New DevExpress.Xpo.XPCollection(GetType(imageDB.ImageMetaData), MetaSearch,
                                                                                             New DevExpress.Xpo.SortProperty() {})
                If xpImages.Count > 0 Then
                    Dim candidateImage As imageDB.ImageMetaData
                    For i As Integer = 0 To xpImages.Count - 1
                        candidateImage = DirectCast(xpImages.Object(i), imageDB.ImageMetaData)
                        ' NOTE: we could put a better validation here to make sure this is a pre-process copy
                        If Not IO.File.Exists(candidateImage.FullPath) Then
                            Return candidateImage
                        End If
                    Next
                End If
            End Using
            Return Nothing
        Catch ex As Exception
            DP.dpEx(ex, "Error in find Original Image", False)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Walks every ImageMetaData record in FullPath order and deletes those whose files are gone.
    ''' Sorting keeps a folder's files together, so a folder's reachability is decided at its first
    ''' record. For a missing "D:\Old" holding 1.jpg and 2.jpg, 1.jpg triggers the check; a Yes
    ''' deletes it and sets bAlwaysRemove. 2.jpg then shares LastDir with bIsVerified False, so it
    ''' falls to the bAlwaysRemove branch and is deleted unasked. After a No, both flags are False
    ''' and the rest of that folder is left alone. Cancel ends the walk.
    ''' </summary>
    Friend Sub RemoveOrphans()
        Dim sort As New DevExpress.Xpo.SortProperty("FullPath", DevExpress.Xpo.DB.SortingDirection.Ascending)
        Dim sorts As DevExpress.Xpo.SortProperty() = New DevExpress.Xpo.SortProperty() {sort}
        Dim Busy As Boolean = False
        If Busy Then
            Return
        End If
        Busy = True
        Dim OrphanList As Collection
        OrphanList = New Collection
        Try
            BackgroundCode.backSetStatus("Loading Image Catalog", "Preparing to verify images...", "", False, True)
            Cursor.Current = Cursors.WaitCursor
            Dim images As DevExpress.Xpo.XPCursor

            ' Nothing as criteria selects every record, and the cursor fetches them in pages of
            ' 100 objects.
            images = New DevExpress.Xpo.XPCursor(DP.DPDB.dbSession, GetType(imageDB.ImageMetaData), Nothing, sorts)
            images.PageSize = 100
            Dim LastDir As String = ""
            Dim bAlwaysRemove As Boolean = False
            Dim bIsVerified As Boolean = True
            Dim RemoveCount As Integer = 0
            Try
                Dim LastFile As String = ""
                BackgroundCode.backSetStatus("Checking for orphan images", "Verifying Images...", "", False, False)
                Dim LastRemoved As Integer = 0
                Dim imageCount As Long = 0
                For Each MetaData As imageDB.ImageMetaData In images
                    imageCount = imageCount + 1
                    ' Integer and floating division agree only when the count is a multiple of
                    ' 100, so status and log update every 100th record.
                    If imageCount \ 100 = imageCount / 100 Then
                        DP.dpLog(
                            String.Format("Finished Processing: {0} Orphans for: {1} items.", RemoveCount, imageCount), "",
                            True)
                        BackgroundCode.backSetStatus("Found: " & RemoveCount.ToString & " for: " & imageCount.ToString &
                                                     " images.", "", "", False, True)
                    End If
                    ' Runs once each time the removal count reaches a new multiple of 10,
                    ' physically purging the objects marked deleted so far and collecting garbage
                    ' during long runs.
                    If (RemoveCount > LastRemoved) AndAlso (RemoveCount \ 10 = RemoveCount / 10) Then
                        DP.DPDB.dbSession.PurgeDeletedObjects()
                        GC.Collect()
                        DP.dpLog(
                            String.Format("Finished Removing: {0} Orphans for: {1} items.", RemoveCount, imageCount), "",
                            True)
                        LastRemoved = RemoveCount
                    End If
                    If DP.Exiting Then Exit For
                    BackgroundCode.backSetStatus(String.Format("Checking: {0}", MetaData.FileTitle), "", "", False, True)
                    ' A record with no path is deleted outright without any folder check.
                    If (MetaData.FullPath Is Nothing) OrElse (MetaData.FullPath = "") Then
                        MetaData.CleanDelete(True)
                    ElseIf LastFile = DP.LPath.GetFullPath(MetaData.FullPath) Then
                        ' Same file as the previous entry
                    ElseIf (DP.LPath.GetDirectoryName(MetaData.FullPath) <> LastDir) OrElse bIsVerified Then
                        bAlwaysRemove = False
                        bIsVerified = True
                        LastDir = DP.LPath.GetDirectoryName(MetaData.FullPath)
                        Dim resultStr As DialogResult
                        'Try to fix things a bit here, these folders should always be accessible so don't add to orphan list
                        If Not dpUtil.Files.DirectoryPathOkay(LastDir) Then
                            bIsVerified = False
                            ' Missing folders under the shoot or submission directory are removed
                            ' without asking, but only while that base directory itself is
                            ' reachable. The prefix is compared against the setting as LPath gives
                            ' it, lowercased only where file names ignore case.
                            If (dpUtil.Files.DirectoryPathOkay(DP.dpAppSettings.sShootDir)) AndAlso
                               LastDir.StartsWith(DP.LPath.GetFullPath(DP.dpAppSettings.sShootDir)) Then
                                resultStr = DialogResult.Yes
                            ElseIf (dpUtil.Files.DirectoryPathOkay(DP.dpAppSettings.sSubmissionDir)) AndAlso
                                   LastDir.StartsWith(DP.LPath.GetFullPath(DP.dpAppSettings.sSubmissionDir)) Then
                                resultStr = DialogResult.Yes
                            ElseIf DP.dpIsGALNORIA() Then
                                resultStr = DialogResult.Yes
                            Else
                                resultStr =
                                    DevExpress.XtraEditors.XtraMessageBox.Show(
                                        String.Format(
                                            "The folder: {0} is not accessible. If it has been deleted, DigitalPro can remove all catalog entries for images within it. Would you like to do that? (Note that if the folder is just offline or temporarily unavailable you should say no.",
                                            LastDir), "Orphan file?", MessageBoxButtons.YesNoCancel)
                            End If
                            Select Case resultStr
                                Case DialogResult.Yes
                                    bAlwaysRemove = True
                                    BackgroundCode.backSetStatus(
                                        String.Format("Removing orphan: {0}", MetaData.FileTitle), "", "", False, True)
                                    Cursor.Current = Cursors.WaitCursor
                                    MetaData.CleanDelete(True)
                                    RemoveCount = RemoveCount + 1
                                Case DialogResult.No
                                    ' Leave the entries in place
                                Case DialogResult.Cancel
                                    Exit For
                            End Select
                        Else
                            bIsVerified = True
                            ' The folder is reachable, so only this one file is tested; a missing
                            ' file is deleted and counted.
                            If (Not IO.File.Exists(MetaData.FullPath)) Then
                                BackgroundCode.backSetStatus(
                                    String.Format("Removing orphan: {0}", MetaData.FileTitle), "", "", False, True)
                                Cursor.Current = Cursors.WaitCursor
                                DP.dpLog(String.Format("Before removing: {0}", MetaData.FullPath), "", False)
                                DP.dpLog("After remove from collection", "", False)
                                MetaData.CleanDelete(True)
                                DP.dpLog(String.Format("After delete: {0}", MetaData.FullPath), "", False)
                                RemoveCount = RemoveCount + 1
                            End If
                        End If
                    ElseIf bAlwaysRemove Then
                        BackgroundCode.backSetStatus(String.Format("Removing orphan: {0}", MetaData.FileTitle), "", "", False, True)
                        Cursor.Current = Cursors.WaitCursor
                        DP.dpLog(String.Format("Before removing: {0}", MetaData.FullPath), "", False)
                        DP.dpLog("After remove from collection", "", False)
                        Try
                            MetaData.CleanDelete(True)
                            DP.dpLog(String.Format("After delete: {0}", MetaData.FullPath), "", False)
                            DP.dpLog("After Delete Save", "", False)
                            RemoveCount = RemoveCount + 1
                        Catch ex As Exception
                            DP.dpEx(ex, String.Format("Failed to delete: {0}", MetaData.FullPath), False)
                        End Try
                    End If
                    ' Remembered so the next record with the same normalized path is skipped as a
                    ' duplicate entry.
                    LastFile = DP.LPath.GetFullPath(MetaData.FullPath)
                Next
            Catch ex As Exception
                DP.dpEx(ex, "Error listing folders in Remove Orphan Images", True)
            Finally
                If OrphanList IsNot Nothing AndAlso OrphanList.Count > 0 Then
                    DP.dpLog("Before Deleting Orphan Collection", String.Format(" with: {0} items.", OrphanList.Count), True)
                    DP.DPDB.dbSession.Delete(OrphanList)
                    OrphanList = Nothing
                    DP.dpLog("After Deleting Orphan Collection", "", True)
                End If
                BackgroundCode.backSetStatus("Finished removing Orphans", "Finished Verifying Images", "", False, True)
            End Try
        Catch ex As Exception
            DP.dpEx(ex, "General error in removing orphans.", True)
        Finally
            If OrphanList IsNot Nothing AndAlso OrphanList.Count > 0 Then
                DP.dpLog("Before Deleting Orphan Collection", String.Format(" with: {0} items.", OrphanList.Count), True)
                DP.DPDB.dbSession.Delete(OrphanList)
                OrphanList = Nothing
                DP.dpLog("After Deleting Orphan Collection", "", True)
            End If
            Busy = False
            BackgroundCode.backSetStatus("Finished verifying images", " ", "", False, True)
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Compacts the catalog file: the sessions are disconnected, as dbBackup does around its copy, and SQLite's
    ''' VACUUM rewrites the file without the space of deleted rows; the sessions reconnect on their next use.
    ''' </summary>
    Friend Shared Sub CompactAndRepair()
        Try
            Cursor.Current = Cursors.WaitCursor
            DP.DPDB.dbClose()
            Using compactSession As New DevExpress.Xpo.Session
                ' dbFilePath("") falls back to db_file_suffix, so this opens the same catalog file
                ' as myConnectionString, on a separate session that is disposed after the VACUUM.
                compactSession.ConnectionString = DevExpress.Xpo.DB.SQLiteConnectionProvider.GetConnectionString(dbFilePath(""))
                compactSession.ExecuteNonQuery("VACUUM")
            End Using
        Catch ex As Exception
            DP.dpEx(ex, String.Format("Failure compacting catalog: {0}", dbFilePath("")), True)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ' Close and reopen the database session.
    Friend Sub dbSessionReopen(ByVal pSession As DevExpress.Xpo.Session)
        Try

            ' The Collection is 1-based and searched by reference; only the first entry that is
            ' this session object is removed, and the loop stops there.
            pSession.Disconnect()
            'We can't destroy all sessions otherwise we will lose the main one too, so find 
            'sessions that aren't the main session and remove them
            Dim removeIndex As Integer
            SyncLock allSessions
                For removeIndex = 1 To allSessions.Count
                    If allSessions.Item(removeIndex) Is pSession Then
                        allSessions.Remove(removeIndex)
                        Exit For
                    End If
                Next
            End SyncLock
            ' The new session from dbOpen becomes this thread's session and is added to
            ' allSessions by dbOpen itself.
            mvar_Session = dbOpen()
        Catch ex As Exception
            DP.dpEx(ex, "Failed to close old db session", False)
        End Try
    End Sub

    ''' <summary>
    ''' Every session dbOpen creates is added here. dbClose disconnects them, dbSessionReopen
    ''' removes one, and dbRestore clears their loaded objects; each of these holds a SyncLock on
    ''' this collection while using it.
    ''' </summary>
    Private allSessions As New Collection
    ''' <summary>
    ''' Disconnects every tracked session but leaves them in allSessions, so the same objects are
    ''' used again after a backup, restore or compact.
    ''' </summary>
    Private Sub dbClose()
        SyncLock allSessions
            For Each xSession As DevExpress.Xpo.Session In allSessions
                xSession.Disconnect()
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' Opens a session on the catalog. The whole body runs under the allSessions lock, so
    ''' concurrent first calls cannot both run the first-time setup. isFirst is Static, so the setup
    ''' runs once per clDB instance and is cleared only after a successful pass. A failure returns
    ''' Nothing and makes the next call repeat the setup.
    ''' </summary>
    Private Function dbOpen() As DevExpress.Xpo.Session
        Static isFirst As Boolean = True
        Dim xConnectionProvider As DevExpress.Xpo.DB.IDataStore = Nothing
        Dim x As DevExpress.Xpo.Session

        SyncLock allSessions
        Try
            DP.dpLog("Opening Catalog Database: ", dbFilePath(""), True)
            ' With this set, loading an object whose referenced object is absent from the store
            ' does not raise an exception.
            DevExpress.Xpo.Session.GlobalSuppressExceptionOnReferredObjectAbsentInDataStore = True

            If isFirst Then
                curConnectionString = myConnectionString(Nothing)
                DP.dpLog(String.Format("GOT CONNECTION STRING: {0}", curConnectionString), "", True)
                Dim pDefaultSession As DevExpress.Xpo.Session = DevExpress.Xpo.Session.DefaultSession
                DP.dpLog("BEFORE SET DEFAULT CONNECTION STRING", "", True)

                pDefaultSession.ConnectionString = curConnectionString

                DP.dpLog("BEFORE SCHEMA UPDATE", "", True)

                ' UpdateSchema creates or alters tables to match the persistent classes, and
                ' CreateObjectTypeRecords writes their type records, both through the default
                ' session on a direct connection to the file.
                pDefaultSession.UpdateSchema()
                DP.dpLog("AFTER  SCHEMA UPDATE", "", True)
                pDefaultSession.CreateObjectTypeRecords()
                DP.dpLog("SET OBJECT TYPE RECORDS", "", True)
                Dim dict As DevExpress.Xpo.Metadata.XPDictionary = New DevExpress.Xpo.Metadata.ReflectionDictionary
                dict.GetDataStoreSchema(System.Reflection.Assembly.GetExecutingAssembly)

                ' DatabaseAndSchema lets the provider create the file and missing tables when they
                ' do not exist.
                xConnectionProvider = DevExpress.Xpo.XpoDefault.GetConnectionProvider(curConnectionString,
                                                                                      DevExpress.Xpo.DB.AutoCreateOption.DatabaseAndSchema)

                ' The data layer is built on the default session's class dictionary, so every
                ' session on it knows the same persistent classes.
                xpThreadsafe =
                    New DevExpress.Xpo.ThreadSafeDataLayer(pDefaultSession.Dictionary,
                                                            xConnectionProvider, New System.Reflection.Assembly() {})

                ' Making this the XPO default data layer means sessions and collections created
                ' without an explicit layer, like those in init, findOriginalImage and
                ' PrintCollection, go through it. The default session's direct connection is then
                ' dropped.
                DevExpress.Xpo.XpoDefault.DataLayer = xpThreadsafe
                pDefaultSession.Disconnect()

                DevExpress.Xpo.Session.GlobalSuppressExceptionOnReferredObjectAbsentInDataStore = True
                x = New DevExpress.Xpo.Session(xpThreadsafe)
            Else
                DevExpress.Xpo.Session.GlobalSuppressExceptionOnReferredObjectAbsentInDataStore = True
                x = New DevExpress.Xpo.Session(xpThreadsafe)
            End If
            DevExpress.Xpo.Session.GlobalSuppressExceptionOnReferredObjectAbsentInDataStore = True
            ' LockingOption.None turns off XPO's optimistic locking checks when this session saves
            ' objects.
            x.LockingOption = DevExpress.Xpo.LockingOption.None
            x.Connect()
            allSessions.Add(x)
            ' The schema update for older catalogs runs only on the first open, and only while the
            ' dynamic setting UpdatedToDP5 reads "No", which is also its value when absent.
            If isFirst AndAlso DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Catalog", "UpdatedToDP5", "No") = "No" Then
                UpdateCatalog(x)
            End If
            ' The provider is assigned only in the first-time branch, so FileLengthLarge is read
            ' from the stored Images table once per instance.
            If Not xConnectionProvider Is Nothing Then
                Dim tmpDB As DevExpress.Xpo.DB.ConnectionProviderSql =
                        DirectCast(xConnectionProvider, DevExpress.Xpo.DB.ConnectionProviderSql)

                Dim names() As String = New String() {"Images"}
                Dim tables() As DevExpress.Xpo.DB.DBTable = tmpDB.GetStorageTables(names)


                Dim table As DevExpress.Xpo.DB.DBTable = tables(0)

                Dim colFileLength As DevExpress.Xpo.DB.DBColumn = table.GetColumn("FileLength")
                Dim colType As DevExpress.Xpo.DB.DBColumnType = colFileLength.ColumnType


                Select Case colType
                    Case DevExpress.Xpo.DB.DBColumnType.Decimal,
                         DevExpress.Xpo.DB.DBColumnType.Int64,
                         DevExpress.Xpo.DB.DBColumnType.UInt64
                        FileLengthLarge = True
                    Case DevExpress.Xpo.DB.DBColumnType.Int32,
                         DevExpress.Xpo.DB.DBColumnType.UInt32
                        FileLengthLarge = False
                    Case Else
                        FileLengthLarge = False
                End Select


                DP.dpLog("Found FileLength Column as: ", colType.ToString, False)
            End If
            If isFirst Then isFirst = False
            Return x
        Catch ex As Exception
            DP.dpEx(ex, "Failed to connect to DB, Major error indicating a problem with your catalog file.", True)
            Return Nothing
        End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Builds the SQLite connection string for the catalog path from dbFilePath with the ".db"
    ''' suffix.
    ''' </summary>
    Private Function myConnectionString(Optional ByVal pSession As DevExpress.Xpo.Session = Nothing) As String

        Dim tmpString As String

        tmpString = DevExpress.Xpo.DB.SQLiteConnectionProvider.GetConnectionString(dbFilePath(db_file_suffix))
        Return tmpString


    End Function

    ''' <summary>
    ''' Brings the tables of the catalog that pSession has open up to the current persistent classes:
    ''' the tables and columns an older catalog lacks are added.
    ''' </summary>
    Friend Shared Sub UpdateCatalog(ByVal pSession As DevExpress.Xpo.Session)
        pSession.UpdateSchema()
    End Sub

    Friend Sub ImportKeywords()
        ImportToTree("Keywords")
    End Sub

    ''' <summary>
    ''' Prompts for a tab-separated text file and creates one keyword per line; the column of a
    ''' line's first non-empty cell gives its depth. For "Animals", then a tab and "Dogs", then two
    ''' tabs and "Beagle", three keywords are created. "Animals" gets parent "0", "Dogs" gets parent
    ''' "Animals", and "Beagle" gets parent "Dogs" with full path "Animals\Dogs\Beagle". Only the
    ''' "Keywords" type creates anything, and when sfileName is Nothing nothing happens.
    ''' </summary>
    Private Sub ImportToTree(OfType As String)
        Dim sfileName As String

        Select Case OfType
            Case "Keywords"
                sfileName = dpUtil.Utility.InputBox("Specify Text file of Keywords & Keyword Groups to Import: ",
                                                    "DigitalPro Keyword Import", "", True)
            Case "Categories"
                sfileName =
                    dpUtil.Utility.InputBox("Specify Text file of Categories to Import: ", "DigitalPro Category Import", "", True)
            Case Else
                Exit Sub
        End Select
        Dim TabSeparator As Char() = {Chr(9)}
        Dim ImportFile As String()

        If sfileName IsNot Nothing Then
            If File.Exists(sfileName) Then
                Dim sFile As New StreamReader(sfileName)
                Try
                    resCode.fMain.Cursor = Cursors.WaitCursor
                    Try
                        Dim TmpKeyword As String = Nothing
                        Dim Lastlevel0 As String = Nothing
                        Dim Lastlevel1 As String = Nothing
                        Dim Lastlevel2 As String = Nothing
                        Dim levelIndex As Integer = -1
                        Dim PrevLevel As Integer = 0
                        Dim DataLine As String
                        DataLine = sFile.ReadLine

                        Do Until DataLine Is Nothing
                            ImportFile = DataLine.Split(TabSeparator)
                            'Simple Keywords tree
                            If UBound(ImportFile) = 0 OrElse ImportFile(1) Is Nothing Then
                                If ImportFile(0) Is Nothing Then
                                    Lastlevel1 = Nothing
                                Else
                                    Lastlevel1 = ImportFile(0)
                                    levelIndex = 0
                                    Lastlevel0 = Nothing
                                End If
                            Else
                                'Hierarchical Keywords tree
                                If ImportFile(0) Is Nothing OrElse ImportFile(0) = "" Then
                                    If (ImportFile.Length > 2) AndAlso
                                       (ImportFile(1) Is Nothing OrElse ImportFile(1) = "") Then
                                        If (ImportFile.Length > 3) AndAlso
                                           (ImportFile(2) Is Nothing OrElse ImportFile(2) = "") Then
                                            Lastlevel1 = ImportFile(3)
                                            levelIndex = 3
                                        Else
                                            Lastlevel1 = ImportFile(2)
                                            levelIndex = 2
                                        End If
                                    Else
                                        Lastlevel1 = ImportFile(1)
                                        levelIndex = 1
                                    End If
                                Else
                                    ' A line with both a parent and a child cell, such as
                                    ' "Animals", a tab, "Dogs", sets the parent directly at depth
                                    ' 1.
                                    Lastlevel0 = ImportFile(0)
                                    Lastlevel1 = ImportFile(1)
                                    levelIndex = 1
                                    PrevLevel = levelIndex
                                End If
                            End If
                            ' Going one level deeper saves the older ancestor in TmpKeyword and
                            ' makes the previous line's keyword the parent. Going up one level
                            ' restores the parent from TmpKeyword, and going up two clears both.
                            If Lastlevel0 Is Nothing Then
                                Lastlevel0 = Lastlevel1
                            ElseIf levelIndex > PrevLevel Then
                                If Lastlevel0 IsNot Nothing AndAlso Lastlevel0 <> "" Then
                                    TmpKeyword = Lastlevel0
                                End If
                                Lastlevel0 = Lastlevel2
                            ElseIf levelIndex = PrevLevel - 1 Then
                                Lastlevel0 = TmpKeyword
                                TmpKeyword = Nothing
                            ElseIf levelIndex = PrevLevel - 2 Then
                                Lastlevel0 = Nothing
                                TmpKeyword = Nothing
                            End If
                            PrevLevel = levelIndex
                            Lastlevel2 = Lastlevel1
                            If Lastlevel1 IsNot Nothing Then
                                If Not Lastlevel1 Is Nothing Then
                                    ' Depth 2 and below pass a three-part path built from
                                    ' grandparent, parent and keyword when all three are known;
                                    ' otherwise the path is empty and CreateKeyword builds it from
                                    ' the parent.
                                    If levelIndex > 1 Then
                                        Select Case OfType
                                            Case "Keywords"
                                                Dim keyPath As String = Nothing
                                                If Not TmpKeyword Is Nothing AndAlso Not Lastlevel0 Is Nothing AndAlso
                                                   Not Lastlevel1 Is Nothing Then
                                                    keyPath = String.Format("{0}\{1}\{2}", TmpKeyword, Lastlevel0,
                                                                            Lastlevel1)
                                                Else
                                                    keyPath = ""
                                                End If
                                                DP.DPDB.CreateKeyword(Lastlevel1, keyPath, Lastlevel0, False, False)
                                            Case "Categories"
                                        End Select
                                    ElseIf levelIndex > 0 Then
                                        Select Case OfType
                                            Case "Keywords"
                                                DP.DPDB.CreateKeyword(Lastlevel1, "", Lastlevel0, False, False)
                                            Case "Categories"
                                        End Select
                                    Else
                                        Select Case OfType
                                            Case "Keywords"
                                                DP.DPDB.CreateKeyword(Lastlevel1, "", Nothing, False, False)
                                            Case "Categories"
                                        End Select
                                    End If
                                End If
                            End If

                            DataLine = sFile.ReadLine
                        Loop

                    Catch ex As Exception
                        DP.dpEx(ex, String.Format("Error importing keywords from: {0}", sfileName), True)
                    Finally
                        ' The reader is closed before the keyword tree reloads, so the tree shows
                        ' whatever was imported before any error.
                        sFile.Close()
                        If Not resCode.fMain.treeKeywords Is Nothing Then resCode.fMain.treeKeywords.reload()
                    End Try


                Finally
                    If sFile IsNot Nothing Then
                        sFile.Dispose()
                    End If
                End Try
            Else
                DevExpress.XtraEditors.XtraMessageBox.Show(
                    String.Format("Keyword file: {0} does not exist.", sfileName), "Import", MessageBoxButtons.OK,
                    MessageBoxIcon.Information)
            End If
        End If

    End Sub

    Friend Shared Sub ImportCategories()
    End Sub

    ''' <summary>
    ''' Copies the catalog file to a location the user picks. The suggested name comes from
    ''' dbBackupPath, in the folder remembered under Catalog_Backup_Path or else the catalog folder.
    ''' An existing destination is refused with a message and nothing is copied. All sessions are
    ''' disconnected before the copy, and the chosen folder is saved for next time.
    ''' </summary>
    Friend Sub dbBackup()
        Using fileDialog As SaveFileDialog = New SaveFileDialog
            With fileDialog
                .CheckFileExists = False
                .AddExtension = True
                .ValidateNames = True
                .Filter = ("Database files (*" & db_suffix & ")|*" & db_suffix)
                Dim tmpString As String = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "Catalog_Backup_Path", "")
                If tmpString <> "" Then
                    ' dbBackupPath inserts month, day and year without zero padding between the
                    ' base name and the ".db" suffix.
                    .FileName = Path.Combine(tmpString, Path.GetFileName(dbBackupPath))
                    .InitialDirectory = tmpString
                Else
                    .FileName = Path.GetFileName(dbBackupPath)
                    .InitialDirectory = Path.GetDirectoryName(dbBackupPath)
                End If
                .Title = "Select a location to back up your DigitalPro Catalog"
            End With
            Dim tmpResult As DialogResult = fileDialog.ShowDialog
            If (tmpResult = DialogResult.OK) Then
                If File.Exists(fileDialog.FileName) Then
                    DevExpress.XtraEditors.XtraMessageBox.Show(
                        String.Format("Destination file: {0} already exists. Please choose another.",
                                      fileDialog.FileName))
                    Return
                Else
                    Try
                        Cursor.Current = Cursors.WaitCursor
                        dbClose()
                        File.Copy(dbFilePath(""), fileDialog.FileName)
                        DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "Catalog_Backup_Path", Path.GetDirectoryName(fileDialog.FileName))
                    Catch ex As Exception
                        DP.dpEx(ex, String.Format("Failure making backup copy of catalog in: {0}", dbFilePath("")), True)
                    Finally
                        Cursor.Current = Cursors.Default
                    End Try
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Replaces the catalog with a chosen backup file. The current file is first copied to today's
    ''' dated backup name, and the chosen file then overwrites the catalog. That first copy does not
    ''' overwrite, so when today's backup name already exists it throws, the error is logged, and
    ''' the catalog is left unchanged.
    ''' </summary>
    Friend Sub dbRestore()

        Using fOpenDialog As New OpenFileDialog
            With fOpenDialog
                .CheckFileExists = True
                .AddExtension = True
                .ValidateNames = True

                Dim sBackupPath As String = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "Catalog_Backup_Path", "")
                If sBackupPath <> "" Then
                    .FileName = ""
                    .InitialDirectory = sBackupPath
                Else
                    .FileName = ""
                    .InitialDirectory = Path.GetDirectoryName(dbBackupPath)
                End If

                .Filter = String.Format("Database Files (*{0})|*{0}", db_suffix)

                .Title = "Select a database backup to restore your Catalog"

            End With
            Dim oResult As DialogResult = fOpenDialog.ShowDialog
            If oResult = DialogResult.OK Then
                Try
                    Cursor.Current = Cursors.WaitCursor
                    dbClose()
                    File.Copy(dbFilePath(""), dbBackupPath)
                    File.Copy(fOpenDialog.FileName, dbFilePath(""), True)
                    ' The objects loaded so far are the old catalog's: the sessions forget them, and
                    ' the images on show load their records from the restored catalog when next used.
                    SyncLock allSessions
                        For Each xSession As DevExpress.Xpo.Session In allSessions
                            xSession.DropIdentityMap()
                        Next
                    End SyncLock
                    For Each img As clImage In resCode.fMain.pubImages.ImgCollection
                        img.Meta = Nothing
                    Next
                    Cursor.Current = Cursors.WaitCursor
                Catch ex As Exception
                    DP.dpEx(ex, String.Format("Failure restoring catalog in: {0}", dbFilePath("")), True)
                End Try
            End If
        End Using
    End Sub
#End Region

#Region "PRIVATE INTERFACE"

    ''' <summary>
    ''' Uses the catalog_location value from the application's config file when it is present,
    ''' non-empty and a reachable directory. Otherwise it uses the Catalogs folder under the working
    ''' directory and creates it when missing; a creation failure is logged and the path is still
    ''' returned.
    ''' </summary>
    Friend Shared Function dbFolder() As String
        Dim tmpFolder() As String = ConfigurationManager.AppSettings.GetValues("catalog_location")
        Dim CustomFolder As Boolean
        If tmpFolder Is Nothing OrElse tmpFolder(0) Is Nothing Then
        ElseIf tmpFolder(0) = "" Then
        ElseIf dpUtil.Files.DirectoryPathOkay(tmpFolder(0)) Then
            CustomFolder = False
            GoTo NormalReturn
        End If
        CustomFolder = True

        Dim tmpPath As String = Path.Combine(DP.dpAppSettings.sWorkingDir, db_folder_name)
        Try
            If Not dpUtil.Files.DirectoryPathOkay(tmpPath) Then
                System.IO.Directory.CreateDirectory(tmpPath)
            End If
        Catch ex As Exception
            DP.dpEx(ex, String.Format("Failure creating Database Directory: {0}", tmpPath), True)
        End Try
        Return tmpPath
NormalReturn:
        Return tmpFolder(0)
    End Function

    ''' <summary>
    ''' An empty suffix means db_file_suffix, so dbFilePath("") and dbFilePath(db_file_suffix) both
    ''' name "&lt;dbFolder&gt;\DigitalPro_Catalog.db".
    ''' </summary>
    Private Shared Function dbFilePath(Optional ByVal useSuffix As String = "") As String
        If useSuffix = "" Then
            useSuffix = db_file_suffix
        End If
        Return System.IO.Path.Combine(dbFolder, db_file_name & useSuffix)
    End Function

    ''' <summary>
    ''' Built from the current date on each call, so calls on different days give different names.
    ''' </summary>
    Private Shared Function dbBackupPath() As String
        Return System.IO.Path.Combine(dbFolder, db_file_name & "-" & Now.Month & "-" & Now.Day & "-" & Now.Year &
                                      db_file_suffix)
    End Function

    ''' <summary>
    ''' Returns the existing category whose FullPath matches sFull, ignoring case, or creates it.
    ''' Objects marked deleted are included in the lookup. Only
    ''' the Save is serialized on CategorySaveLock. A failed save is logged and the unsaved object
    ''' is still returned.
    ''' </summary>
    Friend Function CreateCategory(ByVal sName As String, ByVal sFull As String, ByVal sParent As String,
                                   Optional ByVal Permanent As Boolean = False) As imageDB.Category
        Try
            Dim Category As imageDB.Category
            Dim newCategory As imageDB.Category
            DP.dpLog(String.Format("Looking for category: {0} with path: {1}", sName, DBString(sFull)), "", True)

            ' Upper is applied to both sides, so "Travel\Paris" matches a stored "TRAVEL\paris";
            ' the True argument includes objects marked deleted.
            Category =
                DirectCast(
                    dbSession.FindObject(GetType(imageDB.Category),
                                         New BinaryOperator(New FunctionOperator(FunctionOperatorType.Upper, New OperandProperty("FullPath")),
                                                            New FunctionOperator(FunctionOperatorType.Upper, New OperandValue(DBString(sFull))),
                                                            BinaryOperatorType.Equal), True),
                    imageDB.Category)
            If Category Is Nothing Then
                newCategory = New imageDB.Category(DP.DPDB.dbSession, DBString(sName), DBString(sFull))
                newCategory.Permanent = Permanent
                ' The parent is stored as a plain string; init passes "0" for the base categories,
                ' and PrintCollection uses this field to nest categories under their parent's
                ' FullPath.
                newCategory.ParentCategory = sParent
                CreateCategory = newCategory
                DP.dpLog("Creating Category: " & sName & " with parent: " & sParent, "", True)
                Try
                    SyncLock (DP.CategorySaveLock)
                        DP.dpLog("About to Save new Category: " & sName, "", True)
                        newCategory.Save()
                    End SyncLock
                Catch ex As Exception
                    DP.dpEx(ex, "Didn't save category, probably duplicate", False)
                End Try
                ' The category tree on the main form is refreshed only when a category was newly
                ' created, not when an existing one is returned.
                If (Not resCode.fMain Is Nothing) AndAlso (Not resCode.fMain.treeCategories Is Nothing) Then _
                    resCode.fMain.treeCategories.RefreshTree(True)
            Else
                DP.dpLog(String.Format("Found Category: {0} without creating.", sName), "", True)
                CreateCategory = Category
                Exit Function
            End If
        Catch ex As Exception
            DP.dpEx(ex, String.Format("Creating category: {0}", sName), True)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the keyword whose name matches sName, ignoring case and including objects marked
    ''' deleted, or creates one; the whole lookup and save runs under KEYWORDSAVELOCK. Names are
    ''' unique regardless of path, so an existing "Dogs" is returned even when a different parent is
    ''' asked for. The root name "0" returns Nothing, and any exception is logged and returns
    ''' Nothing.
    ''' </summary>
    Friend Function CreateKeyword(ByVal sName As String, ByVal sFull As String, ByVal sParent As String,
                                  Optional ByVal Permanent As Boolean = False,
                                  Optional ByVal RefreshTree As Boolean = False) As imageDB.Keyword
        Try
            SyncLock (DP.KEYWORDSAVELOCK)
                If sName = dp_Keyword_Root Then Return Nothing

                Dim Keyword As imageDB.Keyword
                Dim newKeyword As imageDB.Keyword
                DP.dpLog(String.Format("Looking for keyword: {0} with path: {1}", sName, DBString(sFull)), "", True)

                Keyword =
                    DirectCast(
                        dbSession.FindObject(GetType(imageDB.Keyword),
                                             New BinaryOperator(New FunctionOperator(FunctionOperatorType.Upper, New OperandProperty("KeywordName")),
                                                                New FunctionOperator(FunctionOperatorType.Upper, New OperandValue(DBString(sName))),
                                                                BinaryOperatorType.Equal), True), imageDB.Keyword)
                If Keyword Is Nothing Then
                    If sFull Is Nothing Then sFull = ""
                    ' A full path no longer than the parent is rebuilt from it: ("Dogs", "",
                    ' "Animals") gives "Animals\Dogs". With no parent, ("Animals", "", Nothing)
                    ' gives full path "Animals" under parent "0". A longer path such as
                    ' "Animals\Dogs\Beagle" for parent "Dogs" is kept.
                    If sParent IsNot Nothing AndAlso Len(sFull) <= Len(sParent) Then
                        sFull = String.Format("{0}\{1}", sParent, sName)
                    ElseIf sParent Is Nothing Then
                        sFull = sName
                        sParent = "0"
                    End If
                    newKeyword = New imageDB.Keyword(DP.DPDB.dbSession, DBString(sName), DBString(sFull))
                    newKeyword.Permanent = Permanent
                    CreateKeyword = newKeyword

                    ' An empty or missing parent is stored as "0", the keyword root.
                    If sParent Is Nothing OrElse sParent = "" Then
                        newKeyword.ParentKeyword = "0"
                    Else
                        newKeyword.ParentKeyword = sParent
                    End If
                    DP.dpLog(String.Format("Creating Keyword: {0} with parent: {1}", sName, sParent), "", True)
                    Try
                        DP.dpLog(String.Format("About to Save new Keyword: {0}", sName), "", True)
                        ' A failed save is logged and the unsaved object is still returned to the
                        ' caller.
                        newKeyword.Save()
                    Catch ex As Exception
                        DP.dpEx(ex, "Didn't save category, probably duplicate", False)
                    End Try
                    If (resCode.fMain IsNot Nothing) AndAlso (resCode.fMain.treeKeywords IsNot Nothing) Then _
                        resCode.fMain.treeKeywords.RefreshTree(True)
                Else
                    DP.dpLog(String.Format("Found Keyword: {0} without creating.", sName), "", True)
                    CreateKeyword = Keyword
                    Exit Function
                End If
            End SyncLock
        Catch ex As Exception
            DP.dpEx(ex, String.Format("Creating keyword: {0}", sName), True)
            Return Nothing
        End Try
    End Function

    'Generic cleanup function.
    Friend Sub xpClear(ByVal xpCollect As DevExpress.Xpo.XPCollection)
        Dim tmpInt As Integer
        If xpCollect Is Nothing Then Exit Sub
        Try
            ' Counting down keeps the indices still to visit valid as each Remove shrinks the
            ' collection. Nothing is ignored, and the first failure is logged and stops the loop.
            For tmpInt = xpCollect.Count - 1 To 0 Step -1
                xpCollect.Remove(xpCollect.Object(tmpInt))
            Next
        Catch ex As Exception
            DP.dpEx(ex, "Failed clearing collection", False)
        End Try
    End Sub
#End Region

#Region "Print and Export Keywords"
    ''' <summary>
    ''' Shows a print preview of the keyword or category hierarchy in the main form's report
    ''' TreeList. The tree nests rows by matching each parent field to the key field: ParentKeyword
    ''' to KeywordName for keywords, and ParentCategory to FullPath for categories. The collection
    ''' is read through the default data layer, sorted ascending by the key. Any other
    ''' CollectionType leaves the collection Nothing; the Reload then throws and is logged.
    ''' </summary>
    Friend Sub PrintCollection(ByVal CollectionType As String)
        Dim lookupField As String = ""
        Dim displayField As String = ""
        Dim strCaption As String = ""
        Dim xpCollect As DevExpress.Xpo.XPCollection = Nothing
        Dim tree As DevExpress.XtraTreeList.TreeList = resCode.fMain.KeywordReportTree
        Dim sortProperties As DevExpress.Xpo.SortProperty() = New DevExpress.Xpo.SortProperty(0) {}
        Dim sortPrimary As DevExpress.Xpo.SortProperty = Nothing
        Dim newField As DevExpress.XtraTreeList.Columns.TreeListColumn

        tree.ClearNodes()
        tree.Columns.Clear()

        Try
            Dim component As DevExpress.XtraPrinting.PrintableComponentLink
            Dim printingSystem As DevExpress.XtraPrinting.PrintingSystem

            tree.SelectImageList = Nothing
            Select Case CollectionType
                Case "Keywords"
                    lookupField = "KeywordName"
                    displayField = "KeywordName"
                    strCaption = "Keyword Name"
                    tree.ParentFieldName = "ParentKeyword"
                    tree.KeyFieldName = lookupField
                    sortPrimary = New DevExpress.Xpo.SortProperty(lookupField, DevExpress.Xpo.DB.SortingDirection.Ascending)
                    sortProperties(0) = sortPrimary
                    xpCollect = New DevExpress.Xpo.XPCollection(GetType(imageDB.Keyword), Nothing, sortProperties)
                    xpCollect.DisplayableProperties = "KeywordName;ParentKeyword"
                Case "Categories"
                    lookupField = "FullPath"
                    displayField = "CategoryName"
                    strCaption = "Category Name"
                    tree.ParentFieldName = "ParentCategory"
                    tree.KeyFieldName = lookupField
                    sortPrimary = New DevExpress.Xpo.SortProperty(lookupField, DevExpress.Xpo.DB.SortingDirection.Ascending)
                    sortProperties(0) = sortPrimary
                    xpCollect = New DevExpress.Xpo.XPCollection(GetType(imageDB.Category), Nothing, sortProperties)
                    xpCollect.DisplayableProperties = "CategoryName;ParentCategory;FullPath"
            End Select
            ' The collection is bound before the column is added; the column and its ascending
            ' sort then shape how the rows appear.
            tree.DataSource = xpCollect
            xpCollect.Reload()

            printingSystem = New DevExpress.XtraPrinting.PrintingSystem
            component = New DevExpress.XtraPrinting.PrintableComponentLink(printingSystem)

            'Add the Category name column
            newField = tree.Columns.AddField(displayField)
            'Set the edit type of the column to text
            newField.ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
            'Make the column read only
            newField.ColumnEdit.ReadOnly = True
            'Allow sort the column 
            newField.OptionsColumn.AllowSort = True
            'Set the column caption
            newField.Caption = strCaption
            'set the column floating box index
            newField.VisibleIndex = 0
            'Show the column sorted in ascending order
            newField.SortOrder = SortOrder.Ascending
            'Refresh the treelist
            tree.Refresh()

            tree.BestFitColumns()

            ' Every root node is expanded fully so the printed document holds the whole hierarchy
            ' and not just the top level.
            For Each node As DevExpress.XtraTreeList.Nodes.TreeListNode In tree.Nodes
                Try
                    node.ExpandAll()
                Catch ex As Exception
                    DP.dpEx(ex, "Unable to Expand node", True)
                End Try
            Next node
            component.Component = tree
            printingSystem.Links.Add(component)

            component.CreateDocument()
            component.ShowPreview()

        Catch ex As Exception
            DP.dpEx(ex, "Failed to print keyword list", True)
        Finally

        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Adds every keyword in keywordCollection to every image in the sorted list's values. Each
    ''' image's metadata is loaded through this thread's session, images without metadata are
    ''' skipped, and the write runs under MetaSaveLock. A failure on one image is logged and the
    ''' loop moves on to the next.
    ''' </summary>
    Friend Sub ApplyKeywords(ByVal keywordCollection As DevExpress.Xpo.XPCollection, ByVal imageCollection As _
                                                                                     SortedList)
        For Each foundImage As clImage In imageCollection.Values
            Try
                foundImage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
                If foundImage.Meta Is Nothing Then Continue For
                For Each keyWord As imageDB.Keyword In keywordCollection
                    foundImage.Meta.AddKeyword(keyWord, False, False)
                Next
                SyncLock (DP.MetaSaveLock)
                    foundImage.WriteUpdatedMetaData(foundImage.Meta, foundImage.Meta, False, True, False, True)
                End SyncLock
            Catch ex As Exception
                DP.dpEx(ex, "Failed to apply keywords", False)
            End Try
        Next
    End Sub

#Region "Variables"
    ''' <summary>
    ''' The escape character used by sqlESC to build "ESCAPE '/'".
    ''' </summary>
    Friend Const dbESC As String = "/"
    ''' <summary>
    ''' Empty until init assigns ".db"; before that, the file filters in dbBackup and dbRestore are
    ''' built as "(*)|*", which matches every file.
    ''' </summary>
    Private db_suffix As String = ""
    ''' <summary>
    ''' Set on the first dbOpen pass from myConnectionString and given to the default session and
    ''' the connection provider.
    ''' </summary>
    Private curConnectionString As String
    ''' <summary>
    ''' Created on the first dbOpen pass and installed as XPO's default data layer; each later
    ''' dbOpen call builds its new Session on it.
    ''' </summary>
    Private xpThreadsafe As DevExpress.Xpo.ThreadSafeDataLayer
#End Region

End Class
