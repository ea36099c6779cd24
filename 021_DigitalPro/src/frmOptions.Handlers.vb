' Event handlers for the options dialog: each reacts to one control, stores the choice through
' dpAppSettings (mostly SaveDynamicSetting under SPLicense.RegName) and often applies it straight
' to the main window through fMain instead of waiting for the dialog to close. The priorities grid
' is bound when the Labels or Display tab is opened, and each cell edit is saved at once before
' fMain reloads its priorities. Cache buttons measure and clean the preview cache folder. Handlers
' that check bInitializing skip saving while the form is filling its controls.
#Region " Imports "

Imports DevExpress.Data.Filtering
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.IO
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.ImageProcessing.Transforms
Imports Atalasoft.Imaging.FileFormats.Tiff
Imports DP = DigitalPro.Globals
Imports Atalasoft.Imaging.WinControls
Imports System.Windows.Forms
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.ImageProcessing.Color

Imports DevExpress.Xpo
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors


#End Region


Partial Friend Class frmOptions
    Inherits DevExpress.XtraEditors.XtraForm

	
#Region "Designer Elements"

#End Region


	Private Sub tbsOptions_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbsOptions.SelectedIndexChanged
               Try
			' The tab is matched by its caption text, so renaming either tab stops the grid from
			' being bound. This runs on every switch to either tab, creating a fresh XPCollection
			' each time.
			Select Case tbsOptions.SelectedTab.Text
                       Case "Labels", "Display"
                           priorities = New DevExpress.Xpo.XPCollection(GetType(imageDB.Priority))


                           ' StoreColorAsInteger makes the editor hand the Priority's Color
                           ' property an Integer value instead of a Color structure, and the
                           ' numeric edit format matches that.
                           Dim coled As RepositoryItemColorEdit = Me.gridPrioritiesControl.RepositoryItems.Add("ColorEdit")
                           coled.StoreColorAsInteger = True
                           coled.EditFormat.FormatType = FormatType.Numeric
                           ' DisplayableProperties limits PopulateColumns to these three columns,
                           ' and the lookups by name below depend on them existing.
                           priorities.DisplayableProperties = "Label;Color;Value"
                           Me.gridPrioritiesControl.DataSource = priorities
                           Me.gridPriorities.PopulateColumns()

                           ' This has to follow PopulateColumns, because before that call the grid
                           ' has no "Color" or "Value" column to look up.
                           Me.gridPriorities.Columns("Color").ColumnEdit = coled
                           ' Value can be shown but not edited here, while Label and Color stay
                           ' editable.
                           Me.gridPriorities.Columns("Value").OptionsColumn.ReadOnly = True


                   End Select
               Catch ex As Exception
                   dpEx(ex, "Failed to initialize new tab", False)
               End Try
	End Sub

    Friend Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ' Shows how many megabytes the preview cache holds now.
    Private Sub btnCalculateCache_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalculateCache.Click
        ' Only files directly in the cache folder are counted, because GetFiles without a search
        ' option does not recurse. A missing folder leaves the total at 0.
        Dim lBytes As Long = 0
        If Directory.Exists(dpAppSettings.sCacheDir) Then
            For Each oFile As FileInfo In New DirectoryInfo(dpAppSettings.sCacheDir).GetFiles
                lBytes += oFile.Length
            Next
        End If
        ' Integer division by 1048576 (one MiB) rounds down: 3,500,000 bytes gives 3. Str adds a
        ' leading space to positive numbers, so the label reads " 3 MBytes".
        Me.lblCurrentCache.Text = Str(lBytes \ 1048576) & " MBytes"
    End Sub

    ' Removes the previews whose images are gone, then shows the new cache size.
    Private Sub btnCleanCache_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCleanCache.Click
        Cursor.Current = Cursors.WaitCursor
        ' The wait cursor is shown only for the duration of CleanCache.
        pubCache.CleanCache()
        Cursor.Current = Cursors.Default
        ' Reuses the calculate handler so the label shows the size left after cleaning.
        btnCalculateCache_Click(sender, e)
    End Sub

    ' Each button's Tag (1 to 6) names its editor; the chosen program shows in txtEditorLocation<n>
    ' and is saved when the options are accepted.
    Private Sub btnEditorLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditorLocation1.Click, btnEditorLocation2.Click, btnEditorLocation3.Click, btnEditorLocation4.Click, btnEditorLocation5.Click, btnEditorLocation6.Click
        Dim sIndex As String = CStr(CType(sender, DevExpress.XtraEditors.SimpleButton).Tag)
        Dim dlg As New OpenFileDialog
        dlg.Filter = "Programs (*.exe)|*.exe|All files (*.*)|*.*"
        ' Find searches child containers recursively (True) for the text box whose name ends in
        ' the Tag. Indexing (0) throws if no control has that name. Nothing changes if the dialog
        ' is cancelled.
        If dlg.ShowDialog(Me) = DialogResult.OK Then Me.Controls.Find("txtEditorLocation" & sIndex, True)(0).Text = dlg.FileName
    End Sub

    Private Sub ctlCacheSize_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlCacheSize.ValueChanged
		' Both labels show the same slider value, each with Str's leading space for positive
		' numbers.
		Me.lblCacheSize.Text = Str(ctlCacheSize.Value) & " MBytes"
		Me.lblNewCacheSize.Text = Str(ctlCacheSize.Value) & " MBytes"
	End Sub


	Private Sub chkD1Profile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

	End Sub


	Private Sub _lblArray_12_Click(ByVal sender As Object, ByVal e As System.EventArgs)
	End Sub

    Private Sub gridPriorities_CellValueChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gridPriorities.CellValueChanged
        Dim ind As Integer = e.RowHandle

        ' A Static local keeps its value between calls, so any CellValueChanged raised while this
        ' handler is already running returns immediately.
        Static bInCall As Boolean = False
        If bInCall Then Exit Sub

        ' Negative row handles are not data rows in the grid, so they are ignored along with
        ' handles past the collection's count.
        If ind < 0 Or ind > priorities.Count Then Exit Sub

        Try
            bInCall = True
            ' TryCast yields Nothing for a row that is not a Priority, and such rows are skipped.
            Dim pr As imageDB.Priority = TryCast(gridPriorities.GetRow(ind), imageDB.Priority)
            If Not pr Is Nothing Then
                ' Closing the editor and updating the row pushes the pending cell value into the
                ' Priority object before Save writes it.
                gridPriorities.CloseEditor()
                gridPriorities.UpdateCurrentRow()
                pr.Save()
                ' The main window rebuilds its priorities from the saved data so the edit shows
                ' there right away.
                fMain.initPriorities()
            End If
        Catch ex As Exception
            dpEx(ex, "Saving Changes", False)
        Finally
            ' Runs even after an exception, so one failed save does not block every later edit.
            bInCall = False
        End Try
    End Sub

