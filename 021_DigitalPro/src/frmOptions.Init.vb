' Fills the options dialog's controls from stored settings, so the form opens showing the saved
' state. Most values come from dpAppSettings.GetDynamicSetting with a section, a key and a
' default; a few come from flags already held on dpAppSettings or on the license object. Init runs
' as a series of separate Try stages: general settings, reading the stored folders, deriving the
' shoots, submissions and offline folders, and then the ICC, cache, color, glyph and Liberty
' settings. A failure skips only the rest of its own stage. The bInitializing and bActive flags
' bracket the load, and the sOriginal* fields and pOriginalCacheSize are form fields, so they keep
' the values read here after Init returns.
Imports System.Configuration
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports DigitalPro.ICC
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic
Imports System.Management
Imports System.IO
Imports DigitalPro.Foundation.FileSystem


Partial Friend Class frmOptions
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Form Events & Methods"
    '-----------------------------
    '---  FORM METHODS ---
    '-----------------------------
    Friend Sub Init()
        ' get current database settings
        ' notice does not call LoadData() method since that uses WebDAL
        Try

            ' Tab pages are sorted by their Tag. Pages tagged "TEST" or "NEF" are disabled and
            ' removed, and every other page is enabled and shown.
            Dim objtab As TabPage
            ' ToArray copies the pages first, so removing a page inside this loop does not disturb
            ' the enumeration of the live TabPages collection.
            For Each objtab In tbsOptions.TabPages.Cast(Of TabPage).ToArray
                ' An untagged page compares unequal to both tag strings, so it falls into the
                ' enabled branch.
                If CStr(objtab.Tag) <> "TEST" AndAlso CStr(objtab.Tag) <> "NEF" Then
                    objtab.Enabled = True
                    objtab.Visible = True
                Else
                    objtab.Enabled = False
                    tbsOptions.TabPages.Remove(objtab)
                End If
            Next

            'hide everything for now
            For cnt As Integer = 0 To tbsOptions.TabPages.Count - 1
                If CStr(tbsOptions.TabPages(cnt).Tag) = "TEST" Then
                    tbsOptions.TabPages(cnt).Visible = False
                End If
            Next

            'suppresses updates to update text box, etc.
            bInitializing = True

            'load position of the form
            FormState.LoadWindowPosition(Me, True)

            'set to shoots tab
            tbsOptions.SelectedIndex = 0

            ' sVal holds the background-write flag text here; the ICC stage below declares its own
            ' Short sVal inside a separate Try scope.
            Dim sVal As String

            'background metadata write
            sVal = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Performance", "background_metadata_write", "False")

            ' CBool accepts "True" or "False" in any case, and also numeric text. Any other text
            ' throws, which jumps to the first Catch and leaves every later control of this stage
            ' unloaded.
            If CBool(sVal) Then
                chkBackgroundWriteMetadata.CheckState = CheckState.Checked
            Else
                chkBackgroundWriteMetadata.CheckState = CheckState.Unchecked
            End If

            'get maximum number of find results
            Dim lCacheSize As Integer = CInt(Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "MaxFindResults", "3000")))
            ' Val reads only the leading number and returns 0 for text that does not start with
            ' one. For example, "2500abc" shows 2500 and "abc" shows 0.
            txtMaxResults.Text = lCacheSize.ToString

            ' display the label for the LTabtle font
            ' it is set elsewhere
            If Not dpAppSettings.LTFont Is Nothing Then
                ' The label is built from the name plus the point size, so a 9 pt Arial font shows
                ' as "Arial 9". When LTFont is Nothing, the label keeps its designer text.
                lblLTFont.Text = dpAppSettings.LTFont.Name & " " & dpAppSettings.LTFont.Size.ToString
            End If

            'JPEG compression
            spinJPEGQuality.Value = CInt(Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Performance", "JPEGQuality", "80")))
            ' Two separate JPEG qualities are kept, one general (default 80) and one for web
            ' (default 40), and both are parsed with Val like the find-results limit.
            spinJPEGQualityWeb.Value = CInt(Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Performance", "JPEGQualityWeb", "40")))

            ''Mag Glass Zoom
            Dim lLoupe As Integer = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "MagGlassZoom", Format(250, ""))
            ' The returned string is converted implicitly to Integer, so non-numeric text throws
            ' into the first Catch. The accepted range is 101 to 3000. A stored 250 is shown as
            ' 250, while a stored 100 or 5000 falls back to 400, which differs from the "250"
            ' default.
            If lLoupe > 100 And lLoupe < 3001 Then
                Me.numberLoupe.Value = lLoupe
            Else
                Me.numberLoupe.Value = 400
            End If

            'Slide Show Timer Advance
            Dim lTimerAdvance As Integer = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "SlideShowTimerAdvance", (10D).ToString)
            ' This range comes from the editor's own MinValue and MaxValue and is inclusive at
            ' both ends, with 10 as the fallback; (10D).ToString gives the default "10".
            If lTimerAdvance >= numberTimer.Properties.MinValue AndAlso lTimerAdvance <= numberTimer.Properties.MaxValue Then
                Me.numberTimer.Value = lTimerAdvance
            Else
                Me.numberTimer.Value = 10
            End If

            'Backup Days
            Dim lBackupDays As Integer = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "BackupDays", Format(fMain.dp_BACKUP_DAYS, ""))
            ' This uses the same inclusive test against the editor's limits. The stored default is
            ' fMain.dp_BACKUP_DAYS, but an out-of-range value is replaced by 30.
            If lBackupDays >= numberBackupDays.Properties.MinValue AndAlso lBackupDays <= numberBackupDays.Properties.MaxValue Then
                Me.numberBackupDays.Value = lBackupDays
            Else
                Me.numberBackupDays.Value = 30
            End If

            'load logo
            If System.IO.File.Exists(DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "UserInfo", "Logo", "")) Then
                ' The logo path is read twice and shown only if the file still exists. Otherwise
                ' the box is cleared, so a path to a missing file is not displayed.
                Me.editLogo.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "UserInfo", "Logo", "")
            Else
                Me.editLogo.Text = ""
            End If

            'NEF auto level
            If Val(DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "NEFAutoLevel", "0")) Then
                ' Val returns a Double that is used directly as the condition. Any nonzero number
                ' checks the box, so "1" or "2" checks, while "0", empty or non-numeric text
                ' unchecks.
                chkNEFAutoLevel.CheckState = CheckState.Checked
            Else
                chkNEFAutoLevel.CheckState = CheckState.Unchecked
            End If

            'auto apply IPTC
            If Val(DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "auto_apply_iptc", "0")) Then
                chkAutoApplyIPTC.CheckState = CheckState.Checked
            Else
                chkAutoApplyIPTC.CheckState = CheckState.Unchecked
            End If

            'load card express
            If DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "load_card_express", "False") <> "False" Then
                ' This and the next two flags compare against the exact, case-sensitive text
                ' "False". Any other stored value, including "0" or "false", checks the box.
                chkLoadCardExpress.CheckState = CheckState.Checked
            Else
                chkLoadCardExpress.CheckState = CheckState.Unchecked
            End If

            'Use Recycle Bin
            If DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "use_recycle_bin", "True") <> "False" Then
                ' With the "True" default, the recycle-bin box starts checked when the stored
                ' value is not exactly "False".
                chkUseRecycleBin.CheckState = CheckState.Checked
            Else
                chkUseRecycleBin.CheckState = CheckState.Unchecked
            End If

            'disable update check
            If DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "disable_update_check", "False") <> "False" Then
                chkDisableUpdate.CheckState = CheckState.Checked
            Else
                chkDisableUpdate.CheckState = CheckState.Unchecked
            End If

            'display sub categories
            If dpAppSettings.bDisplaySubCategories Then
                ' Subcategories, ratings and IPTC sync are read from flags already on
                ' dpAppSettings rather than through GetDynamicSetting.
                chkDisplaySubCategories.CheckState = CheckState.Checked
            Else
                chkDisplaySubCategories.CheckState = CheckState.Unchecked
            End If

            'display ratings
            If dpAppSettings.bDisplayRatings Then
                chkDisplayRatings.CheckState = CheckState.Checked
            Else
                chkDisplayRatings.CheckState = CheckState.Unchecked
            End If

            'split printer jobs
            If Val(DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "SplitPrintJobs", "0")) Then
                ' Split print jobs and NEFLinear follow the same nonzero-Double rule as
                ' NEFAutoLevel.
                chkSplitPrintJobs.CheckState = CheckState.Checked
            Else
                chkSplitPrintJobs.CheckState = CheckState.Unchecked
            End If

            'Use default NEF profile...
            If Val(DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "ICC", "NEFLinear", "0")) Then
                chkNEFLinear.CheckState = CheckState.Checked
            Else
                chkNEFLinear.CheckState = CheckState.Unchecked
            End If


            'ignore new card
            If Val(DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "ignore_new_card", "")) > 0 Then
                ' This requires a positive number. The empty default gives Val 0, so the box is
                ' unchecked by default, and a negative value also unchecks it.
                chkIgnoreCard.CheckState = CheckState.Checked
            Else
                chkIgnoreCard.CheckState = CheckState.Unchecked
            End If

            If dpAppSettings.bIPTCSync Then
                ' chkIPTCUrgency mirrors dpAppSettings.bIPTCSync.
                chkIPTCUrgency.CheckState = CheckState.Checked
            Else
                chkIPTCUrgency.CheckState = CheckState.Unchecked
            End If

            'no delete confirmation
            If Val(DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "no_delete_confirm", "")) > 0 Then
                chkNoConfirm.CheckState = CheckState.Checked
            Else
                chkNoConfirm.CheckState = CheckState.Unchecked
            End If

            'ignore thm
            If Val(DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "ignore_thm_files", "1")) = 1 Then
                ' This tests for exact equality with 1: the default "1" checks the box, but "2"
                ' unchecks it even though it is nonzero, unlike the flags above.
                chkIgnoreTHM.CheckState = CheckState.Checked
            Else
                chkIgnoreTHM.CheckState = CheckState.Unchecked
            End If

            'preserve tags
            If Val(DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "preserve_tags", "0")) = 1 Then
                ' This uses the same exact-1 test as ignore_thm_files, with default "0".
                chkPreserveTags.CheckState = CheckState.Checked
            Else
                chkPreserveTags.CheckState = CheckState.Unchecked
            End If

            'set thumbnail quality
            Dim sThumbQual As String
            sThumbQual = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "ThumbnailQuality", "High")

            ' There is no Case Else, so any value other than these three exact, case-sensitive
            ' words leaves the radio buttons as they were.
            Select Case sThumbQual
                Case "High" : _optThumbnailQuality_0.Checked = True
                Case "Medium" : _optThumbnailQuality_1.Checked = True
                Case "Low" : _optThumbnailQuality_2.Checked = True
            End Select

            'get value of NEF Editor preference
            Dim sNEF As String
            sNEF = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "NEFEditPref", "Photoshop")

            ' Only the exact words "Photoshop" or "Windows" select an option, at index 0 or 1 of
            ' the optNEFEditor array; any other text selects neither.
            Select Case sNEF
                Case "Photoshop" : optNEFEditor(0).Checked = True
                Case "Windows" : optNEFEditor(1).Checked = True
            End Select

            'get user info
            txtUserName.Text = SPLicense.UserName
            ' The business and creator contact fields come from the Options section, with empty
            ' defaults, while the user name above comes from SPLicense.
            txtBusinessName.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "business_name", "")
            txtURL.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "creator_work_url", "")
            txtTelWork.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "creator_work_tel", "")
            txtCreatorEmail.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "creator_work_email", "")

            'get editor info
            txtEditorLocation1.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorLocation1", "(default)")
            ' Each of the six editor slots has a location, defaulting to "(default)", and a
            ' display name, defaulting to "Editor" plus its slot number.
            txtEditorName1.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorName1", "Editor1")
            txtEditorLocation2.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorLocation2", "(default)")
            txtEditorName2.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorName2", "Editor2")
            txtEditorLocation3.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorLocation3", "(default)")
            txtEditorName3.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorName3", "Editor3")
            txtEditorLocation4.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorLocation4", "(default)")
            txtEditorName4.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorName4", "Editor4")
            txtEditorLocation5.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorLocation5", "(default)")
            txtEditorName5.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorName5", "Editor5")
            txtEditorLocation6.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorLocation6", "(default)")
            txtEditorName6.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorName6", "Editor6")

            'show DP6 editor settings only for DP6
            If DP.SPLicense.IsDP6(False) Then
                'enable DP6 editor settings
                txtEditorLocation5.Visible = True
                ' Slots 5 and 6 are already loaded above whatever the license says. IsDP6(False)
                ' decides whether their boxes, browse buttons and labels are visible.
                btnEditorLocation5.Visible = True
                txtEditorLocation6.Visible = True
                btnEditorLocation6.Visible = True
                txtEditorName5.Visible = True
                lblEditor5.Visible = True
                txtEditorName6.Visible = True
                lblEdit6.Visible = True

                'load values
                txtEditorLocation5.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorLocation5", "(default)")
                txtEditorName5.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorName5", "Editor5")
                txtEditorLocation6.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorLocation6", "(default)")
                txtEditorName6.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EditorName6", "Editor6")
            Else
                ' Hidden slot 5 and 6 controls keep the text loaded above.
                txtEditorLocation5.Visible = False
                btnEditorLocation5.Visible = False
                txtEditorLocation6.Visible = False
                btnEditorLocation6.Visible = False
                txtEditorName5.Visible = False
                lblEditor5.Visible = False
                txtEditorName6.Visible = False
                lblEdit6.Visible = False

            End If

            'show only for DP6
            If DP.SPLicense.IsDP6(True) Then
                ' The validate button depends on IsDP6 called with True, a separate test from the
                ' one that governs editor slots 5 and 6.
                btnValidateAdvancedOptions.Visible = True
                btnValidateAdvancedOptions.Enabled = True
            Else
                btnValidateAdvancedOptions.Enabled = False
                btnValidateAdvancedOptions.Visible = False
            End If

            'initialize DP6 File Mover
            Me.ctlFileCabinetLocation.init(ctlFolderPair.FolderPairMode.Mode_Validate, "Primary Image Filing Location (File Cabinet):", DigitalPro.dpUtil.FC.Location, DigitalPro.dpUtil.FC.ReplicateLocation)

            'load NEF editor location
            txtNEFEditorLocation.Text = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "NEFEditorLocation", "(default)")

            txtStreetAddress.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "street_address", "")
            txtCity.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "city", "")
            txtState.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "state", "")
            txtZipCode.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "zipcode", "")
            txtJobTitle.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "jobtitle", "")
            txtCountry.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "country", "")
            txtCopyrightString.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "copyright", "")
        Catch ex As Exception
            ' A failure anywhere in the first stage is reported through dpEx with False, and the
            ' controls after the failing step are not loaded. The folder stages still run because
            ' each has its own Try, and bInitializing stays True until the end of the last stage.
            DP.dpEx(ex, "First half of initializing Option dialog", False)
        End Try

        'load directory path information
        Try

            ' The folder settings are read into form fields before the folder stages below, which
            ' all depend on sOriginalWorkingDir. The working folder defaults to
            ' dpAppSettings.sWorkingDir, and the other three default to empty text.
            sOriginalWorkingDir = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "working_dir", DP.dpAppSettings.sWorkingDir)

            sOriginalSubmissionDir = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "submission_dir", "")
            sOriginalShootDir = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "shoot_dir", "")
            sOriginalOfflineDir = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Options", "offline_archive_dir", "")
        Catch ex As Exception
            ' If this read fails, only the message is shown, and the sOriginal fields keep
            ' whatever values they already held.
            DevExpress.XtraEditors.XtraMessageBox.Show("Current file cabinet path is invalid.  Setting it to application directory.")
        End Try

        ' Each of the three folder stages follows one rule. A stored non-empty path is displayed
        ' as it is. An empty one becomes a subfolder of the working folder, is created if missing,
        ' and is written back into its sOriginal field. For example, working folder D:\Cabinet
        ' with an empty shoot_dir gives D:\Cabinet\shoots.
        Try
            'SHOOTS
            ' DP2 issue: default shoot directory is always within the file cabinet, so if it's empty, return the
            ' default shoot directory to the file cabinet path
            If sOriginalShootDir <> "" Then
                ' If an override for the default shoots folder is used, set this dialog's text accordingy:
                Me.lblDefaultShoots.Text = sOriginalShootDir
            Else
                ' In DP#, the default shoots directory is located in the filing cabinet. Set the text for the default radio button accordingly:
                If DigitalPro.dpUtil.Files.DirectoryPathOkay(sOriginalWorkingDir) Then
                    ' User has a valid working directory.
                    sOriginalShootDir = System.IO.Path.Combine(sOriginalWorkingDir, "shoots")
                    ' Create the shoots subfolder if it doesn't yet exist
                    If Not DigitalPro.dpUtil.Files.DirectoryPathOkay(sOriginalShootDir) Then
                        ' CreateDirectory also creates any missing parent folders. If it fails,
                        ' for example because access is denied, control passes to this stage's
                        ' Catch before the label is set.
                        System.IO.Directory.CreateDirectory(sOriginalShootDir)
                    End If
                    Me.lblDefaultShoots.Text = sOriginalShootDir
                Else
                    ' The working directory is invalid - this should never happen
                    DevExpress.XtraEditors.XtraMessageBox.Show("Current Shoots directory path is invalid.  Setting it to the " & SPLicense.AppName & " folder.")
                    ' When the working folder fails DirectoryPathOkay, both the label and the
                    ' field are set to the application working directory.
                    Me.lblDefaultShoots.Text = dpAppSettings.sWorkingDir
                    sOriginalShootDir = dpAppSettings.sWorkingDir
                End If
            End If
        Catch ex As Exception
            ' This Catch resets only the label, so sOriginalShootDir keeps the value it had when
            ' the exception was raised.
            DevExpress.XtraEditors.XtraMessageBox.Show("Current Shoots  directory path is invalid.  Setting it to application directory.")
            Me.lblDefaultShoots.Text = dpAppSettings.sWorkingDir
        End Try

        Dim sBackSlash As String
        Try
            'SUBMISSIONS
            ' DP2 issue: default shoot directory is always within the file cabinet, so if it's empty, return the
            ' default shoot directory to the file cabinet path
            sBackSlash = "SUBMISSION_DIR"
            ' This follows the same rule as the shoots stage, with the subfolder "submissions".
            If sOriginalSubmissionDir <> "" Then
                ' If an override for the default submissions folder is used, set this dialog's text accordingy:
                Me.lblDefaultSubmissions.Text = sOriginalSubmissionDir
            Else
                ' In DP#, the default submissions directory is located in the filing cabinet. Set the text for the default radio button accordingly:
                If DigitalPro.dpUtil.Files.DirectoryPathOkay(sOriginalWorkingDir) Then
                    ' User has a valid working directory.
                    sOriginalSubmissionDir = System.IO.Path.Combine(sOriginalWorkingDir, "submissions")
                    ' Create the submissions subfolder if it doesn't yet exist
                    If Not DigitalPro.dpUtil.Files.DirectoryPathOkay(sOriginalSubmissionDir) Then
                        System.IO.Directory.CreateDirectory(sOriginalSubmissionDir)
                    End If
                    Me.lblDefaultSubmissions.Text = sOriginalSubmissionDir
                Else
                    ' The working directory is invalid - this should never happen
                    DevExpress.XtraEditors.XtraMessageBox.Show("Current Submissions directory path is invalid.  Setting it to the " & SPLicense.AppName & " folder.")
                    Me.lblDefaultSubmissions.Text = dpAppSettings.sWorkingDir
                    sOriginalSubmissionDir = dpAppSettings.sWorkingDir
                End If
            End If
        Catch ex As Exception
            ' As with shoots, only the label is reset here, and sOriginalSubmissionDir is left as
            ' it was.
            DevExpress.XtraEditors.XtraMessageBox.Show("Current Submissions directory path is invalid.  Setting it to application directory.")
            Me.lblDefaultSubmissions.Text = dpAppSettings.sWorkingDir
        End Try

        Try
            'OFFLINE
            sBackSlash = "OFFLINE_DIR"
            ' This follows the same rule again, with the subfolder "offline".
            If sOriginalOfflineDir <> "" Then
                ' If an override for the default offline folder is used, set this dialog's text accordingy:
                Me.lblDefaultOffline.Text = sOriginalOfflineDir
            Else
                ' In DP#, the default offline directory is located in the filing cabinet. Set the text for the default radio button accordingly:
                If DigitalPro.dpUtil.Files.DirectoryPathOkay(sOriginalWorkingDir) Then
                    ' User has a valid working directory.
                    sOriginalOfflineDir = System.IO.Path.Combine(sOriginalWorkingDir, "offline")
                    ' Create the offline subfolder if it doesn't yet exist
                    If Not DigitalPro.dpUtil.Files.DirectoryPathOkay(sOriginalOfflineDir) Then
                        System.IO.Directory.CreateDirectory(sOriginalOfflineDir)
                    End If
                    Me.lblDefaultOffline.Text = sOriginalOfflineDir
                Else
                    ' The working directory is invalid - this should never happen
                    DevExpress.XtraEditors.XtraMessageBox.Show("Current Offline Catalog directory path is invalid.  Setting it to the " & SPLicense.AppName & " folder.")
                    Me.lblDefaultOffline.Text = dpAppSettings.sWorkingDir
                    sOriginalOfflineDir = dpAppSettings.sWorkingDir
                End If
            End If
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show("Current Offline directory path is invalid.  Setting it to application directory.")
            ' Only the label is reset here, and sOriginalOfflineDir keeps its current value.
            Me.lblDefaultOffline.Text = dpAppSettings.sWorkingDir
        End Try

        Try
            'ICC profile file names
            lblICCFile(0).Text = System.IO.Path.GetFileName(dpAppSettings.sICC_D1X_MODE1)
            lblICCFile(1).Text = System.IO.Path.GetFileName(dpAppSettings.sICC_D1X_MODE2)
            lblICCFile(2).Text = System.IO.Path.GetFileName(dpAppSettings.sICC_D1)
            ' The fixed lblICCFile indexes each map to one profile setting, and only the file name
            ' is displayed, without its folder.
            lblICCFile(9).Text = System.IO.Path.GetFileName(dpAppSettings.sICC_1D)

            'monitor profile
            Dim sICC As String = System.IO.Path.GetFileName(Atalasoft.Imaging.ColorManagement.ColorProfile.GetScreenProfileName)
            ' GetFileName of Nothing returns Nothing, and VB string comparison treats Nothing as
            ' equal to "", so a missing screen profile shows "(no profile)".
            If sICC <> "" Then
                lblICCFile(6).Text = sICC
            Else
                lblICCFile(6).Text = "(no profile)"
            End If

            'D1X raw profile
            sICC = dpAppSettings.sICC_D1X_RAW
            ' The comparison is case-insensitive and uses only the file name, so the default
            ' profile's name in any folder counts as internal. The second check matches "d1xh.dat"
            ' only when the whole stored value is that bare name, not a path ending in it.
            If LCase(System.IO.Path.GetFileName(sICC)) = LCase(System.IO.Path.GetFileName(ICC.iccDefaultProfile("ICC_D1X_RAW"))) Then
                lblICCFile(4).Text = "(DP internal profile)"
            Else
                If LCase(sICC) = "d1xh.dat" Then
                    lblICCFile(4).Text = "(DP internal profile)"
                Else
                    lblICCFile(4).Text = System.IO.Path.GetFileNameWithoutExtension(sICC)
                End If
            End If


            'D1 raw
            sICC = dpAppSettings.sICC_D1_RAW
            ' D1 raw uses only the file-name comparison and has no "d1xh.dat" check.
            If LCase(System.IO.Path.GetFileName(sICC)) = LCase(System.IO.Path.GetFileName(ICC.iccDefaultProfile("ICC_D1_RAW"))) Then
                lblICCFile(5).Text = "(DP internal profile)"
            Else
                lblICCFile(5).Text = System.IO.Path.GetFileNameWithoutExtension(sICC)
            End If

            'D1H raw
            sICC = dpAppSettings.sICC_D1H_RAW
            ' D1H raw uses the same two checks as D1X raw.
            If LCase(System.IO.Path.GetFileName(sICC)) = LCase(System.IO.Path.GetFileName(ICC.iccDefaultProfile("ICC_D1H_RAW"))) Then
                lblICCFile(8).Text = "(DP internal profile)"
            Else
                If LCase(sICC) = "d1xh.dat" Then
                    lblICCFile(8).Text = "(DP internal profile)"
                Else
                    lblICCFile(8).Text = System.IO.Path.GetFileNameWithoutExtension(sICC)
                End If
            End If

            'printer profile
            sICC = dpAppSettings.sICC_PRINTER
            ' The printer profile name is shown without its extension only if the file exists; for
            ' example, C:\Profiles\Paper.icc shows "Paper".
            If System.IO.File.Exists(dpAppSettings.sICC_PRINTER) Then
                lblICCFile(7).Text = System.IO.Path.GetFileNameWithoutExtension(sICC)
            Else
                lblICCFile(7).Text = "(none)"
            End If

            Dim sVal As Short
            ' CShort throws on values above 32767, which jumps to this stage's Catch. Only 0 and 1
            ' change the box, and any other number leaves it as it was.
            sVal = CShort(Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "ICC", "profile_d1_images", "0")))
            Select Case sVal
                Case 0
                    chkD1Profile.CheckState = CheckState.Unchecked
                Case 1
                    chkD1Profile.CheckState = CheckState.Checked
            End Select

            ' The 1D profile flag follows the same 0/1 rule as the D1 flag.
            sVal = CShort(Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "ICC", "profile_1d_images", "0")))
            Select Case sVal
                Case 0
                    chk1DProfile.CheckState = CheckState.Unchecked
                Case 1
                    chk1DProfile.CheckState = CheckState.Checked
            End Select

            'set cache number
            pOriginalCacheSize = CShort(Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "cache_size", "250")))


            ' Both comparisons are strict. A cache size equal to the control's Minimum or Maximum,
            ' or outside them, is not applied and the control keeps its current value, though
            ' pOriginalCacheSize still holds the stored number.
            If pOriginalCacheSize > Me.ctlCacheSize.Minimum And pOriginalCacheSize < Me.ctlCacheSize.Maximum Then
                Me.ctlCacheSize.Value = pOriginalCacheSize
            End If

            'NEF sharpen
            Dim plNEFSharpen As Integer
            ' The value passes through CShort, so it overflows above 32767, and is then widened to
            ' Integer. The range test is inclusive, with 150 as the fallback.
            plNEFSharpen = CShort(Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "NEFSharpen", "150")))
            If plNEFSharpen <= slideNEFSharpen.Maximum AndAlso _
               plNEFSharpen >= slideNEFSharpen.Minimum Then
                slideNEFSharpen.Value = plNEFSharpen
            Else
                slideNEFSharpen.Value = 150
            End If

            'load colors
            Dim lLightTableColor As Integer
            Dim sVar As String
            ' RGB puts red in the low byte, so RGB(128,128,128) is 128 + 128*256 + 128*65536 =
            ' 8421504. Str gives " 8421504" with a leading space, which Val skips, and FromOle
            ' reads the same layout back as gray (128,128,128).
            lLightTableColor = RGB(128, 128, 128) 'default
            sVar = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Colors", "light_table", Str(lLightTableColor))
            btnLightTableBackground.EditValue = System.Drawing.ColorTranslator.FromOle(CInt(Val(sVar)))

            ' RGB(0,0,200) is 200*65536 = 13107200, a blue default for the selected-item color.
            lLightTableColor = RGB(0, 0, 200) ' default
            sVar = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Colors", "light_table_select", Str(lLightTableColor))
            btnLightTableSelected.EditValue = System.Drawing.ColorTranslator.FromOle(CInt(Val(sVar)))

            ' RGB(0,0,0) is 0, so the font color defaults to black.
            lLightTableColor = RGB(0, 0, 0)
            sVar = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Colors", "light_table_font", Str(lLightTableColor))
            btnLightTableFontColor.EditValue = System.Drawing.ColorTranslator.FromOle(CInt(Val(sVar)))

            'splash image
            Dim sFile As String
            sFile = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Layout", "SplashImage", "")
            ' Only the file name is shown. If the file is missing, the box keeps its current text
            ' rather than being cleared.
            If System.IO.File.Exists(sFile) Then
                Me.editSplashImage.Text = System.IO.Path.GetFileName(sFile)
            End If

            'background
            Me.editBackgroundColor.Color = fMain.BackColor


            'initialize hide extensions
            sVar = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "ShowExtension", "1")
            ' The logic is inverted: a stored ShowExtension of "0" checks the hide box, while the
            ' default "1" leaves it unchecked.
            If Val(sVar) = 0 Then
                chkHideExtensions.CheckState = CheckState.Checked
            Else
                chkHideExtensions.CheckState = CheckState.Unchecked
            End If

            'load pref in case it wasn't
            DP.dpLoadGlyphPref(dpAppSettings)

            ' Each glyph box mirrors one Boolean on dpAppSettings, read after dpLoadGlyphPref has
            ' run.
            If dpAppSettings.bGlyphEXIF Then
                chkGlyphEXIF.CheckState = CheckState.Checked
            Else
                chkGlyphEXIF.CheckState = CheckState.Unchecked
            End If

            If dpAppSettings.bGlyphIPTC Then
                chkGlyphIPTC.CheckState = CheckState.Checked
            Else
                chkGlyphIPTC.CheckState = CheckState.Unchecked
            End If

            If dpAppSettings.bGlyphGPS Then
                chkGlyphGPS.CheckState = CheckState.Checked
            Else
                chkGlyphGPS.CheckState = CheckState.Unchecked
            End If

            If dpAppSettings.bGlyphLog Then
                chkGlyphLog.CheckState = CheckState.Checked
            Else
                chkGlyphLog.CheckState = CheckState.Unchecked
            End If

            If dpAppSettings.bGlyphTone Then
                chkGlyphTone.CheckState = CheckState.Checked
            Else
                chkGlyphTone.CheckState = CheckState.Unchecked
            End If

            If dpAppSettings.bGlyphFlash Then
                chkGlyphFlash.CheckState = CheckState.Checked
            Else
                chkGlyphFlash.CheckState = CheckState.Unchecked
            End If

            If dpAppSettings.bGlyphEComp Then
                chkGlyphEComp.CheckState = CheckState.Checked
            Else
                chkGlyphEComp.CheckState = CheckState.Unchecked
            End If

            If dpAppSettings.bGlyphAudio Then
                chkGlyphAudio.CheckState = CheckState.Checked
            Else
                chkGlyphAudio.CheckState = CheckState.Unchecked
            End If

            If dpAppSettings.bGlyphRaw Then
                chkGlyphRaw.CheckState = CheckState.Checked
            Else
                chkGlyphRaw.CheckState = CheckState.Unchecked
            End If

            ' The GetOption result, with default "False", is converted implicitly when assigned to
            ' Checked.
            chkXMPWriteSidecars.Checked = DP.GetOption("XMPWriteSideCar", "False")

            ' load Liberty Properties
            If DP.IsLiberty() Then
                ' The Liberty monitored folder is shown only when IsLiberty is true; otherwise the
                ' whole frame is hidden.
                Me.lblLibertyFolder.Text = DP.dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Liberty", "Monitored Folder", "")
            Else
                Me.frameLiberty.Visible = False
            End If

            ' This is reached only if every step of this last stage succeeds. An earlier exception
            ' leaves bInitializing True and bActive unset.
            bInitializing = False

            ' set initializing flag to false - form is active
            bActive = True

        Catch ex As Exception
            ' A failure in this stage is reported through dpEx with False, and the controls after
            ' the failing step are not loaded.
            DP.dpEx(ex, "Error in second part of Option form init", False)
        End Try
    End Sub
#End Region

End Class
