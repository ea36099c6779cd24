' A first-run setup wizard that collects business details, picks or builds the image folder (the
' file cabinet) and sets the IPTC urgency option. The constructor fills the controls from stored
' settings and the current cabinet location. Each page's Next handler saves its values. Some
' handlers also choose the following page themselves by setting wizSetup.SelectedPage and
' cancelling the wizard's default move. The handlers share state through DPUtil.FC.Location and
' DP.dpAppSettings entries keyed by DP.SPLicense.RegName. The "have_run_newuser_wizard" flag is
' written on Load, so cancelling partway still counts as having run the wizard.
#Region "Imports"
Imports System.IO
Imports DevExpress.Xpo
#End Region
Friend Class frmSetup

    Inherits DevExpress.XtraEditors.XtraForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The checkbox starts out matching the in-memory bIPTCSync flag, not a fresh read of the
        ' stored IPTC_Urgency value.
        If DP.dpAppSettings.bIPTCSync Then
            chkIPTCUrgency.CheckState = CheckState.Checked
        Else
            chkIPTCUrgency.CheckState = CheckState.Unchecked
        End If

        txtUserName.Text = DP.SPLicense.UserName
        ' Each field passes "" as the default, so a field with no stored value shows blank rather
        ' than failing.
        txtBusinessName.Text = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "business_name", "")
        txtStreetAddress.Text = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "street_address", "")
        txtCity.Text = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "city", "")
        txtState.Text = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "state", "")
        txtZipCode.Text = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "zipcode", "")
        txtCopyrightString.Text = DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Options", "copyright", "")

        ' The DP2 cabinet option appears only when LocationDP2 is non-empty, and its label then
        ' shows that path.
        If DPUtil.FC.LocationDP2 <> "" Then
            btnFCfromDP2.Visible = True
            lblDP2FC.Visible = True
            lblDP2FC.Text = DPUtil.FC.LocationDP2
        Else
            btnFCfromDP2.Visible = False
            lblDP2FC.Visible = False
        End If
        ' If the current cabinet path fails DirectoryPathOkay, both folder labels start at the
        ' user's My Pictures path instead.
        If DPUtil.Files.DirectoryPathOkay(DPUtil.FC.Location) Then
            lblParentFolder.Text = DPUtil.FC.Location
            lblImageFolder.Text = DPUtil.FC.Location
        Else
            lblParentFolder.Text = winCode.getDefaultPath("My Pictures")
            lblImageFolder.Text = winCode.getDefaultPath("My Pictures")
        End If
    End Sub

    Private Sub pgFinish_FinishButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pgFinish.FinishButtonClick, wizSetup.FinishButtonClick
        DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "have_run_newuser_wizard", "True")
        Me.Close()
    End Sub

    ''' <summary>
    ''' Routes the Filing page to the next page that matches the chosen radio option, instead of
    ''' using the wizard's fixed page order.
    ''' </summary>
    Private Sub pgFiling_NextButtonClick(ByVal sender As System.Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgFiling.NextButtonClick
        Try
            If btnUseExisting.Checked Then
                wizSetup.SelectedPage = pgExistingFiles
            ElseIf btnCreateNew.Checked Then
                wizSetup.SelectedPage = pgNewFiles
            ElseIf btnFCfromDP2.Checked Then
                ' Reusing the DP2 cabinet copies its path and jumps straight to the IPTC page,
                ' skipping both folder pages.
                DPUtil.FC.Location = DPUtil.FC.LocationDP2
                wizSetup.SelectedPage = pgIPTC
            Else
                DevExpress.XtraEditors.XtraMessageBox.Show("Please Select a filing option before proceeding.")
                e.Cancel = True
            End If
        Catch ex As Exception

        End Try
        ' Always cancels the default navigation, because the branches above have already set
        ' SelectedPage themselves. When no option was chosen, or an exception was swallowed, this
        ' keeps the user on the Filing page.
        e.Cancel = True
    End Sub
    ''' <summary>
    ''' Writes the persistent "1"/"0" setting and the in-memory flag together, so the two stay in
    ''' step while the app runs.
    ''' </summary>
    Private Sub CheckEdit3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIPTCUrgency.CheckedChanged
        If DirectCast(sender, DevExpress.XtraEditors.CheckEdit).CheckState = CheckState.Checked Then
            DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "IPTC_Urgency", "1")
            DP.dpAppSettings.bIPTCSync = True
        Else
            DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "IPTC_Urgency", "0")
            DP.dpAppSettings.bIPTCSync = False
        End If

    End Sub
    ''' <summary>
    ''' Only non-empty fields are saved, so clearing a field here leaves any earlier stored value in
    ''' place. e.Cancel is untouched, so the wizard advances normally.
    ''' </summary>
    Private Sub pgUserInfo_NextButtonClick(ByVal sender As System.Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgUserInfo.NextButtonClick
        If txtBusinessName.Text <> "" Then
            DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Options", "business_name", txtBusinessName.Text)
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

        If txtCopyrightString.Text <> "" Then
            DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Options", "copyright", txtCopyrightString.Text)
        End If
    End Sub
    ''' <summary>
    ''' Closing here does not write the wizard flag, but frmSetup_Load has already set it.
    ''' </summary>
    Private Sub wizSetup_CancelButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles wizSetup.CancelButtonClick
        DevExpress.XtraEditors.XtraMessageBox.Show("You can always re-run the Setup Wizard by choosing the Re-run Setup Wizard command from the File menu.")
        Me.Close()
    End Sub
    Private Sub btnImageFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImageFolder.Click
        Dim c As New FolderBrowserDialog()
        c.Description = "Browse to your existing image folder"
        With c
            ' The browser opens at the current cabinet only when that path passes
            ' DirectoryPathOkay; otherwise the dialog's own default is used.
            If DPUtil.Files.DirectoryPathOkay(DPUtil.FC.Location) Then
                .SelectedPath = DPUtil.FC.Location
            End If
            ' On cancel, nothing is changed.
            If .ShowDialog() <> DialogResult.OK Then
                ' no folder chosen
            ElseIf System.IO.Directory.Exists(.SelectedPath) Then
                ' The chosen folder becomes the cabinet location at once, before the page's Next
                ' handler runs.
                DPUtil.FC.Location = .SelectedPath
                lblImageFolder.Text = .SelectedPath
            Else
                DevExpress.XtraEditors.XtraMessageBox.Show("Folder: " & .SelectedPath & " does not exist.")
            End If
            ' Disposed on every path through the If, including cancel.
            .Dispose()
        End With
    End Sub
    Private Sub pgExistingFiles_NextButtonClick(ByVal sender As System.Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgExistingFiles.NextButtonClick
        Try

            ' Multi is stored as a string. Checking "display FC only" stores "False".
            DPUtil.FC.Multi = If(chkDisplayFCOnly.Checked, "False", "True")
            ' If the label's path is gone, the cabinet falls back to the per-user local app-data
            ' folder so Refresh has a real directory.
            If IO.Directory.Exists(lblImageFolder.Text) Then
                DPUtil.FC.Location = lblImageFolder.Text
            Else
                DPUtil.FC.Location = Application.LocalUserAppDataPath
            End If
            DPUtil.FC.Refresh()
        Catch ex As Exception
            ' Only errors in setting or refreshing the cabinet arrive here; cataloging below still
            ' runs.
            DP.dpEx(ex, "Error setting file cabinet to: " & lblImageFolder.Text, True)
        End Try
        ' Cataloging happens only when requested and when the label's folder exists. Its errors
        ' are reported but do not block moving on.
        If chkCatalogImages.Checked Then
            If Directory.Exists(lblImageFolder.Text) Then
                Try
                    'cat the folder
                    DP.DPDB.CatalogFolder(lblImageFolder.Text, True, True, False)

                Catch ex As Exception
                    DP.dpEx(ex, "Error cataloging folder: " & lblImageFolder.Text, False)
                End Try
            End If
        Else
            'do nothing
        End If
        ' Cancels the default move and jumps to the IPTC page, so the new-folder page is skipped.
        e.Cancel = True
        wizSetup.SelectedPage = pgIPTC

    End Sub
    ''' <summary>
    ''' On success e.Cancel stays False, so the wizard goes on to its default next page. Any failure
    ''' keeps the user here.
    ''' </summary>
    Private Sub pgNewFiles_NextButtonClick(ByVal sender As System.Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgNewFiles.NextButtonClick
        'Create new image directories in the selected folder
        Dim ImageRoot As String
        ' Example: parent "D:\Pics" with an empty name and Events checked creates "D:\Pics\Photos"
        ' and "D:\Pics\Photos\Events".
        Dim strFolderName As String
        ' Checked before building any path, so nothing is created under a missing parent.
        If Not IO.Directory.Exists(lblParentFolder.Text) Then
            DevExpress.XtraEditors.XtraMessageBox.Show("Parent Folder location does not exist. Please re-select")
            e.Cancel = True
            Exit Sub
        End If
        If txtFolderName.Text = "" Then
            strFolderName = "Photos"
        Else
            strFolderName = txtFolderName.Text
        End If
        Try
        ' CreateDirectory does not fail when a folder already exists, so rerunning the wizard on
        ' the same parent is accepted.
        ImageRoot = IO.Path.Combine(lblParentFolder.Text, strFolderName)

        'might as well create a root folder too...
        Directory.CreateDirectory(ImageRoot)
        If chkFolderEvents.Checked Then Directory.CreateDirectory(IO.Path.Combine(ImageRoot, "Events"))
        If chkFolderPlaces.Checked Then Directory.CreateDirectory(IO.Path.Combine(ImageRoot, "Places"))
        If chkFolderThings.Checked Then Directory.CreateDirectory(IO.Path.Combine(ImageRoot, "Things"))
        If chkFolderPeople.Checked Then Directory.CreateDirectory(IO.Path.Combine(ImageRoot, "People"))
        If chkFolderMammals.Checked Then Directory.CreateDirectory(IO.Path.Combine(ImageRoot, "Mammals"))
        If chkFolderBirds.Checked Then Directory.CreateDirectory(IO.Path.Combine(ImageRoot, "Birds"))
        If chkFolderReptiles.Checked Then Directory.CreateDirectory(IO.Path.Combine(ImageRoot, "Reptiles"))
        If chkFolderPlants.Checked Then Directory.CreateDirectory(IO.Path.Combine(ImageRoot, "Plants"))
        ' The cabinet location changes only after every requested folder was created. A failure
        ' part-way leaves it as it was, though folders made so far remain.
        DPUtil.FC.Location = ImageRoot
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show("Could not create image folder: " & strFolderName & vbCrLf & ex.Message)
            e.Cancel = True
        End Try
    End Sub
    ''' <summary>
    ''' Only an existing folder may become the parent. The dialog is disposed in each branch.
    ''' </summary>
    Private Sub btnParentFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParentFolder.Click
        Dim s As New FolderBrowserDialog()
        s.Description = "Choose parent folder in which you would like your image folder created."
        If s.ShowDialog() <> DialogResult.OK Then
            s.Dispose()
        ElseIf Directory.Exists(s.SelectedPath) Then
            lblParentFolder.Text = s.SelectedPath
            s.Dispose()
        Else
            DevExpress.XtraEditors.XtraMessageBox.Show("Please choose an existing folder in which to create your image folders.")
            s.Dispose()
        End If

    End Sub


    ''' <summary>
    ''' One handler serves the Help button of all seven pages and opens the same help topic.
    ''' </summary>
    Private Sub pgExistingFiles_HelpButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pgExistingFiles.HelpButtonClick, pgFiling.HelpButtonClick, pgFinish.HelpButtonClick, pgIPTC.HelpButtonClick, pgNewFiles.HelpButtonClick, pgUserInfo.HelpButtonClick, pgWelcome.HelpButtonClick
        DPUtil.dpHelp.ShowTopic(Me, "Getting Started")
    End Sub

    ''' <summary>
    ''' The flag is saved as soon as the form loads, so the wizard counts as run however it is
    ''' closed.
    ''' </summary>
    Private Sub frmSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Settings", "have_run_newuser_wizard", "True")
    End Sub
    Private Sub Label13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label13.Click

    End Sub
End Class
