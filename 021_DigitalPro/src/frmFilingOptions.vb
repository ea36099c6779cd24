' Sets up a dialog of four folder-pair controls and runs validation or cloning of filed images
' across the main filing location and each pair. init must run first to put every pair in validate
' mode and load the warning-days spinner from settings. One shared handler dispatches four buttons
' by name. Pairs are saved only through Done, while the warning days are saved on every close and
' the validate-only checkbox is saved on every change.
Imports DevExpress.XtraEditors
Imports System.Windows.Forms

Public Class frmFilingOptions
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Each pair gets the same mode and three empty strings, so all four start from identical
    ''' settings.
    ''' </summary>
    Friend Sub init()
        'Set folder pair mode to validate for all controls
        CtlFolderPair1.init(ctlFolderPair.FolderPairMode.Mode_Validate, "", "", "")
        CtlFolderPair2.init(ctlFolderPair.FolderPairMode.Mode_Validate, "", "", "")
        CtlFolderPair3.init(ctlFolderPair.FolderPairMode.Mode_Validate, "", "", "")
        CtlFolderPair4.init(ctlFolderPair.FolderPairMode.Mode_Validate, "", "", "")

        ' The setting comes back as a string with "0" as the default when absent; Val reads its
        ' leading number, so "12abc" gives 12 and a non-numeric value gives 0.
        Dim days As String = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Filing", "image_validation_warning_days", "0")
        spinWarnDaysValidate.Value = Val(days)
    End Sub

    ''' <summary>
    ''' Four buttons share this handler and the case is chosen by the sender's control name, so
    ''' renaming a button silently makes it do nothing. Across the cases, the second ValidateFolder
    ''' argument is the replicate location only for the duplicate buttons, the fourth flag is True
    ''' only for them, and the last flag is True only for the "New" buttons.
    ''' </summary>
    Private Sub btnValidateAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValidateAll.Click, btnDuplicateAll.Click, btnDuplicateAllNew.Click, btnValidateAllNew.Click
        Try
            Select Case CType(sender, SimpleButton).Name

                Case "btnValidateAll"
                    'Validate only
                    dpFolder.ValidateFolder(dpUtil.FC.Location, "", True, False, False)

                    ' Pairs whose first folder path fails DirectoryPathOkay are skipped. The
                    ' handler is always called on CtlFolderPair1; only the sender argument names
                    ' which pair's button is meant.
                    If dpUtil.Files.DirectoryPathOkay(CtlFolderPair1.txtFolder1Location.Text) Then CtlFolderPair1.btnCommand1_Click(CtlFolderPair1.btnCommand1, New System.EventArgs)
                    If dpUtil.Files.DirectoryPathOkay(CtlFolderPair2.txtFolder1Location.Text) Then CtlFolderPair1.btnCommand1_Click(CtlFolderPair2.btnCommand1, New System.EventArgs)
                    If dpUtil.Files.DirectoryPathOkay(CtlFolderPair3.txtFolder1Location.Text) Then CtlFolderPair1.btnCommand1_Click(CtlFolderPair3.btnCommand1, New System.EventArgs)
                    If dpUtil.Files.DirectoryPathOkay(CtlFolderPair4.txtFolder1Location.Text) Then CtlFolderPair1.btnCommand1_Click(CtlFolderPair4.btnCommand1, New System.EventArgs)

                Case "btnDuplicateAll"
                    'Validate and clone all
                    dpFolder.ValidateFolder(dpUtil.FC.Location, dpUtil.FC.ReplicateLocation, True, True, False)

                    ' Same pattern as validate-only, but each pair's second button is passed as
                    ' sender.
                    If dpUtil.Files.DirectoryPathOkay(CtlFolderPair1.txtFolder1Location.Text) Then CtlFolderPair1.btnCommand1_Click(CtlFolderPair1.btnCommand2, New System.EventArgs)
                    If dpUtil.Files.DirectoryPathOkay(CtlFolderPair2.txtFolder1Location.Text) Then CtlFolderPair1.btnCommand1_Click(CtlFolderPair2.btnCommand2, New System.EventArgs)
                    If dpUtil.Files.DirectoryPathOkay(CtlFolderPair3.txtFolder1Location.Text) Then CtlFolderPair1.btnCommand1_Click(CtlFolderPair3.btnCommand2, New System.EventArgs)
                    If dpUtil.Files.DirectoryPathOkay(CtlFolderPair4.txtFolder1Location.Text) Then CtlFolderPair1.btnCommand1_Click(CtlFolderPair4.btnCommand2, New System.EventArgs)

                Case "btnValidateAllNew"
                    'Validate only new
                    dpFolder.ValidateFolder(dpUtil.FC.Location, "", True, False, True)

                    ' Third button of each pair for the new-only validate.
                    If dpUtil.Files.DirectoryPathOkay(CtlFolderPair1.txtFolder1Location.Text) Then CtlFolderPair1.btnCommand1_Click(CtlFolderPair1.btnCommand3, New System.EventArgs)
                    If dpUtil.Files.DirectoryPathOkay(CtlFolderPair2.txtFolder1Location.Text) Then CtlFolderPair1.btnCommand1_Click(CtlFolderPair2.btnCommand3, New System.EventArgs)
                    If dpUtil.Files.DirectoryPathOkay(CtlFolderPair3.txtFolder1Location.Text) Then CtlFolderPair1.btnCommand1_Click(CtlFolderPair3.btnCommand3, New System.EventArgs)
                    If dpUtil.Files.DirectoryPathOkay(CtlFolderPair4.txtFolder1Location.Text) Then CtlFolderPair1.btnCommand1_Click(CtlFolderPair4.btnCommand3, New System.EventArgs)

                Case "btnDuplicateAllNew"
                    'Validate and clone all new
                    dpFolder.ValidateFolder(dpUtil.FC.Location, dpUtil.FC.ReplicateLocation, True, True, True)

                    ' Fourth button of each pair for the new-only duplicate.
                    If dpUtil.Files.DirectoryPathOkay(CtlFolderPair1.txtFolder1Location.Text) Then CtlFolderPair1.btnCommand1_Click(CtlFolderPair1.btnCommand4, New System.EventArgs)
                    If dpUtil.Files.DirectoryPathOkay(CtlFolderPair2.txtFolder1Location.Text) Then CtlFolderPair1.btnCommand1_Click(CtlFolderPair2.btnCommand4, New System.EventArgs)
                    If dpUtil.Files.DirectoryPathOkay(CtlFolderPair3.txtFolder1Location.Text) Then CtlFolderPair1.btnCommand1_Click(CtlFolderPair3.btnCommand4, New System.EventArgs)
                    If dpUtil.Files.DirectoryPathOkay(CtlFolderPair4.txtFolder1Location.Text) Then CtlFolderPair1.btnCommand1_Click(CtlFolderPair4.btnCommand4, New System.EventArgs)

            End Select

        Catch ex As Exception
            ' Any exception ends the whole run, so pairs after the failing one are not processed;
            ' the error is reported rather than rethrown.
            DP.dpEx(ex, "Failed to process all filing folder pairs", False)
        End Try

    End Sub

    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDone.Click
        ' Saves happen in pair order before closing; closing then raises FormClosing, which also
        ' stores the warning days.
        CtlFolderPair1.save()
        CtlFolderPair2.save()
        CtlFolderPair3.save()
        CtlFolderPair4.save()
        Me.Close()
    End Sub

    Private Sub chkOnlyValidate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOnlyValidate.CheckedChanged
        ' Written on every toggle as "True" or "False" under the "FilingFolders" section, not
        ' "Filing".
        DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "FilingFolders", "OnlyValidateClonedImages", chkOnlyValidate.Checked.ToString)
    End Sub


    Private Sub frmFilingOptions_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on any close, including the window's close box, so the days persist even when
        ' Done's pair saves do not.
        DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Filing", "image_validation_warning_days", spinWarnDaysValidate.Value.ToString)

    End Sub
End Class