#Region "Tags"

    Private Sub btnImportTrackLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportTrackLog.Click
                                ' The import work is done entirely by clGPS.
                                clGPS.ImportTrackLog()
    End Sub

    Private Sub btnTagImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTagImages.Click
        ' The tagging work is done entirely by clGPS.
        clGPS.TagFiles()
    End Sub

#End Region


    Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGlyphAudio.CheckedChanged

    End Sub

    Public Enum DPProfiles
        Profile_Mode1 = 0
        Profile_Mode2 = 1
        Profile_D1 = 2
        Profile_other = 3
        Profile_X_RAW = 4
        Profile_D1_RAW = 5
        Profile_Monitor = 6
        profile_printer = 7
        Profile_H_RAW = 8
        Profile_1D = 9
    End Enum

#Region "File Text Button Edits"

    ' simple button button press
    Private Sub editSplashImage_ButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles editSplashImage.ButtonClick
        Try
            ' Button index 0 picks a file and index 1 clears the setting.
            Select Case e.Button.Index
                Case 0
                    Dim openFileDialog1 As OpenFileDialog = New OpenFileDialog
                    openFileDialog1.Filter = "Image Files|*.*;*.jpg;*.tif"
                    openFileDialog1.Title = "Select splash screen image for " & SPLicense.AppName
                    If openFileDialog1.ShowDialog().Equals(System.Windows.Forms.DialogResult.OK) Then
                        Try
                            ' The full path is saved while the box shows only the file name. If
                            ' the file is missing, the setting is cleared instead.
                            If File.Exists(openFileDialog1.FileName) Then
                                editSplashImage.Text = Path.GetFileName(openFileDialog1.FileName)
                                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Layout", "SplashImage", openFileDialog1.FileName)
                            Else
                                editSplashImage.Text = "(no splash image set)"
                                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Layout", "SplashImage", "")
                            End If

                        Catch
                        End Try
                    End If
                Case 1
                    editSplashImage.Text = "(no background image set)"
                    dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Layout", "SplashImage", "")
            End Select

        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Info Icons"

    Private Sub chkGlyph_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                chkGlyphEXIF.CheckedChanged, chkGlyphIPTC.CheckedChanged, chkGlyphGPS.CheckedChanged, _
                chkGlyphLog.CheckedChanged, chkGlyphEComp.CheckedChanged, chkGlyphFlash.CheckedChanged, chkGlyphAudio.CheckedChanged, chkGlyphRaw.CheckedChanged

        Dim chkBox As CheckEdit = DirectCast(sender, CheckEdit)
        ' Skips both saving and applying while the form loads its saved values, so filling the
        ' boxes does not write them straight back.
        If bInitializing Then
            Exit Sub
        End If

        ' A box with no Tag, or an empty one, saves nothing. Otherwise the CheckState name is
        ' stored, for example "Checked", "Unchecked" or "Indeterminate", under the key InfoIcon_
        ' followed by the tag.
        If Not chkBox.Tag Is Nothing And Not CStr(chkBox.Tag) = "" Then
            dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Display", "InfoIcon_" & CStr(chkBox.Tag), chkBox.CheckState.ToString)
        End If

        ' Tags must match these strings exactly. An Indeterminate state counts as False because
        ' only Checked sets the flag.
        Select Case chkBox.Tag
            Case "EXIF"
                If chkBox.CheckState = CheckState.Checked Then dpAppSettings.bGlyphEXIF = True Else dpAppSettings.bGlyphEXIF = False
            Case "IPTC"
                If chkBox.CheckState = CheckState.Checked Then dpAppSettings.bGlyphIPTC = True Else dpAppSettings.bGlyphIPTC = False
            Case "GPS"
                If chkBox.CheckState = CheckState.Checked Then dpAppSettings.bGlyphGPS = True Else dpAppSettings.bGlyphGPS = False
            Case "Log"
                If chkBox.CheckState = CheckState.Checked Then dpAppSettings.bGlyphLog = True Else dpAppSettings.bGlyphLog = False
            Case "Tone"
                If chkBox.CheckState = CheckState.Checked Then dpAppSettings.bGlyphTone = True Else dpAppSettings.bGlyphTone = False
            Case "Flash"
                If chkBox.CheckState = CheckState.Checked Then dpAppSettings.bGlyphFlash = True Else dpAppSettings.bGlyphFlash = False
            Case "EComp"
                If chkBox.CheckState = CheckState.Checked Then dpAppSettings.bGlyphEComp = True Else dpAppSettings.bGlyphEComp = False
            Case "Audio"
                If chkBox.CheckState = CheckState.Checked Then dpAppSettings.bGlyphAudio = True Else dpAppSettings.bGlyphAudio = False
            Case "Raw"
                If chkBox.CheckState = CheckState.Checked Then dpAppSettings.bGlyphRaw = True Else dpAppSettings.bGlyphRaw = False
            Case "Stack"
                If chkBox.CheckState = CheckState.Checked Then dpAppSettings.bGlyphStack = True Else dpAppSettings.bGlyphStack = False

        End Select

    End Sub

