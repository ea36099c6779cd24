Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Drawing.Imaging
Imports dpImageCapture1

Partial Friend Class frmLoadCard
    Inherits DevExpress.XtraEditors.XtraForm

	Friend Delegate Sub LoadCardCallbackDelegate(ByVal statusMessage As String, ByVal iPercent As Integer, ByVal sStats As BackgroundCode.BackgroundLoadCard.LoadingStats)
	Private Delegate Sub SetProgressDelegate(ByVal sText As String, ByVal iPercent As Integer, ByVal Count As Integer)
	
    Private Sub btnUseActiveMemory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUseActiveMemory.Click
        Dim coll As String
        coll = ""
        Try

            Cursor.Current = Cursors.WaitCursor

            coll = ReadActiveMemory(DriveLetterFirst())

            ' An empty result covers both an unsupported card and a card with no stored
            ' information; otherwise the returned text is quoted in the message.
            If coll = "" Then
                MsgBox("Either the card you have selected does not support Active Memory, or you have not set any Copyright or Credit information on it.")
            Else
                Cursor.Current = Cursors.Default
                MsgBox("We've successfully read your information from your Active Memory Card, including: " & coll)
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Error reading active memory", False)
        Finally
            ' Restoring the cursor here also covers the error path, where the earlier reset lines
            ' are skipped.
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub btnSetActiveMemory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetActiveMemory.Click
        Try

            Cursor.Current = Cursors.WaitCursor

            ' A False return is treated as an unsupported card, while exceptions are reported by
            ' the Catch block instead.
            If Not WriteActiveMemory(DriveLetterFirst()) Then
                MsgBox("The card you have selected does not support Active Memory.")
            Else
                Cursor.Current = Cursors.Default
                DevExpress.XtraEditors.XtraMessageBox.Show("You've successfully written your copyright, credit & caption information to your Lexar Active Memory card. You can use that information any time by selecting 'Use Active Memory'.")
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Error writing active memory", False)

        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub pgCardLocation_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgCardLocation.NextButtonClick
        Try
            ' Only path roots are compared, so any folder on the system drive is refused, e.g.
            ' E:\DCIM passes but C:\DCIM fails when the system directory is on C:.
            Dim checkRoot As String = Path.GetPathRoot(SystemDrives.SelectedItem.Path)
            If checkRoot = Path.GetPathRoot(Environment.SystemDirectory) Then
                MsgBox("You have attempted to Load files from your System Drive. Please specify a different source and try again.", MsgBoxStyle.Exclamation, "Attempt to Load from your System Drive")
                ' Cancelling the event keeps the wizard on this page, and the drive is not saved.
                e.Cancel = True
                Exit Sub
            End If

            ' Only the first character of the root is stored, e.g. "E" from "E:\".
            DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Defaults", "load_card_drive", checkRoot.Substring(0, 1))
        Catch ex As Exception
            DP.dpEx(ex, "Failed to save default load card drive", False)
        End Try


    End Sub


    Private Function GetExampleRenameString() As String
        ' Being Static, the sample name is read once per form instance, so later changes to the
        ' setting are not picked up.
        Static fi As String = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Settings", "sample_image_name", "_DSC0001.JPG")
        Dim imdDB As imageDB.ImageMetaData = Nothing
        ' The pattern is applied with no metadata and counter 1 formatted as "0001", then the
        ' sample's own extension is appended.
        Return fileCode.fileNamePattern(txtImageRename.Text, imdDB, fi, Format(1, New String("0"c, 4))) & System.IO.Path.GetExtension(fi)
    End Function

    Private Sub txtImageRename_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImageRename.TextChanged

        ' Rebuilt on every text change, so the preview always matches the current pattern.
        lblRenamePreview.Text = String.Format("Sample: {0}", GetExampleRenameString())

    End Sub

End Class
