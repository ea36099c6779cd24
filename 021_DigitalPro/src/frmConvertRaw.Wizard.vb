' Drives a multi-page wizard that converts a set of selected images (raw files where present) into
' another format and writes them to a chosen destination folder. The submission settings object
' pConvert is rebuilt from the form's controls whenever the user leaves the welcome page and again
' just before conversion. Several values chosen through dialogs (watermark font and colour, action
' and action set, web gallery options) live in form fields instead and are copied onto pConvert by
' hand. The conversion runs on the UI thread and reports through SetProgress. The flags
' DoingConversion and bCancel decide whether a Cancel button closes the form or only asks the
' running conversion to stop.
Imports DigitalPro
Imports DevExpress.XtraEditors
Imports System.Drawing.Imaging
Imports Atalasoft.Imaging.Codec
Imports System.IO
Imports Atalasoft.Imaging
Imports System.Drawing
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Runtime.InteropServices
Imports Atalasoft
Imports Microsoft.Office.Interop

Namespace Global.DigitalPro
Partial Friend Class frmConvertRaw
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Callback signature handed to the conversion routines; SetProgress matches it, and Cancel is
    ''' ByRef so the callee can read back a stop request after each call.
    ''' </summary>
    Public Delegate Sub ProgressCallback(ByVal ImageName As String, ByVal Percentage As Integer, ByRef Cancel As Boolean, ByVal ImagePath As String)


