''' <summary>
''' A user control that picks where converted images go: an existing or new submission, a typed or
''' browsed folder, or a sub-folder of the images' starting folder, plus a raw-file option. Init
''' fills the submission combo from the main window's submissions nav group and lists the image
''' titles. Load restores saved choices through DP.GetDefault, and SaveDefaults writes the same
''' controls back. GetDest turns the chosen destination into a path, creating a submission or folder
''' when needed. Editing any input switches the destination radio to the matching choice, so the
''' radio follows the last input touched.
''' </summary>
Public Class ctlConvertLocations
    Inherits DevExpress.XtraEditors.XtraUserControl

    Friend ImageSourceFolder As String = ""

    Friend Sub Init(ByVal tImages As dpImages)

        ' Restores the last destination folder saved under the registration name, or an empty
        ' string when none is stored.
        txtFolderName.Text = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "Sub_DestFolder", _
            "")

        dpRestoreList(ctlSubmissions, "Settings", "Sub_Submission")

        Dim NewGroup As New DevExpress.XtraNavBar.NavBarGroup
        Dim NewLink As DevExpress.XtraNavBar.NavBarItemLink
        Dim NewItem As New DevExpress.XtraNavBar.NavBarItem
        Dim pTS As DevExpress.XtraNavBar.NavLinkCollection

        ' The combo is rebuilt from the submissions nav group. Links without a caption are
        ' skipped, and GetDest relies on this same filtering to map a combo index back to a link.
        If ctlSubmissions.Items.Count > 0 Then ctlSubmissions.Items.Clear()
        pTS = fMain.cProjects.Groups.Item(fMain.DP_GROUP_SUBMISSIONS).ItemLinks
        For Each NewLink In pTS
            If Not NewLink.Item.Caption Is Nothing Then ctlSubmissions.Items.Add(NewLink.Item.Caption)
        Next

        lstImages.Items.Clear()
        For Each IE As clImage In tImages
            If Not (IE.sTitle Is Nothing) Then lstImages.Items.Add(IE.sTitle)
        Next
        ' An empty stored default falls back to "Submission", so the radio never starts with no
        ' choice.
        If DP.GetDefault(radioDestination, "") = "" Then
            radioDestination.EditValue = "Submission"
        Else
            radioDestination.EditValue = DP.GetDefault(radioDestination, "")
        End If

        Try
            ' Assigning a stored value can throw. The failure is reported through dpEx and Init
            ' carries on.
            Me.cmbRawSubmit.SelectedItem = DP.GetDefault(cmbRawSubmit, "")
        Catch exc As Exception
            dpEx(exc, "Failed to set Raw combo box", False)
        End Try


    End Sub

    Private Sub radioDestination_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioDestination.SelectedIndexChanged

    End Sub

    Friend Function GetRawOption() As String

        ' Index 0 and no selection (-1) both mean "None", 1 means "RawAlso" and 2 means "RawOnly".
        ' Any other index also falls back to "None".
        Select Case cmbRawSubmit.SelectedIndex
            Case -1, 0 : Return "None"
            Case 1 : Return "RawAlso"
            Case 2 : Return "RawOnly"
            Case Else : Return "None"
        End Select

    End Function

    ''' <summary>
    ''' Returns an empty string when the user declines to create a folder, leaves a new submission
    ''' unnamed, or an exception occurs, and also for an unrecognised radio value. Callers should
    ''' treat an empty result as "do not proceed".
    ''' </summary>
    Friend Function GetDest(ByVal InitialFolder As String) As String

        Dim iResult As Integer
        Dim sSubDir As String

        GetDest = ""
        Dim tDest As String = ""

        Try
            If CStr(radioDestination.EditValue) = "Submission" Then
                sSubDir = ctlSubmissions.Text
                ' A selected index means an existing submission was picked. Otherwise the combo
                ' text is taken as the name of a new submission.
                If ctlSubmissions.SelectedIndex >= 0 Then
                    Dim tGroups As DevExpress.XtraNavBar.NavBarGroup = fMain.cProjects.Groups.Item(fMain.DP_GROUP_SUBMISSIONS)
                    ' The combo's index counts only the links with a caption, in the same order
                    ' that Init adds them, so links without a caption are skipped here too.
                    Dim tItem As DevExpress.XtraNavBar.NavBarItemLink = Nothing
                    ' Example: links A (captioned), B (no caption) and C (captioned) fill the
                    ' combo with A and C. SelectedIndex 1 then counts A as 0 and C as 1, so it
                    ' picks C.
                    Dim iLink As Integer = -1
                    For Each tLink As DevExpress.XtraNavBar.NavBarItemLink In tGroups.ItemLinks
                        If Not tLink.Item.Caption Is Nothing Then
                            iLink += 1
                            If iLink = ctlSubmissions.SelectedIndex Then
                                tItem = tLink
                                Exit For
                            End If
                        End If
                    Next
                    Dim tFolder As dpFolder
                    ' The link's Tag is the key into fMain.folderCache, and the cached dpFolder
                    ' supplies the submission's path.
                    tFolder = CType(fMain.folderCache(tItem.Item.Tag), DigitalPro.dpFolder)
                    tDest = tFolder.sPathName
                Else
                    If sSubDir = "" Then
                        DevExpress.XtraEditors.XtraMessageBox.Show("Please type in a name for your new submission")
                        Return ""
                    End If

                    ' A new submission lives under the submissions directory. It is registered
                    ' with AddSubmission before its path is returned.
                    tDest = System.IO.Path.Combine(Submissions.getSubmissionsDir(), sSubDir)
                    Submissions.AddSubmission(tDest)
                End If
            ElseIf CStr(radioDestination.EditValue) = "Folder" Then
                Dim sLastChar As String
                Dim txtDest As String
                ' Only a single trailing "/" is removed, e.g. "C:/Photos/" becomes "C:/Photos".
                sLastChar = Strings.Right(txtFolderName.Text, 1)

                If sLastChar = "/" Then
                    txtDest = Strings.Left(txtFolderName.Text, Len(txtFolderName.Text) - 1)
                Else
                    txtDest = txtFolderName.Text
                End If

                If (System.IO.Directory.Exists(txtDest)) Then
                    tDest = txtDest
                Else
                    ' A missing folder is created only if the user answers Yes; No returns an
                    ' empty string.
                    iResult = CInt(DevExpress.XtraEditors.XtraMessageBox.Show("Your selected destination folder: " & txtDest & " does not exist. Would you like to create it?", SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo))
                    If iResult = System.Windows.Forms.DialogResult.Yes Then
                        dpMkDir(txtDest)
                        tDest = txtDest
                    Else
                        Return ""
                    End If
                End If
            ElseIf CStr(radioDestination.EditValue) = "Sub-Folder" Then
                ' For example, InitialFolder "C:\Shots" with sub-folder "Converted" gives
                ' "C:\Shots\Converted". The folder is not checked or created here.
                tDest = System.IO.Path.Combine(InitialFolder, txtSubFolder.Text)
            End If
            Return tDest
        Catch exc As Exception
            dpEx(exc, "Error getting destination folder", True)
            Return ""
        End Try

    End Function

    Private Sub btnFolderLocation_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnFolderLocation.Click

        Dim Index As Short = CShort(CType(eventSender, DevExpress.XtraEditors.SimpleButton).Tag)
        Dim iResult As Integer

        Dim tmpFolder As String

        tmpFolder = "Select folder to place converted images:"
        Dim MyFolderPath As String = Nothing

        Try
            ' When BrowseFolder returns Nothing, the folder text is left unchanged.
            MyFolderPath = BrowseFolder(tmpFolder, Nothing)
            If Not MyFolderPath Is Nothing Then
                If System.IO.Directory.Exists(MyFolderPath) Then
                    ' Setting the text fires txtFolderName_TextChanged, which switches the radio
                    ' to "Folder".
                    txtFolderName.Text = MyFolderPath
                Else
                    iResult = CInt(DevExpress.XtraEditors.XtraMessageBox.Show("The folder you've selected: " & MyFolderPath & " does not exist. Would you like " & SPLicense.AppName & " to create it?", SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo))
                    If iResult = System.Windows.Forms.DialogResult.Yes Then
                        dpMkDir(MyFolderPath)
                        txtFolderName.Text = MyFolderPath
                    Else
                        Exit Sub
                    End If
                End If
            End If
        Catch exc As Exception
            dpEx(exc, "Error selecting folder location", True)
        End Try

    End Sub

    Private Sub txtFolderName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFolderName.TextChanged
        ' The destination radio follows whichever input the user last edited.
        Me.radioDestination.EditValue = "Folder"
    End Sub

    Private Sub ctlSubmissions_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlSubmissions.SelectedIndexChanged
        Me.radioDestination.EditValue = "Submission"
    End Sub

    Private Sub txtSubFolder_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubFolder.EditValueChanged
        Me.radioDestination.EditValue = "Sub-Folder"
    End Sub

    ' Shows the names of the images to be converted.
    Private Sub btnImageList_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Joins the image titles one per line and shows them in a message box titled with Frame1's
        ' caption.
        Dim sNames As String = ""
        For Each sName As Object In lstImages.Items
            sNames &= sName.ToString & vbCrLf
        Next
        DevExpress.XtraEditors.XtraMessageBox.Show(sNames, Frame1.Text)
    End Sub

    Private Sub ctlConvertLocations_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Skipped in the designer so that stored defaults are not read at design time.
        If Not Me.DesignMode Then
            ' The folder default falls back to dpUtil.FC.Location only when that location is set.
            If Not dpUtil.FC.Location Is Nothing Then DP.GetDefault(txtFolderName, dpUtil.FC.Location)
            DP.GetDefault(txtSubFolder, "Converted")
            DP.GetDefault(cmbRawSubmit, "")
            DP.GetDefault(ctlSubmissions, "")
            ' Restoring the radio last matters because the earlier restores can fire the change
            ' handlers that move it.
            DP.GetDefault(radioDestination, "Submission")
        End If

    End Sub

    Private Sub cmbRawSubmit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbRawSubmit.SelectedIndexChanged

        ' Choosing raw-only clears the conversion and web-page checkboxes on whichever known host
        ' form contains this control. Other hosts, and the other indexes, are left unchanged.
        Select Case cmbRawSubmit.SelectedIndex
            Case -1, 0


            Case 1

            Case 2
                If TypeOf Me.ParentForm Is frmSubmission Then
                    CType(Me.ParentForm, frmSubmission).chkConvert.Checked = False
                    CType(Me.ParentForm, frmSubmission).chkWebPages.Checked = False
                ElseIf TypeOf Me.ParentForm Is frmConvertRaw Then
                    CType(Me.ParentForm, frmConvertRaw).chkWebPages.Checked = False
                End If
        End Select

    End Sub

    Friend Sub SaveDefaults()

        ' Saves the same five controls that Load restores, so the next use of the control starts
        ' with these choices.
        DP.SetDefault(radioDestination)
        DP.SetDefault(txtFolderName)
        DP.SetDefault(txtSubFolder)
        DP.SetDefault(cmbRawSubmit)
        DP.SetDefault(ctlSubmissions)

    End Sub

    Private Sub ctlSubmissions_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlSubmissions.TextChanged

        ' Only non-empty text switches to "Submission", so clearing the combo does not override
        ' another choice.
        If ctlSubmissions.Text.Length > 0 Then
            Me.radioDestination.EditValue = "Submission"
        End If

    End Sub

End Class
