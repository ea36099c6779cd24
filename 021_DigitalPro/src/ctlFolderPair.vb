''' <summary>
''' Holds a pair of folder paths and four command buttons whose labels and visibility depend on the
''' mode passed to init. init fills each path from its argument or from a stored setting keyed by
''' the control's Name. save writes the paths back under the same keys, so the pair persists only
''' while Name stays the same. In validate mode, init also appends the catalog's last-validated time
''' to the group title. A command click then passes both paths and two flags to
''' dpFolder.ValidateFolder.
''' </summary>
Public Class ctlFolderPair
    Public Enum FolderPairMode
        Mode_Validate
        Mode_Travel
    End Enum

    ''' <summary>
    ''' Set only by init and read by the command handler; until init runs it holds Mode_Validate,
    ''' the enum's zero value.
    ''' </summary>
    Dim mvar_Mode As FolderPairMode

    Public Sub init(ByVal Mode As FolderPairMode, Optional ByVal Title As String = "", Optional ByVal Location1 As String = "", Optional ByVal Location2 As String = "")
        mvar_Mode = Mode

        'Set the Settings from either the passed or registry values
        If Location1 <> "" Then
            Me.txtFolder1Location.Text = Location1
        Else
            Me.txtFolder1Location.Text = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "FilingFolders", String.Format("{0}-Folder1", Name), Me.txtFolder1Location.Text)
        End If

        If Location2 <> "" Then
            Me.txtFolder2Location.Text = Location2
        Else
            Me.txtFolder2Location.Text = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "FilingFolders", String.Format("{0}-Folder2", Name), Me.txtFolder2Location.Text)
        End If

        'Figure out what text to put in the buttons..
        Select Case Mode
            Case FolderPairMode.Mode_Validate
                Me.btnCommand1.Text = "Validate"
                Me.btnCommand2.Text = "Duplicate"

                Me.btnCommand3.Visible = True
                Me.btnCommand3.Text = "Validate New"
                Me.btnCommand4.Visible = True
                Me.btnCommand4.Text = "Duplicate New"

                'Set the Titles
                If Title <> "" Then
                    Me.grpFolderPair.Text = Title
                Else
                    Me.grpFolderPair.Text = "Additional Folder to be Protected:"
                End If
                Me.lblFolder1Title.Text = "Images:"
                Me.lblFolder2Title.Text = "Duplicate:"

                'Check to see when the last time validation was run on this folder
                Dim dbFolder As imageDB.DPCatalogFolder

                ' Runs after the paths load, so it looks up whatever folder 1 now shows. It
                ' matches FolderPath exactly against the full form of that text.
                dbFolder = CType(DP.DPDB.dbSession.FindObject(GetType(imageDB.DPCatalogFolder), New DevExpress.Data.Filtering.BinaryOperator("FolderPath", DP.LPath.GetFullPath(Me.txtFolder1Location.Text), DevExpress.Data.Filtering.BinaryOperatorType.Equal), False), imageDB.DPCatalogFolder)

                ' A folder with no catalog row and one whose LastValidatedTime equals its type's
                ' default both read as never validated. The status is appended to the title set
                ' above, giving for example "Additional Folder to be Protected: Never Validated."
                If dbFolder Is Nothing OrElse dbFolder.LastValidatedTime = Nothing Then
                    Me.grpFolderPair.Text = String.Format("{0} Never Validated.", Me.grpFolderPair.Text)
                Else
                    Me.grpFolderPair.Text = String.Format("{0} Last Validated: {1}", Me.grpFolderPair.Text, dbFolder.LastValidatedTime)
                End If

            Case FolderPairMode.Mode_Travel
                Me.btnCommand1.Text = "Travel"
                Me.btnCommand2.Text = "Return"

                ' Hiding these leaves only the first two buttons able to raise the shared command
                ' handler in travel mode.
                Me.btnCommand3.Visible = False
                Me.btnCommand4.Visible = False

                'Set the Titles
                If Title <> "" Then
                    Me.grpFolderPair.Text = Title
                Else
                    Me.grpFolderPair.Text = "Set your Travel & Return Locations:"
                End If
                Me.lblFolder1Title.Text = "Server:"
                Me.lblFolder2Title.Text = "Travel:"

        End Select

    End Sub

    ''' <summary>
    ''' One handler serves both browse buttons, and the sender's control Name picks the text box
    ''' that seeds and receives the path. A button with any other Name still opens the dialog, but
    ''' no box is preset or updated.
    ''' </summary>
    Private Sub btnFolder1Location_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFolder1Location.Click, btnFolder2Location.Click
        Dim folderBrowserDialog1 As New LogicNP.FolderViewControl.FolderBrowserDialog
        Try

            Select Case CType(sender, DevExpress.XtraEditors.SimpleButton).Name
                Case "btnFolder1Location"
                    ' The dialog starts at the typed path only when DirectoryPathOkay accepts it;
                    ' otherwise it opens at its own default location.
                    If dpUtil.Files.DirectoryPathOkay(txtFolder1Location.Text) Then folderBrowserDialog1.SelectedPath = txtFolder1Location.Text
                Case "btnFolder2Location"
                    If dpUtil.Files.DirectoryPathOkay(txtFolder2Location.Text) Then folderBrowserDialog1.SelectedPath = txtFolder2Location.Text
                Case Else

            End Select

            Dim ShowDialog As System.Windows.Forms.DialogResult = folderBrowserDialog1.ShowDialog()


            ' Cancelling leaves both boxes unchanged, and the Finally block still disposes the
            ' dialog.
            If ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub

            'Put the selected path into the box..

            Select Case CType(sender, DevExpress.XtraEditors.SimpleButton).Name
                Case "btnFolder1Location"
                    txtFolder1Location.Text = folderBrowserDialog1.SelectedPath
                Case "btnFolder2Location"
                    txtFolder2Location.Text = folderBrowserDialog1.SelectedPath
                Case Else

            End Select

        Finally
            If Not folderBrowserDialog1 Is Nothing Then folderBrowserDialog1.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' The sender's Name maps to two flags. btnCommand1 sets neither, btnCommand2 sets
    ''' BuildDuplicate, btnCommand3 sets AddNewOnly, and btnCommand4 sets both. An unrecognised
    ''' sender leaves both False, the same as btnCommand1.
    ''' </summary>
    Friend Sub btnCommand1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCommand1.Click, btnCommand2.Click, btnCommand3.Click, btnCommand4.Click

        Dim BuildDuplicate As Boolean = False
        Dim AddNewOnly As Boolean = False

        Select Case CType(sender, DevExpress.XtraEditors.SimpleButton).Name
            Case "btnCommand1"
                BuildDuplicate = False
            Case "btnCommand2"
                BuildDuplicate = True
            Case "btnCommand3"
                BuildDuplicate = False
                AddNewOnly = True
            Case "btnCommand4"
                BuildDuplicate = True
                AddNewOnly = True
            Case Else

        End Select

        Select Case mvar_Mode
            Case FolderPairMode.Mode_Validate

                'If the first folder exists (which we're starting at, work with it)
                If dpUtil.Files.DirectoryPathOkay(txtFolder1Location.Text) Then
                    Call dpFolder.ValidateFolder(txtFolder1Location.Text, txtFolder2Location.Text, True, BuildDuplicate, AddNewOnly)
                Else
                    MsgBox(String.Format("The folder you've specified: {0} does not exist.", txtFolder1Location.Text), MsgBoxStyle.Information)
                End If
            Case FolderPairMode.Mode_Travel
                MsgBox("Not implemented")

        End Select

    End Sub


    ''' <summary>Save the settings for  this folder pair</summary>
    Public Sub save()

        ' Uses the same section and key format as init, so the next init on a control with the
        ' same Name reads these values back.
        DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "FilingFolders", String.Format("{0}-Folder1", Name), Me.txtFolder1Location.Text)
        DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "FilingFolders", String.Format("{0}-Folder2", Name), Me.txtFolder2Location.Text)


    End Sub


End Class
