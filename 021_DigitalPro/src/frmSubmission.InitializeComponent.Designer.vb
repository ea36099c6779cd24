Partial Class frmSubmission
    Inherits DevExpress.XtraEditors.XtraForm
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSubmission))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.chkPortraitMagic = New DevExpress.XtraEditors.CheckEdit
		Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
		Me.chkZIPEmail = New DevExpress.XtraEditors.CheckEdit
		Me.chkRemoveWhenZipped = New DevExpress.XtraEditors.CheckEdit
		Me.txtPassword = New DevExpress.XtraEditors.TextEdit
		Me.chkZIPFile = New DevExpress.XtraEditors.CheckEdit
		Me.Frame6 = New DevExpress.XtraEditors.GroupControl
		Me.barProgress = New DevExpress.XtraEditors.ProgressBarControl
		Me.btnStop = New DevExpress.XtraEditors.SimpleButton
		Me.lblProgress = New System.Windows.Forms.Label
		Me.Frame5 = New DevExpress.XtraEditors.GroupControl
		Me.btnSaveSubmission = New DevExpress.XtraEditors.SimpleButton
		Me.cmbSubmissions = New DevExpress.XtraEditors.ComboBoxEdit
		Me.Frame4 = New DevExpress.XtraEditors.GroupControl
		Me.btnWebAdvanced = New DevExpress.XtraEditors.SimpleButton
		Me.lstWebTemplates = New DevExpress.XtraEditors.ComboBoxEdit
		Me.txtColumns = New DevExpress.XtraEditors.TextEdit
		Me.txtRows = New DevExpress.XtraEditors.TextEdit
		Me.chkPreview = New DevExpress.XtraEditors.CheckEdit
		Me.txtThumbnailSize = New DevExpress.XtraEditors.TextEdit
		Me._btnFolderLocation_2 = New DevExpress.XtraEditors.SimpleButton
		Me.chkWebPages = New DevExpress.XtraEditors.CheckEdit
		Me.lblColumns = New System.Windows.Forms.Label
		Me.lblRows = New System.Windows.Forms.Label
		Me.lblThumbnailSize = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Frame2 = New DevExpress.XtraEditors.GroupControl
		Me.Label2 = New System.Windows.Forms.Label
		Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl
		Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
		Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl
		Me.cmbRawOptions = New DevExpress.XtraEditors.ComboBoxEdit
		Me.chkUsePhotoshop = New DevExpress.XtraEditors.CheckEdit
		Me.chkRunPhotoshopAction = New DevExpress.XtraEditors.CheckEdit
		Me.lblPhotoshopAction = New DevExpress.XtraEditors.LabelControl
		Me.btnGetPhotoshopAction = New DevExpress.XtraEditors.SimpleButton
		Me.chkMagicColor = New DevExpress.XtraEditors.CheckEdit
		Me.chkZIPIncludeWeb = New DevExpress.XtraEditors.CheckEdit
		Me.chkDropShadow = New DevExpress.XtraEditors.CheckEdit
		Me.chkAutoLevel = New DevExpress.XtraEditors.CheckEdit
		Me.chkInterpolateLanczos = New DevExpress.XtraEditors.CheckEdit
		Me.chkSharpenAdaptive = New DevExpress.XtraEditors.CheckEdit
		Me.lblWatermarkFont = New System.Windows.Forms.Label
		Me.btnWatermarkFont = New DevExpress.XtraEditors.SimpleButton
		Me.txtWatermark = New DevExpress.XtraEditors.TextEdit
		Me.chkConvertsRGB = New DevExpress.XtraEditors.CheckEdit
		Me.txtSharpenThreshhold = New DevExpress.XtraEditors.TextEdit
		Me.txtSharpenRadius = New DevExpress.XtraEditors.TextEdit
		Me.chkConvertFormat = New DevExpress.XtraEditors.CheckEdit
		Me.chkDPI = New DevExpress.XtraEditors.CheckEdit
		Me.txtMaxSize = New DevExpress.XtraEditors.TextEdit
		Me.chkResize = New DevExpress.XtraEditors.CheckEdit
		Me.lstFileFormats = New DevExpress.XtraEditors.ListBoxControl
		Me.txtDPI = New DevExpress.XtraEditors.TextEdit
		Me.chkConvert = New DevExpress.XtraEditors.CheckEdit
		Me.txtSharpenAmount = New DevExpress.XtraEditors.TextEdit
		Me.chkPhotoInfo = New DevExpress.XtraEditors.CheckEdit
		Me.lblWatermark = New System.Windows.Forms.Label
		Me.lblSharpening = New System.Windows.Forms.Label
		Me.lblThreshhold = New System.Windows.Forms.Label
		Me.lblRadius = New System.Windows.Forms.Label
		Me.lblAmount = New System.Windows.Forms.Label
		Me.lblPixels = New System.Windows.Forms.Label
		Me.ctlWeb = New AxDPWEBLib.AxDPWeb
		Me.ctlImagePreview = New Atalasoft.Imaging.WinControls.WorkspaceViewer
		Me.cConvertLocations = New ctlConvertLocations
		Me.btnHelp = New DevExpress.XtraEditors.SimpleButton
		Me.CancelButton_Renamed = New DevExpress.XtraEditors.SimpleButton
		Me.OKButton = New DevExpress.XtraEditors.SimpleButton
		Me.Label1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		CType(Me.chkPortraitMagic.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkZIPEmail.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkRemoveWhenZipped.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtPassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkZIPFile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Frame6, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame6.SuspendLayout()
		CType(Me.barProgress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Frame5, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame5.SuspendLayout()
		CType(Me.cmbSubmissions.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Frame4, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame4.SuspendLayout()
		CType(Me.lstWebTemplates.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtColumns.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtRows.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkPreview.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtThumbnailSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkWebPages.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Frame2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame2.SuspendLayout()
		CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GroupControl1.SuspendLayout()
		CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GroupControl2.SuspendLayout()
		CType(Me.cmbRawOptions.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkUsePhotoshop.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkRunPhotoshopAction.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkMagicColor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkZIPIncludeWeb.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkDropShadow.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkAutoLevel.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkInterpolateLanczos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkSharpenAdaptive.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtWatermark.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkConvertsRGB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtSharpenThreshhold.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtSharpenRadius.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkConvertFormat.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkDPI.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtMaxSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkResize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lstFileFormats, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtDPI.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkConvert.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtSharpenAmount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkPhotoInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ctlWeb, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.ctlImagePreview.SuspendLayout()
		CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'chkPortraitMagic
		'
		Me.chkPortraitMagic.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkPortraitMagic.Location = New System.Drawing.Point(309, 182)
		Me.chkPortraitMagic.Name = "chkPortraitMagic"
		Me.chkPortraitMagic.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkPortraitMagic.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkPortraitMagic.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPortraitMagic.Properties.Appearance.Options.UseBackColor = True
		Me.chkPortraitMagic.Properties.Appearance.Options.UseFont = True
		Me.chkPortraitMagic.Properties.Appearance.Options.UseForeColor = True
		Me.chkPortraitMagic.Properties.Caption = "Portrait Magic (tm)"
		Me.chkPortraitMagic.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkPortraitMagic.Size = New System.Drawing.Size(133, 19)
		Me.chkPortraitMagic.TabIndex = 63
		Me.ToolTip1.SetToolTip(Me.chkPortraitMagic, "Automatically Enhance portraits by improving skintones and focus on the subject(s)" & _
				"")
		Me.chkPortraitMagic.ToolTipController = Me.ToolTipController1
		Me.chkPortraitMagic.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Hand
		Me.chkPortraitMagic.ToolTipTitle = "1-Click Portrait Enchancement"
		'
		'chkZIPEmail
		'
		Me.chkZIPEmail.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkZIPEmail.Location = New System.Drawing.Point(20, 72)
		Me.chkZIPEmail.Name = "chkZIPEmail"
		Me.chkZIPEmail.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkZIPEmail.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkZIPEmail.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkZIPEmail.Properties.Appearance.Options.UseBackColor = True
		Me.chkZIPEmail.Properties.Appearance.Options.UseFont = True
		Me.chkZIPEmail.Properties.Appearance.Options.UseForeColor = True
		Me.chkZIPEmail.Properties.Caption = "E-Mail ZIP file"
		Me.chkZIPEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkZIPEmail.Size = New System.Drawing.Size(120, 19)
		Me.chkZIPEmail.TabIndex = 25
		Me.ToolTip1.SetToolTip(Me.chkZIPEmail, "Check this box to remove the submitted files once they are successfully added to " & _
				"the ZIP archive. This does not affect the original images, only the submitted ver" & _
				"sion.")
		Me.chkZIPEmail.ToolTipController = Me.ToolTipController1
		Me.chkZIPEmail.ToolTipTitle = "ZIP-file only submission"
		'
		'chkRemoveWhenZipped
		'
		Me.chkRemoveWhenZipped.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkRemoveWhenZipped.Location = New System.Drawing.Point(20, 52)
		Me.chkRemoveWhenZipped.Name = "chkRemoveWhenZipped"
		Me.chkRemoveWhenZipped.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkRemoveWhenZipped.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRemoveWhenZipped.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRemoveWhenZipped.Properties.Appearance.Options.UseBackColor = True
		Me.chkRemoveWhenZipped.Properties.Appearance.Options.UseFont = True
		Me.chkRemoveWhenZipped.Properties.Appearance.Options.UseForeColor = True
		Me.chkRemoveWhenZipped.Properties.Caption = "Remove when Zipped"
		Me.chkRemoveWhenZipped.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkRemoveWhenZipped.Size = New System.Drawing.Size(140, 19)
		Me.chkRemoveWhenZipped.TabIndex = 24
		Me.ToolTip1.SetToolTip(Me.chkRemoveWhenZipped, "Check this box to remove the submitted files once they are successfully added to " & _
				"the ZIP archive. This does not affect the original images, only the submitted ver" & _
				"sion.")
		Me.chkRemoveWhenZipped.ToolTipController = Me.ToolTipController1
		Me.chkRemoveWhenZipped.ToolTipTitle = "ZIP-file only submission"
		'
		'txtPassword
		'
		Me.txtPassword.Location = New System.Drawing.Point(67, 26)
		Me.txtPassword.Name = "txtPassword"
		Me.txtPassword.Size = New System.Drawing.Size(83, 20)
		Me.txtPassword.TabIndex = 22
		Me.ToolTip1.SetToolTip(Me.txtPassword, "Enter the (optional) password with which to encrypt the ZIP file")
		Me.txtPassword.ToolTipController = Me.ToolTipController1
		Me.txtPassword.ToolTipTitle = "ZIP File Password"
		'
		'chkZIPFile
		'
		Me.chkZIPFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkZIPFile.Location = New System.Drawing.Point(9, 1)
		Me.chkZIPFile.Name = "chkZIPFile"
		Me.chkZIPFile.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkZIPFile.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkZIPFile.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkZIPFile.Properties.Appearance.Options.UseBackColor = True
		Me.chkZIPFile.Properties.Appearance.Options.UseFont = True
		Me.chkZIPFile.Properties.Appearance.Options.UseForeColor = True
		Me.chkZIPFile.Properties.Caption = "Create ZIP File"
		Me.chkZIPFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkZIPFile.Size = New System.Drawing.Size(140, 19)
		Me.chkZIPFile.TabIndex = 20
		Me.ToolTip1.SetToolTip(Me.chkZIPFile, "Create a ZIP file archive of the submitted images with the Photographers Name in " & _
				"the Submission folder")
		Me.chkZIPFile.ToolTipController = Me.ToolTipController1
		Me.chkZIPFile.ToolTipTitle = "Create ZIP Archive of Submission"
		'
		'Frame6
		'
		Me.Frame6.Appearance.BackColor = System.Drawing.SystemColors.Control
		Me.Frame6.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame6.Appearance.Options.UseBackColor = True
		Me.Frame6.Appearance.Options.UseForeColor = True
		Me.Frame6.Controls.Add(Me.barProgress)
		Me.Frame6.Controls.Add(Me.btnStop)
		Me.Frame6.Controls.Add(Me.lblProgress)
		Me.Frame6.Location = New System.Drawing.Point(8, 523)
		Me.Frame6.Name = "Frame6"
		Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame6.Size = New System.Drawing.Size(680, 68)
		Me.Frame6.TabIndex = 43
		Me.Frame6.Text = "Progress"
		'
		'barProgress
		'
		Me.barProgress.Location = New System.Drawing.Point(13, 45)
		Me.barProgress.Name = "barProgress"
		Me.barProgress.Properties.Step = 2
		Me.barProgress.Size = New System.Drawing.Size(554, 18)
		Me.barProgress.TabIndex = 45
		'
		'btnStop
		'
		Me.btnStop.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnStop.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnStop.Appearance.Options.UseFont = True
		Me.btnStop.Appearance.Options.UseForeColor = True
		Me.btnStop.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnStop.Location = New System.Drawing.Point(575, 23)
		Me.btnStop.Name = "btnStop"
		Me.btnStop.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnStop.Size = New System.Drawing.Size(60, 22)
		Me.btnStop.TabIndex = 30
		Me.btnStop.Text = "Stop"
		Me.btnStop.Visible = False
		'
		'lblProgress
		'
		Me.lblProgress.BackColor = System.Drawing.Color.Transparent
		Me.lblProgress.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblProgress.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblProgress.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblProgress.Location = New System.Drawing.Point(10, 20)
		Me.lblProgress.Name = "lblProgress"
		Me.lblProgress.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblProgress.Size = New System.Drawing.Size(557, 25)
		Me.lblProgress.TabIndex = 44
		'
		'Frame5
		'
		Me.Frame5.Appearance.BackColor = System.Drawing.SystemColors.Control
		Me.Frame5.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.Appearance.Options.UseBackColor = True
		Me.Frame5.Appearance.Options.UseForeColor = True
		Me.Frame5.Controls.Add(Me.btnSaveSubmission)
		Me.Frame5.Controls.Add(Me.cmbSubmissions)
		Me.Frame5.Location = New System.Drawing.Point(5, 117)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame5.Size = New System.Drawing.Size(682, 51)
		Me.Frame5.TabIndex = 39
		Me.Frame5.Text = "Use Batch Conversion Template:"
		'
		'btnSaveSubmission
		'
		Me.btnSaveSubmission.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnSaveSubmission.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnSaveSubmission.Appearance.Options.UseFont = True
		Me.btnSaveSubmission.Appearance.Options.UseForeColor = True
		Me.btnSaveSubmission.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnSaveSubmission.Location = New System.Drawing.Point(367, 23)
		Me.btnSaveSubmission.Name = "btnSaveSubmission"
		Me.btnSaveSubmission.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnSaveSubmission.Size = New System.Drawing.Size(93, 22)
		Me.btnSaveSubmission.TabIndex = 6
		Me.btnSaveSubmission.Text = "Save As..."
		'
		'cmbSubmissions
		'
		Me.cmbSubmissions.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbSubmissions.Location = New System.Drawing.Point(20, 24)
		Me.cmbSubmissions.Name = "cmbSubmissions"
		Me.cmbSubmissions.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
		Me.cmbSubmissions.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbSubmissions.Properties.Appearance.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbSubmissions.Properties.Appearance.Options.UseBackColor = True
		Me.cmbSubmissions.Properties.Appearance.Options.UseFont = True
		Me.cmbSubmissions.Properties.Appearance.Options.UseForeColor = True
		Me.cmbSubmissions.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
		Me.cmbSubmissions.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
		Me.cmbSubmissions.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbSubmissions.Size = New System.Drawing.Size(337, 20)
		Me.cmbSubmissions.TabIndex = 5
		'
		'Frame4
		'
		Me.Frame4.Appearance.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Appearance.Options.UseBackColor = True
		Me.Frame4.Appearance.Options.UseForeColor = True
		Me.Frame4.Controls.Add(Me.btnWebAdvanced)
		Me.Frame4.Controls.Add(Me.lstWebTemplates)
		Me.Frame4.Controls.Add(Me.txtColumns)
		Me.Frame4.Controls.Add(Me.txtRows)
		Me.Frame4.Controls.Add(Me.chkPreview)
		Me.Frame4.Controls.Add(Me.txtThumbnailSize)
		Me.Frame4.Controls.Add(Me._btnFolderLocation_2)
		Me.Frame4.Controls.Add(Me.chkWebPages)
		Me.Frame4.Controls.Add(Me.lblColumns)
		Me.Frame4.Controls.Add(Me.lblRows)
		Me.Frame4.Controls.Add(Me.lblThumbnailSize)
		Me.Frame4.Controls.Add(Me.Label3)
		Me.Frame4.Location = New System.Drawing.Point(8, 429)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame4.Size = New System.Drawing.Size(679, 88)
		Me.Frame4.TabIndex = 34
		'
		'btnWebAdvanced
		'
		Me.btnWebAdvanced.Location = New System.Drawing.Point(311, 54)
		Me.btnWebAdvanced.Name = "btnWebAdvanced"
		Me.btnWebAdvanced.Size = New System.Drawing.Size(96, 22)
		Me.btnWebAdvanced.TabIndex = 43
		Me.btnWebAdvanced.Text = "Advanced ..."
		'
		'lstWebTemplates
		'
		Me.lstWebTemplates.EditValue = "Select Web Template"
		Me.lstWebTemplates.Location = New System.Drawing.Point(101, 54)
		Me.lstWebTemplates.Name = "lstWebTemplates"
		Me.lstWebTemplates.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
		Me.lstWebTemplates.Properties.ImmediatePopup = True
		Me.lstWebTemplates.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
		Me.lstWebTemplates.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstWebTemplates.Size = New System.Drawing.Size(143, 20)
		Me.lstWebTemplates.TabIndex = 23
		'
		'txtColumns
		'
		Me.txtColumns.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtColumns.Location = New System.Drawing.Point(285, 25)
		Me.txtColumns.Name = "txtColumns"
		Me.txtColumns.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
		Me.txtColumns.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtColumns.Properties.Appearance.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtColumns.Properties.Appearance.Options.UseBackColor = True
		Me.txtColumns.Properties.Appearance.Options.UseFont = True
		Me.txtColumns.Properties.Appearance.Options.UseForeColor = True
		Me.txtColumns.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtColumns.Size = New System.Drawing.Size(25, 20)
		Me.txtColumns.TabIndex = 22
		'
		'txtRows
		'
		Me.txtRows.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtRows.Location = New System.Drawing.Point(195, 26)
		Me.txtRows.Name = "txtRows"
		Me.txtRows.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
		Me.txtRows.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtRows.Properties.Appearance.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtRows.Properties.Appearance.Options.UseBackColor = True
		Me.txtRows.Properties.Appearance.Options.UseFont = True
		Me.txtRows.Properties.Appearance.Options.UseForeColor = True
		Me.txtRows.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtRows.Size = New System.Drawing.Size(27, 20)
		Me.txtRows.TabIndex = 21
		'
		'chkPreview
		'
		Me.chkPreview.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkPreview.Location = New System.Drawing.Point(328, 25)
		Me.chkPreview.Name = "chkPreview"
		Me.chkPreview.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkPreview.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkPreview.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPreview.Properties.Appearance.Options.UseBackColor = True
		Me.chkPreview.Properties.Appearance.Options.UseFont = True
		Me.chkPreview.Properties.Appearance.Options.UseForeColor = True
		Me.chkPreview.Properties.Caption = "Preview"
		Me.chkPreview.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkPreview.Size = New System.Drawing.Size(113, 19)
		Me.chkPreview.TabIndex = 20
		'
		'txtThumbnailSize
		'
		Me.txtThumbnailSize.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtThumbnailSize.EditValue = "200"
		Me.txtThumbnailSize.Location = New System.Drawing.Point(99, 26)
		Me.txtThumbnailSize.Name = "txtThumbnailSize"
		Me.txtThumbnailSize.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
		Me.txtThumbnailSize.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtThumbnailSize.Properties.Appearance.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtThumbnailSize.Properties.Appearance.Options.UseBackColor = True
		Me.txtThumbnailSize.Properties.Appearance.Options.UseFont = True
		Me.txtThumbnailSize.Properties.Appearance.Options.UseForeColor = True
		Me.txtThumbnailSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtThumbnailSize.Size = New System.Drawing.Size(40, 20)
		Me.txtThumbnailSize.TabIndex = 19
		'
		'_btnFolderLocation_2
		'
		Me._btnFolderLocation_2.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._btnFolderLocation_2.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me._btnFolderLocation_2.Appearance.Options.UseFont = True
		Me._btnFolderLocation_2.Appearance.Options.UseForeColor = True
		Me._btnFolderLocation_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._btnFolderLocation_2.Image = CType(resources.GetObject("_btnFolderLocation_2.Image"), System.Drawing.Image)
		Me._btnFolderLocation_2.Location = New System.Drawing.Point(257, 54)
		Me._btnFolderLocation_2.Name = "_btnFolderLocation_2"
		Me._btnFolderLocation_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._btnFolderLocation_2.Size = New System.Drawing.Size(23, 22)
		Me._btnFolderLocation_2.TabIndex = 24
		Me._btnFolderLocation_2.Tag = "2"
		Me._btnFolderLocation_2.Visible = False
		'
		'chkWebPages
		'
		Me.chkWebPages.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkWebPages.Location = New System.Drawing.Point(7, 0)
		Me.chkWebPages.Name = "chkWebPages"
		Me.chkWebPages.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkWebPages.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkWebPages.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkWebPages.Properties.Appearance.Options.UseBackColor = True
		Me.chkWebPages.Properties.Appearance.Options.UseFont = True
		Me.chkWebPages.Properties.Appearance.Options.UseForeColor = True
		Me.chkWebPages.Properties.Caption = "Create HTML pages and thumbnails for Web viewing"
		Me.chkWebPages.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkWebPages.Size = New System.Drawing.Size(303, 19)
		Me.chkWebPages.TabIndex = 18
		'
		'lblColumns
		'
		Me.lblColumns.BackColor = System.Drawing.Color.Transparent
		Me.lblColumns.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblColumns.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblColumns.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblColumns.Location = New System.Drawing.Point(233, 29)
		Me.lblColumns.Name = "lblColumns"
		Me.lblColumns.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblColumns.Size = New System.Drawing.Size(53, 20)
		Me.lblColumns.TabIndex = 42
		Me.lblColumns.Text = "Columns:"
		Me.lblColumns.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblRows
		'
		Me.lblRows.BackColor = System.Drawing.Color.Transparent
		Me.lblRows.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRows.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRows.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRows.Location = New System.Drawing.Point(146, 28)
		Me.lblRows.Name = "lblRows"
		Me.lblRows.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRows.Size = New System.Drawing.Size(46, 15)
		Me.lblRows.TabIndex = 41
		Me.lblRows.Text = "Rows:"
		Me.lblRows.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblThumbnailSize
		'
		Me.lblThumbnailSize.BackColor = System.Drawing.Color.Transparent
		Me.lblThumbnailSize.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblThumbnailSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblThumbnailSize.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblThumbnailSize.Location = New System.Drawing.Point(7, 26)
		Me.lblThumbnailSize.Name = "lblThumbnailSize"
		Me.lblThumbnailSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblThumbnailSize.Size = New System.Drawing.Size(86, 19)
		Me.lblThumbnailSize.TabIndex = 38
		Me.lblThumbnailSize.Text = "Thumbnail Size:"
		Me.lblThumbnailSize.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.Color.Transparent
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(6, 54)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(89, 20)
		Me.Label3.TabIndex = 37
		Me.Label3.Text = "Web Template:"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Frame2
		'
		Me.Frame2.Appearance.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Appearance.Options.UseBackColor = True
		Me.Frame2.Appearance.Options.UseForeColor = True
		Me.Frame2.Controls.Add(Me.Label2)
		Me.Frame2.Controls.Add(Me.GroupControl1)
		Me.Frame2.Controls.Add(Me.GroupControl2)
		Me.Frame2.Controls.Add(Me.chkPortraitMagic)
		Me.Frame2.Controls.Add(Me.chkMagicColor)
		Me.Frame2.Controls.Add(Me.chkZIPIncludeWeb)
		Me.Frame2.Controls.Add(Me.chkDropShadow)
		Me.Frame2.Controls.Add(Me.chkAutoLevel)
		Me.Frame2.Controls.Add(Me.chkInterpolateLanczos)
		Me.Frame2.Controls.Add(Me.chkSharpenAdaptive)
		Me.Frame2.Controls.Add(Me.lblWatermarkFont)
		Me.Frame2.Controls.Add(Me.btnWatermarkFont)
		Me.Frame2.Controls.Add(Me.txtWatermark)
		Me.Frame2.Controls.Add(Me.chkConvertsRGB)
		Me.Frame2.Controls.Add(Me.txtSharpenThreshhold)
		Me.Frame2.Controls.Add(Me.txtSharpenRadius)
		Me.Frame2.Controls.Add(Me.chkConvertFormat)
		Me.Frame2.Controls.Add(Me.chkDPI)
		Me.Frame2.Controls.Add(Me.txtMaxSize)
		Me.Frame2.Controls.Add(Me.chkResize)
		Me.Frame2.Controls.Add(Me.lstFileFormats)
		Me.Frame2.Controls.Add(Me.txtDPI)
		Me.Frame2.Controls.Add(Me.chkConvert)
		Me.Frame2.Controls.Add(Me.txtSharpenAmount)
		Me.Frame2.Controls.Add(Me.chkPhotoInfo)
		Me.Frame2.Controls.Add(Me.lblWatermark)
		Me.Frame2.Controls.Add(Me.lblSharpening)
		Me.Frame2.Controls.Add(Me.lblThreshhold)
		Me.Frame2.Controls.Add(Me.lblRadius)
		Me.Frame2.Controls.Add(Me.lblAmount)
		Me.Frame2.Controls.Add(Me.lblPixels)
		Me.Frame2.Location = New System.Drawing.Point(5, 174)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(682, 243)
		Me.Frame2.TabIndex = 31
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(311, 29)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(133, 20)
		Me.Label2.TabIndex = 66
		Me.Label2.Text = "Output File Format:"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'GroupControl1
		'
		Me.GroupControl1.Controls.Add(Me.chkZIPEmail)
		Me.GroupControl1.Controls.Add(Me.chkRemoveWhenZipped)
		Me.GroupControl1.Controls.Add(Me.LabelControl1)
		Me.GroupControl1.Controls.Add(Me.txtPassword)
		Me.GroupControl1.Controls.Add(Me.chkZIPFile)
		Me.GroupControl1.Location = New System.Drawing.Point(479, 145)
		Me.GroupControl1.Name = "GroupControl1"
		Me.GroupControl1.Size = New System.Drawing.Size(187, 93)
		Me.GroupControl1.TabIndex = 65
		'
		'LabelControl1
		'
		Me.LabelControl1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
		Me.LabelControl1.Location = New System.Drawing.Point(7, 31)
		Me.LabelControl1.Name = "LabelControl1"
		Me.LabelControl1.Size = New System.Drawing.Size(50, 13)
		Me.LabelControl1.TabIndex = 23
		Me.LabelControl1.Text = "Password:"
		'
		'GroupControl2
		'
		Me.GroupControl2.Controls.Add(Me.cmbRawOptions)
		Me.GroupControl2.Controls.Add(Me.chkUsePhotoshop)
		Me.GroupControl2.Controls.Add(Me.chkRunPhotoshopAction)
		Me.GroupControl2.Controls.Add(Me.lblPhotoshopAction)
		Me.GroupControl2.Controls.Add(Me.btnGetPhotoshopAction)
		Me.GroupControl2.Location = New System.Drawing.Point(479, 23)
		Me.GroupControl2.Name = "GroupControl2"
		Me.GroupControl2.Size = New System.Drawing.Size(186, 120)
		Me.GroupControl2.TabIndex = 64
		Me.GroupControl2.Text = "..."
		'
		'cmbRawOptions
		'
		Me.cmbRawOptions.EditValue = "Raw Using First Image"
		Me.cmbRawOptions.Location = New System.Drawing.Point(20, 95)
		Me.cmbRawOptions.Name = "cmbRawOptions"
		Me.cmbRawOptions.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
		Me.cmbRawOptions.Properties.DropDownRows = 3
		Me.cmbRawOptions.Properties.ImmediatePopup = True
		Me.cmbRawOptions.Properties.Items.AddRange(New Object() {"Submit selected images", "Submit companion Raw images also", "Submit only Raw images"})
		Me.cmbRawOptions.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
		Me.cmbRawOptions.Size = New System.Drawing.Size(152, 20)
		Me.cmbRawOptions.TabIndex = 66
		'
		'chkUsePhotoshop
		'
		Me.chkUsePhotoshop.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkUsePhotoshop.Location = New System.Drawing.Point(5, 1)
		Me.chkUsePhotoshop.Name = "chkUsePhotoshop"
		Me.chkUsePhotoshop.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkUsePhotoshop.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkUsePhotoshop.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkUsePhotoshop.Properties.Appearance.Options.UseBackColor = True
		Me.chkUsePhotoshop.Properties.Appearance.Options.UseFont = True
		Me.chkUsePhotoshop.Properties.Appearance.Options.UseForeColor = True
		Me.chkUsePhotoshop.Properties.Caption = "Use Photoshop to Process"
		Me.chkUsePhotoshop.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkUsePhotoshop.Size = New System.Drawing.Size(177, 19)
		Me.chkUsePhotoshop.TabIndex = 65
		'
		'chkRunPhotoshopAction
		'
		Me.chkRunPhotoshopAction.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkRunPhotoshopAction.Location = New System.Drawing.Point(18, 22)
		Me.chkRunPhotoshopAction.Name = "chkRunPhotoshopAction"
		Me.chkRunPhotoshopAction.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkRunPhotoshopAction.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRunPhotoshopAction.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRunPhotoshopAction.Properties.Appearance.Options.UseBackColor = True
		Me.chkRunPhotoshopAction.Properties.Appearance.Options.UseFont = True
		Me.chkRunPhotoshopAction.Properties.Appearance.Options.UseForeColor = True
		Me.chkRunPhotoshopAction.Properties.Caption = "Run Photoshop Action"
		Me.chkRunPhotoshopAction.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkRunPhotoshopAction.Size = New System.Drawing.Size(163, 19)
		Me.chkRunPhotoshopAction.TabIndex = 8
		'
		'lblPhotoshopAction
		'
		Me.lblPhotoshopAction.Location = New System.Drawing.Point(20, 72)
		Me.lblPhotoshopAction.Name = "lblPhotoshopAction"
		Me.lblPhotoshopAction.Size = New System.Drawing.Size(83, 13)
		Me.lblPhotoshopAction.TabIndex = 1
		Me.lblPhotoshopAction.Text = "<none selected>"
		'
		'btnGetPhotoshopAction
		'
		Me.btnGetPhotoshopAction.Location = New System.Drawing.Point(20, 47)
		Me.btnGetPhotoshopAction.Name = "btnGetPhotoshopAction"
		Me.btnGetPhotoshopAction.Size = New System.Drawing.Size(152, 21)
		Me.btnGetPhotoshopAction.TabIndex = 0
		Me.btnGetPhotoshopAction.Text = "Select Action ..."
		'
		'chkMagicColor
		'
		Me.chkMagicColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkMagicColor.Location = New System.Drawing.Point(309, 162)
		Me.chkMagicColor.Name = "chkMagicColor"
		Me.chkMagicColor.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkMagicColor.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkMagicColor.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkMagicColor.Properties.Appearance.Options.UseBackColor = True
		Me.chkMagicColor.Properties.Appearance.Options.UseFont = True
		Me.chkMagicColor.Properties.Appearance.Options.UseForeColor = True
		Me.chkMagicColor.Properties.Caption = "Color Magic (tm)"
		Me.chkMagicColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkMagicColor.Size = New System.Drawing.Size(133, 19)
		Me.chkMagicColor.TabIndex = 62
		'
		'chkZIPIncludeWeb
		'
		Me.chkZIPIncludeWeb.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkZIPIncludeWeb.Location = New System.Drawing.Point(107, 219)
		Me.chkZIPIncludeWeb.Name = "chkZIPIncludeWeb"
		Me.chkZIPIncludeWeb.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkZIPIncludeWeb.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkZIPIncludeWeb.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkZIPIncludeWeb.Properties.Appearance.Options.UseBackColor = True
		Me.chkZIPIncludeWeb.Properties.Appearance.Options.UseFont = True
		Me.chkZIPIncludeWeb.Properties.Appearance.Options.UseForeColor = True
		Me.chkZIPIncludeWeb.Properties.Caption = "Include Web Pages"
		Me.chkZIPIncludeWeb.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkZIPIncludeWeb.Size = New System.Drawing.Size(120, 19)
		Me.chkZIPIncludeWeb.TabIndex = 21
		Me.chkZIPIncludeWeb.Visible = False
		'
		'chkDropShadow
		'
		Me.chkDropShadow.Location = New System.Drawing.Point(47, 143)
		Me.chkDropShadow.Name = "chkDropShadow"
		Me.chkDropShadow.Properties.Caption = "Add Drop Shadow"
		Me.chkDropShadow.Size = New System.Drawing.Size(200, 19)
		Me.chkDropShadow.TabIndex = 61
		'
		'chkAutoLevel
		'
		Me.chkAutoLevel.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkAutoLevel.Location = New System.Drawing.Point(309, 207)
		Me.chkAutoLevel.Name = "chkAutoLevel"
		Me.chkAutoLevel.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkAutoLevel.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAutoLevel.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAutoLevel.Properties.Appearance.Options.UseBackColor = True
		Me.chkAutoLevel.Properties.Appearance.Options.UseFont = True
		Me.chkAutoLevel.Properties.Appearance.Options.UseForeColor = True
		Me.chkAutoLevel.Properties.Caption = "Auto-Level Images"
		Me.chkAutoLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAutoLevel.Size = New System.Drawing.Size(133, 19)
		Me.chkAutoLevel.TabIndex = 60
		Me.chkAutoLevel.Visible = False
		'
		'chkInterpolateLanczos
		'
		Me.chkInterpolateLanczos.Location = New System.Drawing.Point(47, 124)
		Me.chkInterpolateLanczos.Name = "chkInterpolateLanczos"
		Me.chkInterpolateLanczos.Properties.Caption = "Use Lanczos Interpolation (Slow)"
		Me.chkInterpolateLanczos.Size = New System.Drawing.Size(200, 19)
		Me.chkInterpolateLanczos.TabIndex = 59
		'
		'chkSharpenAdaptive
		'
		Me.chkSharpenAdaptive.Location = New System.Drawing.Point(47, 104)
		Me.chkSharpenAdaptive.Name = "chkSharpenAdaptive"
		Me.chkSharpenAdaptive.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSharpenAdaptive.Properties.Appearance.Options.UseForeColor = True
		Me.chkSharpenAdaptive.Properties.Caption = "Use Adaptive Sharpening (Slow)"
		Me.chkSharpenAdaptive.Size = New System.Drawing.Size(200, 19)
		Me.chkSharpenAdaptive.TabIndex = 58
		'
		'lblWatermarkFont
		'
		Me.lblWatermarkFont.BackColor = System.Drawing.Color.Transparent
		Me.lblWatermarkFont.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWatermarkFont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWatermarkFont.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWatermarkFont.Location = New System.Drawing.Point(73, 195)
		Me.lblWatermarkFont.Name = "lblWatermarkFont"
		Me.lblWatermarkFont.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWatermarkFont.Size = New System.Drawing.Size(174, 20)
		Me.lblWatermarkFont.TabIndex = 57
		'
		'btnWatermarkFont
		'
		Me.btnWatermarkFont.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnWatermarkFont.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnWatermarkFont.Appearance.Options.UseFont = True
		Me.btnWatermarkFont.Appearance.Options.UseForeColor = True
		Me.btnWatermarkFont.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnWatermarkFont.Location = New System.Drawing.Point(23, 195)
		Me.btnWatermarkFont.Name = "btnWatermarkFont"
		Me.btnWatermarkFont.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnWatermarkFont.Size = New System.Drawing.Size(44, 20)
		Me.btnWatermarkFont.TabIndex = 56
		Me.btnWatermarkFont.Text = "Font..."
		'
		'txtWatermark
		'
		Me.txtWatermark.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtWatermark.Location = New System.Drawing.Point(73, 164)
		Me.txtWatermark.Name = "txtWatermark"
		Me.txtWatermark.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
		Me.txtWatermark.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtWatermark.Properties.Appearance.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtWatermark.Properties.Appearance.Options.UseBackColor = True
		Me.txtWatermark.Properties.Appearance.Options.UseFont = True
		Me.txtWatermark.Properties.Appearance.Options.UseForeColor = True
		Me.txtWatermark.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtWatermark.Size = New System.Drawing.Size(174, 20)
		Me.txtWatermark.TabIndex = 53
		'
		'chkConvertsRGB
		'
		Me.chkConvertsRGB.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkConvertsRGB.Location = New System.Drawing.Point(309, 143)
		Me.chkConvertsRGB.Name = "chkConvertsRGB"
		Me.chkConvertsRGB.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkConvertsRGB.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkConvertsRGB.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkConvertsRGB.Properties.Appearance.Options.UseBackColor = True
		Me.chkConvertsRGB.Properties.Appearance.Options.UseFont = True
		Me.chkConvertsRGB.Properties.Appearance.Options.UseForeColor = True
		Me.chkConvertsRGB.Properties.Caption = "Convert to sRGB / Web"
		Me.chkConvertsRGB.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkConvertsRGB.Size = New System.Drawing.Size(157, 19)
		Me.chkConvertsRGB.TabIndex = 51
		'
		'txtSharpenThreshhold
		'
		Me.txtSharpenThreshhold.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSharpenThreshhold.EditValue = "0"
		Me.txtSharpenThreshhold.Location = New System.Drawing.Point(200, 78)
		Me.txtSharpenThreshhold.Name = "txtSharpenThreshhold"
		Me.txtSharpenThreshhold.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
		Me.txtSharpenThreshhold.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSharpenThreshhold.Properties.Appearance.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSharpenThreshhold.Properties.Appearance.Options.UseBackColor = True
		Me.txtSharpenThreshhold.Properties.Appearance.Options.UseFont = True
		Me.txtSharpenThreshhold.Properties.Appearance.Options.UseForeColor = True
		Me.txtSharpenThreshhold.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSharpenThreshhold.Size = New System.Drawing.Size(27, 20)
		Me.txtSharpenThreshhold.TabIndex = 14
		'
		'txtSharpenRadius
		'
		Me.txtSharpenRadius.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSharpenRadius.EditValue = "0"
		Me.txtSharpenRadius.Location = New System.Drawing.Point(127, 78)
		Me.txtSharpenRadius.Name = "txtSharpenRadius"
		Me.txtSharpenRadius.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
		Me.txtSharpenRadius.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSharpenRadius.Properties.Appearance.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSharpenRadius.Properties.Appearance.Options.UseBackColor = True
		Me.txtSharpenRadius.Properties.Appearance.Options.UseFont = True
		Me.txtSharpenRadius.Properties.Appearance.Options.UseForeColor = True
		Me.txtSharpenRadius.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSharpenRadius.Size = New System.Drawing.Size(26, 20)
		Me.txtSharpenRadius.TabIndex = 13
		'
		'chkConvertFormat
		'
		Me.chkConvertFormat.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkConvertFormat.Location = New System.Drawing.Point(33, 217)
		Me.chkConvertFormat.Name = "chkConvertFormat"
		Me.chkConvertFormat.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkConvertFormat.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkConvertFormat.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkConvertFormat.Properties.Appearance.Options.UseBackColor = True
		Me.chkConvertFormat.Properties.Appearance.Options.UseFont = True
		Me.chkConvertFormat.Properties.Appearance.Options.UseForeColor = True
		Me.chkConvertFormat.Properties.Caption = "Convert to Format:"
		Me.chkConvertFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkConvertFormat.Size = New System.Drawing.Size(120, 19)
		Me.chkConvertFormat.TabIndex = 15
		Me.chkConvertFormat.Visible = False
		'
		'chkDPI
		'
		Me.chkDPI.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDPI.Location = New System.Drawing.Point(22, 45)
		Me.chkDPI.Name = "chkDPI"
		Me.chkDPI.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkDPI.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDPI.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDPI.Properties.Appearance.Options.UseBackColor = True
		Me.chkDPI.Properties.Appearance.Options.UseFont = True
		Me.chkDPI.Properties.Appearance.Options.UseForeColor = True
		Me.chkDPI.Properties.Caption = "Set DPI:"
		Me.chkDPI.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDPI.Size = New System.Drawing.Size(71, 19)
		Me.chkDPI.TabIndex = 10
		'
		'txtMaxSize
		'
		Me.txtMaxSize.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMaxSize.Location = New System.Drawing.Point(93, 23)
		Me.txtMaxSize.Name = "txtMaxSize"
		Me.txtMaxSize.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
		Me.txtMaxSize.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtMaxSize.Properties.Appearance.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMaxSize.Properties.Appearance.Options.UseBackColor = True
		Me.txtMaxSize.Properties.Appearance.Options.UseFont = True
		Me.txtMaxSize.Properties.Appearance.Options.UseForeColor = True
		Me.txtMaxSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMaxSize.Size = New System.Drawing.Size(47, 20)
		Me.txtMaxSize.TabIndex = 9
		'
		'chkResize
		'
		Me.chkResize.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkResize.Location = New System.Drawing.Point(22, 20)
		Me.chkResize.Name = "chkResize"
		Me.chkResize.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkResize.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkResize.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkResize.Properties.Appearance.Options.UseBackColor = True
		Me.chkResize.Properties.Appearance.Options.UseFont = True
		Me.chkResize.Properties.Appearance.Options.UseForeColor = True
		Me.chkResize.Properties.Caption = "Resize to:"
		Me.chkResize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkResize.Size = New System.Drawing.Size(73, 19)
		Me.chkResize.TabIndex = 8
		'
		'lstFileFormats
		'
		Me.lstFileFormats.Appearance.BackColor = System.Drawing.SystemColors.Window
		Me.lstFileFormats.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstFileFormats.Appearance.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstFileFormats.Appearance.Options.UseBackColor = True
		Me.lstFileFormats.Appearance.Options.UseFont = True
		Me.lstFileFormats.Appearance.Options.UseForeColor = True
		Me.lstFileFormats.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstFileFormats.ItemHeight = 14
		Me.lstFileFormats.Location = New System.Drawing.Point(311, 52)
		Me.lstFileFormats.Name = "lstFileFormats"
		Me.lstFileFormats.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstFileFormats.Size = New System.Drawing.Size(151, 60)
		Me.lstFileFormats.TabIndex = 16
		'
		'txtDPI
		'
		Me.txtDPI.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDPI.EditValue = "300"
		Me.txtDPI.Location = New System.Drawing.Point(93, 44)
		Me.txtDPI.Name = "txtDPI"
		Me.txtDPI.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
		Me.txtDPI.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDPI.Properties.Appearance.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDPI.Properties.Appearance.Options.UseBackColor = True
		Me.txtDPI.Properties.Appearance.Options.UseFont = True
		Me.txtDPI.Properties.Appearance.Options.UseForeColor = True
		Me.txtDPI.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDPI.Size = New System.Drawing.Size(47, 20)
		Me.txtDPI.TabIndex = 11
		'
		'chkConvert
		'
		Me.chkConvert.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkConvert.Location = New System.Drawing.Point(7, 0)
		Me.chkConvert.Name = "chkConvert"
		Me.chkConvert.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkConvert.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkConvert.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkConvert.Properties.Appearance.Options.UseBackColor = True
		Me.chkConvert.Properties.Appearance.Options.UseFont = True
		Me.chkConvert.Properties.Appearance.Options.UseForeColor = True
		Me.chkConvert.Properties.Caption = "Batch process images while copying"
		Me.chkConvert.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkConvert.Size = New System.Drawing.Size(215, 19)
		Me.chkConvert.TabIndex = 7
		'
		'txtSharpenAmount
		'
		Me.txtSharpenAmount.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSharpenAmount.EditValue = "0"
		Me.txtSharpenAmount.Location = New System.Drawing.Point(67, 78)
		Me.txtSharpenAmount.Name = "txtSharpenAmount"
		Me.txtSharpenAmount.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
		Me.txtSharpenAmount.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSharpenAmount.Properties.Appearance.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSharpenAmount.Properties.Appearance.Options.UseBackColor = True
		Me.txtSharpenAmount.Properties.Appearance.Options.UseFont = True
		Me.txtSharpenAmount.Properties.Appearance.Options.UseForeColor = True
		Me.txtSharpenAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSharpenAmount.Size = New System.Drawing.Size(33, 20)
		Me.txtSharpenAmount.TabIndex = 12
		'
		'chkPhotoInfo
		'
		Me.chkPhotoInfo.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkPhotoInfo.Location = New System.Drawing.Point(309, 124)
		Me.chkPhotoInfo.Name = "chkPhotoInfo"
		Me.chkPhotoInfo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.chkPhotoInfo.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkPhotoInfo.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPhotoInfo.Properties.Appearance.Options.UseBackColor = True
		Me.chkPhotoInfo.Properties.Appearance.Options.UseFont = True
		Me.chkPhotoInfo.Properties.Appearance.Options.UseForeColor = True
		Me.chkPhotoInfo.Properties.Caption = "Add EXIF info as IPTC"
		Me.chkPhotoInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkPhotoInfo.Size = New System.Drawing.Size(133, 19)
		Me.chkPhotoInfo.TabIndex = 17
		'
		'lblWatermark
		'
		Me.lblWatermark.BackColor = System.Drawing.Color.Transparent
		Me.lblWatermark.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWatermark.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWatermark.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWatermark.Location = New System.Drawing.Point(7, 168)
		Me.lblWatermark.Name = "lblWatermark"
		Me.lblWatermark.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWatermark.Size = New System.Drawing.Size(60, 13)
		Me.lblWatermark.TabIndex = 52
		Me.lblWatermark.Text = "Watermark:"
		'
		'lblSharpening
		'
		Me.lblSharpening.BackColor = System.Drawing.Color.Transparent
		Me.lblSharpening.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSharpening.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSharpening.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSharpening.Location = New System.Drawing.Point(13, 78)
		Me.lblSharpening.Name = "lblSharpening"
		Me.lblSharpening.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSharpening.Size = New System.Drawing.Size(54, 13)
		Me.lblSharpening.TabIndex = 49
		Me.lblSharpening.Text = "Sharpen:"
		Me.lblSharpening.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblThreshhold
		'
		Me.lblThreshhold.BackColor = System.Drawing.Color.Transparent
		Me.lblThreshhold.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblThreshhold.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblThreshhold.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblThreshhold.Location = New System.Drawing.Point(233, 78)
		Me.lblThreshhold.Name = "lblThreshhold"
		Me.lblThreshhold.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblThreshhold.Size = New System.Drawing.Size(67, 20)
		Me.lblThreshhold.TabIndex = 47
		Me.lblThreshhold.Text = "Threshhold"
		'
		'lblRadius
		'
		Me.lblRadius.BackColor = System.Drawing.Color.Transparent
		Me.lblRadius.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRadius.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRadius.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRadius.Location = New System.Drawing.Point(160, 78)
		Me.lblRadius.Name = "lblRadius"
		Me.lblRadius.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRadius.Size = New System.Drawing.Size(40, 13)
		Me.lblRadius.TabIndex = 46
		Me.lblRadius.Text = "Radius"
		'
		'lblAmount
		'
		Me.lblAmount.BackColor = System.Drawing.Color.Transparent
		Me.lblAmount.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAmount.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAmount.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblAmount.Location = New System.Drawing.Point(107, 85)
		Me.lblAmount.Name = "lblAmount"
		Me.lblAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAmount.Size = New System.Drawing.Size(13, 18)
		Me.lblAmount.TabIndex = 45
		Me.lblAmount.Text = "%"
		'
		'lblPixels
		'
		Me.lblPixels.BackColor = System.Drawing.Color.Transparent
		Me.lblPixels.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPixels.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPixels.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPixels.Location = New System.Drawing.Point(146, 23)
		Me.lblPixels.Name = "lblPixels"
		Me.lblPixels.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPixels.Size = New System.Drawing.Size(47, 20)
		Me.lblPixels.TabIndex = 33
		Me.lblPixels.Text = "pixels."
		'
		'ctlWeb
		'
		Me.ctlWeb.Enabled = True
		Me.ctlWeb.Location = New System.Drawing.Point(0, 0)
		Me.ctlWeb.Name = "ctlWeb"
		Me.ctlWeb.OcxState = CType(resources.GetObject("ctlWeb.OcxState"), System.Windows.Forms.AxHost.State)
		Me.ctlWeb.Size = New System.Drawing.Size(52, 40)
		Me.ctlWeb.TabIndex = 52
		'
		'ctlImagePreview
		'
		Me.ctlImagePreview.AntialiasDisplay = Atalasoft.Imaging.WinControls.AntialiasDisplayMode.ScaleToGray
		Me.ctlImagePreview.AutoZoom = Atalasoft.Imaging.WinControls.AutoZoomMode.BestFit
		Me.ctlImagePreview.Controls.Add(Me.ctlWeb)
		Me.ctlImagePreview.DisplayProfile = Nothing
		Me.ctlImagePreview.Location = New System.Drawing.Point(702, 206)
		Me.ctlImagePreview.Magnifier.BackColor = System.Drawing.Color.White
		Me.ctlImagePreview.Magnifier.BorderColor = System.Drawing.Color.Black
		Me.ctlImagePreview.Magnifier.Size = New System.Drawing.Size(100, 100)
		Me.ctlImagePreview.Name = "ctlImagePreview"
		Me.ctlImagePreview.OutputProfile = Nothing
		Me.ctlImagePreview.Selection = Nothing
		Me.ctlImagePreview.Size = New System.Drawing.Size(122, 146)
		Me.ctlImagePreview.TabIndex = 54
		Me.ctlImagePreview.Text = "Preview"
		'
		'cConvertLocations
		'
		Me.cConvertLocations.Location = New System.Drawing.Point(5, 0)
		Me.cConvertLocations.Name = "cConvertLocations"
		Me.cConvertLocations.Size = New System.Drawing.Size(602, 114)
		Me.cConvertLocations.TabIndex = 55
		'
		'btnHelp
		'
		Me.btnHelp.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnHelp.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnHelp.Appearance.Options.UseFont = True
		Me.btnHelp.Appearance.Options.UseForeColor = True
		Me.btnHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnHelp.Location = New System.Drawing.Point(707, 117)
		Me.btnHelp.Name = "btnHelp"
		Me.btnHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnHelp.Size = New System.Drawing.Size(93, 26)
		Me.btnHelp.TabIndex = 28
		Me.btnHelp.Text = "Help"
		'
		'CancelButton_Renamed
		'
		Me.CancelButton_Renamed.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CancelButton_Renamed.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CancelButton_Renamed.Appearance.Options.UseFont = True
		Me.CancelButton_Renamed.Appearance.Options.UseForeColor = True
		Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.CancelButton_Renamed.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.CancelButton_Renamed.Location = New System.Drawing.Point(707, 59)
		Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
		Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CancelButton_Renamed.Size = New System.Drawing.Size(93, 26)
		Me.CancelButton_Renamed.TabIndex = 27
		Me.CancelButton_Renamed.Text = "Cancel"
		'
		'OKButton
		'
		Me.OKButton.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OKButton.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OKButton.Appearance.Options.UseFont = True
		Me.OKButton.Appearance.Options.UseForeColor = True
		Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.OKButton.Location = New System.Drawing.Point(707, 20)
		Me.OKButton.Name = "OKButton"
		Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OKButton.Size = New System.Drawing.Size(93, 26)
		Me.OKButton.TabIndex = 25
		Me.OKButton.Text = "OK"
		'
		'Appearance
		'
		Me.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Appearance.Options.UseFont = True
		'
		'frmSubmission
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.AutoScroll = True
		Me.CancelButton = Me.CancelButton_Renamed
		Me.ClientSize = New System.Drawing.Size(836, 603)
		Me.Controls.Add(Me.cConvertLocations)
		Me.Controls.Add(Me.ctlImagePreview)
		Me.Controls.Add(Me.Frame6)
		Me.Controls.Add(Me.Frame5)
		Me.Controls.Add(Me.btnHelp)
		Me.Controls.Add(Me.Frame4)
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.CancelButton_Renamed)
		Me.Controls.Add(Me.OKButton)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(184, 251)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSubmission"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "DigitalPro: Batch Convert / Submit Images ..."
		CType(Me.chkPortraitMagic.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkZIPEmail.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkRemoveWhenZipped.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtPassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkZIPFile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Frame6, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame6.ResumeLayout(False)
		CType(Me.barProgress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Frame5, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame5.ResumeLayout(False)
		CType(Me.cmbSubmissions.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Frame4, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame4.ResumeLayout(False)
		CType(Me.lstWebTemplates.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtColumns.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtRows.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkPreview.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtThumbnailSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkWebPages.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Frame2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame2.ResumeLayout(False)
		CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GroupControl1.ResumeLayout(False)
		Me.GroupControl1.PerformLayout()
		CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GroupControl2.ResumeLayout(False)
		Me.GroupControl2.PerformLayout()
		CType(Me.cmbRawOptions.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkUsePhotoshop.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkRunPhotoshopAction.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkMagicColor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkZIPIncludeWeb.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkDropShadow.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkAutoLevel.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkInterpolateLanczos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkSharpenAdaptive.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtWatermark.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkConvertsRGB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtSharpenThreshhold.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtSharpenRadius.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkConvertFormat.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkDPI.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtMaxSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkResize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lstFileFormats, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtDPI.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkConvert.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtSharpenAmount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkPhotoInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.ctlWeb, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ctlImagePreview.ResumeLayout(False)
		CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