#Region " Submission Processing "

    Private Sub wizConvertRaw_CancelButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles wizConvertRaw.CancelButtonClick
        Me.Close()
    End Sub

    ''' <summary>
    ''' Same pattern as every page's Cancel handler: during a conversion it only raises bCancel,
    ''' which SetProgress passes back to the converter, because closing the form mid-run would tear
    ''' down the controls the callback is updating.
    ''' </summary>
    Private Sub pgGo_CancelButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgGo.CancelButtonClick
        If DoingConversion Then
            bCancel = True
        Else
            bCancel = True
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Returns the number of images processed, or 0 when it exits early (destination lookup failed,
    ''' destination empty, or no images).
    ''' </summary>
    Private Function doConversion() As Integer
        Dim ProcessCount As Integer
        Dim Callback As New ProgressCallback(AddressOf SetProgress)
        Dim aError() As String
        Dim sWarnings() As String


        Try
            ' GetSubmission reads the current control values into a fresh settings object, so any
            ' edits made on the pages are picked up here.
            pConvert = Submissions.GetSubmission(Me)
            pConvert.bBatch = True

            Dim BaseDir As String

            ' The folder of the first image is the base the destination is resolved from, e.g.
            ' images under C:\Shoot give C:\Shoot as BaseDir; with no images the configured
            ' submission directory is used.
            If Images.Count > 0 Then
                BaseDir = IO.Path.GetDirectoryName(Images(0).sFullPath)
            Else
                BaseDir = dpAppSettings.sSubmissionDir
            End If
            pConvert.sDestinationFolder = cConvertLocations.GetDest(BaseDir)
        Catch ex As Exception
            dpEx(ex, "Error getting destination for submission.", True)
            Exit Function
        End Try

        ' These values are held in form fields set by dialogs rather than in controls, so
        ' GetSubmission does not carry them and they must be copied onto pConvert explicitly.
        pConvert.SubmitRaw = cConvertLocations.GetRawOption
        pConvert.fontWatermark = p_WatermarkFont
        pConvert.fontColor = p_WatermarkFontColor
        pConvert.PSRunAction = psRunAction
        pConvert.PSRunActionSet = psRunActionSet

        ' An empty destination ends the run and returns 0 without creating any folder.
        If pConvert.sDestinationFolder = "" Then Exit Function
        ' The destination is made here, as the submission form makes its own (GetDest makes no sub-folder).
        If Not Directory.Exists(pConvert.sDestinationFolder) Then Directory.CreateDirectory(pConvert.sDestinationFolder)

        ' The image check comes after the destination is resolved, so with no images the
        ' destination folder may already have been created before the message appears.
        If Images.Count <= 0 Then
            XtraMessageBox.Show("Please select images to publish/submit first.", "No images selected to publish.", MessageBoxButtons.OK)
            Exit Function
        End If

        Cursor.Current = Cursors.WaitCursor
        ' Clears any cancel left over from a previous run; otherwise the first progress callback
        ' would stop the new conversion at once.
        bCancel = False
        ' One-element arrays are passed in for the converter to fill with errors and warnings;
        ' their contents are not read after the call.
        ReDim aError(0)
        ReDim sWarnings(0)
        ProcessCount = 0
        ' The bUsePhotoshop flag selects between the PSUtil engine and Submissions.DoConversion;
        ' both branches record the destination for btnDisplayImages and re-activate the form,
        ' which the conversion may have left in the background.
        If pConvert.bUsePhotoshop = True Then
            ProcessCount = PSUtil.PS.ConvertImages(Images, pConvert, Callback, aError, sWarnings)
            ConvertedImageFolder = pConvert.sDestinationFolder
            Me.Activate()
            Return ProcessCount
        Else
            ProcessCount = Submissions.DoConversion(Images, pConvert, Callback, aError, sWarnings, pWebOptions, ctlWeb)
            ConvertedImageFolder = pConvert.sDestinationFolder
            Me.Activate()
            Return ProcessCount
        End If

    End Function

    ''' <summary>
    ''' Called by the converter for each progress step. An empty label text keeps the previous
    ''' label, and a percentage outside 0 to 100 (for example -1) leaves the bar where it was, so a
    ''' caller can update just one of them.
    ''' </summary>
    Friend Sub SetProgress(ByVal labelText As String, ByVal Percentage As Integer, ByRef Cancel As Boolean, ByVal ImagePath As String)

        If labelText <> "" Then
            lblProgress.Text = labelText
        End If

        If Percentage >= 0 AndAlso Percentage <= 100 Then
            ctlProgress.EditValue = Percentage
        End If
        ' bCancel is read after dpDoEvents, and Cancel is only ever set to True here, never reset,
        ' so once the user cancels every later callback also reports a stop until doConversion
        ' clears bCancel.
        dpDoEvents()
        If bCancel Then Cancel = True
        ' The preview is only shown when the preview file for the image path already exists on
        ' disk; otherwise the previous preview stays.
        If Not ImagePath Is Nothing AndAlso ImagePath <> "" Then
            Dim PPath As String = dpImaging.PreviewPath(ImagePath)
            If IO.File.Exists(PPath) Then
                ctlPreviewImage.Open(PPath)
            End If
        End If
        Refresh()
    End Sub

    Private Sub chkJPEG_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim chkbox As CheckEdit = sender
        If chkbox.Checked = True Then
            lblJPEGQuality.Enabled = True
            txtJPEGQuality.Enabled = True
        Else
            lblJPEGQuality.Enabled = False
            txtJPEGQuality.Enabled = False
        End If

    End Sub

    Private Sub pgGo_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgGo.NextButtonClick
        Dim iConverted As Integer = 0

        If Images.Count <= 0 Then
            XtraMessageBox.Show("Please select images before proceeding.")
            Me.Close()
            Exit Sub
        End If

        Try

            ' DoingConversion stays True for the whole run so the page Cancel handlers only
            ' request a stop; Finally resets it even when the conversion throws.
            DoingConversion = True
            iConverted = doConversion()
            lblCount.Text = iConverted.ToString & " images converted."
            lblDest.Text = "Images are available in: " & pConvert.sDestinationFolder
            btnDisplayImages.Visible = True

        Catch ex As Exception
            dpEx(ex, "Failed to convert Images", False)
        Finally
            DoingConversion = False
        End Try

    End Sub

    Private Sub chkResize_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkResize.CheckedChanged
        Dim chk As CheckEdit = sender
        If chk.Checked Then
            txtMaxSize.Enabled = True
        Else
            txtMaxSize.Enabled = False
        End If

    End Sub
    Private Sub pgEnd_FinishButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgEnd.FinishButtonClick
        SaveState()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Fills the image list with the raw file name when the image has one and with its title
    ''' otherwise, and takes the source folder from the first image in the collection.
    ''' </summary>
    Private Sub frmConvertRaw_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Path As String

        Try

            ' With no images only a message is shown, but window position and submission form
            ' setup still run.
            If Images.Count > 0 Then
                cConvertLocations.lstImages.Items.Clear()
                Dim i As clImage = Nothing
                Dim iStart As clImage = Nothing
                For Each i In Images
                    If iStart Is Nothing Then iStart = i
                    If i.HasRaw <> "" Then
                        cConvertLocations.lstImages.Items.Add(IO.Path.GetFileName(i.HasRaw))
                    Else
                        cConvertLocations.lstImages.Items.Add(i.sTitle)
                    End If
                Next

                Path = iStart.sFullPath
                cConvertLocations.ImageSourceFolder = IO.Path.GetDirectoryName(Path)
                cmbUnits.SelectedIndex = 0
            Else
                XtraMessageBox.Show("Please select images before starting conversion wizard")
            End If

            FormState.LoadWindowPosition(Me, True)
            Submissions.InitSubmissionForm(Me, Images)

            Exit Sub

        Catch ex As Exception
            dpEx(ex, "Unable to Initialize Raw Conversion Form", False)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the checked state of each CheckEdit directly on the form under "&lt;control
    ''' name&gt;_Checked", the same key OnControlAdded reads back.
    ''' </summary>
    Private Sub frmConvertRaw_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

        For Each o In Me.Controls
            If TypeOf (o) Is CheckEdit Then
                Dim Value As String = ""

                Dim CE As CheckEdit = o
                Value = CE.Checked.ToString

                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, Me.Name, CE.Name & "_Checked", Value)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Restores a CheckEdit's saved checked state as it is added to the form's own Controls
    ''' collection, defaulting to "False"; Boolean.ToString writes "True" or "False", which CBool
    ''' reads back.
    ''' </summary>
    Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
        If TypeOf (e.Control) Is CheckEdit Then
            Dim saved As String = dpAppSettings.GetDynamicSetting(SPLicense.RegName, Me.Name, e.Control.Name & "_Checked", "False")
            Dim v As Boolean = CBool(saved)
            Dim CE As CheckEdit = e.Control
            CE.Checked = v
        End If
    End Sub
    ''' <summary>
    ''' Mirror of OnControlAdded: when a CheckEdit leaves the form's Controls collection its current
    ''' state is written under the same key.
    ''' </summary>
    Protected Overrides Sub OnControlRemoved(ByVal e As ControlEventArgs)
        If TypeOf (e.Control) Is CheckEdit Then
            Dim saved As String = CType(e.Control, CheckEdit).Checked.ToString
            dpAppSettings.SaveDynamicSetting(SPLicense.RegName, Me.Name, e.Control.Name & "_Checked", saved)
        End If
    End Sub

    ''' <summary>
    ''' Stores the current option values as defaults for the next run and lets the locations control
    ''' store its own defaults, whichever way the form is closed.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        SetDefault(chkResize)
        SetDefault(chkSampleImage)
        SetDefault(chkFirstImage)
        SetDefault(txtDPI)
        SetDefault(txtMaxSize)
        SetDefault(txtJPEGQuality)
        cConvertLocations.SaveDefaults()
    End Sub