#End Region

#Region "File Text Button Edits"

    ' simple button button press
    Private Sub editLogo_ButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles editLogo.ButtonClick
        ' Buttons are told apart by their predefined Kind rather than their position: Ellipsis
        ' browses and Delete clears.
        Select Case e.Button.Kind
            Case ButtonPredefines.Ellipsis
                Dim openFileDialog1 As OpenFileDialog = New OpenFileDialog
                openFileDialog1.Filter = "Image Files|*.*;*.jpg;*.tif;*.gif"
                ' The dialog itself rejects paths that don't exist, so the Else branch below is
                ' reached only if the file disappears after it is chosen.
                openFileDialog1.CheckFileExists = True
                openFileDialog1.CheckPathExists = True
                openFileDialog1.Title = "Select Logo / Watermark image for " & SPLicense.AppName
                If openFileDialog1.ShowDialog().Equals(System.Windows.Forms.DialogResult.OK) Then
                    Try
                        If File.Exists(openFileDialog1.FileName) Then
                            editLogo.Text = Path.GetFileName(openFileDialog1.FileName)
                            dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "UserInfo", "Logo", openFileDialog1.FileName)
                        Else
                            editLogo.Text = "(no logo set)"
                            dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "UserInfo", "Logo", "")
                        End If

                    Catch
                    End Try
                End If
            Case ButtonPredefines.Delete
                editLogo.Text = "(no logo set)"
                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "UserInfo", "Logo", "")
        End Select
    End Sub

