' Shows a dialog for choosing a removable-media folder, displaying its volume serial number and
' label, and building an offline catalog of it under a chosen name. Init seeds the path label from
' a stored setting, or else from the first CD-ROM or removable drive. Browsing refreshes the drive
' details and may fill in a default catalog name. A successful catalog run records the path in
' pOfflineMediaDir, which the Closed handler writes back to settings.
Option Strict Off
Option Explicit On
Imports System.IO
Imports DevExpress.XtraEditors
Friend Class frmOffline
    Inherits DevExpress.XtraEditors.XtraForm
    ''' <summary>
    ''' Media folder kept across sessions. It is loaded by Init, replaced after a successful catalog
    ''' run, and saved on close only when not empty.
    ''' </summary>
    Dim pOfflineMediaDir As String

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnCatalog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCatalog.Click
        ' CBool turns Unchecked (0) into False, and both Checked (1) and Indeterminate (2) into
        ' True.
        Dim bNewCat As Boolean = CBool(chkCatalogSubFolders.CheckState)
        ' The path is remembered only when offlineCreate returns True, so a failed run leaves the
        ' stored folder unchanged.
        If offlineCreate(Trim(txtCatalogName.Text), Me.lblMediaPath.Text, bNewCat) = True Then
            XtraMessageBox.Show("Successfully created offline catalog for: " & txtCatalogName.Text)
            pOfflineMediaDir = lblMediaPath.Text
        End If
    End Sub
    Private Sub btnMediaPath_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnMediaPath.Click
        Dim oDialog As FolderBrowserDialog
        Dim lSN As Integer
        Dim sVolName As String
        Dim sFile As String
        sVolName = ""
        ' Any error from the dialog or the drive query jumps to dlgCancel, which reports the error
        ' number and description instead of raising it.
        On Error GoTo dlgCancel
        oDialog = New FolderBrowserDialog
        oDialog.RootFolder = System.Environment.SpecialFolder.Desktop

        oDialog.Description = "Select the removable media you wish to catalog..."
        If System.IO.Directory.Exists(lblMediaPath.Text) Then
            oDialog.SelectedPath = lblMediaPath.Text
        End If
        If oDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            If oDialog.SelectedPath = "" Then
                Exit Sub
            End If
            sFile = oDialog.SelectedPath

            If System.IO.Directory.Exists(sFile) Then
                lblMediaPath.Text = oDialog.SelectedPath
                offlineGetDriveInfo(sFile, lSN, sVolName)
                oDialog.SelectedPath = sFile
                ' A serial of 0 formats as an empty string, because "#" placeholders drop zero
                ' digits.
                lblSN.Text = Format(lSN, "############")
                lblVolumeName.Text = sVolName
                ' Fills the name only when it is empty, preferring the volume label and falling
                ' back to the path, so a name the user typed survives browsing again.
                If txtCatalogName.Text = "" Then
                    If sVolName <> "" Then
                        txtCatalogName.Text = sVolName
                    Else
                        txtCatalogName.Text = lblMediaPath.Text
                    End If
                End If
            End If
        End If
        Exit Sub
dlgCancel:
        XtraMessageBox.Show("Unable to access folder. Error #" & Str(Err.Number) & " with description: " & Err.Description, DP.SPLicense.AppName & " Dialog", MessageBoxButtons.OK)
        Exit Sub
    End Sub
    Sub Init()
        '***
        ' Purpose:
        '   Initializes form
        '***
        Dim oDrive As Scripting.Drive
        Dim oFSO As Scripting.FileSystemObject


        ' The working directory is passed as the default, so the drive scan runs only when this
        ' lookup yields an empty string.
        pOfflineMediaDir = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "offline_media_dir", DP.dpAppSettings.sWorkingDir)

        If pOfflineMediaDir <> "" Then
            Me.lblMediaPath.Text = pOfflineMediaDir
        Else
            Me.lblMediaPath.Text = "(select removable media location)"

            ' Look for media to define as the catalog input
            oFSO = New Scripting.FileSystemObject
            ' The first CD-ROM or removable drive found wins; if there is none, the placeholder
            ' text stays.
            For Each oDrive In oFSO.Drives
                If oDrive.DriveType = Scripting.DriveTypeConst.CDRom OrElse oDrive.DriveType = Scripting.DriveTypeConst.Removable Then
                    Me.lblMediaPath.Text = oDrive.Path
                    Exit For
                End If
            Next oDrive
        End If

    End Sub

    Private Sub frmOffline_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
        If pOfflineMediaDir <> "" Then DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Options", "offline_media_dir", pOfflineMediaDir)
    End Sub

    Private Sub frmOffline_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

    End Sub

    Private Sub btnHelp_Click(sender As System.Object, e As System.EventArgs) Handles btnHelp.Click
        dpUtil.dpHelp.ShowTopic(Me, "CatalogingyourOfflineMedia")
    End Sub
End Class