#End Region

    Private Sub pgWelcome_CancelButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgWelcome.CancelButtonClick
        If DoingConversion Then
            bCancel = True
        Else
            bCancel = True
            Me.Close()
        End If
    End Sub

    Private Sub pgWelcome_HelpButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgWelcome.HelpButtonClick
        dpHelp.ShowTopic(Me, "Converting Raw")
    End Sub

    Private Sub pgOptions_CancelButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgOptions.CancelButtonClick
        If DoingConversion Then
            bCancel = True
        Else
            bCancel = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds pConvert from the controls each time the options page is entered so later pages see
    ''' current values.
    ''' </summary>
    Private Sub pgOptions_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgOptions.Enter
        pConvert = Submissions.GetSubmission(Me)
    End Sub
    Private Sub pgOptions_HelpButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgOptions.HelpButtonClick
        dpHelp.ShowTopic(Me, "Converting Raw")
    End Sub

    Private Sub pgImages_CancelButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgImages.CancelButtonClick
        If DoingConversion Then
            bCancel = True
        Else
            bCancel = True
            Me.Close()
        End If
    End Sub

    Private Sub pgImages_HelpButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgImages.HelpButtonClick
        dpHelp.ShowTopic(Me, "Converting Raw")
    End Sub


    Private Sub pgGo_HelpButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgGo.HelpButtonClick
        dpHelp.ShowTopic(Me, "Converting Raw")
    End Sub

    Private Sub pgEnd_HelpButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgEnd.HelpButtonClick
        dpHelp.ShowTopic(Me, "Converting Raw")
    End Sub

    ''' <summary>
    ''' Builds the summary from pConvert, which was refreshed by the SelectionChanged handler when
    ''' this page was selected.
    ''' </summary>
    Private Sub pgGo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgGo.Enter
        btnDisplayImages.Visible = False
        If pConvert.bUsePhotoshop = True Then
            lblSummaryEngine.Text = "Convert images using Adobe Photoshop."
        Else
            lblSummaryEngine.Text = "Convert images using RalroMex built-in high performance engine."
        End If
        Dim sel As String = lstFileFormats.SelectedItem.ToString
        lblSummaryOptions.Text = "Convert images to " & sel & " format, resize to: " & pConvert.lResize.ToString & " pixels."
    End Sub

    ''' <summary>
    ''' SetSubmission applies the chosen template to the form and returns it; its dialog-chosen
    ''' values are copied into the form fields so a later doConversion or save reuses them rather
    ''' than stale ones.
    ''' </summary>
    Private Sub cmbSubmissions_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSubmissions.SelectedIndexChanged
        Try
            pConvert = Submissions.SetSubmission(Me, cmbSubmissions.SelectedIndex)
            psRunAction = pConvert.PSRunAction
            psRunActionSet = pConvert.PSRunActionSet
            p_WatermarkFont = pConvert.fontWatermark
            p_WatermarkFontColor = pConvert.fontColor
        Catch ex As Exception
            dpEx(ex, "Failed to load new submission template", False)
        End Try

    End Sub

    ''' <summary>
    ''' Hands the current web options to the gallery dialog; only on OK is each field copied back
    ''' and persisted under the "Web-Gallery" section, so Cancel leaves both the form and the stored
    ''' settings unchanged.
    ''' </summary>
    Private Sub btnWebAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWebAdvanced.Click
        Dim pOptions As New frmWebGallery()
        Dim oResult As New DialogResult

        pOptions.tWebOptions = pWebOptions
        oResult = pOptions.ShowDialog(Me)
        If oResult = DialogResult.OK Then

            With pOptions.tWebOptions
                pWebOptions.sLTName = .sLTName
                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-Term", .sLTName)
                pWebOptions.sTableNext = .sTableNext
                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-Table-Next", .sTableNext)
                pWebOptions.sTablePrev = .sTablePrev
                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-Table-Previous", .sTablePrev)
                pWebOptions.sImageNext = .sImageNext
                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-Image-Next", .sImageNext)
                pWebOptions.sImagePrev = .sImagePrev
                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-Image-Previous", .sImagePrev)
                pWebOptions.sTableOptions = .sTableOptions
                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-PageTable-Options", .sTableOptions)
                pWebOptions.sImageOptions = .sImageOptions
                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-ImageTable-Options", .sImageOptions)
                pWebOptions.sStartPage = .sStartPage
                dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Web-Gallery", "Gallery-Start-Page", .sStartPage)

            End With

        End If
    End Sub

    ''' <summary>
    ''' The label only changes after OK, and the chosen font and colour are kept in form fields that
    ''' doConversion and btnSaveSubmission copy onto the submission.
    ''' </summary>
    Private Sub btnWatermarkFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnWatermarkFont.Click
        Dim fontDialog1 As New System.Windows.Forms.FontDialog()

        Try

            With fontDialog1
                .ShowColor = True
                .Color = p_WatermarkFontColor
                .FontMustExist = True
                If Not p_WatermarkFont Is Nothing Then
                    lblWatermarkFont.Font = p_WatermarkFont
                End If
                If .ShowDialog() = DialogResult.OK Then
                    p_WatermarkFont = .Font
                    p_WatermarkFontColor = .Color
                    displayFont(lblWatermarkFont, p_WatermarkFont, p_WatermarkFontColor)
                End If
            End With

            fontDialog1 = Nothing

        Catch ex As Exception
            dpEx(ex, "Failed to choose font", True)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the font's description in that font at a fixed 12 points, e.g. a 24 pt bold italic
    ''' font yields the text "&lt;name&gt; 24 Bold Italic" drawn at 12 pt; a Nothing font leaves the
    ''' label unchanged.
    ''' </summary>
    Private Sub displayFont(ByVal lblControl As Label, ByVal oFont As Font, ByVal oColor As Color)
        Dim lblFont As Font
        If oFont Is Nothing Then Exit Sub
        Dim fs As String = oFont.Name & " " & oFont.Size.ToString
        If oFont.Bold Then fs += " Bold"
        If oFont.Italic Then fs += " Italic"
        If oFont.Underline Then fs += " Underline"
        lblFont = New Font(oFont.FontFamily, 12, oFont.Style, System.Drawing.GraphicsUnit.Point)
        lblControl.Font = lblFont
        lblControl.ForeColor = oColor
        lblControl.Text = fs

    End Sub
    ''' <summary>
    ''' Saves the current settings as a new template; on success it is appended to the template
    ''' array and inserted in the combo at the same index so combo positions match array positions,
    ''' e.g. with three templates (UBound 2) the new one lands at index 3 in both.
    ''' </summary>
    Private Sub btnSaveSubmission_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveSubmission.Click
        Dim bOK As Boolean = False
        Dim pSettings As New Submissions.DP_Submission_Settings
        pSettings = Submissions.GetSubmission(Me)
        pSettings.PSRunAction = psRunAction
        pSettings.PSRunActionSet = psRunActionSet
        pSettings.fontWatermark = p_WatermarkFont
        pSettings.fontColor = p_WatermarkFontColor
        bOK = Submissions.SaveSubmission(pSettings, Nothing)
        If bOK Then
            ReDim Preserve Submissions.SubmissionTemplateArray(UBound(Submissions.SubmissionTemplateArray) + 1)
            Submissions.SubmissionTemplateArray(UBound(Submissions.SubmissionTemplateArray)) = pSettings
            cmbSubmissions.Properties.Items.Insert(UBound(Submissions.SubmissionTemplateArray), pSettings.sName)
            ' Selecting the new entry raises SelectedIndexChanged, which reloads the form and the
            ' dialog-chosen fields from that template.
            cmbSubmissions.SelectedIndex = UBound(Submissions.SubmissionTemplateArray)
        End If

    End Sub

    ''' <summary>
    ''' The action set and action are only stored in form fields here; they reach the submission
    ''' when doConversion or btnSaveSubmission copies them.
    ''' </summary>
    Private Sub btnGetPhotoshopAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetPhotoshopAction.Click
        Try
            Dim objPhotoshopAction As New frmPhotoshopActions
            If objPhotoshopAction.ShowDialog = DialogResult.OK Then
                lblPhotoshopAction.Text = objPhotoshopAction.SelectedActionSet & ", " & objPhotoshopAction.SelectedAction
                psRunActionSet = objPhotoshopAction.SelectedActionSet
                psRunAction = objPhotoshopAction.SelectedAction
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to get Photoshop Action List", True)
        End Try
    End Sub

    Private Sub pgWebZipOptions_CancelButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgWebZipOptions.CancelButtonClick
        If DoingConversion Then
            bCancel = True
        Else
            bCancel = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds pConvert from the controls on every page change except onto the welcome page, so
    ''' the Go page's summary and checks read current values.
    ''' </summary>
    Private Sub wizConvertRaw_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles wizConvertRaw.SelectionChanged
        If wizConvertRaw.SelectedPage Is pgWelcome Then

        Else
            pConvert = Submissions.GetSubmission(Me)
        End If
    End Sub


    ''' <summary>
    ''' Opens the folder recorded by doConversion in the main window; this button is only made
    ''' visible after a conversion finishes.
    ''' </summary>
    Private Sub btnDisplayImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisplayImages.Click
        Try
            fMain.pubImages.DisplayFolder(ConvertedImageFolder, True, True, True)
            fMain.Activate()
        Catch ex As Exception
            dpEx(ex, "Unable to display converted images", False)
        End Try
    End Sub
    ''' <summary>
    ''' Called only from the Finish button, so these choices are kept only when the wizard is
    ''' completed. The two submission selections are written only when an item is selected, leaving
    ''' the previously stored value otherwise.
    ''' </summary>
    Private Sub SaveState()
        dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "Sub_DestFolder", cConvertLocations.txtFolderName.Text)
        If cConvertLocations.ctlSubmissions.SelectedIndex >= 0 Then
            dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "Sub_Submission", GetItemString(cConvertLocations.ctlSubmissions, cConvertLocations.ctlSubmissions.SelectedIndex))
        End If

        If cmbSubmissions.SelectedIndex >= 0 Then
            dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "Sub_SavedSub", cmbSubmissions.EditValue.ToString)
        End If


        dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "Sub_WebGallery", lstWebTemplates.SelectedItem.ToString)
        dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Settings", "Sub_DestinationType", CStr(cConvertLocations.radioDestination.EditValue))

        FormState.SaveWindowPosition(Me)
    End Sub


End Class
End Namespace