#End Region

    Private Sub slideNEFSharpen_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles slideNEFSharpen.ValueChanged
        ' DirectCast throws if the sender is not a TrackBar.
        Dim tb As TrackBar = DirectCast(sender, TrackBar)
        lblSharp.Text = tb.Value.ToString & "%"

    End Sub


#Region "Advance"

    

    Private Sub btnLTFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLTFont.Click

        Dim fd As New FontDialog
        If fd.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then Exit Sub

        ' If the dialog returns no font, the previous LTFont is kept and reapplied below.
        If fd.Font Is Nothing = False Then dpAppSettings.LTFont = fd.Font


        ' The caption takes only the font name and a whole size. CShort rounds half to even, so
        ' 10.5 becomes 10 and 11.5 becomes 12, while the stored setting keeps the exact size.
        fMain.pubImages.ImgList.CaptionFont = dpAppSettings.LTFont.Name
        fMain.pubImages.ImgList.CaptionFontSize = CShort(dpAppSettings.LTFont.Size)
        ' Name and size are saved as two separate settings.
        dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Display", "LTFontName", dpAppSettings.LTFont.Name)
        dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Display", "LTFontSize", dpAppSettings.LTFont.Size.ToString)
        lblLTFont.Text = dpAppSettings.LTFont.Name & " " & dpAppSettings.LTFont.Size.ToString


    End Sub

#End Region


    Private Sub btnLibertyFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLibertyFolder.Click

        Try
            ' The browser starts at the folder currently shown. A Nothing result, or a path that
            ' fails DirectoryPathOkay, leaves both the label and the setting unchanged.
            Dim fPath As String = BrowseFolder("Select the folder which will be monitored for Liberty files.", Me.lblLibertyFolder.Text)
            If Not fPath Is Nothing AndAlso dpUtil.Files.DirectoryPathOkay(fPath) Then
                lblLibertyFolder.Text = fPath
                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Liberty", "Monitored Folder", fPath)
            End If

        Catch ex As Exception
            dpEx(ex, "Error setting Liberty Folder", True)
        End Try

    End Sub

    Private Sub frmOptions_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ' Saves the window position and clears bActive when the form closes.
        FormState.SaveWindowPosition(Me)
        bActive = False

    End Sub

    Private Sub btnLightTableBackground_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLightTableBackground.EditValueChanged
        ' The new colour goes straight to the main light table, and FixLAF then refreshes the main
        ' window. The cast throws if EditValue is not a Color.
        fMain.pubImages.ImgList.BackgroundColor = CType(btnLightTableBackground.EditValue, System.Drawing.Color)
        fMain.FixLAF()

    End Sub

    Private Sub btnLightTableSelected_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLightTableSelected.EditValueChanged
        fMain.pubImages.ImgList.SelectColor = CType(btnLightTableSelected.EditValue, System.Drawing.Color)
        fMain.FixLAF()

    End Sub

    Private Sub btnLightTableFontColor_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLightTableFontColor.EditValueChanged
        fMain.pubImages.ImgList.ForegroundColor = CType(btnLightTableFontColor.EditValue, System.Drawing.Color)
        fMain.FixLAF()

    End Sub

    Private Sub btnBrowseWorkingDirectory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseWorkingDirectory.Click
        ' Browsing is rooted at the desktop, and the current folder is preselected only when it
        ' passes DirectoryPathOkay.
        Me.fldBrowser.RootFolder = Environment.SpecialFolder.Desktop
        Me.fldBrowser.Description = "Set working directory to optionally copy edited images"
        If dpUtil.Files.DirectoryPathOkay(Me.lblWorkingDirectory.Text) Then Me.fldBrowser.SelectedPath = lblWorkingDirectory.Text
        Dim res As DialogResult = Me.fldBrowser.ShowDialog
        If res = System.Windows.Forms.DialogResult.OK Then
            lblWorkingDirectory.Text = Me.fldBrowser.SelectedPath
            ' The working folder is stored on a dpAppSettings property rather than through
            ' SaveDynamicSetting.
            dpAppSettings.WorkingEditDirectory = Me.fldBrowser.SelectedPath
        End If
    End Sub

    Private Sub btnValidateAdvancedOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValidateAdvancedOptions.Click
        Dim fo As New frmFilingOptions
        ' init runs before the modal dialog opens.
        fo.init()
        fo.ShowDialog()

    End Sub
End Class
