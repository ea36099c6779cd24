' Runs the image submission dialog: it holds the image collection to submit, loads and saves named
' submission templates, enables or disables option controls to match their checkboxes, and on OK
' converts the images into a destination folder. Conversion goes through Submissions.DoConversion,
' or through PSUtil.PS.ConvertImages when Photoshop and batch conversion are both on. Each path
' reports back through SetProgress. Progress and cancellation share the form fields bCancel and
' bRunning: OK sets them, Stop and Cancel raise bCancel, and SetProgress passes it back to the
' running conversion. SubmissionTemplateArray and the cmbSubmissions items are kept index-aligned,
' so a combo index selects the template at the same array position.
Imports DevExpress.XtraEditors
Imports DigitalPro.frmConvertRaw
Imports Atalasoft.dotImage.Lib
Imports DigitalPro.Submissions
Imports Atalasoft.Imaging
Imports DigitalPro.DP
Imports DigitalPro.dpEnums
Imports DigitalPro.dpUtil

Partial Friend Class frmSubmission
	Inherits DevExpress.XtraEditors.XtraForm
	
	''' <summary>
	''' Backs onto mvarCollection, which Init and OKButton_Click read directly; if it is left as
	''' Nothing, Init shows a message and returns False.
	''' </summary>
	Friend Property ImageCollection() As dpImages
		Get
			ImageCollection = mvarCollection
		End Get
		
		Set(ByVal Value As dpImages)
			mvarCollection = Value
		End Set
	End Property
	
	
	Private Sub btnHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnHelp.Click
		dpHelp.ShowTopic(Me, "CreatingSubmissionswithDigitalPro")
	End Sub
	
	''' <summary>
	''' Passed by AddressOf as the progress callback of both conversion paths, and it is the only
	''' way a Stop or Cancel click reaches them: bCancel is copied into the ByRef Cancel, and the
	''' bar is reset to 0. An empty labelText keeps the previous label text.
	''' </summary>
	Friend Sub SetProgress(ByVal labelText As String, ByVal Percentage As Integer, ByRef Cancel As Boolean, ByVal ImagePath As String)
		If Not (labelText = "") Then
			Me.lblProgress.Text = labelText
		End If
		barProgress.Position = Percentage
		
		If bCancel Then
			Cancel = True
			barProgress.Position = 0
		End If
		
		' Repaints at once, so the label and bar show the new values while the conversion is still
		' running inside the OK handler's call chain.
		Me.Refresh()
	End Sub
	
	
	''' <summary>
	''' Builds settings from the controls, then adds the four values that live in form fields rather
	''' than controls, so the saved template matches what OK would submit.
	''' </summary>
	Private Sub btnSaveSubmission_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSaveSubmission.Click
		Dim Result As Boolean
		
		Dim cs As New DP_Submission_Settings
		
		cs = GetSubmission(Me)
		cs.PSRunAction = psRunAction
		cs.PSRunActionSet = psRunActionSet
		cs.fontWatermark = p_WatermarkFont
		cs.fontColor = p_WatermarkFontColor
		Result = SaveSubmission(cs, Nothing)
		
		
		If Result Then
			' Appends the new template and inserts its name at the same index in the combo. For
			' example, with UBound 3 the array grows to index 4 and the name goes to combo
			' position 4. This needs SubmissionTemplateArray to be already dimensioned, because
			' UBound fails on Nothing.
			ReDim Preserve SubmissionTemplateArray(UBound(SubmissionTemplateArray) + 1)
			SubmissionTemplateArray(UBound(SubmissionTemplateArray)) = cs
			Me.cmbSubmissions.Properties.Items.Insert(UBound(SubmissionTemplateArray), cs.sName)
			' Selecting the new entry raises cmbSubmissions_SelectedIndexChanged, which reloads
			' the controls and form fields from the template just saved.
			cmbSubmissions.SelectedIndex = UBound(SubmissionTemplateArray)
		End If
	End Sub
	
	
	''' <summary>
	''' Only raises the flag; the conversion stops when it next calls SetProgress and sees Cancel
	''' set.
	''' </summary>
	Private Sub btnStop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStop.Click
		bCancel = True
	End Sub
	
	
	''' <summary>
	''' When idle, this hides the form rather than closing it, so the instance and its state
	''' survive. While a submission runs, it saves the location defaults and requests cancellation
	''' instead; hiding then happens in OKButton_Click's Finally block.
	''' </summary>
	Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
		If Not bRunning Then
			Me.Hide()
		Else
			cConvertLocations.SaveDefaults()
			bCancel = True
		End If
		
	End Sub
	
	
	Private Sub chkConvert_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkConvert.CheckStateChanged
		Dim bValue As Boolean
		
		' Returns early while IsInitializingDP is set, so check changes made during setup do not
		' change which controls are enabled.
		If IsInitializingDP Then Exit Sub
		
		' Indeterminate counts as on, just as GetSubmissionOld treats any state other than
		' Unchecked as batch conversion.
		If Me.chkConvert.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			bValue = False
		Else
			bValue = True
		End If
		
		Me.chkResize.Enabled = bValue
		Me.chkConvertFormat.Enabled = bValue
		Me.chkDPI.Enabled = bValue
		Me.chkPhotoInfo.Enabled = bValue
		Me.chkAutoLevel.Enabled = bValue
		Me.chkConvertsRGB.Enabled = bValue
		Me.chkDropShadow.Enabled = bValue
		Me.chkInterpolateLanczos.Enabled = bValue
		Me.chkSharpenAdaptive.Enabled = bValue
		Me.chkMagicColor.Enabled = bValue
		Me.chkPortraitMagic.Enabled = bValue
		Me.btnWatermarkFont.Enabled = bValue
		Me.lstFileFormats.Enabled = bValue
		Me.txtMaxSize.Enabled = bValue
		Me.txtDPI.Enabled = bValue
		Me.txtSharpenAmount.Enabled = bValue
		Me.txtSharpenRadius.Enabled = bValue
		Me.txtSharpenThreshhold.Enabled = bValue
		Me.lblPixels.Enabled = bValue
		Me.lblAmount.Enabled = bValue
		Me.lblRadius.Enabled = bValue
		Me.lblThreshhold.Enabled = bValue
		Me.lblSharpening.Enabled = bValue
		Me.lblWatermark.Enabled = bValue
		Me.chkUsePhotoshop.Enabled = bValue
		Me.chkRunPhotoshopAction.Enabled = bValue
		Me.cmbRawOptions.Enabled = bValue
		Me.chkZIPFile.Enabled = bValue
		Me.txtPassword.Enabled = bValue
		Me.chkRemoveWhenZipped.Enabled = bValue
		Me.chkZIPEmail.Enabled = bValue
		
	End Sub
	
	''' <summary>
	''' Unlike chkConvert, this handler has no IsInitializingDP guard, so it also runs while the
	''' form is being set up.
	''' </summary>
	Private Sub chkWebPages_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkWebPages.CheckStateChanged
		If Me.chkWebPages.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			Me.txtThumbnailSize.Enabled = False
			Me.txtRows.Enabled = False
			Me.txtColumns.Enabled = False
			Me.chkPreview.Enabled = False
			Me.lstWebTemplates.Enabled = False
			Me.lblRows.Enabled = False
			Me.lblColumns.Enabled = False
			Me.lblThumbnailSize.Enabled = False
		Else
			Me.txtThumbnailSize.Enabled = True
			Me.txtRows.Enabled = True
			Me.txtColumns.Enabled = True
			Me.chkPreview.Enabled = True
			Me.lstWebTemplates.Enabled = True
			Me.lblRows.Enabled = True
			Me.lblColumns.Enabled = True
			Me.lblThumbnailSize.Enabled = True
		End If
		
		
	End Sub
	
	Private Sub cmbSubmissions_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbSubmissions.SelectedIndexChanged
		Dim CS As DP_Submission_Settings
		
		' SetSubmission fills the controls from the template at the combo index and returns it.
		' The four values below are not held in any control, so they are copied into form fields,
		' where the save and OK handlers read them back.
		CS = SetSubmission(Me, cmbSubmissions.SelectedIndex)
		
		psRunAction = CS.PSRunAction
		psRunActionSet = CS.PSRunActionSet
		p_WatermarkFont = CS.fontWatermark
		p_WatermarkFontColor = CS.fontColor
		
	End Sub
	
	''' <summary>
	''' Returns False when there is no usable image collection or when an exception is reported. An
	''' unassigned Boolean function result is False, so the Catch path also yields False.
	''' </summary>
	Friend Function Init() As Boolean
		Static stateControl As Integer = 0 'variable for state control
		
		Try
			Me.barProgress.Position = 0
			
			If Not mvarCollection Is Nothing Then
				' An empty collection is rejected only while the form is visible; a collection of
				' Nothing is always rejected.
				If Me.Visible And mvarCollection.Count = 0 Then
					XtraMessageBox.Show("Please open a folder or shoot or select images before using the Submit Images command.", SPLicense.AppName + " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
					Init = False
					Exit Function
				End If
			Else
				XtraMessageBox.Show("Please open a folder or shoot or select images before using the Submit Images command.", SPLicense.AppName + " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
				Init = False
				Exit Function
			End If
			
			FormState.LoadWindowPosition(Me, True)
			
			' Both branches enable chkConvert. Without a Pro license, the photo info option is
			' forced off and locked, which matches SetSubmissionOld's check of IsPro before
			' ticking it.
			If SPLicense.IsPro = True Then
				Me.chkConvert.Enabled = True
				Me.chkPhotoInfo.Enabled = True
			Else
				Me.chkConvert.Enabled = True
				Me.chkPhotoInfo.CheckState = System.Windows.Forms.CheckState.Unchecked
				Me.chkPhotoInfo.Enabled = False
			End If
			
			' The auto-level option is shown only when dpIsTEST is true; GetSubmissionOld still
			' reads its checked state either way.
			If dpIsTEST() Then
				Me.chkAutoLevel.Visible = True
			Else
				Me.chkAutoLevel.Visible = False
			End If
			
			' On the normal path, the result is whatever InitSubmissionForm returns.
			Init = Submissions.InitSubmissionForm(Me, mvarCollection)
			
		Catch ex As System.Exception
			dpEx(ex, "Loading Submissions", True)
		End Try
	End Function
	
	
	''' <summary>
	''' Persists the dialog's choices as dynamic settings under the "Settings" section, keyed by the
	''' license registration name. The two SelectedIndex checks skip keys when nothing is selected.
	''' </summary>
	Private Sub SaveState()
		dpAppSettings.SaveDynamicSetting((SPLicense.RegName), "Settings", "Sub_DestFolder", cConvertLocations.txtFolderName.Text)
		If cConvertLocations.ctlSubmissions.SelectedIndex >= 0 Then
			dpAppSettings.SaveDynamicSetting((SPLicense.RegName), "Settings", "Sub_Submission", GetItemString(cConvertLocations.ctlSubmissions, cConvertLocations.ctlSubmissions.SelectedIndex))
		End If
		
		If cmbSubmissions.SelectedIndex >= 0 Then
			dpAppSettings.SaveDynamicSetting((SPLicense.RegName), "Settings", "Sub_SavedSub", Me.cmbSubmissions.EditValue.ToString)
		End If
		
		dpAppSettings.SaveDynamicSetting((SPLicense.RegName), "Settings", "Sub_WebGallery", Me.lstWebTemplates.SelectedItem.ToString)
		dpAppSettings.SaveDynamicSetting((SPLicense.RegName), "Settings", "Sub_DestinationType", CStr(cConvertLocations.radioDestination.EditValue))
		
		FormState.SaveWindowPosition(Me)
		
	End Sub
	
	''' <summary>
	''' Runs a submission in order: save location defaults, resolve and create the destination,
	''' build the settings, convert, optionally mail the ZIP, then reset the UI. Exits before the
	''' inner Try leave the form open; any exit after the flags are set passes through the Finally
	''' that hides it.
	''' </summary>
	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
		Dim Dest As String = Nothing
		Dim errString As String
		Dim CopyList() As String = Nothing
		Dim ConvertList() As String = Nothing
		Dim i As clImage = Nothing
		
		Dim Submit As DP_Submission_Settings
		errString = Nothing
		
		
		
		Try
			
			cConvertLocations.SaveDefaults()
			
			Dim SrcDir As String
			
			Try
				
				' The source folder is the folder of the first image, or the configured submission
				' directory when the collection is empty. GetDest receives it and returns an empty
				' string when no destination is chosen.
				If mvarCollection.Count > 0 Then
					SrcDir = System.IO.Path.GetDirectoryName(mvarCollection.Item(0).sFullPath)
				Else
					SrcDir = dpAppSettings.sSubmissionDir
				End If
				
				Dest = cConvertLocations.GetDest(SrcDir)
				
				If Dest = "" Then Exit Sub
				' The image count is checked only after a destination has been obtained, so an
				' empty collection still goes through GetDest first.
				If mvarCollection.Count <= 0 Then
					XtraMessageBox.Show("Please select images to publish/submit first.", "No images selected to publish.", MessageBoxButtons.OK)
					Exit Sub
				End If
				
			Catch ex As System.Exception
				
				dpEx(ex, "Error getting destination for submission.", True)
				
				Exit Sub
			End Try
			
			' The flags are set before conversion starts: bCancel is cleared so a stale cancel
			' does not stop the new run at once, and bRunning makes the Cancel button request
			' cancellation instead of hiding the form.
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
			bCancel = False
			bRunning = True
			
			Me.btnStop.Visible = True
			
			Try
				' Mirrors the save handler's settings assembly, and also takes the raw-file option
				' from the location control.
				Submit = Submissions.GetSubmission(Me)
				Submit.SubmitRaw = cConvertLocations.GetRawOption
				Submit.fontWatermark = p_WatermarkFont
				Submit.fontColor = p_WatermarkFontColor
				Submit.PSRunAction = psRunAction
				Submit.PSRunActionSet = psRunActionSet
				Dim ErrorMessage As String = Nothing
				Dim DestFileName As String = Nothing
				Dim DestFile As String = Nothing
				Dim FinalFile As String = Nothing
				Try
					If Not System.IO.Directory.Exists(Dest) Then
						System.IO.Directory.CreateDirectory(Dest)
					End If
					Submit.sDestinationFolder = Dest
				Catch ex As System.Exception
					dpEx(ex, "Unable to create output folder: " & Dest, True)
					' This exit is inside the Try whose Finally resets the UI, saves state and
					' hides the form, so a folder-creation failure also closes the dialog.
					Exit Sub
				End Try
				' The Photoshop route is taken only when Photoshop and batch conversion are both
				' on. Every other combination uses DoConversion, which also receives the web
				' options and the preview control.
				If Not (Submit.bUsePhotoshop AndAlso Submit.bBatch) Then
					Submissions.DoConversion(mvarCollection, Submit, AddressOf SetProgress, CopyList, ConvertList, pWebOptions, ctlWeb, Me.ctlImagePreview)
				Else
					PSUtil.PS.ConvertImages(mvarCollection, Submit, AddressOf SetProgress, CopyList, ConvertList)
				End If
				' Replaces the preview with a blank 300x200 32-bit image once conversion returns.
				Me.ctlImagePreview.Image = New AtalaImage(300, 200, Atalasoft.Imaging.PixelFormat.Pixel32bppBgra)
				' The ZIP that AddImageToZipFile wrote, named after the licensed user.
				FinalFile = System.IO.Path.Combine(Submit.sDestinationFolder, SPLicense.UserName & ".zip")
				' The ZIP is mailed only when zipping is enabled, the email box is checked and the
				' file exists on disk. The SortedList uses the path as both key and value.
				If Submit.bZipFile AndAlso chkZIPEmail.CheckState = System.Windows.Forms.CheckState.Checked AndAlso System.IO.File.Exists(FinalFile) Then
					Dim ImageList As New SortedList
					ImageList.Add(FinalFile, FinalFile)
					Dim mail As New ImageMailer(ImageList)
					mail.MailImages()
				End If
			Catch ex As System.Exception
				dpEx(ex, "Error processing submission", True)
			Finally
				' Runs after success, a reported error or an early exit alike. It blanks the
				' preview at the control's size, resets the cursor and flags, saves state and
				' hides the form.
				Me.ctlImagePreview.Image = New AtalaImage(Me.ctlImagePreview.Width, Me.ctlImagePreview.Height, Atalasoft.Imaging.PixelFormat.Pixel24bppBgr)
				Me.lblProgress.Text = "Ready."
				System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
				bRunning = False
				Me.btnStop.Visible = False
				Me.SaveState()
				Me.Hide()
			End Try
			
			
		Catch ex As System.Exception
			
			dpEx(ex, "General error in converting files", True)
			
		Finally
			
			' The outer Finally clears bRunning again, covering the early exits that return before
			' the inner Try.
			bRunning = False
			
		End Try
		
	End Sub
	
	''' <summary>
	''' Copies the template at Index into the controls and form fields. A check is ticked when its
	''' value is positive or non-empty. For resize, DPI, thumbnail, rows and columns, the text boxes
	''' are only overwritten when the value is above 0, so otherwise the previous text stays.
	''' </summary>
	Sub SetSubmissionOld(ByRef Index As Short)
		Dim i As Integer
		
		i = Index
		
		If SubmissionTemplateArray(i).bBatch Then
			Me.chkConvert.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			Me.chkConvert.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		
		If Not SubmissionTemplateArray(i).sConvertToProfile = "" Then
			Me.chkConvertsRGB.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			Me.chkConvertsRGB.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		
		If SubmissionTemplateArray(i).lResize > 0 Then
			Me.chkResize.CheckState = System.Windows.Forms.CheckState.Checked
			Me.txtMaxSize.Text = Format(SubmissionTemplateArray(i).lResize)
		Else
			Me.chkResize.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		
		If SubmissionTemplateArray(i).lDPI > 0 Then
			Me.chkDPI.CheckState = System.Windows.Forms.CheckState.Checked
			Me.txtDPI.Text = Format(SubmissionTemplateArray(i).lDPI)
		Else
			Me.chkDPI.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		
		
		
		If SubmissionTemplateArray(i).lSharpenAmount > 0 Then
			Me.txtSharpenAmount.Text = Format(SubmissionTemplateArray(i).lSharpenAmount)
			Me.txtSharpenRadius.Text = Format(SubmissionTemplateArray(i).fSharpenRadius)
			Me.txtSharpenThreshhold.Text = Format(SubmissionTemplateArray(i).lSharpenThreshhold)
		Else
			Me.txtSharpenAmount.Text = Format(SubmissionTemplateArray(i).lSharpenAmount)
			Me.txtSharpenRadius.Text = Format(SubmissionTemplateArray(i).fSharpenRadius)
			Me.txtSharpenThreshhold.Text = Format(SubmissionTemplateArray(i).lSharpenThreshhold)
		End If
		
		If SubmissionTemplateArray(i).bSharpenAdaptive Then
			Me.chkSharpenAdaptive.Checked = True
		Else
			Me.chkSharpenAdaptive.Checked = False
		End If
		
		If SubmissionTemplateArray(i).bInterpolateLanczos Then
			Me.chkInterpolateLanczos.Checked = True
		Else
			Me.chkInterpolateLanczos.Checked = False
		End If
		
		If SubmissionTemplateArray(i).iEXIF > 0 And SPLicense.IsPro Then
			Me.chkPhotoInfo.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			Me.chkPhotoInfo.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		
		' An eFormat of -1 means no format conversion. A format index is applied to the list only
		' when it is below the item count, so an out-of-range value leaves the current selection.
		If SubmissionTemplateArray(i).eFormat > -1 Then
			Me.chkConvertFormat.CheckState = System.Windows.Forms.CheckState.Checked
			If SubmissionTemplateArray(i).eFormat < Me.lstFileFormats.Items.Count Then
				Me.lstFileFormats.SelectedIndex = SubmissionTemplateArray(i).eFormat
			End If
		Else
			Me.chkConvertFormat.CheckState = System.Windows.Forms.CheckState.Unchecked
			Me.lstFileFormats.SelectedIndex = 0
		End If
		
		If SubmissionTemplateArray(i).bWeb Then
			Me.chkWebPages.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			Me.chkWebPages.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		
		If SubmissionTemplateArray(i).bZipFile Then
			Me.chkZIPFile.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			Me.chkZIPFile.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If

		If SubmissionTemplateArray(i).zipRemoveConvertedFiles Then
			chkRemoveWhenZipped.CheckState = CheckState.Checked
		Else
			chkRemoveWhenZipped.CheckState = CheckState.Unchecked
		End If

		If Not SubmissionTemplateArray(i).zipPassword Is Nothing Then
			Me.txtPassword.Text = SubmissionTemplateArray(i).zipPassword
		Else
			Me.txtPassword.Text = ""
		End If
		
		If SubmissionTemplateArray(i).iThumbnailSize > 0 Then
			Me.txtThumbnailSize.Text = Format(SubmissionTemplateArray(i).iThumbnailSize)
		End If
		
		If SubmissionTemplateArray(i).iRows > 0 Then
			Me.txtRows.Text = Format(SubmissionTemplateArray(i).iRows)
		End If
		
		If SubmissionTemplateArray(i).iCols > 0 Then
			Me.txtColumns.Text = Format(SubmissionTemplateArray(i).iCols)
		End If
		
		If SubmissionTemplateArray(i).bPreview Then
			Me.chkPreview.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			Me.chkPreview.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		
		
		If SubmissionTemplateArray(i).AddDropShadow Then
			Me.chkDropShadow.Checked = True
		Else
			Me.chkDropShadow.Checked = False
		End If
		
		If Not SubmissionTemplateArray(i).sWatermark = "" Then
			Me.txtWatermark.Text = SubmissionTemplateArray(i).sWatermark
		Else
			Me.txtWatermark.Text = ""
		End If
		
		' The watermark font is taken only when it is not Nothing, but the color is always copied,
		' so a template without a font keeps the previous font with its own color.
		If Not SubmissionTemplateArray(i).fontWatermark Is Nothing Then
			displayFont(Me.lblWatermarkFont, SubmissionTemplateArray(i).fontWatermark, SubmissionTemplateArray(i).fontColor)
			p_WatermarkFont = SubmissionTemplateArray(i).fontWatermark
		End If
		p_WatermarkFontColor = SubmissionTemplateArray(i).fontColor
		
		If SubmissionTemplateArray(i).bUsePhotoshop Then
			Me.chkUsePhotoshop.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			Me.chkUsePhotoshop.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		' The action label reads "set, action", and is built even when both names are empty.
		lblPhotoshopAction.Text = SubmissionTemplateArray(i).PSRunActionSet & ", " & SubmissionTemplateArray(i).PSRunAction
		If SubmissionTemplateArray(i).bDoPhotoshopAction Then
			Me.chkRunPhotoshopAction.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			Me.chkRunPhotoshopAction.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		
	End Sub
	
	''' <summary>
	''' The reverse of SetSubmissionOld: reads the controls and form fields into a settings value.
	''' Numeric text goes through Val, so non-numeric text becomes 0 and leading digits are kept;
	''' for example, "800px" gives 800.
	''' </summary>
	Private Function GetSubmissionOld() As DP_Submission_Settings
		Dim i As Integer
		
		If chkAutoLevel.Checked = True Then
			GetSubmissionOld.bAutoLevel = True
		Else
			GetSubmissionOld.bAutoLevel = False
		End If
		
		If chkMagicColor.Checked = True Then
			GetSubmissionOld.bMagicColor = True
		Else
			GetSubmissionOld.bMagicColor = False
		End If
		If chkPortraitMagic.Checked = True Then
			GetSubmissionOld.bPortraitMagic = True
		Else
			GetSubmissionOld.bPortraitMagic = False
		End If
		
		' Maps the raw option index to a mode name: 1 gives "RawAlso", 2 gives "RawOnly", and -1,
		' 0 or any other index gives "None".
		Select Case cConvertLocations.cmbRawSubmit.SelectedIndex
			Case -1, 0
				GetSubmissionOld.SubmitRaw = "None"
			Case 1
				GetSubmissionOld.SubmitRaw = "RawAlso"
			Case 2
				GetSubmissionOld.SubmitRaw = "RawOnly"
			Case Else
				GetSubmissionOld.SubmitRaw = "None"
		End Select
		
		If Not Me.chkConvert.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			GetSubmissionOld.bBatch = True
		Else
			GetSubmissionOld.bBatch = False
		End If
		
		If chkDropShadow.Checked = True Then
			GetSubmissionOld.AddDropShadow = True
		Else
			GetSubmissionOld.AddDropShadow = False
		End If
		
		If Not Me.txtWatermark.Text = "" Then
			GetSubmissionOld.sWatermark = Me.txtWatermark.Text
		Else
			GetSubmissionOld.sWatermark = ""
		End If
		
		If Not Me.chkConvertsRGB.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			GetSubmissionOld.sConvertToProfile = "sRGB"
		Else
			GetSubmissionOld.sConvertToProfile = ""
		End If
		
		' A single size limits both dimensions. For example, "1024" sets lResize, MaxHeight and
		' MaxWidth to 1024, and an unchecked box sets all three to 0.
		If Not Me.chkResize.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			GetSubmissionOld.lResize = CInt(Val(Me.txtMaxSize.Text))
			GetSubmissionOld.MaxHeight = GetSubmissionOld.lResize
			GetSubmissionOld.MaxWidth = GetSubmissionOld.lResize
		Else
			GetSubmissionOld.lResize = 0
			GetSubmissionOld.MaxHeight = 0
			GetSubmissionOld.MaxWidth = 0
		End If
		
		If Not Me.chkDPI.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			GetSubmissionOld.lDPI = CInt(Val(Me.txtDPI.Text))
		Else
			GetSubmissionOld.lDPI = 0
		End If
		
		' Sharpening is keyed on the amount alone: when it is 0 or less, radius and threshold are
		' zeroed whatever their boxes hold.
		If Val(Me.txtSharpenAmount.Text) > 0 Then
			GetSubmissionOld.lSharpenAmount = CInt(Val(Me.txtSharpenAmount.Text))
			GetSubmissionOld.fSharpenRadius = Val(Me.txtSharpenRadius.Text)
			GetSubmissionOld.lSharpenThreshhold = CInt(Val(Me.txtSharpenThreshhold.Text))
		Else
			GetSubmissionOld.lSharpenAmount = 0
			GetSubmissionOld.fSharpenRadius = 0
			GetSubmissionOld.lSharpenThreshhold = 0
		End If
		
		If Not Me.chkPhotoInfo.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			GetSubmissionOld.iEXIF = 1
		Else
			GetSubmissionOld.iEXIF = 0
		End If
		
		' When format conversion is on but nothing is selected, the list is forced to its first
		' entry and logged. When it is off, -1 is stored as the no-conversion value that
		' SetSubmissionOld checks for.
		If Not Me.chkConvertFormat.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			If Me.lstFileFormats.SelectedIndex < 0 Then
				Me.lstFileFormats.SelectedIndex = 0
				dpLog("Fixed Format List Index to 0", "", True)
			End If
			GetSubmissionOld.eFormat = CType(Me.lstFileFormats.SelectedIndex, DP_Image_Format)
		Else
			GetSubmissionOld.eFormat = CType(-1, DP_Image_Format)
		End If
		
		If Not Me.chkWebPages.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			GetSubmissionOld.bWeb = True
		Else
			GetSubmissionOld.bWeb = False
		End If
		
		If Me.chkZIPFile.CheckState = System.Windows.Forms.CheckState.Checked Then
			GetSubmissionOld.bZipFile = True
		Else
			GetSubmissionOld.bZipFile = False
		End If
		GetSubmissionOld.zipPassword = Me.txtPassword.Text
		If Me.chkRemoveWhenZipped.Checked = True Then
			GetSubmissionOld.zipRemoveConvertedFiles = True
		Else
			GetSubmissionOld.zipRemoveConvertedFiles = False
		End If
		' CShort throws for values above 32767; for example, "40000" in the thumbnail, rows or
		' columns box raises an overflow instead of being stored.
		If Val(Me.txtThumbnailSize.Text) > 0 Then
			GetSubmissionOld.iThumbnailSize = CShort(Val(Me.txtThumbnailSize.Text))
		Else
			GetSubmissionOld.iThumbnailSize = 0
		End If
		
		If Val(Me.txtRows.Text) > 0 Then
			GetSubmissionOld.iRows = CShort(Val(Me.txtRows.Text))
		Else
			GetSubmissionOld.iRows = 0
		End If
		
		If Val(Me.txtColumns.Text) > 0 Then
			GetSubmissionOld.iCols = CShort(Val(Me.txtColumns.Text))
		Else
			GetSubmissionOld.iCols = 0
		End If
		
		
		If Not Me.chkPreview.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			GetSubmissionOld.bPreview = True
		Else
			GetSubmissionOld.bPreview = False
		End If
		
		If Me.chkSharpenAdaptive.Checked Then
			GetSubmissionOld.bSharpenAdaptive = True
		Else
			GetSubmissionOld.bSharpenAdaptive = False
		End If
		If Me.chkInterpolateLanczos.Checked Then
			GetSubmissionOld.bInterpolateLanczos = True
		Else
			GetSubmissionOld.bInterpolateLanczos = False
		End If
		
		GetSubmissionOld.fontWatermark = p_WatermarkFont
		GetSubmissionOld.fontColor = p_WatermarkFontColor
		If Me.chkUsePhotoshop.Checked Then
			GetSubmissionOld.bUsePhotoshop = True
		Else
			GetSubmissionOld.bDoPhotoshopAction = False
		End If
		' This check sets bDoPhotoshopAction in both branches, so its value depends only on the
		' run-action checkbox.
		If Me.chkRunPhotoshopAction.Checked Then
			GetSubmissionOld.bDoPhotoshopAction = True
		Else
			GetSubmissionOld.bDoPhotoshopAction = False
		End If
		GetSubmissionOld.PSRunAction = psRunAction
		GetSubmissionOld.PSRunActionSet = psRunActionSet
		
	End Function
	
End Class
