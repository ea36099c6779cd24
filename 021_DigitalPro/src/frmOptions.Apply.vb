' Handles the buttons and immediate-change editors of the options dialog, copying control values
' into the persisted settings store and, for some keys, into live fields on DP.dpAppSettings. The
' Apply handler does most of the work in a fixed sequence inside one Try block: colours, checkbox
' preferences, identity text, thumbnail quality, file cabinet and default folder paths, editor
' slots, and JPEG quality. OK runs Apply and then closes. Cancel closes without running Apply. The
' value-changed handlers save their own setting at once, guarded by the form's bInitializing and
' bActive flags so that filling the controls during load does not write values back.
Imports DigitalPro
Imports System.IO
Imports DevExpress.XtraEditors
Imports RalroMex.dpUtil
Imports RalroMex.resCode

Namespace Global.DigitalPro
Partial Friend Class frmOptions
    Inherits DevExpress.XtraEditors.XtraForm

#Region "System Events"

    ''' <summary>
    ''' Each key is written through SaveDynamicSetting with DP.SPLicense.RegName first and a section
    ''' name (Settings, Colors, Performance, Options or ICC) second. Boolean keys are not encoded
    ''' the same way: some are stored as "True"/"False" and others as "1"/"0". Any code that reads a
    ''' key has to expect the exact form written here for that key.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApply.Click
        ' Colour bias is saved before any dialog value is read, so it is stored even if a later
        ' step throws. A failure at any point below leaves every setting written before it in
        ' place and skips all the steps after it.
        Try

            'if any machine/color specific settings changed apply them now
            dpImaging.SaveColorBias()

            ' The slider value is stored as its ToString text in the Settings section, not in the
            ' Performance or ICC sections used by the other NEF keys.
            DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "NEFSharpen", slideNEFSharpen.Value.ToString)

            'save light table Colors
            DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Colors", "light_table", Str(ColorTranslator.ToOle(btnLightTableBackground.EditValue)))
            ' Each light table colour is converted to an OLE colour number and passed through Str,
            ' which puts a leading space before non-negative numbers. For example, pure red
            ' converts to OLE 255 and is stored as " 255".
            DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Colors", "light_table_select", Str(ColorTranslator.ToOle(btnLightTableSelected.EditValue)))
            DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Colors", "light_table_font", Str(ColorTranslator.ToOle(btnLightTableFontColor.EditValue)))

            'save performance settings
            If chkBackgroundWriteMetadata.CheckState = CheckState.Checked Then
                ' Checkboxes are compared with CheckState.Checked, so an indeterminate state
                ' counts as unchecked and saves the false value.
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Performance", "background_metadata_write", "True")
            Else
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Performance", "background_metadata_write", "False")
            End If

            'save general settings
            If chkAutoApplyIPTC.CheckState = CheckState.Checked Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "auto_apply_iptc", "1")
            Else
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "auto_apply_iptc", "0")
            End If
            'save removable media setting
            If chkLoadCardExpress.CheckState = CheckState.Checked Then
                ' For this key, and for recycle bin, subcategories, ratings, previews during load
                ' and IPTC urgency, the live flag is set together with the stored value, so
                ' running code sees the change at once. Keys with no such flag change only what is
                ' stored.
                DP.dpAppSettings.bLoadCardExpress = True
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "load_card_express", "True")

            Else
                DP.dpAppSettings.bLoadCardExpress = False
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "load_card_express", "False")

            End If
            'automatically use recycle bin
            If chkUseRecycleBin.CheckState = CheckState.Checked Then
                DP.dpAppSettings.bUseRecycleBin = True
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "use_recycle_bin", "True")
            Else
                DP.dpAppSettings.bUseRecycleBin = False
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "use_recycle_bin", "False")
            End If
            'disable update check
            If chkDisableUpdate.CheckState = CheckState.Checked Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "disable_update_check", "True")
            Else
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "disable_update_check", "False")
            End If
            ' Display Subcategories
            If chkDisplaySubCategories.CheckState = CheckState.Checked Then
                DP.dpAppSettings.bDisplaySubCategories = True
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "display_subcategories", "True")
            Else
                DP.dpAppSettings.bDisplaySubCategories = False
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "display_subcategories", "False")
            End If

            'Display Ratings
            If chkDisplayRatings.CheckState = CheckState.Checked Then
                DP.dpAppSettings.bDisplayRatings = True
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "display_ratings", "True")
            Else
                DP.dpAppSettings.bDisplayRatings = False
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "display_ratings", "False")
            End If

            ' Save Working Edit Directory
            If Files.DirectoryPathOkay(lblWorkingDirectory.Text) Then
                ' The working edit directory is applied only when DirectoryPathOkay accepts the
                ' label text. Otherwise the live value and the stored value both stay as they
                ' were, and no message is shown, unlike the shoot, submission and offline folders
                ' below.
                DP.dpAppSettings.WorkingEditDirectory = lblWorkingDirectory.Text()
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "working_edit_directory", DP.dpAppSettings.WorkingEditDirectory)
            End If

            'Generate previews while copying
            If chkGeneratePreviewsDuringLoad.CheckState = CheckState.Checked Then
                DP.dpAppSettings.bGeneratePreviewsDuringLoad = True
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "generate_previews_while_loading", "True")
            Else
                DP.dpAppSettings.bGeneratePreviewsDuringLoad = False
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "generate_previews_while_loading", "False")
            End If

            'Preserve Tags During Resize
            If chkPreserveTags.CheckState = CheckState.Checked Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "preserve_tags", "1")
            Else
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "preserve_tags", "0")
            End If

            ' The maximum find results value is stored exactly as typed in the text box, with no
            ' numeric conversion at this point.
            DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "MaxFindResults", txtMaxResults.Text)

            'Restore NEF Auto Level
            If chkNEFAutoLevel.CheckState = CheckState.Checked Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "NEFAutoLevel", "1")
            Else
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "NEFAutoLevel", "0")
            End If

            'Set NEF Linear
            If chkNEFLinear.CheckState = CheckState.Checked Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "ICC", "NEFLinear", "1")
            Else
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "ICC", "NEFLinear", "0")
            End If

            'Split Large Print Jobs
            If chkSplitPrintJobs.CheckState = CheckState.Checked Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "SplitPrintJobs", "1")
            Else
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "SplitPrintJobs", "0")
            End If

            'save IPTC Urgency Sync Option
            If chkIPTCUrgency.CheckState = CheckState.Checked Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "IPTC_Urgency", "1")
                ' The stored key is IPTC_Urgency, written as "1"/"0", while the matching live flag
                ' is bIPTCSync.
                DP.dpAppSettings.bIPTCSync = True
            Else
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "IPTC_Urgency", "0")
                DP.dpAppSettings.bIPTCSync = False
            End If

            'Ignore New Card
            If chkIgnoreCard.CheckState = CheckState.Checked Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "ignore_new_card", "1")
            Else
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "ignore_new_card", "0")
            End If

            'Ignore Delete Warning
            If chkNoConfirm.CheckState = CheckState.Checked Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "no_delete_confirm", "1")
            Else
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "no_delete_confirm", "0")
            End If

            ' The two ICC profile keys, profile_d1_images and profile_1d_images, are independent.
            ' Each one is written as "1" or "0" from its own checkbox.
            If chkD1Profile.CheckState = CheckState.Checked Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "ICC", "profile_d1_images", "1")
            Else
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "ICC", "profile_d1_images", "0")
            End If

            If chk1DProfile.CheckState = CheckState.Checked Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "ICC", "profile_1d_images", "1")
            Else
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "ICC", "profile_1d_images", "0")
            End If

            'save defaults
            If txtUserName.Text <> "" Then
                ' Each identity field below is saved only when its text is not empty. Clearing a
                ' box in the dialog therefore leaves the previously stored value in place rather
                ' than erasing it.
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Options", "user_info_name", txtUserName.Text)
            End If
            If txtBusinessName.Text <> "" Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Options", "business_name", txtBusinessName.Text)
            End If
            If txtURL.Text <> "" Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Options", "creator_work_url", txtURL.Text)
            End If

            If txtTelWork.Text <> "" Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Options", "creator_work_tel", txtTelWork.Text)
            End If

            If txtCreatorEmail.Text <> "" Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Options", "creator_work_email", txtCreatorEmail.Text)
            End If

            If txtStreetAddress.Text <> "" Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Options", "street_address", txtStreetAddress.Text)
            End If
            If txtCity.Text <> "" Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Options", "city", txtCity.Text)
            End If
            If txtState.Text <> "" Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Options", "state", txtState.Text)
            End If
            If txtZipCode.Text <> "" Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Options", "zipcode", txtZipCode.Text)
            End If
            If txtJobTitle.Text <> "" Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Options", "jobtitle", txtJobTitle.Text)
            End If
            If txtCountry.Text <> "" Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Options", "country", txtCountry.Text)
            End If
            If txtCopyrightString.Text <> "" Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Options", "copyright", txtCopyrightString.Text)
            End If
            'new thumbnail quality settings
            If _optThumbnailQuality_0.Checked Then
                ' The three quality radio buttons are tested one by one. If none is checked, no
                ' key is written and the lookup below reads whatever quality was stored earlier.
                ' UseJPEGStamps is set true only for Low and false for High or Medium.
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "ThumbnailQuality", "High")
                DP.dpAppSettings.UseJPEGStamps = False
            End If
            If _optThumbnailQuality_1.Checked Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "ThumbnailQuality", "Medium")
                DP.dpAppSettings.UseJPEGStamps = False
            End If
            If _optThumbnailQuality_2.Checked Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "ThumbnailQuality", "Low")
                DP.dpAppSettings.UseJPEGStamps = True
            End If
            ' The quality is read back from the store, with "High" as the default, rather than
            ' taken from the radio buttons, so the preview size follows the persisted value. A
            ' stored value other than the three names matches no Case and leaves the preview
            ' settings unchanged. DP.dpSetPreviewSizes is called after the Select so the current
            ' view picks up the size just set.
            Dim pThumbnailQuality As String = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "ThumbnailQuality", "High")
            'sets thumbnail quality settings determined by preference dialog
            Select Case pThumbnailQuality
                Case "High"
                    ' High uses 570 by 375 with 24. Medium is two thirds of that size (380 by 250)
                    ' with 16. Low is one third (190 by 125) with 8.
                    dpImaging.SetPreview(570, 375, 24)
                Case "Medium"
                    dpImaging.SetPreview(380, 250, 16)
                Case "Low"
                    ' UseJPEGStamps is set again here so that a Low value read from the store also
                    ' turns stamps on, even when no radio button above was checked.
                    dpImaging.SetPreview(190, 125, 8)
                    DP.dpAppSettings.UseJPEGStamps = True
            End Select
            'update current view thumb sizes
            DP.dpSetPreviewSizes()

            'save file cabinet paths
            If Files.DirectoryPathOkay(ctlFileCabinetLocation.txtFolder1Location.Text) Then
                ' Each file cabinet folder is assigned only when DirectoryPathOkay accepts it. A
                ' rejected path is skipped without a message, and the previous location is kept.
                dpUtil.FC.Location = ctlFileCabinetLocation.txtFolder1Location.Text
            End If
            If Files.DirectoryPathOkay(ctlFileCabinetLocation.txtFolder2Location.Text) Then
                dpUtil.FC.ReplicateLocation = ctlFileCabinetLocation.txtFolder2Location.Text
            End If
            ' Refresh runs whether or not either location was changed.
            dpUtil.FC.Refresh()

            'check for default shoot directory change
            If lblDefaultShoots.Text <> sOriginalShootDir Then
                ' The shoot folder is considered only when its label differs from
                ' sOriginalShootDir. An unchanged label writes nothing and shows nothing.
                If Files.DirectoryPathOkay(lblDefaultShoots.Text) Then
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Options", "shoot_dir", lblDefaultShoots.Text)
                    ' bWarnDir makes the restart notice appear at most once across the shoot,
                    ' submission and offline folders. This method sets it but never clears it, so
                    ' later Apply clicks on the same form do not show the notice again.
                    If bWarnDir = False Then
                        XtraMessageBox.Show("Changes to your Shoots or Submissions folders will not take effect until you restart " & Path.GetFileName(Application.ProductName) & ". " & _
                         "Your existing Shoots & Submissions will remain in their old location.", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        bWarnDir = True
                    End If
                Else
                    ' A folder that fails DirectoryPathOkay is reported and not saved. The label
                    ' keeps the rejected text, so the message appears again on each Apply until
                    ' the text is changed.
                    XtraMessageBox.Show("You've tried to set your Shoots  folder to: " & lblDefaultShoots.Text & " which doesn't exist. Setting ignored.", _
                               DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
            'check for default submission directory change
            If lblDefaultSubmissions.Text <> sOriginalSubmissionDir Then
                If Files.DirectoryPathOkay(lblDefaultSubmissions.Text) Then
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Options", "submission_dir", lblDefaultSubmissions.Text)
                    If bWarnDir = False Then
                        XtraMessageBox.Show("Changes to your Shoots or Submissions folder will not take effect until you restart " & Application.ProductName & ". " & _
                         "Your existing Shoots & Submissions will remain in their old location.", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        bWarnDir = True
                    End If
                Else
                    XtraMessageBox.Show("You've tried to set your Submissions  folder to: " & lblDefaultSubmissions.Text & " which doesn't exist. Setting ignored.", _
                               DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
            'check for default offline source directory
            If lblDefaultOffline.Text <> sOriginalOfflineDir Then
                ' The offline folder follows the same compare, validate, save and one-time notice
                ' pattern, using the offline_archive_dir key.
                If Files.DirectoryPathOkay(lblDefaultOffline.Text) Then
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Options", "offline_archive_dir", lblDefaultOffline.Text)
                    If bWarnDir = False Then
                        XtraMessageBox.Show("Changes to your Offline folder will not take effect until you restart " & Application.ProductName & ". " & _
                         "Your existing Shoots & Submissions will remain in their old location.", DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        bWarnDir = True
                    End If
                Else
                    XtraMessageBox.Show("You've tried to set your Offline Catalogs folder to: " & lblDefaultOffline.Text & " which doesn't exist. Setting ignored.", _
                               DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

            'check for cache size change
            If pOriginalCacheSize <> ctlCacheSize.Value Then
                'changes to cacheing size are immediate, so save setting and do not ask to restart
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "cache_size", Str(ctlCacheSize.Value))
            End If

            'photoshop editor settings
            If txtEditorLocation1.Text <> "(default)" Then
                ' Editor slots 1 to 6 are skipped when their location text is the literal
                ' "(default)". Otherwise the path must name an existing file; then PSUtil.PS
                ' receives the slot's location and name, and both are stored as EditorLocationN
                ' and EditorNameN, where N is the slot number. A name is saved only together with
                ' a valid location.
                If File.Exists(txtEditorLocation1.Text) Then
                    PSUtil.PS.SetEditorLocation(1, txtEditorLocation1.Text)
                    PSUtil.PS.SetEditorName(1, txtEditorName1.Text)
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "EditorLocation1", txtEditorLocation1.Text)
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "EditorName1", txtEditorName1.Text)
                Else
                    ' When the file is missing, nothing is passed to PSUtil.PS and nothing is
                    ' stored, so the slot keeps the location it had before. The text box itself is
                    ' not changed here.
                    XtraMessageBox.Show("No file exists at the location specified for Editor 1, resetting location to its previous value.", _
                               DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)

                End If
            End If
            If txtEditorLocation2.Text <> "(default)" Then
                If File.Exists(txtEditorLocation2.Text) Then
                    PSUtil.PS.SetEditorLocation(2, txtEditorLocation2.Text)
                    PSUtil.PS.SetEditorName(2, txtEditorName2.Text)
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "EditorLocation2", txtEditorLocation2.Text)
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "EditorName2", txtEditorName2.Text)
                Else
                    XtraMessageBox.Show("No file exists at the location specified for Editor 2, resetting location to its previous value.", _
                               DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
            If txtEditorLocation3.Text <> "(default)" Then
                If File.Exists(txtEditorLocation3.Text) Then
                    PSUtil.PS.SetEditorLocation(3, txtEditorLocation3.Text)
                    PSUtil.PS.SetEditorName(3, txtEditorName3.Text)
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "EditorLocation3", txtEditorLocation3.Text)
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "EditorName3", txtEditorName3.Text)
                Else
                    XtraMessageBox.Show("No file exists at the location specified for Editor 3, resetting location to its previous value.", _
                               DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)

                End If
            End If
            If txtEditorLocation4.Text <> "(default)" Then
                If File.Exists(txtEditorLocation4.Text) Then
                    PSUtil.PS.SetEditorLocation(4, txtEditorLocation4.Text)
                    PSUtil.PS.SetEditorName(4, txtEditorName4.Text)
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "EditorLocation4", txtEditorLocation4.Text)
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "EditorName4", txtEditorName4.Text)
                Else
                    XtraMessageBox.Show("No file exists at the location specified for Editor 4, resetting location to its previous value.", _
                               DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)

                End If
            End If
            If txtEditorLocation5.Text <> "(default)" Then
                If File.Exists(txtEditorLocation5.Text) Then
                    PSUtil.PS.SetEditorLocation(5, txtEditorLocation5.Text)
                    PSUtil.PS.SetEditorName(5, txtEditorName5.Text)
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "EditorLocation5", txtEditorLocation5.Text)
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "EditorName5", txtEditorName5.Text)
                Else
                    XtraMessageBox.Show("No file exists at the location specified for Editor 5, resetting location to its previous value.", _
                               DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)

                End If
            End If
            If txtEditorLocation6.Text <> "(default)" Then
                If File.Exists(txtEditorLocation6.Text) Then
                    PSUtil.PS.SetEditorLocation(6, txtEditorLocation6.Text)
                    PSUtil.PS.SetEditorName(6, txtEditorName6.Text)
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "EditorLocation6", txtEditorLocation6.Text)
                    DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "EditorName6", txtEditorName6.Text)
                Else
                    XtraMessageBox.Show("No file exists at the location specified for Editor 6, resetting location to its previous value.", _
                               DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)

                End If
            End If

            'new NEF Editor settings
            If optNEFEditor(0).Checked Then
                ' Only the first NEF editor option is tested. Any other state, including no option
                ' selected, stores "Windows".
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "NEFEditPref", "Photoshop")
            Else
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "NEFEditPref", "Windows")
            End If
            'new file extension setting
            If chkHideExtensions.CheckState = CheckState.Checked Then
                ' The stored key is the inverse of the checkbox: hiding extensions stores "0" for
                ' ShowExtension. fMain.pubImages is updated at the same time so the open image
                ' view reflects the change straight away.
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "ShowExtension", "0")
                fMain.pubImages.ShowFileExtensions = False
            Else
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "ShowExtension", "1")
                fMain.pubImages.ShowFileExtensions = True
            End If

            ' The live JPEG quality fields are set with Convert.ToInt32, while the stored text
            ' comes from ToString. If a value had a fractional part, the live field would hold the
            ' rounded integer (ties go to even, so 84.5 becomes 84) but the store would keep the
            ' fraction.
            DP.dpAppSettings.JPEGQuality = Convert.ToInt32(spinJPEGQuality.Value)
            DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Performance", "JPEGQuality", spinJPEGQuality.Value.ToString)
            DP.dpAppSettings.JPEGQualityWeb = Convert.ToInt32(spinJPEGQualityWeb.Value)
            DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Performance", "JPEGQualityWeb", spinJPEGQualityWeb.Value.ToString)
            ' The sidecar option is saved through DP.SetOption with a Boolean, not through
            ' SaveDynamicSetting.
            DP.SetOption("XMPWriteSideCar", chkXMPWriteSidecars.Checked)

        Catch ex As Exception
            ' Any exception from the steps above is passed to DP.dpEx with a description of this
            ' operation and is not rethrown. As a result, OK still closes the form after an Apply
            ' that failed.
            DP.dpEx(ex, "Applying changes in Options Dialog", True)
        End Try
    End Sub

    ''' <summary>
    ''' Cancel only closes the form. Values already saved by an earlier Apply or by the immediate
    ''' value-changed handlers stay saved.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' Apply runs to completion before Close, with cmdApply passed as the sender. Any message
        ' boxes it raises are therefore answered before the dialog closes.
        cmdApply_Click(cmdApply, New System.EventArgs())
        Me.Close()
    End Sub

    Private Sub editBackgroundImage_ButtonClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles editBackgroundImage.ButtonClick
        Try

        Catch exc As Exception

        End Try
    End Sub

    Private Sub editBackgroundColor_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editBackgroundColor.ColorChanged
        Try
            ' The guard skips changes raised while the form is initializing or not active, so
            ' loading the current colour into the editor does not repaint or resave. Accepted
            ' changes are applied and saved at once, without waiting for Apply.
            If bInitializing = False AndAlso bActive = True Then
                Me.BackColor = editBackgroundColor.Color
                ' The main form is recoloured only when resCode.fMain is set. The options form
                ' itself is always recoloured.
                If resCode.fMain Is Nothing = False Then
                    resCode.fMain.BackColor = editBackgroundColor.Color
                End If
                'save setting
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Layout", "BackgroundColor", editBackgroundColor.ToString)
            End If
        Catch exc As Exception

        End Try
    End Sub

    Private Sub numberLoupe_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numberLoupe.EditValueChanged
        ' Same guard as the colour editor, so only user edits made while the form is active are
        ' saved.
        If bInitializing = False AndAlso bActive = True Then
            ' The value is checked against the editor's own MinValue and MaxValue. An out-of-range
            ' entry shows the allowed range and changes neither the stored zoom nor the magnifier.
            If numberLoupe.Value >= numberLoupe.Properties.MinValue AndAlso numberLoupe.Value <= numberLoupe.Properties.MaxValue Then
                DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "MagGlassZoom", numberLoupe.Value.ToString)
                ' The magnifier zoom is the entered value divided by 100 with integer division.
                ' For example, 250 gives 2, 150 gives 1, and any value below 100 gives 0.
                fMain.comImagePreview.Magnifier.Zoom = Convert.ToInt64(numberLoupe.Value) \ 100
            Else
                XtraMessageBox.Show("Invalid entry for DigitalLoupe Zoom. Please use values from " & numberLoupe.Properties.MinValue.ToString & " to " & numberLoupe.Properties.MaxValue.ToString, _
                                           DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    Private Sub numberTimer_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numberTimer.EditValueChanged
        If bInitializing = False AndAlso bActive = True Then
            ' The slideshow advance value is saved on every guarded change, with no range check
            ' here. Nothing live is updated.
            DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "SlideShowTimerAdvance", numberTimer.Value.ToString)
        End If
    End Sub

    Private Sub numberBackupDays_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' BackupDays uses the same guarded, immediate-save pattern as the timer value.
        If bInitializing = False AndAlso bActive = True Then
            DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "BackupDays", numberBackupDays.Value.ToString)
        End If
    End Sub

#End Region

End Class
End Namespace
