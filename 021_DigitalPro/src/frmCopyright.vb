Imports DP
Imports DigitalPro.ImageMetaDataExtensions
Imports ICSharpCode.SharpZipLib.Zip

Imports LogicNP.FolderView
Imports LogicNP.FileViewControl


Imports System.Drawing.Imaging

Imports System.IO
Imports System.IO.Compression


Imports System.Globalization.DateTimeFormatInfo
Imports DevExpress.XtraEditors

Partial Public Class frmCopyright
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Subfolder under the submissions directory that holds all generated ZIP and log files.
    ''' </summary>
    Const DP_COPYRIGHT_SUBMISSION_NAME = "Copyright Files"
    Private myUserName$

    ''' <summary>
    ''' Computed once when the form is built, as Images_ followed by month, day and year without
    ''' zero padding, each followed by an underscore; used as the default prefix for ZIP names.
    ''' </summary>
    Private DP_COPYRIGHT_SUBMISSION_NAME_FILETITLE$ = "Images_" & Now.Month.ToString & "_" & Now.Day.ToString & "_" & Now.Year.ToString & "_"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call

        myUserName = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "user_info_name", "")

        ' Defaults to three months back; the closing handler saves this value as a short date
        ' string and DateTime.Parse reads it back here.
        dateSubmitSince.EditValue = DateTime.Parse(DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Copyright", "DateFrom", Now().AddMonths(-3).ToString()))
        spinFileSize.Value = CInt(DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Copyright", "LimitZIPSize", 10.ToString()))

        ' Only the exact strings Checked and Unchecked change the box; any other saved value
        ' leaves the designer default in place.
        Dim sLimitCredit$ = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Copyright", "LimitCredit", CheckState.Unchecked.ToString())
        Select Case sLimitCredit
            Case "Checked"
                chkLimitImages.CheckState = CheckState.Checked
            Case "Unchecked"
                chkLimitImages.CheckState = CheckState.Unchecked
        End Select

        chkLimitImages.Text = "Limit to my images (" & myUserName & ")"

        fileCopyrightSubmission.ShowFolders = True
        fileCopyrightSubmission.AllowDragDrop = True
        fileCopyrightSubmission.AllowItemRenaming = True
        fileCopyrightSubmission.AllowMultipleSelection = True
        fileCopyrightSubmission.AllowZipFolders = True
        fileCopyrightSubmission.AutoUpdate = True
        fileCopyrightSubmission.CurrentFolder = CopyrightFolder & "\"
        fileCopyrightSubmission.ViewStyle = LogicNP.FileViewControl.ViewStyles.Details

        txtSubmissionName.Text = Me.DP_COPYRIGHT_SUBMISSION_NAME_FILETITLE

    End Sub


    Private mvar_CopyrightFolder As String
    ''' <summary>
    ''' Resolved lazily on first read and cached for the form's life; when the directory is missing,
    ''' the path is passed to AddSubmission first.
    ''' </summary>
    Private ReadOnly Property CopyrightFolder() As String
        Get
            If Not mvar_CopyrightFolder Is Nothing Then Return mvar_CopyrightFolder

            mvar_CopyrightFolder = IO.Path.Combine(getSubmissionsDir, DP_COPYRIGHT_SUBMISSION_NAME)
            If Not IO.Directory.Exists(mvar_CopyrightFolder) Then
                AddSubmission(mvar_CopyrightFolder)
            End If
            Return mvar_CopyrightFolder
        End Get
    End Property

    Private mvar_needSubmission As DevExpress.Xpo.XPCollection = Nothing
    Private mvar_needSubmissionOkay As Boolean = False
    ''' <summary>
    ''' Cached result is reused only when Refresh is False and mvar_needSubmissionOkay is still
    ''' True; the change handlers below clear that flag so the next read rebuilds the query.
    ''' </summary>
    Private ReadOnly Property needSubmission(ByVal Refresh As Boolean) As DevExpress.Xpo.XPCollection
        Get
            If Refresh Then mvar_needSubmission = Nothing
            If Not mvar_needSubmission Is Nothing AndAlso mvar_needSubmissionOkay Then Return mvar_needSubmission

            Try
                Cursor.Current = Cursors.WaitCursor

                Dim filterCopyrightFiles As DevExpress.Data.Filtering.CriteriaOperator

                Dim filterAllSubmitted As DevExpress.Data.Filtering.CriteriaOperator
                ' With no start date, every image never submitted matches; otherwise CaptureDate
                ' must also be strictly later than the chosen date.
                If dateSubmitSince.EditValue Is Nothing Then

                    filterAllSubmitted = New DevExpress.Data.Filtering.NullOperator("CopyrightSubmissionDate")

                Else

                    filterAllSubmitted = New DevExpress.Data.Filtering.GroupOperator( _
                                DevExpress.Data.Filtering.GroupOperatorType.And, _
                                New DevExpress.Data.Filtering.BinaryOperator("CaptureDate", _
                                                                             dateSubmitSince.EditValue, _
                                                                                   DevExpress.Data.Filtering.BinaryOperatorType.Greater), _
                            New DevExpress.Data.Filtering.NullOperator("CopyrightSubmissionDate") _
                          )

                End If

                ' Credit match is a substring Like test, so a credit that only contains the user
                ' name still qualifies.
                If chkLimitImages.CheckState = CheckState.Checked Then

                    filterCopyrightFiles = New DevExpress.Data.Filtering.GroupOperator( _
                                  DevExpress.Data.Filtering.GroupOperatorType.And, _
                                   New DevExpress.Data.Filtering.BinaryOperator( _
                                                            "IPTC.Credit", _
                                                            "%" & myUserName & "%", _
                                                            DevExpress.Data.Filtering.BinaryOperatorType.Like), _
                                     filterAllSubmitted)

                Else

                    'Not limited to my images
                    filterCopyrightFiles = filterAllSubmitted

                End If

                mvar_needSubmission = New DevExpress.Xpo.XPCollection(DPDB.dbSession, GetType(imageDB.ImageMetaData), _
                            filterCopyrightFiles)

                mvar_needSubmissionOkay = True

                Return mvar_needSubmission

            Catch ex As Exception
                ' Returns Nothing on failure; both callers treat Nothing as "no images".
                dpEx(ex, "Failed to calculate number of submitted files", True)
                Return Nothing
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Get
    End Property

    Private Sub btnEstimate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEstimate.Click
        Try
            If needSubmission(False) Is Nothing Then
                lblEstimate.Text = "Estimate 0 images."
            Else
                ' The format groups thousands and keeps one digit, so 1234 shows as 1,234 and 0
                ' shows as 0.
                lblEstimate.Text = "Approximately " & Format(needSubmission(False).Count, "###,###,##0") & " images."
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to estimate copyright images:")
        End Try
    End Sub

    Private Sub btnOkay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOkay.Click

        ' Passing True forces a fresh query, so images stamped by an earlier run are left out; the
        ' second read reuses that result.
        If Me.needSubmission(True) Is Nothing OrElse Me.needSubmission(False).Count = 0 Then MsgBox("No images meet the criteria for submission") : Exit Sub

        Dim SubmissionTitle$
        ' An empty name box falls back to the date-stamped default prefix.
        If txtSubmissionName.Text <> "" Then
            SubmissionTitle = txtSubmissionName.Text
        Else
            SubmissionTitle = DP_COPYRIGHT_SUBMISSION_NAME_FILETITLE
        End If


        Dim zipCount% = 0
        Dim submitTitle$ = Nothing
        Dim sLogFilePath$ = Nothing
        Dim sZipFilePath$ = Nothing
        Dim fsZipFile As FileStream = Nothing
        Dim logFile As FileStream = Nothing
        Dim sw As StreamWriter = Nothing
        Dim oZipFile As ZipOutputStream = Nothing
        Dim lZipFileBytes& = 0
        Dim lZipSizeAccum As Long = 0
        Dim lfile% = 0
        Dim lbytes As Long
        Try
            For Each im As imageDB.ImageMetaData In needSubmission(False)
                lfile += 1

                ' The limit is checked before each image is added, so a ZIP can grow past it by
                ' one preview; with the spinner at 10 a new ZIP starts once more than 10,000,000
                ' bytes are written.
                If (oZipFile Is Nothing OrElse lZipFileBytes > spinFileSize.Value * 1000000) Then
                    If Not oZipFile Is Nothing Then
                        oZipFile.Finish()
                        oZipFile.Close()
                        sw.Close()
                        logFile.Close()
                    End If
                    Try
                        'Increment to unique name
                        Do
                            ' zipCount keeps counting across rollovers, so names run Prefix00,
                            ' Prefix01 and so on, skipping any that already exist because the file
                            ' is opened with CreateNew.
                            submitTitle = SubmissionTitle & Format(zipCount, "00")
                            sZipFilePath = Path.Combine(CopyrightFolder, submitTitle & ".zip")
                            zipCount += 1
                        Loop While File.Exists(sZipFilePath)

                        lZipSizeAccum += lZipFileBytes
                        lZipFileBytes = 0

                        ' The log shares the ZIP's base name so each archive has its own list of
                        ' source paths.
                        sLogFilePath = Path.Combine(CopyrightFolder, submitTitle & ".log")

                        'SUBMIT FOR COPYRIGHT
                        fsZipFile = New FileStream(sZipFilePath, FileMode.CreateNew)
                        logFile = New FileStream(sLogFilePath, FileMode.CreateNew)
                        sw = New StreamWriter(logFile)
                        sw.Write("Copyright Submission files for: " & SPLicense.UserName & " on: " & DateAndTime.Now.ToShortDateString & vbCrLf)

                        oZipFile = New ZipOutputStream(fsZipFile)

                    Catch ex As Exception
                        ' Leaves the whole run; files already written stay, and the Finally block
                        ' closes the open streams.
                        dpEx(ex, "Failed to create Zip file: " & sZipFilePath)
                        Exit Sub
                    End Try
                End If

                ' Images missing on disk or with OriginalImage set are skipped without being
                ' stamped, though lfile still counts them for the progress text.
                If File.Exists(im.FullPath) Then
                    If im.OriginalImage Is Nothing Then
                        Try
                            Dim ff As New IO.FileInfo(im.FullPath)
                            ' The archive holds the preview, not the original, so a stale or
                            ' absent preview is regenerated before it is read.
                            If Not PreviewOkay(im.FullPath, ff) Then
                                BackGeneratePreview(im.FullPath, 0, True)
                            End If

                            Dim f As New IO.FileInfo(PreviewPath(im.FullPath))
                            ' Entries are stored uncompressed, so summing preview lengths tracks
                            ' the ZIP's real size closely enough for the rollover check.
                            lZipFileBytes += f.Length
                            Dim bytes As Byte()

                            Dim fs As FileStream = File.OpenRead(PreviewPath(im.FullPath))

                            ' The buffer holds the whole preview, whose length comes from the
                            ' FileInfo taken above.
                            ReDim bytes(0 To f.Length - 1)
                            fs.Read(bytes, 0, f.Length)

                            fs.Close()

                            ' The entry name is the image's full path with its extension switched
                            ' to .jpg, keeping folder structure inside the archive.
                            Dim entryName As String = dpUtil.Files.ChangeSuffix(im.FullPath, ".jpg")

                            Dim newEntry As New ZipEntry(entryName)

                            'Note the zip format stores 2 second granularity
                            newEntry.DateTime = DateAndTime.Now

                            'Specify the method as store
                            newEntry.CompressionMethod = CompressionMethod.Stored
                            'Now do the deed
                            oZipFile.PutNextEntry(newEntry)

                            oZipFile.Write(bytes, 0, f.Length)

                            ' Stamping the date after the entry is written keeps the image out of
                            ' later queries; the save happens per image, so an interrupted run
                            ' keeps earlier stamps.
                            im.CopyrightSubmissionDate = Now
                            im.MetaSafeSave(True)
                            sw.Write(im.FullPath & vbCrLf)

                            lblProgress.Text = "File#: " & lfile.ToString & ", " & IO.Path.GetFileName(im.FullPath) & " done."
                            dpDoEvents()

                        Catch ex As Exception
                            dpEx(ex, "Failed to create ZIP entry for: " & im.FullPath)
                        End Try
                    End If
                End If
            Next
            ' Closes the last ZIP and log, which the rollover check inside the loop never reaches.
            oZipFile.Finish()
            oZipFile.Close()
            sw.Close()
            logFile.Close()

            ' Shows the new ZIP and log files in the submission folder view.
            fileCopyrightSubmission.RefreshView()

            MsgBox("Finished Creating Copyright Upload Files", MsgBoxStyle.Information)

        Catch ex As Exception
            dpEx(ex, "Failed to create copyright submission files")
        Finally
            ' Closes the underlying streams even when an exception stopped the run midway.
            If Not sw Is Nothing Then sw.Close()
            If Not logFile Is Nothing Then logFile.Close()
            If Not fsZipFile Is Nothing Then fsZipFile.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Any criteria change marks the cached query stale so Estimate recounts.
    ''' </summary>
    Private Sub dateSubmitSince_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dateSubmitSince.EditValueChanged
        mvar_needSubmissionOkay = False
    End Sub

    Private Sub chkLimitImages_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLimitImages.CheckedChanged
        mvar_needSubmissionOkay = False
    End Sub

    Private Sub spinFileSize_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles spinFileSize.ValueChanged
        mvar_needSubmissionOkay = False
    End Sub

    ''' <summary>
    ''' Opens the full visual-arts registration form in the browser.
    ''' </summary>
    Private Sub btnCopyrightForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyrightForm.Click
        webCode.webBrowseURL("http://www.copyright.gov/forms/formva.pdf")
    End Sub

    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        webCode.webBrowseURL("https://eco.copyright.gov/eService_enu/")
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        DigitalPro.dpUtil.dpHelp.ShowTopic(Me, "CopyrightSubmissionUsingDigitalPro")
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub frmCopyright_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' These keys are the ones the constructor reads, so the next opening restores these
        ' criteria.
        DP.dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Copyright", "DateFrom", CDate(dateSubmitSince.EditValue).ToShortDateString)
        DP.dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Copyright", "LimitZIPSize", spinFileSize.Value.ToString())
        DP.dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Copyright", "LimitCredit", chkLimitImages.CheckState.ToString())

    End Sub

    ''' <summary>
    ''' Opens the short visual-arts registration form.
    ''' </summary>
    Private Sub btnCopyrightShortForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyrightShortForm.Click
        webCode.webBrowseURL("http://www.copyright.gov/forms/formvas.pdf")
    End Sub
End Class
