' Validates image files in a folder tree against stored MD5 checksums and can mirror the files
' into a replica folder, with the work run in the background. ValidateFolder asks the user to
' confirm, settles the replica destination and queues a background thread, which ends up calling
' Validate on a dpFolder instance. Validate walks one directory's files, creates, checks or
' refreshes each image's checksum, copies or checks replicas, then recurses into subfolders and
' merges each child's ValidatedData into its own. ValidatedData holds the counters and the list of
' suspect files, and writes results to a shared report file and the main window's event log. The
' shared KillMe flag lets Shutdown stop a running walk between files and between subfolders.
Imports System.Security.Cryptography
Imports DevExpress.Xpo
Imports DevExpress.Data.Filtering
Imports DevExpress.XtraEditors
Imports DigitalPro.imageDB
Imports DigitalPro.dpUtil

''' <summary>
''' An instance stands for one directory on disk plus the matching replica directory, and its
''' Validate method does the per-folder work. The shared members are the user-facing entry points
''' and the stop control.
''' </summary>
Friend Class dpFolder

    ''' <summary>
    ''' Stop flag shared by every instance. Validate checks it before each file and before each
    ''' subfolder and returns Nothing as soon as it is set. Only Shutdown sets it.
    ''' </summary>
    Friend Shared KillMe As Boolean = False

    ''' <summary>
    ''' Confirms the run with the user, settles where replicas go, then starts the background
    ''' validation and returns without waiting for it. Recursive and NewOnly are passed on to the
    ''' thread unchanged.
    ''' </summary>
    Public Shared Sub ValidateFolder(ByVal Path As String, ByVal ReplicatePath As String, ByVal Recursive As Boolean, Optional ByVal Replicate As Boolean = False, Optional ByVal NewOnly As Boolean = False)

        Dim sChoice As String = Nothing
        Dim sPath As String = Nothing

        ' A ReplicatePath passed in by the caller is kept as it is. Otherwise, when Path lies
        ' under the file cabinet root, the replica path mirrors Path's position under the replica
        ' root. For example, root D:\Cab, path D:\Cab\2020\Trip and replica root E:\Rep give
        ' E:\Rep\2020\Trip. A path outside the cabinet leaves ReplicatePath empty.
        If Not String.IsNullOrEmpty(ReplicatePath) Then
        ElseIf Left(Path, Len(FC.Location)) = FC.Location Then
            sPath = FC.ReplicateLocation & Right(Path, Len(Path) - Len(FC.Location))
            If Not sPath Is Nothing Then ReplicatePath = sPath
        End If

        Try

            Dim sMessage1 As String = "validate"
            Dim sMessage2 As String = "all"

            If NewOnly Then sMessage2 = "only new"

            ' Each branch uses a different dialog. Replicating with no known destination opens a
            ' folder browser and then asks OK/Cancel. Replicating with a known destination asks
            ' Yes/No/Cancel, where No opens the browser instead. A plain validation only asks
            ' Yes/No.
            If Replicate AndAlso String.IsNullOrEmpty(ReplicatePath) Then
                sMessage1 = "validate & duplicate"
                sChoice = fileCode.BrowseFolder(String.Format("Select a Location for your duplicate of the Folder: {0}", Path), FC.Location)
                ' If the browser returns nothing, no confirmation is shown and the empty sChoice
                ' is caught by the "no path" check further down.
                If Not String.IsNullOrEmpty(sChoice) Then
                    Select Case XtraMessageBox.Show(String.Format("About to " & sMessage1 & " " & sMessage2 & " images in: {0} to the folder: " & sChoice & _
                                                      ". This will happen in the background so you can continue to use DigitalPro. Is this Okay? Or Cancel to cancel." _
                                                            , Path), _
                                                  "Validate and Replicate Folder?", MessageBoxButtons.OKCancel)
                        Case DialogResult.OK
                        Case DialogResult.Cancel
                            Exit Sub
                    End Select
                End If
            ElseIf Replicate Then
                sMessage1 = "validate & duplicate"
                Select Case XtraMessageBox.Show(String.Format("About to " & sMessage1 & " " & sMessage2 & " images in: {0} to the folder: " & ReplicatePath & _
                                                      ". This will happen in the background so you can continue to use DigitalPro. Do you wish to proceed? " & _
                                                      "Select No to choose another location for the Duplicate, or Cancel to cancel." _
                                                            , Path), _
                                                  "Validate Folder?", MessageBoxButtons.YesNoCancel)
                    Case DialogResult.No
                        sChoice = BrowseFolder(String.Format("Select a Location for your duplicate of the Folder: {0}", Path), FC.Location)
                    Case DialogResult.Yes
                        sChoice = ReplicatePath
                    Case DialogResult.Cancel
                        Exit Sub
                End Select

            Else
                ' The dialog title is built from sMessage1, so a NewOnly run shows "check for new
                ' Folder?".
                If NewOnly Then sMessage1 = "check for new"
                If XtraMessageBox.Show(String.Format("About to " & sMessage1 & " " & sMessage2 & " images in: {0}. This will happen in " & _
                                                      "the background so you can continue to use DigitalPro. Do you wish to proceed?" _
                                                            , Path), _
                                                  String.Format("{0} Folder?", sMessage1), MessageBoxButtons.YesNo) = DialogResult.No Then Exit Sub
            End If


            ' This stops replication only when no destination came out of the dialogs, which
            ' covers both a cancelled browse and a No answer followed by a cancelled browse.
            If Replicate AndAlso String.IsNullOrEmpty(sChoice) Then
                XtraMessageBox.Show("No path for the replica images has been set. Please set one in Tools->Options or when " _
                                        & "asked and then re-run the command.", "Replication Aborted", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' The event log panel is shown first because ValidatedData.LogResults writes into its
            ' editor while the thread runs.
            If fMain.dockEventLog.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden Then fMain.dockEventLog.Visibility = _
                                                        DevExpress.XtraBars.Docking.DockVisibility.Visible

            ' The validation start time is saved as a dynamic setting before the thread is
            ' created, so it is recorded even if the run is later stopped.
            dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Filing", "image_validation_time", Now.ToString)

            ' sChoice is only ever set in the replicate branches. When it is empty the thread is
            ' created with replication forced off, even if Replicate was passed in as True.
            If Not String.IsNullOrEmpty(sChoice) Then
                dpLog(String.Format("Creating Validate Thread: {0}, {1}", Path, sChoice), "", True)
                backgroundCreateValidateThread(Path, sChoice, True, Recursive, Replicate, NewOnly)
                ' DoEvents lets the form repaint, for example the newly shown log panel, before
                ' control returns to the caller.
                System.Windows.Forms.Application.DoEvents()
            Else
                dpLog(String.Format("Creating Validate Thread: {0}, ", Path), "", True)
                backgroundCreateValidateThread(Path, "", True, Recursive, False, NewOnly)
                System.Windows.Forms.Application.DoEvents()
            End If

        Catch ex As Exception
            ' Errors while prompting or starting the thread are reported here. Errors inside the
            ' thread are caught in Validate.
            dpEx(ex, String.Format("Error validating folder: {0}", Path), True)
        End Try

    End Sub

    ''' <summary>
    ''' Does nothing when no background thread object exists. Otherwise it raises KillMe so the
    ''' running walk stops at its next file or subfolder, and it empties the queue of folders
    ''' waiting to be validated. The queue is cleared under its SyncRoot lock because another thread
    ''' uses the same collection.
    ''' </summary>
    Public Shared Sub Shutdown()
        If Not backValidateThread Is Nothing Then
            KillMe = True
            SyncLock cValidateFolders.SyncRoot
                cValidateFolders.Clear()
            End SyncLock
        End If
    End Sub

    Private mvarFolder As IO.DirectoryInfo
    Private mvarfName As String
    Private mvarPathName As String
    Public Property fName() As String
        Get
            fName = mvarfName
        End Get
        Set(ByVal Value As String)
            mvarfName = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting the path also rebuilds Folder, so the two stay in step. Setting Folder directly, as
    ''' the recursion in Validate does, leaves the path string unchanged.
    ''' </summary>
    Public Property sPathName() As String
        Get
            sPathName = mvarPathName
        End Get
        Set(ByVal Value As String)
            Folder = New IO.DirectoryInfo(Value)
            mvarPathName = Value
        End Set
    End Property
    Public Property Folder() As IO.DirectoryInfo
        Get
            Folder = mvarFolder
        End Get
        Set(ByVal Value As IO.DirectoryInfo)
            mvarFolder = Value
        End Set
    End Property

    Friend ReplicatePath As String = Nothing

    Friend Sub New()

    End Sub
    ''' <summary>
    ''' Validate reads Folder and ReplicatePath, so both are filled here. rPath may be Nothing when
    ''' no replication is planned.
    ''' </summary>
    Friend Sub New(ByVal path As String, Optional ByVal rPath As String = Nothing)
        MyBase.New()
        mvarPathName = path
        Me.ReplicatePath = rPath
        Folder = New IO.DirectoryInfo(path)
    End Sub

    ''' <summary>
    ''' Hashes the file's full contents with MD5 by reading it as a stream. It gives Nothing when
    ''' the file cannot be opened, for example when it is locked or missing. If the file opens but
    ''' hashing throws, it gives a freshly allocated 33-element array instead. Both failures are
    ''' logged through dpEx.
    ''' </summary>
    Public Shared Function CreateCheckSum(ByVal FilePath As String) As Byte()
        Dim buffer() As Byte
        Dim fStream As IO.FileStream
        Try
            fStream = New IO.FileStream(FilePath, IO.FileMode.Open, IO.FileAccess.Read)
            ' The Using blocks close the stream and release the hash provider on every path,
            ' including the early Return inside the inner Catch.
            Using fStream
                Dim provider As MD5CryptoServiceProvider
                provider = New MD5CryptoServiceProvider()
                Using provider
                    Try
                        buffer = provider.ComputeHash(fStream)
                    Catch ex As Exception
                        dpEx(ex, "Failure generating Checksum for image: " & FilePath, False)
                        buffer = New Byte(32) {}
                        Return buffer
                    End Try
                End Using
            End Using
        Catch ex As Exception
            dpEx(ex, String.Format("Failed to open file: {0} to generate checksum. File May be " + _
                                   "in use or locked.", FilePath), False)
            Return Nothing
        End Try
        Return buffer
    End Function

    ''' <summary>
    ''' Collects the results of one folder's validation. Parents merge their children's results
    ''' through Add, so the top-level instance ends up describing the whole tree. The same class
    ''' also owns the shared report file and the suspect-image commands.
    ''' </summary>
    Public Class ValidatedData
        Friend pNewlyMarked As Integer
        Friend pUpdated As Integer
        Friend pValidated As Integer
        Friend pFailed As Integer
        Friend pChecked As Integer
        Friend pCopied As Integer
        Friend TimeElapsed As TimeSpan

        Friend Success As Boolean

        ''' <summary>
        ''' Each entry is a SuspectedFileData, either a primary file that failed its own checksum or
        ''' a replica that does not match the primary's stored checksum.
        ''' </summary>
        Friend SuspectedFiles As Collection

        Private Const VALIDATOR_REPORT_NAME As String = "DP_Validator_Report.txt"

        ''' <summary>
        ''' One writer is shared by all instances and threads. LogLine opens it in append mode on
        ''' first use, and viewlog and clearlog close it so the file can be opened or deleted.
        ''' </summary>
        Private Shared fText As System.IO.StreamWriter = Nothing

        ''' <summary>
        ''' Shows the totals as a shell balloon. The elapsed time is printed with TimeSpan's default
        ''' format, for example 00:01:23.4560000.
        ''' </summary>
        Public Sub Report()
            Dim pBalloon As New dpUtil.ShellBalloon("ValidateImages", _
                                         String.Format("Checked: {0}, Validated: {1}, Updated: {2}, New: {3}, Failed: {4}, " _
                                                       + "Copied: " & pCopied.ToString & ", Used: {5}. Click here to see the report." _
                                                       , pChecked, pValidated, pUpdated, pNewlyMarked, pFailed, _
                                                       String.Format(TimeElapsed.ToString), "t"), "Images Validated")
            pBalloon.Show()
        End Sub

        ''' <summary>
        ''' Adds every counter and the elapsed time from a child result into this one, and appends
        ''' the child's suspect files. A Nothing child, which is what a stopped Validate returns,
        ''' adds nothing.
        ''' </summary>
        Public Sub Add(ByVal pData As ValidatedData)
            Try
                If Not pData Is Nothing Then
                    Me.pNewlyMarked = pNewlyMarked + pData.pNewlyMarked
                    Me.pUpdated = pUpdated + pData.pUpdated
                    Me.pValidated = pValidated + pData.pValidated
                    Me.pFailed = pFailed + pData.pFailed
                    Me.pChecked = pChecked + pData.pChecked
                    Me.pCopied = pCopied + pData.pCopied

                    Me.TimeElapsed = Me.TimeElapsed + pData.TimeElapsed
                    For Each pDatum As SuspectedFileData In pData.SuspectedFiles
                        Me.SuspectedFiles.Add(pDatum)
                    Next
                End If
                ' This line can only clear Success. It never sets it to True.
                If Not Success OrElse (Not pData Is Nothing AndAlso Not pData.Success) Then Success = False
            Catch ex As Exception
                dpEx(ex, "Failed to add validation timing data", False)
            End Try
        End Sub

        ''' <summary>
        ''' For a failed primary file, ChecksumData holds the stored checksum. For a failed replica
        ''' it holds the replica's newly computed checksum. CheckSumDate is always the primary's
        ''' last checksum date.
        ''' </summary>
        Friend Structure SuspectedFileData
            Public FileName As String
            Public ChecksumData() As Byte
            Public CheckSumDate As Date
        End Structure

        ''' <summary>
        ''' Uses the working directory when it is set and DirectoryPathOkay accepts it, otherwise
        ''' the application's startup folder, so the report always has a writable-looking home.
        ''' </summary>
        Public Shared ReadOnly Property fTextPath() As String
            Get
                Dim sPath As String = Nothing

                If Not dpAppSettings.sWorkingDir Is Nothing AndAlso Files.DirectoryPathOkay(dpAppSettings.sWorkingDir) Then
                    sPath = dpAppSettings.sWorkingDir
                Else
                    sPath = System.Windows.Forms.Application.StartupPath
                End If
                Return System.IO.Path.Combine(sPath, VALIDATOR_REPORT_NAME)
            End Get
        End Property

        ''' <summary>
        ''' Writes one line to both the report file and the event log editor, then scrolls the
        ''' editor to the end. Because it touches a UI control, it must run on the UI thread, which
        ''' is why LogResults forwards to it.
        ''' </summary>
        Public Sub LogLine(ByVal Output As String)
            ' The first call after the writer was closed, or on first use, opens the file for
            ' append and writes a blank line plus a dated header. That way each session or reopen
            ' is marked in the report.
            If fText Is Nothing Then
                Try
                    fText = New System.IO.StreamWriter(fTextPath, True)
                    Dim sHeader As String = String.Format("++++ BEGIN DigitalPro File Validation Report on {0} ++++", Now)
                    fText.WriteLine("")
                    fMain.editEventLog.Text &= sHeader & _
                        vbCrLf
                    fText.WriteLine(sHeader)
                    fText.Flush()
                    ' AutoFlush keeps the file current after each line, so viewlog shows
                    ' everything written so far even though it closes the writer first.
                    fText.AutoFlush = True
                Catch ex As Exception
                    dpEx(ex, "Error initializing Validator Report File", True)
                    ' If the file cannot be opened, this line is dropped and the next call tries
                    ' to open the file again.
                    Exit Sub
                End Try
            End If
            ' In VB, comparing a string to Nothing with = is also true for an empty string, so
            ' both end up as an empty line.
            If Output = Nothing Then Output = ""
            Try
                fText.WriteLine(Output)
                fMain.editEventLog.Text &= Output & _
                    vbCrLf
                fMain.editEventLog.SelectionStart = fMain.editEventLog.Text.Length
                fMain.editEventLog.SelectionLength = 0
                fMain.editEventLog.ScrollToCaret()
            Catch ex As Exception
                dpEx(ex, "Failed to log: " & Output & " to validation log.", False)
            End Try
        End Sub

        Public Delegate Sub LogResultsCallback(ByVal Output As String)

        ''' <summary>
        ''' Validate runs on a background thread, so when the editor needs it, the call is re-posted
        ''' to the UI thread with Invoke and the same Output. Output Nothing means "log the summary
        ''' of this instance": the counters, then one warning line per suspect file, then a blank
        ''' line.
        ''' </summary>
        Public Sub LogResults(Optional ByVal Output As String = Nothing)
            If fMain.editEventLog.InvokeRequired Then
                Dim d As LogResultsCallback = New LogResultsCallback(AddressOf LogResults)
                fMain.editEventLog.Invoke(d, New Object() {Output})
            Else
                Try
                    If Not Output Is Nothing Then
                        LogLine(Output)
                    Else
                        Dim sReport As String = String.Format("Checked: {0}, Re-Validated: {1}, Updated: {2}, New: {3}, Failed: {4}, " _
                                                       + "Copied: " & pCopied.ToString & ", Used: {5}", pChecked, pValidated, _
                                                       pUpdated, pNewlyMarked, pFailed, String.Format(TimeElapsed.ToString), "t")
                        LogLine(sReport)
                        For Each Suspect As SuspectedFileData In Me.SuspectedFiles
                            Dim sMessage As String = String.Format( _
                                "***** WARNING: Image File -- {0} failed checksum. Last known good date: " & _
                                Suspect.CheckSumDate, Suspect.FileName)
                            LogLine(sMessage)
                        Next
                        LogLine("")
                    End If
                Catch ex As Exception
                    dpEx(ex, "Failed to log validation resut", False)
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Closes the shared writer before opening the report in the default viewer. The next
        ''' LogLine reopens it and writes a new header.
        ''' </summary>
        Public Shared Sub viewlog()
            Try
                If Not fText Is Nothing Then
                    fText.Close()
                    fText.Dispose()
                    fText = Nothing
                End If
                fileCode.Launch(fTextPath)
            Catch ex As Exception
                dpEx(ex, "Failure viewing validation log", True)
            End Try
        End Sub

        ''' <summary>
        ''' The writer must be closed before the delete, because an open append stream would keep
        ''' the file in use.
        ''' </summary>
        Public Shared Sub clearlog()
            Try
                If Not fText Is Nothing Then
                    fText.Close()
                    fText.Dispose()
                    fText = Nothing
                End If
                IO.File.Delete(fTextPath)
            Catch ex As Exception
                dpEx(ex, "Failure viewing validation log", True)
            End Try
        End Sub

        ''' <summary>
        ''' Selects image records whose CheckSum.CheckSumValid equals 2, the same filter that
        ''' showreport and displaysuspectimages use for suspect images.
        ''' </summary>
        Private Function FailedImages() As XPCollection
            Return New XPCollection(DPDB.dbSession, GetType(ImageMetaData), New BinaryOperator("CheckSum.CheckSumValid", 2, BinaryOperatorType.Equal))
        End Function

        ''' <summary>
        ''' Counts records with CheckSumValid equal to 1 only to choose the wording of the message.
        ''' When records with value 2 exist, they are shown in a report preview instead. The cursor
        ''' is reset after the Try, so it is restored even when an error is logged.
        ''' </summary>
        Public Shared Sub showreport()
            Try
                Cursor.Current = Cursors.WaitCursor
                Using pValidImages As New XPCollection(DPDB.dbSession, GetType(ImageMetaData), New BinaryOperator("CheckSum.CheckSumValid", 1, BinaryOperatorType.Equal))
                    Dim nTotalValidImages As Integer = pValidImages.Count
                    Dim pCollection As New XPCollection(DPDB.dbSession, GetType(ImageMetaData), New BinaryOperator("CheckSum.CheckSumValid", 2, BinaryOperatorType.Equal))
                    If pCollection Is Nothing OrElse pCollection.Count = 0 Then
                        If nTotalValidImages = 0 Then
                            MsgBox("No suspect images found. Use the Folder Menu 'Validate Folder' to generate File Checksums and " & _
                                   "re-run at a later time to check for corruption. Then this report will show any suspect images.", MsgBoxStyle.Information)
                        Else
                            MsgBox(String.Format("No suspect images found. You have: {0} currently valid Checksumed images.", nTotalValidImages), MsgBoxStyle.Information)
                        End If
                    Else
                        Dim fR As New frmReport()
                        fR.init(pCollection, "Suspect Image Report:")
                        fR.ShowPreview()
                    End If
                End Using
            Catch ex As Exception
                dpEx(ex, "Failed to generate & display suspect image report", False)
            End Try
            Cursor.Current = Cursors.Default
        End Sub


        ''' <summary>
        ''' Loads each suspect record as a clImage numbered from 1 and hands both the list and the
        ''' query collection to the main window for display.
        ''' </summary>
        Public Shared Sub displaysuspectimages()

            Try
                Dim pCollection As XPCollection = New XPCollection(DPDB.dbSession, GetType(ImageMetaData), _
                New BinaryOperator("CheckSum.CheckSumValid", 2, BinaryOperatorType.Equal))
                Dim Images As New dpImages
                Dim i As Integer = 1

                For Each o As ImageMetaData In pCollection
                    Dim pImage As clImage = New clImage
                    pImage.Init(o.FullPath, o.FileTitle, True)
                    pImage.lIndex = i
                    Images.Add(pImage)
                    i = i + 1
                Next
                fMain.pubImages.catalogCollection = pCollection
                fMain.SetCaptions("Showing Suspect Images", "", "")
                fMain.pubImages.DisplayCollection(Images, 0, True)
            Catch ex As Exception
                dpEx(ex, "Failed to display suspect images", False)
            End Try
        End Sub

        ''' <summary>
        ''' Validates the whole file cabinet from its root. If replication is wanted and no replica
        ''' root is stored yet, the user picks one and it is stored on FC before ValidateFolder
        ''' runs, so later runs reuse it.
        ''' </summary>
        Public Shared Sub validatefilecabinet(ByVal Replicate As Boolean, ByVal NewOnly As Boolean)
            Dim path As String = FC.Location
            Dim fPath As String = FC.ReplicateLocation
            If String.IsNullOrEmpty(fPath) AndAlso Replicate Then
                fPath = fileCode.BrowseFolder("Choose Location for the Duplicate of your File Cabinet", "")
                FC.ReplicateLocation = fPath
            End If
            dpLog(String.Format("Calling Validate with Replicate: {0} and Folder: {1} replicate dest: {2}", Replicate, path, fPath), "", True)
            ValidateFolder(path, fPath, True, Replicate, NewOnly)
        End Sub

    End Class


    ''' <summary>
    ''' Processes only the files directly in Folder, then, when Recursive is set, calls itself for
    ''' each subfolder and merges the results. Only the call with Verbose set writes the overall
    ''' summary and shows the balloon, and ValidateFolder's thread is the one expected to pass that.
    ''' It returns Nothing when stopped through KillMe or a thread abort.
    ''' </summary>
    Friend Function Validate(ByVal Recursive As Boolean, ByVal Replicate As Boolean, ByVal Verbose As Boolean, ByVal NewOnly As Boolean) _
        As ValidatedData

        Dim vData As New ValidatedData
        Dim sTitle As String
        Dim sHeader As String
        Dim tStart As Date = Now
        Dim bReplicateOnlyFolder As Boolean

        If Recursive Then sHeader = " including sub-folders." Else sHeader = " excluding sub-folders."

        If Replicate Then sTitle = " and replication " Else sTitle = ""
        vData.LogResults(String.Format("Beginning validation" & sTitle & " of folder: {0} " & sHeader, Me.Folder.FullName))

        ' The setting is stored as the text "True" or "False". When it is "True", no folders are
        ' created and no files are copied, but existing replicas are still compared with their
        ' primaries.
        If dpAppSettings.GetDynamicSetting(SPLicense.RegName, "FilingFolders", "OnlyValidateClonedImages", "False") = "True" Then
            bReplicateOnlyFolder = True
            If Verbose Then vData.LogResults("User has Set Replica to Validate Only so no Cloning/Duplication will occur")
        Else
            bReplicateOnlyFolder = False
            If Verbose Then vData.LogResults("Default is set to clone as needed")
        End If


        If Replicate Then
            vData.LogResults(String.Format("Replica path set to: {0}", ReplicatePath))
        Else
            vData.LogResults("Only Validating. No replication.")
        End If

        Try

            Dim pImage As clImage = Nothing

            ' GetFiles returns every file, not only images. Non-image files skip the checksum
            ' logic but are still replicated further down.
            For Each fImage As System.IO.FileInfo In Folder.GetFiles()

                If KillMe Then Return Nothing

                pImage = Nothing
                Dim fReplicaPath As String = Nothing
                Dim bCopy As Boolean = False
                Dim bSuspect As Boolean = False
                Dim bKnownImage As Boolean = False
                ' Holds the status text shown for the file and also serves as a marker. "Skipped:"
                ' is only set in NewOnly mode for images that already have a checksum, and it
                ' keeps those files out of replication.
                Dim sUpdate = "Validated:"

                If Replicate Then
                    fReplicaPath = System.IO.Path.Combine(Me.ReplicatePath, fImage.Name)
                End If

                ' Check to see if this file is a dP image:

                If dpImaging.IsImageFile(fImage.FullName) = dpImaging.eImageType.dp_image Then

                    'If we got here then the file is an image and we should check or get its checksum
                    'if exists:

                    vData.pChecked = vData.pChecked + 1
                    ' Tells the replication step that a checksum exists for this file, so replicas
                    ' can be checked against it.
                    bKnownImage = True
                    pImage = New clImage

                    pImage.Init(fImage.FullName, fImage.Name, False)
                    pImage.MetaLoad(DPDB.dbSession, False, True, False, False)

                    If pImage.Meta Is Nothing Then
                        vData.LogResults(String.Format("Unable to get meta data to validate: {0}", pImage.sFullPath))
                    End If

                    ' Does it have a checksum?

                    Try

                        ' When metadata could not be loaded, Meta is Nothing and the access below
                        ' throws. The inner Catch then logs the file as one that could not be
                        ' checksummed.
                        If pImage.Meta.CheckSum.ChecksumData Is Nothing OrElse pImage.Meta.CheckSum.ChecksumData.Length = 0 Then

                            ' A first checksum is stored together with the file's current write
                            ' times. Those times are what later runs compare against when a
                            ' checksum no longer matches.
                            pImage.Meta.GenerateChecksum()
                            pImage.Meta.FileModifiedLocal = fImage.LastWriteTime
                            pImage.Meta.FileModifiedUTC = fImage.LastWriteTimeUtc
                            pImage.MetaSave(True)
                            vData.pNewlyMarked = vData.pNewlyMarked + 1
                            sUpdate = "Added Checksum for:"

                        Else

                            'Checksum data exists so lets verify it:

                            If Not NewOnly Then

                                ' Both the hash of the file as it is now and the stored checksum
                                ' are compared. A match updates the stored times only if they
                                ' differ, and counts the file as updated rather than validated.
                                Dim cCheckSum As Byte() = CreateCheckSum(fImage.FullName)
                                If pImage.Meta.CheckSum.Matches(cCheckSum) Then

                                    'Sweet the code leads us to believe the file is valid!

                                    'Now lets update the modified time data if its changed:

                                    If pImage.Meta.FileModifiedLocal <> fImage.LastWriteTime OrElse pImage.Meta.FileModifiedUTC <> _
                                        fImage.LastWriteTimeUtc Then

                                        'Files moved/copied and/or time changed but data is still valid so update to the file time:

                                        pImage.Meta.FileModifiedLocal = fImage.LastWriteTime
                                        pImage.Meta.FileModifiedUTC = fImage.LastWriteTimeUtc
                                        pImage.MetaSave(True)
                                        vData.pUpdated = vData.pUpdated + 1
                                    Else

                                        'File is the same so we are good and we can just up our validated count!

                                        vData.pValidated = vData.pValidated + 1

                                    End If

                                Else

                                    ' Failed checksum but lets compare the dates to see if we can tell if we have bad data or just the
                                    ' file has changed.

                                    'If the file has not changed since the checksum was made then we must have failed

                                    dpLog("Failed checksum, checking dates on: ", pImage.sFullPath, True)

                                    ' A mismatch counts as corruption only when the stored write
                                    ' time is no later than the checksum date and still equals the
                                    ' file's current local and UTC write times. For example,
                                    ' stored 10:00, checksum taken at 10:05, and file still dated
                                    ' 10:00 means the file is suspect. A file now dated 11:00 is
                                    ' treated as edited and gets a new checksum.
                                    If pImage.Meta.FileModifiedLocal <= pImage.Meta.CheckSum.CheckSumDate AndAlso _
                                        pImage.Meta.FileModifiedLocal = fImage.LastWriteTime AndAlso _
                                        pImage.Meta.FileModifiedUTC = fImage.LastWriteTimeUtc Then

                                        'The file has not been modified and the checksum is BAD so fail it!

                                        vData.pFailed = vData.pFailed + 1
                                        bSuspect = True
                                        Dim pFail As New ValidatedData.SuspectedFileData
                                        With pFail
                                            .FileName = pImage.sFullPath
                                            .ChecksumData = pImage.Meta.CheckSum.ChecksumData
                                            .CheckSumDate = pImage.Meta.CheckSum.CheckSumDate
                                        End With
                                        ' The record is marked invalid and saved, so the failure
                                        ' persists beyond this run. The stored checksum is left as
                                        ' it was, so later runs compare against the same
                                        ' known-good value.
                                        pImage.Meta.CheckSum.SetValid(False)
                                        pImage.MetaSave(True)
                                        vData.SuspectedFiles.Add(pFail)

                                    Else

                                        'File has changed since the checksum was made, so the checksum and file times are updated.

                                        vData.pUpdated = vData.pUpdated + 1
                                        pImage.Meta.GenerateChecksum()
                                        pImage.Meta.FileModifiedLocal = fImage.LastWriteTime
                                        pImage.Meta.FileModifiedUTC = fImage.LastWriteTimeUtc
                                        pImage.MetaSave(True)

                                    End If

                                End If

                            Else

                                'NewOnly

                                sUpdate = "Skipped:"

                            End If

                        End If

                    Catch ex As Exception
                        dpEx(ex, String.Format("Failed to generate checksum for: {0}", pImage.sFullPath), False)
                        vData.LogResults(String.Format("Could not generate checksum for: {0}. File may have been locked or in use.", _
                                                       pImage.sFullPath))
                    End Try

                    ' Shows progress in the status area for every image. Non-image files produce
                    ' no status line.
                    backSetStatus("", "", String.Format(sUpdate & " {0}", pImage.sTitle), True, False)

                Else

                    'not an image file so skip it!

                End If

                ' Runs for non-image files too, because sUpdate keeps its default for them. In
                ' NewOnly mode only images that just received their first checksum, plus non-image
                ' files, reach this step.
                If Replicate AndAlso Not sUpdate = "Skipped:" Then

                    ' time to replicate copy

                    If Not dpUtil.Files.DirectoryPathOkay(System.IO.Path.GetDirectoryName(fReplicaPath)) Then
                        If Not bReplicateOnlyFolder Then
                            System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(fReplicaPath))
                            vData.LogResults("Created Replica Folder: " & System.IO.Path.GetDirectoryName(fReplicaPath))
                        End If
                    End If

                    ' A missing replica is copied. The replica's write times are then set to the
                    ' source's, so later date comparisons and FileNewer see the two as equal until
                    ' the primary changes.
                    If Not System.IO.File.Exists(fReplicaPath) Then
                        Try
                            If Not bReplicateOnlyFolder Then
                                System.IO.File.Copy(fImage.FullName, fReplicaPath)
                                If Not pImage Is Nothing AndAlso Not pImage.Meta Is Nothing Then
                                    Dim n As New System.IO.FileInfo(fReplicaPath)
                                    n.LastWriteTime = fImage.LastWriteTime
                                    n.LastWriteTimeUtc = fImage.LastWriteTimeUtc
                                    pImage.Meta.ReplicateDate = Now
                                    pImage.MetaSave(True)
                                End If
                                vData.pCopied = vData.pCopied + 1
                                vData.LogResults(String.Format("Replicated: {0} to: {1}", fImage.FullName, fReplicaPath))
                            End If

                        Catch ex As Exception
                            vData.LogResults("Copy failed for file: " & fImage.FullName & " to: " & fReplicaPath)
                            vData.LogResults(ex.ToString)
                        End Try
                    Else

                        ' file exists already

                        Dim n As New System.IO.FileInfo(fReplicaPath)

                        ' A suspect file is always a known image, so this test comes down to
                        ' FileNewer being true and the file not being suspect. A primary that
                        ' failed its checksum never overwrites an existing replica.
                        If (Not bKnownImage AndAlso FileNewer(fImage, n)) OrElse (Not bSuspect AndAlso FileNewer(fImage, n)) Then

                            'If it's not a known image or not a suspect file and it's newer; we want to copy, replacing the replica due to the newer date
                            ' This is a basic file backup 

                            Try
                                If Not bReplicateOnlyFolder Then
                                    System.IO.File.Copy(fImage.FullName, fReplicaPath, True)
                                    n.LastWriteTime = fImage.LastWriteTime
                                    n.LastWriteTimeUtc = fImage.LastWriteTimeUtc
                                    vData.pCopied = vData.pCopied + 1
                                    If Not pImage Is Nothing AndAlso Not pImage.Meta Is Nothing Then
                                        pImage.Meta.ReplicateDate = Now
                                        pImage.MetaSave(True)
                                    End If
                                    vData.LogResults(String.Format("Updated Replica for: {0} to: {1}", fImage.FullName, fReplicaPath))
                                End If

                            Catch ex As Exception
                                vData.LogResults("Copy failed for file: " & fImage.FullName & " to: " & fReplicaPath)
                                vData.LogResults(ex.ToString)
                            End Try

                        Else

                            ' We don't want to overwrite the replica here.
                            ' We could check the Replica Checksum and date and lets check for both to be safe:

                            If Not bSuspect AndAlso fImage.LastWriteTime < n.LastWriteTime Then

                                'File is not suspect but the replica is newer, so it is not copied

                                vData.LogResults("Your primary file: " & fImage.FullName & " is older than the replica: " _
                                                & n.FullName & " so it was not backed up.")

                            ElseIf Not bSuspect AndAlso bKnownImage Then

                                ' If it's not suspect and a known image, we want to check that the replica is
                                ' possibily uncorrupted. So let's check that:

                                Dim cCheckSum As Byte() = CreateCheckSum(fReplicaPath)
                                ' The comparison uses the primary's stored checksum. In this
                                ' branch that checksum was either just confirmed against the
                                ' primary or newly created, so a mismatch points at the replica.
                                If pImage.Meta.CheckSum.Matches(cCheckSum) Then

                                    ' REPLICA IS GOOD do nothing

                                Else

                                    'Replica is suspect; these will be handled from the Suspect File Command.

                                    vData.pFailed = vData.pFailed + 1
                                    Dim pFail As New ValidatedData.SuspectedFileData
                                    pFail.FileName = fReplicaPath
                                    pFail.ChecksumData = cCheckSum
                                    pFail.CheckSumDate = pImage.Meta.CheckSum.CheckSumDate
                                    vData.SuspectedFiles.Add(pFail)
                                    vData.LogResults("The Replica: " & fReplicaPath & " has the same date but a different checksum from primary file: " & fImage.FullName)

                                End If

                            ElseIf bKnownImage Then

                                'This is the case where the file is suspect so we want to check the replica versus the original checksum.

                                Dim cCheckSum As Byte() = CreateCheckSum(fReplicaPath)
                                ' Only a match is logged here. A suspect primary whose replica
                                ' also differs adds nothing beyond the primary's own failure
                                ' entry.
                                If pImage.Meta.CheckSum.Matches(cCheckSum) Then

                                    ' REPLICA MATCHES - set a log note so the user can consider restoring from the replica:

                                    vData.LogResults("Healthy Replica: " & fReplicaPath & " for suspect image: " & fImage.FullName & _
                                        ". Please validate and consider restoring from replica.")

                                End If

                            End If

                        End If

                    End If

                End If

            Next

            ' Let's make sure we replicate even empty folders just for good measure

            If Replicate AndAlso Not dpUtil.Files.DirectoryPathOkay(Me.ReplicatePath) Then
                ' Makes sure the replica folder exists even when this folder has no files. The log
                ' line is written whether or not the folder was actually created.
                If Not bReplicateOnlyFolder Then System.IO.Directory.CreateDirectory(Me.ReplicatePath)
                vData.LogResults(String.Format("Empty folder replicated: {0}", Me.ReplicatePath))
            End If


            ' Elapsed time up to this point covers only this folder's own files. The summary
            ' logged next therefore describes this folder alone, before its subfolders are added.
            vData.TimeElapsed = Now.Subtract(tStart)

            vData.LogResults()

            ' Set Validated State for last Validated Date
            Dim pFolder As DPCatalogFolder
            ' The folder record is looked up by full path with an exact match. The timestamps are
            ' only set here on an existing record; a new one gets whatever its constructor sets.
            pFolder = DPDB.dbSession.FindObject(GetType(DPCatalogFolder), _
                    New BinaryOperator("FolderPath", LPath.GetFullPath(Me.Folder.FullName), BinaryOperatorType.Equal), False)
            ' A newly created folder record is saved as built by its constructor, so only existing
            ' records get their validated and replicated times set here.
            If pFolder Is Nothing Then
                pFolder = New DPCatalogFolder(DPDB.dbSession, Me.Folder, True)
            Else
                pFolder.LastValidatedTime = Now
                If Replicate Then
                    pFolder.LastReplicatedTime = Now
                End If
            End If
            pFolder.Save()

            If Recursive Then

                ' Each subfolder gets a fresh instance whose replica path is this folder's replica
                ' path plus the subfolder name, which keeps the mirror tree parallel to the
                ' source. Verbose is passed as False so only the top call produces the overall
                ' summary.
                For Each fFolder As System.IO.DirectoryInfo In Me.Folder.GetDirectories()

                    If KillMe Then Return Nothing

                    Dim pdFolder As New dpFolder
                    pdFolder.Folder = fFolder
                    pdFolder.ReplicatePath = System.IO.Path.Combine(Me.ReplicatePath, fFolder.Name)
                    Dim pNext As dpFolder = pdFolder
                    ' A child stopped by KillMe returns Nothing, which Add ignores. The KillMe
                    ' check at the next subfolder then ends this level too.
                    vData.Add(pNext.Validate(Recursive, Replicate, False, NewOnly))

                Next

            End If


        Catch et As Threading.ThreadAbortException

            dpLog("Ending background validation due to request for thread abort", "", True)
            ' The Finally block below still runs after this Return, so a verbose call still logs a
            ' summary of what was done before the abort.
            Return Nothing

        Catch ex As Exception
            dpEx(ex, String.Format("Error validating folder: {0}", Folder.FullName), False)
            ' A general failure ends this folder early and returns the partial counts with Success
            ' cleared. The parent merges them and moves on to its next subfolder.
            vData.Success = False
            Return vData

        Finally
            ' This overwrites TimeElapsed with the wall-clock time since this call started. That
            ' span includes the subfolder recursion, so it replaces the child times that Add
            ' summed.
            vData.TimeElapsed = Now.Subtract(tStart)
            If Verbose Then
                vData.LogResults("  ")
                vData.LogResults("Validation Summary:")
                vData.LogResults()
                vData.Report()
            End If
        End Try

        ' Reached only when no exception left the Try, whether it came from this folder or from a
        ' subfolder's call.
        vData.Success = True
        Return vData

    End Function

End Class
