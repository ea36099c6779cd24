Partial Class frmConvertRaw
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim WindowsClassicWizardRenderer1 As ActiproSoftware.Wizard.WindowsClassicWizardRenderer = New ActiproSoftware.Wizard.WindowsClassicWizardRenderer
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConvertRaw))
        Me.wizConvertRaw = New ActiproSoftware.Wizard.Wizard
        Me.pgWelcome = New ActiproSoftware.Wizard.WizardWelcomePage
        Me.ctlWeb = New AxDPWEBLib.AxDPWeb
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pgImages = New ActiproSoftware.Wizard.WizardPage
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.Frame5 = New DevExpress.XtraEditors.GroupControl
        Me.cmbSubmissions = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cConvertLocations = New DigitalPro.ctlConvertLocations
        Me.pgOptions = New ActiproSoftware.Wizard.WizardPage
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl
        Me.GroupBox2 = New DevExpress.XtraEditors.GroupControl
        Me.cmbUnits = New DevExpress.XtraEditors.ComboBoxEdit
        Me.txtDPI = New DevExpress.XtraEditors.TextEdit
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtMaxSize = New DevExpress.XtraEditors.TextEdit
        Me.Label14 = New System.Windows.Forms.Label
        Me.chkResize = New DevExpress.XtraEditors.CheckEdit
        Me.GroupBox1 = New DevExpress.XtraEditors.GroupControl
        Me.chkConvertFormat = New DevExpress.XtraEditors.CheckEdit
        Me.lstFileFormats = New DevExpress.XtraEditors.ListBoxControl
        Me.txtJPEGQuality = New DevExpress.XtraEditors.TextEdit
        Me.lblJPEGQuality = New System.Windows.Forms.Label
        Me.pgConversionEngine = New ActiproSoftware.Wizard.WizardPage
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl
        Me.GroupBox3 = New DevExpress.XtraEditors.GroupControl
        Me.chkFirstImage = New DevExpress.XtraEditors.CheckEdit
        Me.chkSampleImage = New DevExpress.XtraEditors.CheckEdit
        Me.chkUsePhotoshop = New DevExpress.XtraEditors.CheckEdit
        Me.chkRunPhotoshopAction = New DevExpress.XtraEditors.CheckEdit
        Me.lblPhotoshopAction = New DevExpress.XtraEditors.LabelControl
        Me.btnGetPhotoshopAction = New DevExpress.XtraEditors.SimpleButton
        Me.WizardPage1 = New ActiproSoftware.Wizard.WizardPage
        Me.GroupControl6 = New DevExpress.XtraEditors.GroupControl
        Me.chkPortraitMagic = New DevExpress.XtraEditors.CheckEdit
        Me.chkMagicColor = New DevExpress.XtraEditors.CheckEdit
        Me.chkConvertsRGB = New DevExpress.XtraEditors.CheckEdit
        Me.chkPhotoInfo = New DevExpress.XtraEditors.CheckEdit
        Me.chkDropShadow = New DevExpress.XtraEditors.CheckEdit
        Me.lblWatermarkFont = New System.Windows.Forms.Label
        Me.btnWatermarkFont = New DevExpress.XtraEditors.SimpleButton
        Me.txtWatermark = New DevExpress.XtraEditors.TextEdit
        Me.lblWatermark = New System.Windows.Forms.Label
        Me.GroupControl5 = New DevExpress.XtraEditors.GroupControl
        Me.chkInterpolateLanczos = New DevExpress.XtraEditors.CheckEdit
        Me.chkSharpenAdaptive = New DevExpress.XtraEditors.CheckEdit
        Me.txtSharpenThreshhold = New DevExpress.XtraEditors.TextEdit
        Me.txtSharpenRadius = New DevExpress.XtraEditors.TextEdit
        Me.txtSharpenAmount = New DevExpress.XtraEditors.TextEdit
        Me.lblSharpening = New System.Windows.Forms.Label
        Me.lblThreshhold = New System.Windows.Forms.Label
        Me.lblRadius = New System.Windows.Forms.Label
        Me.lblAmount = New System.Windows.Forms.Label
        Me.pgWebZipOptions = New ActiproSoftware.Wizard.WizardPage
        Me.Label16 = New System.Windows.Forms.Label
        Me.GroupControl4 = New DevExpress.XtraEditors.GroupControl
        Me.chkZIPEmail = New DevExpress.XtraEditors.CheckEdit
        Me.chkRemoveWhenZipped = New DevExpress.XtraEditors.CheckEdit
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl
        Me.txtPassword = New DevExpress.XtraEditors.TextEdit
        Me.chkZIPIncludeWeb = New DevExpress.XtraEditors.CheckEdit
        Me.chkZIPFile = New DevExpress.XtraEditors.CheckEdit
        Me.Label10 = New System.Windows.Forms.Label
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
        Me.Label4 = New System.Windows.Forms.Label
        Me.pgGo = New ActiproSoftware.Wizard.WizardPage
        Me.lblSummaryMisc = New System.Windows.Forms.Label
        Me.GroupControl7 = New DevExpress.XtraEditors.GroupControl
        Me.ctlPreviewImage = New Atalasoft.Imaging.WinControls.WorkspaceViewer
        Me.GroupControl3 = New DevExpress.XtraEditors.GroupControl
        Me.btnSaveSubmission = New DevExpress.XtraEditors.SimpleButton
        Me.GroupBox7 = New DevExpress.XtraEditors.GroupControl
        Me.lblSummaryOptions = New System.Windows.Forms.Label
        Me.lblSummaryEngine = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.GroupBox6 = New DevExpress.XtraEditors.GroupControl
        Me.lblProgress = New System.Windows.Forms.Label
        Me.ctlProgress = New DevExpress.XtraEditors.ProgressBarControl
        Me.pgEnd = New ActiproSoftware.Wizard.WizardPage
        Me.btnDisplayImages = New DevExpress.XtraEditors.SimpleButton
        Me.lblCount = New System.Windows.Forms.Label
        Me.lblDest = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl
        Me.SimpleButton2 = New DevExpress.XtraEditors.SimpleButton
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.TextBox1 = New DevExpress.XtraEditors.TextEdit
        Me.TextBox2 = New DevExpress.XtraEditors.TextEdit
        Me.CheckEdit1 = New DevExpress.XtraEditors.CheckEdit
        Me.TextBox3 = New DevExpress.XtraEditors.TextEdit
        Me.SimpleButton3 = New DevExpress.XtraEditors.SimpleButton
        Me.CheckEdit2 = New DevExpress.XtraEditors.CheckEdit
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        CType(Me.wizConvertRaw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgWelcome.SuspendLayout()
        CType(Me.ctlWeb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgImages.SuspendLayout()
        CType(Me.Frame5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame5.SuspendLayout()
        CType(Me.cmbSubmissions.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgOptions.SuspendLayout()
        CType(Me.GroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.cmbUnits.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDPI.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMaxSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkResize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.chkConvertFormat.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstFileFormats, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJPEGQuality.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgConversionEngine.SuspendLayout()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        CType(Me.GroupBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.chkFirstImage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSampleImage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkUsePhotoshop.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkRunPhotoshopAction.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPage1.SuspendLayout()
        CType(Me.GroupControl6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl6.SuspendLayout()
        CType(Me.chkPortraitMagic.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkMagicColor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkConvertsRGB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkPhotoInfo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkDropShadow.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWatermark.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl5.SuspendLayout()
        CType(Me.chkInterpolateLanczos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSharpenAdaptive.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSharpenThreshhold.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSharpenRadius.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSharpenAmount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgWebZipOptions.SuspendLayout()
        CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl4.SuspendLayout()
        CType(Me.chkZIPEmail.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkRemoveWhenZipped.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkZIPIncludeWeb.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkZIPFile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Frame4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame4.SuspendLayout()
        CType(Me.lstWebTemplates.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtColumns.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRows.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkPreview.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtThumbnailSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkWebPages.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgGo.SuspendLayout()
        CType(Me.GroupControl7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl7.SuspendLayout()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl3.SuspendLayout()
        CType(Me.GroupBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        CType(Me.GroupBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        CType(Me.ctlProgress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pgEnd.SuspendLayout()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.TextBox1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEdit2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'wizConvertRaw
        '
        Me.wizConvertRaw.BackButtonBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.wizConvertRaw.BackButtonWidth = 62
        Me.wizConvertRaw.ButtonFlatStyle = System.Windows.Forms.FlatStyle.System
        Me.wizConvertRaw.CancelButtonBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.wizConvertRaw.CancelButtonWidth = 62
        Me.wizConvertRaw.CausesValidation = False
        Me.wizConvertRaw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wizConvertRaw.FinishButtonBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.wizConvertRaw.FinishButtonWidth = 63
        Me.wizConvertRaw.FormAcceptButton = ActiproSoftware.Wizard.WizardAcceptButtonDefault.ActivePage
        Me.wizConvertRaw.FormCancelButton = ActiproSoftware.Wizard.WizardCancelButtonDefault.None
        Me.wizConvertRaw.HelpButtonBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.wizConvertRaw.HelpButtonWidth = 62
        Me.wizConvertRaw.Location = New System.Drawing.Point(0, 0)
        Me.wizConvertRaw.Name = "wizConvertRaw"
        Me.wizConvertRaw.NextButtonBackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.wizConvertRaw.NextButtonWidth = 63
        Me.wizConvertRaw.Pages.AddRange(New ActiproSoftware.Wizard.WizardPage() {Me.pgWelcome, Me.pgImages, Me.pgOptions, Me.pgConversionEngine, Me.WizardPage1, Me.pgWebZipOptions, Me.pgGo, Me.pgEnd})
        WindowsClassicWizardRenderer1.WizardButtonContainerDefaultBackgroundFill = New ActiproSoftware.Drawing.TwoColorLinearGradient(System.Drawing.SystemColors.Control, System.Drawing.SystemColors.ControlDark, 0.0!, ActiproSoftware.Drawing.TwoColorLinearGradientStyle.Vertical, ActiproSoftware.Drawing.BackgroundFillRotationType.Rotate0)
        WindowsClassicWizardRenderer1.WizardExteriorPageDefaultBackgroundFill = New ActiproSoftware.Drawing.TwoColorLinearGradient(System.Drawing.SystemColors.Window, System.Drawing.SystemColors.ControlDark, 0.0!, ActiproSoftware.Drawing.TwoColorLinearGradientStyle.Vertical, ActiproSoftware.Drawing.BackgroundFillRotationType.Rotate0)
        WindowsClassicWizardRenderer1.WizardInteriorPageDefaultBackgroundFill = New ActiproSoftware.Drawing.TwoColorLinearGradient(System.Drawing.SystemColors.Control, System.Drawing.SystemColors.ControlDark, 0.0!, ActiproSoftware.Drawing.TwoColorLinearGradientStyle.Vertical, ActiproSoftware.Drawing.BackgroundFillRotationType.Rotate0)
        WindowsClassicWizardRenderer1.WizardInteriorPageHeaderDefaultBackgroundFill = New ActiproSoftware.Drawing.SolidColorBackgroundFill(System.Drawing.Color.AntiqueWhite)
        Me.wizConvertRaw.Renderer = WindowsClassicWizardRenderer1
        Me.wizConvertRaw.Size = New System.Drawing.Size(667, 453)
        Me.wizConvertRaw.TabIndex = 0
        '
        'pgWelcome
        '
        Me.pgWelcome.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pgWelcome.BackColor = System.Drawing.SystemColors.Window
        Me.pgWelcome.Controls.Add(Me.ctlWeb)
        Me.pgWelcome.Controls.Add(Me.Label3)
        Me.pgWelcome.Controls.Add(Me.Label2)
        Me.pgWelcome.Controls.Add(Me.Label1)
        Me.pgWelcome.IsInteriorPage = False
        Me.pgWelcome.Location = New System.Drawing.Point(0, 0)
        Me.pgWelcome.Name = "pgWelcome"
        Me.pgWelcome.PageCaption = ""
        Me.pgWelcome.PageDescription = ""
        Me.pgWelcome.Size = New System.Drawing.Size(667, 414)
        Me.pgWelcome.TabIndex = 13
        Me.pgWelcome.WatermarkBackgroundFill = New ActiproSoftware.Drawing.SolidColorBackgroundFill(System.Drawing.Color.SkyBlue)
        Me.pgWelcome.WatermarkImage = CType(resources.GetObject("pgWelcome.WatermarkImage"), System.Drawing.Image)
        '
        'ctlWeb
        '
        Me.ctlWeb.Enabled = True
        Me.ctlWeb.Location = New System.Drawing.Point(18, 285)
        Me.ctlWeb.Name = "ctlWeb"
        Me.ctlWeb.OcxState = CType(resources.GetObject("ctlWeb.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ctlWeb.Size = New System.Drawing.Size(115, 57)
        Me.ctlWeb.TabIndex = 3
        Me.ctlWeb.Visible = False
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(184, 380)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(190, 14)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "To continue, click Next or Press Enter."
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(176, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(284, 65)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "DigitalPro can quickly and easily Convert your images Automatically, using Digita" & _
            "lPro's internal image engine or using your existing copy of Adobe Photoshop."
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(176, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(257, 85)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Welcome to the DigitalPro Batch Image Conversion Wizard"
        '
        'pgImages
        '
        Me.pgImages.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pgImages.Controls.Add(Me.LabelControl2)
        Me.pgImages.Controls.Add(Me.LabelControl1)
        Me.pgImages.Controls.Add(Me.Frame5)
        Me.pgImages.Controls.Add(Me.cConvertLocations)
        Me.pgImages.Location = New System.Drawing.Point(16, 76)
        Me.pgImages.Name = "pgImages"
        Me.pgImages.PageCaption = "Choose Image Destination & Initial Template"
        Me.pgImages.PageDescription = "Select folder for placing converted images"
        Me.pgImages.Size = New System.Drawing.Size(635, 322)
        Me.pgImages.TabIndex = 14
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelControl2.Appearance.Options.UseFont = True
        Me.LabelControl2.Appearance.Options.UseTextOptions = True
        Me.LabelControl2.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.LabelControl2.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LabelControl2.Location = New System.Drawing.Point(0, 4)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(417, 48)
        Me.LabelControl2.TabIndex = 106
        Me.LabelControl2.Text = "You can store your Image in a Submission Folder, your choice of any other folder," & _
            " or a sub-folder of their existing location:"
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelControl1.Appearance.Options.UseFont = True
        Me.LabelControl1.Location = New System.Drawing.Point(3, 191)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(351, 13)
        Me.LabelControl1.TabIndex = 105
        Me.LabelControl1.Text = "You can base your Image Conversion on an existing Template:"
        '
        'Frame5
        '
        Me.Frame5.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Appearance.Options.UseBackColor = True
        Me.Frame5.Appearance.Options.UseForeColor = True
        Me.Frame5.Controls.Add(Me.cmbSubmissions)
        Me.Frame5.Location = New System.Drawing.Point(3, 210)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(399, 51)
        Me.Frame5.TabIndex = 104
        Me.Frame5.Text = "Use Batch Conversion Template:"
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
        Me.cmbSubmissions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbSubmissions.Size = New System.Drawing.Size(374, 20)
        Me.cmbSubmissions.TabIndex = 5
        '
        'cConvertLocations
        '
        Me.cConvertLocations.Location = New System.Drawing.Point(3, 58)
        Me.cConvertLocations.Name = "cConvertLocations"
        Me.cConvertLocations.Size = New System.Drawing.Size(592, 114)
        Me.cConvertLocations.TabIndex = 103
        '
        'pgOptions
        '
        Me.pgOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pgOptions.Controls.Add(Me.LabelControl5)
        Me.pgOptions.Controls.Add(Me.LabelControl4)
        Me.pgOptions.Controls.Add(Me.GroupBox2)
        Me.pgOptions.Controls.Add(Me.GroupBox1)
        Me.pgOptions.Location = New System.Drawing.Point(16, 76)
        Me.pgOptions.Name = "pgOptions"
        Me.pgOptions.PageCaption = "Select Output Format Options"
        Me.pgOptions.PageDescription = "Choose the options for your output image format"
        Me.pgOptions.Size = New System.Drawing.Size(635, 322)
        Me.pgOptions.TabIndex = 15
        '
        'LabelControl5
        '
        Me.LabelControl5.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelControl5.Appearance.Options.UseFont = True
        Me.LabelControl5.Location = New System.Drawing.Point(3, 166)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(373, 13)
        Me.LabelControl5.TabIndex = 107
        Me.LabelControl5.Text = "Optionally resize your images to a new size, and set the DPI value:"
        '
        'LabelControl4
        '
        Me.LabelControl4.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelControl4.Appearance.Options.UseFont = True
        Me.LabelControl4.Location = New System.Drawing.Point(3, 12)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(547, 13)
        Me.LabelControl4.TabIndex = 106
        Me.LabelControl4.Text = "Select the format for your converted images. For JPEG images you can also select " & _
            "a Quality Value"
        '
        'GroupBox2
        '
        Me.GroupBox2.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Appearance.Options.UseBackColor = True
        Me.GroupBox2.Controls.Add(Me.cmbUnits)
        Me.GroupBox2.Controls.Add(Me.txtDPI)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.txtMaxSize)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.chkResize)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 187)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(400, 89)
        Me.GroupBox2.TabIndex = 28
        Me.GroupBox2.Text = "                                  "
        '
        'cmbUnits
        '
        Me.cmbUnits.EditValue = ""
        Me.cmbUnits.Location = New System.Drawing.Point(260, 30)
        Me.cmbUnits.Name = "cmbUnits"
        Me.cmbUnits.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.cmbUnits.Properties.Appearance.Options.UseBackColor = True
        Me.cmbUnits.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbUnits.Properties.Items.AddRange(New Object() {"Pixels", "Inches", "Centimeters"})
        Me.cmbUnits.Properties.ReadOnly = True
        Me.cmbUnits.Size = New System.Drawing.Size(80, 20)
        Me.cmbUnits.TabIndex = 34
        Me.cmbUnits.Visible = False
        '
        'txtDPI
        '
        Me.txtDPI.EditValue = "300"
        Me.txtDPI.Location = New System.Drawing.Point(93, 59)
        Me.txtDPI.Name = "txtDPI"
        Me.txtDPI.Size = New System.Drawing.Size(47, 20)
        Me.txtDPI.TabIndex = 33
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(25, 62)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(55, 17)
        Me.Label15.TabIndex = 32
        Me.Label15.Text = "Set DPI:"
        '
        'txtMaxSize
        '
        Me.txtMaxSize.EditValue = "2000"
        Me.txtMaxSize.Location = New System.Drawing.Point(93, 30)
        Me.txtMaxSize.Name = "txtMaxSize"
        Me.txtMaxSize.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtMaxSize.Properties.Appearance.Options.UseBackColor = True
        Me.txtMaxSize.Size = New System.Drawing.Size(47, 20)
        Me.txtMaxSize.TabIndex = 31
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(33, 30)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(47, 15)
        Me.Label14.TabIndex = 28
        Me.Label14.Text = "Pixels:"
        '
        'chkResize
        '
        Me.chkResize.Location = New System.Drawing.Point(6, -2)
        Me.chkResize.Name = "chkResize"
        Me.chkResize.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkResize.Properties.Appearance.Options.UseBackColor = True
        Me.chkResize.Properties.Caption = "Resize to:"
        Me.chkResize.Size = New System.Drawing.Size(100, 18)
        Me.chkResize.TabIndex = 29
        '
        'GroupBox1
        '
        Me.GroupBox1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Appearance.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Appearance.Options.UseBackColor = True
        Me.GroupBox1.Appearance.Options.UseFont = True
        Me.GroupBox1.Controls.Add(Me.chkConvertFormat)
        Me.GroupBox1.Controls.Add(Me.lstFileFormats)
        Me.GroupBox1.Controls.Add(Me.txtJPEGQuality)
        Me.GroupBox1.Controls.Add(Me.lblJPEGQuality)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 31)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(400, 106)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.Text = "Output Image Format:                 "
        '
        'chkConvertFormat
        '
        Me.chkConvertFormat.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkConvertFormat.EditValue = True
        Me.chkConvertFormat.Location = New System.Drawing.Point(281, 0)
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
        Me.chkConvertFormat.TabIndex = 21
        Me.chkConvertFormat.Visible = False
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
        Me.lstFileFormats.Location = New System.Drawing.Point(7, 26)
        Me.lstFileFormats.Name = "lstFileFormats"
        Me.lstFileFormats.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstFileFormats.Size = New System.Drawing.Size(151, 74)
        Me.lstFileFormats.TabIndex = 22
        '
        'txtJPEGQuality
        '
        Me.txtJPEGQuality.EditValue = "10"
        Me.txtJPEGQuality.Location = New System.Drawing.Point(293, 23)
        Me.txtJPEGQuality.Name = "txtJPEGQuality"
        Me.txtJPEGQuality.Size = New System.Drawing.Size(47, 20)
        Me.txtJPEGQuality.TabIndex = 19
        '
        'lblJPEGQuality
        '
        Me.lblJPEGQuality.Location = New System.Drawing.Point(173, 26)
        Me.lblJPEGQuality.Name = "lblJPEGQuality"
        Me.lblJPEGQuality.Size = New System.Drawing.Size(114, 17)
        Me.lblJPEGQuality.TabIndex = 18
        Me.lblJPEGQuality.Text = "JPEG Quality (1-12):"
        '
        'pgConversionEngine
        '
        Me.pgConversionEngine.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pgConversionEngine.Controls.Add(Me.LabelControl6)
        Me.pgConversionEngine.Controls.Add(Me.GroupControl2)
        Me.pgConversionEngine.Location = New System.Drawing.Point(16, 76)
        Me.pgConversionEngine.Name = "pgConversionEngine"
        Me.pgConversionEngine.PageCaption = "Select Conversion Software & Settings"
        Me.pgConversionEngine.PageDescription = "Choose whether to use Photoshop or DigitalPro to convert your images"
        Me.pgConversionEngine.PageTitleBarText = "Image Conversion Options"
        Me.pgConversionEngine.Size = New System.Drawing.Size(635, 322)
        Me.pgConversionEngine.TabIndex = 18
        '
        'LabelControl6
        '
        Me.LabelControl6.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelControl6.Appearance.Options.UseFont = True
        Me.LabelControl6.Appearance.Options.UseTextOptions = True
        Me.LabelControl6.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.LabelControl6.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LabelControl6.Location = New System.Drawing.Point(0, 12)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(523, 34)
        Me.LabelControl6.TabIndex = 106
        Me.LabelControl6.Text = "On this screen you can choose to use your existing copy of Photoshop to do the co" & _
            "nversion, as well as select a Photoshop Action to run on each image."
        '
        'GroupControl2
        '
        Me.GroupControl2.Controls.Add(Me.LabelControl7)
        Me.GroupControl2.Controls.Add(Me.GroupBox3)
        Me.GroupControl2.Controls.Add(Me.chkUsePhotoshop)
        Me.GroupControl2.Controls.Add(Me.chkRunPhotoshopAction)
        Me.GroupControl2.Controls.Add(Me.lblPhotoshopAction)
        Me.GroupControl2.Controls.Add(Me.btnGetPhotoshopAction)
        Me.GroupControl2.Location = New System.Drawing.Point(3, 54)
        Me.GroupControl2.Name = "GroupControl2"
        Me.GroupControl2.Size = New System.Drawing.Size(600, 265)
        Me.GroupControl2.TabIndex = 67
        Me.GroupControl2.Text = "                                                                            " & _
            "                               "
        '
        'LabelControl7
        '
        Me.LabelControl7.Appearance.Options.UseTextOptions = True
        Me.LabelControl7.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.LabelControl7.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LabelControl7.Location = New System.Drawing.Point(14, 114)
        Me.LabelControl7.Name = "LabelControl7"
        Me.LabelControl7.Size = New System.Drawing.Size(506, 51)
        Me.LabelControl7.TabIndex = 107
        Me.LabelControl7.Text = "When converting Raw images with Photoshop you can choose whether to use existing " & _
            "Camera Raw defaults, set options from the first image."
        '
        'GroupBox3
        '
        Me.GroupBox3.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Appearance.Options.UseBackColor = True
        Me.GroupBox3.Controls.Add(Me.chkFirstImage)
        Me.GroupBox3.Controls.Add(Me.chkSampleImage)
        Me.GroupBox3.Location = New System.Drawing.Point(14, 161)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(434, 99)
        Me.GroupBox3.TabIndex = 66
        Me.GroupBox3.Text = "Use a ""master"" image for conversion settings"
        '
        'chkFirstImage
        '
        Me.chkFirstImage.Location = New System.Drawing.Point(13, 30)
        Me.chkFirstImage.Name = "chkFirstImage"
        Me.chkFirstImage.Properties.Caption = "Set options for the first image, which will be applied to all images"
        Me.chkFirstImage.Size = New System.Drawing.Size(367, 18)
        Me.chkFirstImage.TabIndex = 15
        Me.chkFirstImage.ToolTip = "Select to use the first image in your batch for all images. Clear to have Photosh" & _
            "op prompt you for an image to use."
        '
        'chkSampleImage
        '
        Me.chkSampleImage.Location = New System.Drawing.Point(13, 59)
        Me.chkSampleImage.Name = "chkSampleImage"
        Me.chkSampleImage.Properties.Caption = "Browse for a Sample Image"
        Me.chkSampleImage.Properties.RadioGroupIndex = 1
        Me.chkSampleImage.Size = New System.Drawing.Size(300, 18)
        Me.chkSampleImage.TabIndex = 13
        Me.chkSampleImage.TabStop = False
        Me.chkSampleImage.Visible = False
        '
        'chkUsePhotoshop
        '
        Me.chkUsePhotoshop.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUsePhotoshop.Location = New System.Drawing.Point(12, -2)
        Me.chkUsePhotoshop.Name = "chkUsePhotoshop"
        Me.chkUsePhotoshop.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkUsePhotoshop.Properties.Appearance.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUsePhotoshop.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUsePhotoshop.Properties.Appearance.Options.UseBackColor = True
        Me.chkUsePhotoshop.Properties.Appearance.Options.UseFont = True
        Me.chkUsePhotoshop.Properties.Appearance.Options.UseForeColor = True
        Me.chkUsePhotoshop.Properties.Caption = "Use Your Photoshop Application to Process your images"
        Me.chkUsePhotoshop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUsePhotoshop.Size = New System.Drawing.Size(375, 20)
        Me.chkUsePhotoshop.TabIndex = 65
        '
        'chkRunPhotoshopAction
        '
        Me.chkRunPhotoshopAction.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRunPhotoshopAction.Location = New System.Drawing.Point(19, 27)
        Me.chkRunPhotoshopAction.Name = "chkRunPhotoshopAction"
        Me.chkRunPhotoshopAction.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkRunPhotoshopAction.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRunPhotoshopAction.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRunPhotoshopAction.Properties.Appearance.Options.UseBackColor = True
        Me.chkRunPhotoshopAction.Properties.Appearance.Options.UseFont = True
        Me.chkRunPhotoshopAction.Properties.Appearance.Options.UseForeColor = True
        Me.chkRunPhotoshopAction.Properties.Caption = "Also Run A Photoshop Action on the Images"
        Me.chkRunPhotoshopAction.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRunPhotoshopAction.Size = New System.Drawing.Size(285, 19)
        Me.chkRunPhotoshopAction.TabIndex = 8
        '
        'lblPhotoshopAction
        '
        Me.lblPhotoshopAction.Location = New System.Drawing.Point(23, 81)
        Me.lblPhotoshopAction.Name = "lblPhotoshopAction"
        Me.lblPhotoshopAction.Size = New System.Drawing.Size(83, 13)
        Me.lblPhotoshopAction.TabIndex = 1
        Me.lblPhotoshopAction.Text = "<none selected>"
        '
        'btnGetPhotoshopAction
        '
        Me.btnGetPhotoshopAction.Location = New System.Drawing.Point(22, 52)
        Me.btnGetPhotoshopAction.Name = "btnGetPhotoshopAction"
        Me.btnGetPhotoshopAction.Size = New System.Drawing.Size(152, 23)
        Me.btnGetPhotoshopAction.TabIndex = 0
        Me.btnGetPhotoshopAction.Text = "Select Action ..."
        '
        'WizardPage1
        '
        Me.WizardPage1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WizardPage1.Controls.Add(Me.GroupControl6)
        Me.WizardPage1.Controls.Add(Me.GroupControl5)
        Me.WizardPage1.Location = New System.Drawing.Point(16, 76)
        Me.WizardPage1.Name = "WizardPage1"
        Me.WizardPage1.PageCaption = "Set Image Processing Options"
        Me.WizardPage1.PageDescription = "You can optionally perform additional processing on your image while it is being " & _
            "converted"
        Me.WizardPage1.PageTitleBarText = "Image Processing Options"
        Me.WizardPage1.Size = New System.Drawing.Size(635, 322)
        Me.WizardPage1.TabIndex = 19
        '
        'GroupControl6
        '
        Me.GroupControl6.Controls.Add(Me.chkPortraitMagic)
        Me.GroupControl6.Controls.Add(Me.chkMagicColor)
        Me.GroupControl6.Controls.Add(Me.chkConvertsRGB)
        Me.GroupControl6.Controls.Add(Me.chkPhotoInfo)
        Me.GroupControl6.Controls.Add(Me.chkDropShadow)
        Me.GroupControl6.Controls.Add(Me.lblWatermarkFont)
        Me.GroupControl6.Controls.Add(Me.btnWatermarkFont)
        Me.GroupControl6.Controls.Add(Me.txtWatermark)
        Me.GroupControl6.Controls.Add(Me.lblWatermark)
        Me.GroupControl6.Location = New System.Drawing.Point(20, 160)
        Me.GroupControl6.Name = "GroupControl6"
        Me.GroupControl6.Size = New System.Drawing.Size(564, 159)
        Me.GroupControl6.TabIndex = 83
        Me.GroupControl6.Text = "Other Image Conversion Options"
        '
        'chkPortraitMagic
        '
        Me.chkPortraitMagic.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPortraitMagic.Location = New System.Drawing.Point(406, 92)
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
        Me.chkPortraitMagic.TabIndex = 90
        Me.chkPortraitMagic.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Hand
        Me.chkPortraitMagic.ToolTipTitle = "1-Click Portrait Enchancement"
        '
        'chkMagicColor
        '
        Me.chkMagicColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMagicColor.Location = New System.Drawing.Point(406, 72)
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
        Me.chkMagicColor.TabIndex = 89
        '
        'chkConvertsRGB
        '
        Me.chkConvertsRGB.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkConvertsRGB.Location = New System.Drawing.Point(406, 53)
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
        Me.chkConvertsRGB.TabIndex = 88
        '
        'chkPhotoInfo
        '
        Me.chkPhotoInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPhotoInfo.Location = New System.Drawing.Point(406, 34)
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
        Me.chkPhotoInfo.TabIndex = 87
        '
        'chkDropShadow
        '
        Me.chkDropShadow.Location = New System.Drawing.Point(22, 34)
        Me.chkDropShadow.Name = "chkDropShadow"
        Me.chkDropShadow.Properties.Caption = "Add Drop Shadow"
        Me.chkDropShadow.Size = New System.Drawing.Size(200, 18)
        Me.chkDropShadow.TabIndex = 86
        '
        'lblWatermarkFont
        '
        Me.lblWatermarkFont.BackColor = System.Drawing.Color.Transparent
        Me.lblWatermarkFont.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWatermarkFont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWatermarkFont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWatermarkFont.Location = New System.Drawing.Point(128, 108)
        Me.lblWatermarkFont.Name = "lblWatermarkFont"
        Me.lblWatermarkFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWatermarkFont.Size = New System.Drawing.Size(224, 20)
        Me.lblWatermarkFont.TabIndex = 85
        '
        'btnWatermarkFont
        '
        Me.btnWatermarkFont.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWatermarkFont.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnWatermarkFont.Appearance.Options.UseFont = True
        Me.btnWatermarkFont.Appearance.Options.UseForeColor = True
        Me.btnWatermarkFont.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnWatermarkFont.Location = New System.Drawing.Point(24, 108)
        Me.btnWatermarkFont.Name = "btnWatermarkFont"
        Me.btnWatermarkFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnWatermarkFont.Size = New System.Drawing.Size(97, 20)
        Me.btnWatermarkFont.TabIndex = 84
        Me.btnWatermarkFont.Text = "Watermark Font..."
        '
        'txtWatermark
        '
        Me.txtWatermark.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWatermark.Location = New System.Drawing.Point(116, 71)
        Me.txtWatermark.Name = "txtWatermark"
        Me.txtWatermark.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
        Me.txtWatermark.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWatermark.Properties.Appearance.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWatermark.Properties.Appearance.Options.UseBackColor = True
        Me.txtWatermark.Properties.Appearance.Options.UseFont = True
        Me.txtWatermark.Properties.Appearance.Options.UseForeColor = True
        Me.txtWatermark.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWatermark.Size = New System.Drawing.Size(236, 20)
        Me.txtWatermark.TabIndex = 83
        '
        'lblWatermark
        '
        Me.lblWatermark.BackColor = System.Drawing.Color.Transparent
        Me.lblWatermark.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWatermark.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWatermark.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWatermark.Location = New System.Drawing.Point(21, 74)
        Me.lblWatermark.Name = "lblWatermark"
        Me.lblWatermark.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWatermark.Size = New System.Drawing.Size(89, 17)
        Me.lblWatermark.TabIndex = 82
        Me.lblWatermark.Text = "Add Watermark:"
        '
        'GroupControl5
        '
        Me.GroupControl5.Controls.Add(Me.chkInterpolateLanczos)
        Me.GroupControl5.Controls.Add(Me.chkSharpenAdaptive)
        Me.GroupControl5.Controls.Add(Me.txtSharpenThreshhold)
        Me.GroupControl5.Controls.Add(Me.txtSharpenRadius)
        Me.GroupControl5.Controls.Add(Me.txtSharpenAmount)
        Me.GroupControl5.Controls.Add(Me.lblSharpening)
        Me.GroupControl5.Controls.Add(Me.lblThreshhold)
        Me.GroupControl5.Controls.Add(Me.lblRadius)
        Me.GroupControl5.Controls.Add(Me.lblAmount)
        Me.GroupControl5.Location = New System.Drawing.Point(20, 3)
        Me.GroupControl5.Name = "GroupControl5"
        Me.GroupControl5.Size = New System.Drawing.Size(427, 126)
        Me.GroupControl5.TabIndex = 82
        Me.GroupControl5.Text = "Sharpening && Resizing Options"
        '
        'chkInterpolateLanczos
        '
        Me.chkInterpolateLanczos.Location = New System.Drawing.Point(29, 95)
        Me.chkInterpolateLanczos.Name = "chkInterpolateLanczos"
        Me.chkInterpolateLanczos.Properties.Caption = "Use Lanczos Interpolation (Slow)"
        Me.chkInterpolateLanczos.Size = New System.Drawing.Size(200, 18)
        Me.chkInterpolateLanczos.TabIndex = 89
        '
        'chkSharpenAdaptive
        '
        Me.chkSharpenAdaptive.Location = New System.Drawing.Point(29, 70)
        Me.chkSharpenAdaptive.Name = "chkSharpenAdaptive"
        Me.chkSharpenAdaptive.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSharpenAdaptive.Properties.Appearance.Options.UseForeColor = True
        Me.chkSharpenAdaptive.Properties.Caption = "Use Adaptive Sharpening (Slow)"
        Me.chkSharpenAdaptive.Size = New System.Drawing.Size(200, 18)
        Me.chkSharpenAdaptive.TabIndex = 88
        '
        'txtSharpenThreshhold
        '
        Me.txtSharpenThreshhold.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSharpenThreshhold.EditValue = "0"
        Me.txtSharpenThreshhold.Location = New System.Drawing.Point(263, 35)
        Me.txtSharpenThreshhold.Name = "txtSharpenThreshhold"
        Me.txtSharpenThreshhold.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
        Me.txtSharpenThreshhold.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSharpenThreshhold.Properties.Appearance.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSharpenThreshhold.Properties.Appearance.Options.UseBackColor = True
        Me.txtSharpenThreshhold.Properties.Appearance.Options.UseFont = True
        Me.txtSharpenThreshhold.Properties.Appearance.Options.UseForeColor = True
        Me.txtSharpenThreshhold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSharpenThreshhold.Size = New System.Drawing.Size(27, 20)
        Me.txtSharpenThreshhold.TabIndex = 83
        '
        'txtSharpenRadius
        '
        Me.txtSharpenRadius.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSharpenRadius.EditValue = "0"
        Me.txtSharpenRadius.Location = New System.Drawing.Point(185, 35)
        Me.txtSharpenRadius.Name = "txtSharpenRadius"
        Me.txtSharpenRadius.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
        Me.txtSharpenRadius.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSharpenRadius.Properties.Appearance.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSharpenRadius.Properties.Appearance.Options.UseBackColor = True
        Me.txtSharpenRadius.Properties.Appearance.Options.UseFont = True
        Me.txtSharpenRadius.Properties.Appearance.Options.UseForeColor = True
        Me.txtSharpenRadius.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSharpenRadius.Size = New System.Drawing.Size(26, 20)
        Me.txtSharpenRadius.TabIndex = 82
        '
        'txtSharpenAmount
        '
        Me.txtSharpenAmount.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSharpenAmount.EditValue = "0"
        Me.txtSharpenAmount.Location = New System.Drawing.Point(119, 35)
        Me.txtSharpenAmount.Name = "txtSharpenAmount"
        Me.txtSharpenAmount.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
        Me.txtSharpenAmount.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSharpenAmount.Properties.Appearance.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSharpenAmount.Properties.Appearance.Options.UseBackColor = True
        Me.txtSharpenAmount.Properties.Appearance.Options.UseFont = True
        Me.txtSharpenAmount.Properties.Appearance.Options.UseForeColor = True
        Me.txtSharpenAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSharpenAmount.Size = New System.Drawing.Size(33, 20)
        Me.txtSharpenAmount.TabIndex = 81
        '
        'lblSharpening
        '
        Me.lblSharpening.BackColor = System.Drawing.Color.Transparent
        Me.lblSharpening.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSharpening.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSharpening.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSharpening.Location = New System.Drawing.Point(21, 35)
        Me.lblSharpening.Name = "lblSharpening"
        Me.lblSharpening.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSharpening.Size = New System.Drawing.Size(89, 16)
        Me.lblSharpening.TabIndex = 87
        Me.lblSharpening.Text = "Unsharp Mask:"
        Me.lblSharpening.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblThreshhold
        '
        Me.lblThreshhold.BackColor = System.Drawing.Color.Transparent
        Me.lblThreshhold.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblThreshhold.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblThreshhold.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblThreshhold.Location = New System.Drawing.Point(296, 38)
        Me.lblThreshhold.Name = "lblThreshhold"
        Me.lblThreshhold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblThreshhold.Size = New System.Drawing.Size(67, 20)
        Me.lblThreshhold.TabIndex = 86
        Me.lblThreshhold.Text = "Threshhold"
        '
        'lblRadius
        '
        Me.lblRadius.BackColor = System.Drawing.Color.Transparent
        Me.lblRadius.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRadius.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRadius.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRadius.Location = New System.Drawing.Point(217, 38)
        Me.lblRadius.Name = "lblRadius"
        Me.lblRadius.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRadius.Size = New System.Drawing.Size(40, 13)
        Me.lblRadius.TabIndex = 85
        Me.lblRadius.Text = "Radius"
        '
        'lblAmount
        '
        Me.lblAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAmount.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAmount.Location = New System.Drawing.Point(158, 37)
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAmount.Size = New System.Drawing.Size(13, 18)
        Me.lblAmount.TabIndex = 84
        Me.lblAmount.Text = "%"
        '
        'pgWebZipOptions
        '
        Me.pgWebZipOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pgWebZipOptions.Controls.Add(Me.Label16)
        Me.pgWebZipOptions.Controls.Add(Me.GroupControl4)
        Me.pgWebZipOptions.Controls.Add(Me.Label10)
        Me.pgWebZipOptions.Controls.Add(Me.Frame4)
        Me.pgWebZipOptions.Location = New System.Drawing.Point(16, 76)
        Me.pgWebZipOptions.Name = "pgWebZipOptions"
        Me.pgWebZipOptions.PageCaption = "Additional Options for Converted Images"
        Me.pgWebZipOptions.PageDescription = "Optionally create Web Gallery pages and ZIP file for Submission"
        Me.pgWebZipOptions.PageTitleBarText = "Web & ZIP Options"
        Me.pgWebZipOptions.Size = New System.Drawing.Size(635, 322)
        Me.pgWebZipOptions.TabIndex = 21
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label16.Location = New System.Drawing.Point(3, 167)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(503, 17)
        Me.Label16.TabIndex = 67
        Me.Label16.Text = "You can optionally create a ZIP File of your Converted Images"
        '
        'GroupControl4
        '
        Me.GroupControl4.Controls.Add(Me.chkZIPEmail)
        Me.GroupControl4.Controls.Add(Me.chkRemoveWhenZipped)
        Me.GroupControl4.Controls.Add(Me.LabelControl3)
        Me.GroupControl4.Controls.Add(Me.txtPassword)
        Me.GroupControl4.Controls.Add(Me.chkZIPIncludeWeb)
        Me.GroupControl4.Controls.Add(Me.chkZIPFile)
        Me.GroupControl4.Location = New System.Drawing.Point(3, 187)
        Me.GroupControl4.LookAndFeel.SkinName = "Office 2007 Black"
        Me.GroupControl4.Name = "GroupControl4"
        Me.GroupControl4.Size = New System.Drawing.Size(461, 112)
        Me.GroupControl4.TabIndex = 66
        Me.GroupControl4.Text = "                                "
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
        Me.chkRemoveWhenZipped.Properties.Caption = "Remove Converted Images after they are Zipped"
        Me.chkRemoveWhenZipped.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRemoveWhenZipped.Size = New System.Drawing.Size(306, 19)
        Me.chkRemoveWhenZipped.TabIndex = 24
        Me.chkRemoveWhenZipped.ToolTipTitle = "ZIP-file only submission"
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.Options.UseTextOptions = True
        Me.LabelControl3.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LabelControl3.Location = New System.Drawing.Point(22, 30)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(93, 13)
        Me.LabelControl3.TabIndex = 23
        Me.LabelControl3.Text = "Optional Password:"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(121, 27)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(100, 20)
        Me.txtPassword.TabIndex = 22
        Me.txtPassword.ToolTipTitle = "ZIP File Password"
        '
        'chkZIPIncludeWeb
        '
        Me.chkZIPIncludeWeb.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkZIPIncludeWeb.Location = New System.Drawing.Point(20, 91)
        Me.chkZIPIncludeWeb.Name = "chkZIPIncludeWeb"
        Me.chkZIPIncludeWeb.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkZIPIncludeWeb.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkZIPIncludeWeb.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkZIPIncludeWeb.Properties.Appearance.Options.UseBackColor = True
        Me.chkZIPIncludeWeb.Properties.Appearance.Options.UseFont = True
        Me.chkZIPIncludeWeb.Properties.Appearance.Options.UseForeColor = True
        Me.chkZIPIncludeWeb.Properties.Caption = "Include Web Gallery Pages in the ZIP File"
        Me.chkZIPIncludeWeb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkZIPIncludeWeb.Size = New System.Drawing.Size(259, 19)
        Me.chkZIPIncludeWeb.TabIndex = 21
        Me.chkZIPIncludeWeb.Visible = False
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
        Me.chkZIPFile.ToolTipTitle = "Create ZIP Archive of Submission"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label10.Location = New System.Drawing.Point(3, 20)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(503, 17)
        Me.Label10.TabIndex = 37
        Me.Label10.Text = "You can optionally create a Web Gallery showcasing your converted images:"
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
        Me.Frame4.Controls.Add(Me.Label4)
        Me.Frame4.Location = New System.Drawing.Point(2, 40)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(462, 88)
        Me.Frame4.TabIndex = 35
        Me.Frame4.Text = "                                                                         " & _
            "                      "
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
        Me.lstWebTemplates.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstWebTemplates.Location = New System.Drawing.Point(111, 54)
        Me.lstWebTemplates.Name = "lstWebTemplates"
        Me.lstWebTemplates.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
        Me.lstWebTemplates.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstWebTemplates.Properties.Appearance.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstWebTemplates.Properties.Appearance.Options.UseBackColor = True
        Me.lstWebTemplates.Properties.Appearance.Options.UseFont = True
        Me.lstWebTemplates.Properties.Appearance.Options.UseForeColor = True
        Me.lstWebTemplates.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstWebTemplates.Size = New System.Drawing.Size(137, 20)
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
        Me.txtThumbnailSize.Location = New System.Drawing.Point(111, 26)
        Me.txtThumbnailSize.Name = "txtThumbnailSize"
        Me.txtThumbnailSize.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
        Me.txtThumbnailSize.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtThumbnailSize.Properties.Appearance.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtThumbnailSize.Properties.Appearance.Options.UseBackColor = True
        Me.txtThumbnailSize.Properties.Appearance.Options.UseFont = True
        Me.txtThumbnailSize.Properties.Appearance.Options.UseForeColor = True
        Me.txtThumbnailSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtThumbnailSize.Size = New System.Drawing.Size(28, 20)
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
        Me.lblThumbnailSize.Location = New System.Drawing.Point(20, 27)
        Me.lblThumbnailSize.Name = "lblThumbnailSize"
        Me.lblThumbnailSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblThumbnailSize.Size = New System.Drawing.Size(86, 19)
        Me.lblThumbnailSize.TabIndex = 38
        Me.lblThumbnailSize.Text = "Thumbnail Size:"
        Me.lblThumbnailSize.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(12, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(93, 20)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "Web Template:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pgGo
        '
        Me.pgGo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pgGo.BackColor = System.Drawing.SystemColors.Control
        Me.pgGo.Controls.Add(Me.lblSummaryMisc)
        Me.pgGo.Controls.Add(Me.GroupControl7)
        Me.pgGo.Controls.Add(Me.GroupControl3)
        Me.pgGo.Controls.Add(Me.GroupBox7)
        Me.pgGo.Controls.Add(Me.Label11)
        Me.pgGo.Controls.Add(Me.GroupBox6)
        Me.pgGo.Location = New System.Drawing.Point(16, 76)
        Me.pgGo.Name = "pgGo"
        Me.pgGo.PageCaption = "Conversion Confirmation"
        Me.pgGo.PageDescription = "Verify your selections and convert your images"
        Me.pgGo.PageTitleBarText = "Convert Images"
        Me.pgGo.Size = New System.Drawing.Size(635, 322)
        Me.pgGo.TabIndex = 16
        '
        'lblSummaryMisc
        '
        Me.lblSummaryMisc.BackColor = System.Drawing.Color.Transparent
        Me.lblSummaryMisc.Location = New System.Drawing.Point(27, 138)
        Me.lblSummaryMisc.Name = "lblSummaryMisc"
        Me.lblSummaryMisc.Size = New System.Drawing.Size(251, 15)
        Me.lblSummaryMisc.TabIndex = 6
        Me.lblSummaryMisc.Text = "(misc)"
        Me.lblSummaryMisc.Visible = False
        '
        'GroupControl7
        '
        Me.GroupControl7.Controls.Add(Me.ctlPreviewImage)
        Me.GroupControl7.Location = New System.Drawing.Point(315, 31)
        Me.GroupControl7.Name = "GroupControl7"
        Me.GroupControl7.Size = New System.Drawing.Size(280, 279)
        Me.GroupControl7.TabIndex = 42
        Me.GroupControl7.Text = "Image being Processed..."
        '
        'ctlPreviewImage
        '
        Me.ctlPreviewImage.AntialiasDisplay = Atalasoft.Imaging.WinControls.AntialiasDisplayMode.ReductionOnly
        Me.ctlPreviewImage.AutoZoom = Atalasoft.Imaging.WinControls.AutoZoomMode.BestFit
        Me.ctlPreviewImage.Centered = True
        Me.ctlPreviewImage.ColorManage = True
        Me.ctlPreviewImage.DisplayProfile = Nothing
        Me.ctlPreviewImage.Location = New System.Drawing.Point(6, 23)
        Me.ctlPreviewImage.Magnifier.BackColor = System.Drawing.Color.White
        Me.ctlPreviewImage.Magnifier.BorderColor = System.Drawing.Color.Black
        Me.ctlPreviewImage.Magnifier.Size = New System.Drawing.Size(100, 100)
        Me.ctlPreviewImage.Name = "ctlPreviewImage"
        Me.ctlPreviewImage.OutputProfile = Nothing
        Me.ctlPreviewImage.Selection = Nothing
        Me.ctlPreviewImage.Size = New System.Drawing.Size(269, 251)
        Me.ctlPreviewImage.TabIndex = 0
        Me.ctlPreviewImage.Text = "(preview)"
        '
        'GroupControl3
        '
        Me.GroupControl3.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.GroupControl3.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupControl3.Appearance.Options.UseBackColor = True
        Me.GroupControl3.Appearance.Options.UseForeColor = True
        Me.GroupControl3.Controls.Add(Me.btnSaveSubmission)
        Me.GroupControl3.Location = New System.Drawing.Point(0, 162)
        Me.GroupControl3.Name = "GroupControl3"
        Me.GroupControl3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupControl3.Size = New System.Drawing.Size(290, 56)
        Me.GroupControl3.TabIndex = 41
        Me.GroupControl3.Text = "Optionally Save your Settings as a Batch Conversion Template:"
        '
        'btnSaveSubmission
        '
        Me.btnSaveSubmission.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveSubmission.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSaveSubmission.Appearance.Options.UseFont = True
        Me.btnSaveSubmission.Appearance.Options.UseForeColor = True
        Me.btnSaveSubmission.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSaveSubmission.Location = New System.Drawing.Point(19, 23)
        Me.btnSaveSubmission.Name = "btnSaveSubmission"
        Me.btnSaveSubmission.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSaveSubmission.Size = New System.Drawing.Size(187, 27)
        Me.btnSaveSubmission.TabIndex = 7
        Me.btnSaveSubmission.Text = "Save As..."
        '
        'GroupBox7
        '
        Me.GroupBox7.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox7.Appearance.Options.UseBackColor = True
        Me.GroupBox7.Controls.Add(Me.lblSummaryOptions)
        Me.GroupBox7.Controls.Add(Me.lblSummaryEngine)
        Me.GroupBox7.Location = New System.Drawing.Point(0, 31)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(290, 114)
        Me.GroupBox7.TabIndex = 38
        Me.GroupBox7.Text = "Options Chosen:"
        '
        'lblSummaryOptions
        '
        Me.lblSummaryOptions.BackColor = System.Drawing.Color.Transparent
        Me.lblSummaryOptions.Location = New System.Drawing.Point(10, 73)
        Me.lblSummaryOptions.Name = "lblSummaryOptions"
        Me.lblSummaryOptions.Size = New System.Drawing.Size(275, 34)
        Me.lblSummaryOptions.TabIndex = 5
        Me.lblSummaryOptions.Text = "(options)"
        '
        'lblSummaryEngine
        '
        Me.lblSummaryEngine.BackColor = System.Drawing.Color.Transparent
        Me.lblSummaryEngine.Location = New System.Drawing.Point(8, 23)
        Me.lblSummaryEngine.Name = "lblSummaryEngine"
        Me.lblSummaryEngine.Size = New System.Drawing.Size(277, 36)
        Me.lblSummaryEngine.TabIndex = 4
        Me.lblSummaryEngine.Text = "(engine to use)"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label11.Location = New System.Drawing.Point(-3, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(443, 28)
        Me.Label11.TabIndex = 37
        Me.Label11.Text = "You are ready to convert your images. Check the settings below and then press ""Ne" & _
            "xt"" to start the conversion."
        '
        'GroupBox6
        '
        Me.GroupBox6.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox6.Appearance.Options.UseBackColor = True
        Me.GroupBox6.Controls.Add(Me.lblProgress)
        Me.GroupBox6.Controls.Add(Me.ctlProgress)
        Me.GroupBox6.Location = New System.Drawing.Point(3, 251)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(287, 59)
        Me.GroupBox6.TabIndex = 6
        Me.GroupBox6.Text = "Conversion Progress"
        '
        'lblProgress
        '
        Me.lblProgress.Location = New System.Drawing.Point(13, 20)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(262, 15)
        Me.lblProgress.TabIndex = 7
        Me.lblProgress.Text = "(image conversion status)"
        '
        'ctlProgress
        '
        Me.ctlProgress.Location = New System.Drawing.Point(5, 39)
        Me.ctlProgress.Name = "ctlProgress"
        Me.ctlProgress.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ctlProgress.Properties.Appearance.Options.UseBackColor = True
        Me.ctlProgress.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.ctlProgress.Size = New System.Drawing.Size(270, 15)
        Me.ctlProgress.TabIndex = 6
        '
        'pgEnd
        '
        Me.pgEnd.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pgEnd.BackColor = System.Drawing.Color.LightSkyBlue
        Me.pgEnd.Controls.Add(Me.btnDisplayImages)
        Me.pgEnd.Controls.Add(Me.lblCount)
        Me.pgEnd.Controls.Add(Me.lblDest)
        Me.pgEnd.Controls.Add(Me.Label12)
        Me.pgEnd.IsInteriorPage = False
        Me.pgEnd.Location = New System.Drawing.Point(0, 0)
        Me.pgEnd.Name = "pgEnd"
        Me.pgEnd.Size = New System.Drawing.Size(667, 414)
        Me.pgEnd.TabIndex = 17
        '
        'btnDisplayImages
        '
        Me.btnDisplayImages.Location = New System.Drawing.Point(63, 327)
        Me.btnDisplayImages.Name = "btnDisplayImages"
        Me.btnDisplayImages.Size = New System.Drawing.Size(174, 23)
        Me.btnDisplayImages.TabIndex = 3
        Me.btnDisplayImages.Text = "View Converted Images"
        '
        'lblCount
        '
        Me.lblCount.BackColor = System.Drawing.Color.Transparent
        Me.lblCount.Location = New System.Drawing.Point(60, 150)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(320, 21)
        Me.lblCount.TabIndex = 2
        Me.lblCount.Text = "(Count)"
        '
        'lblDest
        '
        Me.lblDest.BackColor = System.Drawing.Color.Transparent
        Me.lblDest.Location = New System.Drawing.Point(60, 194)
        Me.lblDest.Name = "lblDest"
        Me.lblDest.Size = New System.Drawing.Size(347, 63)
        Me.lblDest.TabIndex = 1
        Me.lblDest.Text = "(Destination)"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(60, 38)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(347, 66)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Congratulations, your images have been successfully converted!"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(3, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(503, 17)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "You can also optionally create a Web Gallery showcasing your converted images:"
        '
        'GroupControl1
        '
        Me.GroupControl1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.GroupControl1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupControl1.Appearance.Options.UseBackColor = True
        Me.GroupControl1.Appearance.Options.UseForeColor = True
        Me.GroupControl1.Controls.Add(Me.SimpleButton2)
        Me.GroupControl1.Controls.Add(Me.ComboBox1)
        Me.GroupControl1.Controls.Add(Me.TextBox1)
        Me.GroupControl1.Controls.Add(Me.TextBox2)
        Me.GroupControl1.Controls.Add(Me.CheckEdit1)
        Me.GroupControl1.Controls.Add(Me.TextBox3)
        Me.GroupControl1.Controls.Add(Me.SimpleButton3)
        Me.GroupControl1.Controls.Add(Me.CheckEdit2)
        Me.GroupControl1.Controls.Add(Me.Label6)
        Me.GroupControl1.Controls.Add(Me.Label7)
        Me.GroupControl1.Controls.Add(Me.Label8)
        Me.GroupControl1.Controls.Add(Me.Label9)
        Me.GroupControl1.Location = New System.Drawing.Point(2, 40)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupControl1.Size = New System.Drawing.Size(462, 88)
        Me.GroupControl1.TabIndex = 35
        '
        'SimpleButton2
        '
        Me.SimpleButton2.Location = New System.Drawing.Point(311, 54)
        Me.SimpleButton2.Name = "SimpleButton2"
        Me.SimpleButton2.Size = New System.Drawing.Size(96, 22)
        Me.SimpleButton2.TabIndex = 43
        Me.SimpleButton2.Text = "Advanced ..."
        '
        'ComboBox1
        '
        Me.ComboBox1.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboBox1.Location = New System.Drawing.Point(101, 54)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBox1.Size = New System.Drawing.Size(147, 22)
        Me.ComboBox1.TabIndex = 23
        '
        'TextBox1
        '
        Me.TextBox1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox1.Location = New System.Drawing.Point(285, 25)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox1.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Properties.Appearance.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox1.Properties.Appearance.Options.UseBackColor = True
        Me.TextBox1.Properties.Appearance.Options.UseFont = True
        Me.TextBox1.Properties.Appearance.Options.UseForeColor = True
        Me.TextBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox1.Size = New System.Drawing.Size(25, 20)
        Me.TextBox1.TabIndex = 22
        '
        'TextBox2
        '
        Me.TextBox2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox2.Location = New System.Drawing.Point(195, 26)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox2.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Properties.Appearance.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox2.Properties.Appearance.Options.UseBackColor = True
        Me.TextBox2.Properties.Appearance.Options.UseFont = True
        Me.TextBox2.Properties.Appearance.Options.UseForeColor = True
        Me.TextBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox2.Size = New System.Drawing.Size(27, 20)
        Me.TextBox2.TabIndex = 21
        '
        'CheckEdit1
        '
        Me.CheckEdit1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckEdit1.Location = New System.Drawing.Point(328, 25)
        Me.CheckEdit1.Name = "CheckEdit1"
        Me.CheckEdit1.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.CheckEdit1.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckEdit1.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckEdit1.Properties.Appearance.Options.UseBackColor = True
        Me.CheckEdit1.Properties.Appearance.Options.UseFont = True
        Me.CheckEdit1.Properties.Appearance.Options.UseForeColor = True
        Me.CheckEdit1.Properties.Caption = "Preview"
        Me.CheckEdit1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckEdit1.Size = New System.Drawing.Size(113, 19)
        Me.CheckEdit1.TabIndex = 20
        '
        'TextBox3
        '
        Me.TextBox3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox3.EditValue = "200"
        Me.TextBox3.Location = New System.Drawing.Point(99, 26)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Properties.Appearance.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox3.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox3.Properties.Appearance.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox3.Properties.Appearance.Options.UseBackColor = True
        Me.TextBox3.Properties.Appearance.Options.UseFont = True
        Me.TextBox3.Properties.Appearance.Options.UseForeColor = True
        Me.TextBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox3.Size = New System.Drawing.Size(40, 20)
        Me.TextBox3.TabIndex = 19
        '
        'SimpleButton3
        '
        Me.SimpleButton3.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SimpleButton3.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SimpleButton3.Appearance.Options.UseFont = True
        Me.SimpleButton3.Appearance.Options.UseForeColor = True
        Me.SimpleButton3.Cursor = System.Windows.Forms.Cursors.Default
        Me.SimpleButton3.Image = CType(resources.GetObject("SimpleButton3.Image"), System.Drawing.Image)
        Me.SimpleButton3.Location = New System.Drawing.Point(257, 54)
        Me.SimpleButton3.Name = "SimpleButton3"
        Me.SimpleButton3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SimpleButton3.Size = New System.Drawing.Size(23, 22)
        Me.SimpleButton3.TabIndex = 24
        Me.SimpleButton3.Tag = "2"
        Me.SimpleButton3.Visible = False
        '
        'CheckEdit2
        '
        Me.CheckEdit2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckEdit2.Location = New System.Drawing.Point(7, 0)
        Me.CheckEdit2.Name = "CheckEdit2"
        Me.CheckEdit2.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.CheckEdit2.Properties.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckEdit2.Properties.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckEdit2.Properties.Appearance.Options.UseBackColor = True
        Me.CheckEdit2.Properties.Appearance.Options.UseFont = True
        Me.CheckEdit2.Properties.Appearance.Options.UseForeColor = True
        Me.CheckEdit2.Properties.Caption = "Create HTML pages and thumbnails for Web viewing"
        Me.CheckEdit2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckEdit2.Size = New System.Drawing.Size(303, 19)
        Me.CheckEdit2.TabIndex = 18
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(233, 29)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(53, 20)
        Me.Label6.TabIndex = 42
        Me.Label6.Text = "Columns:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(146, 28)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(46, 15)
        Me.Label7.TabIndex = 41
        Me.Label7.Text = "Rows:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(7, 26)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(86, 19)
        Me.Label8.TabIndex = 38
        Me.Label8.Text = "Thumbnail Size:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(17, 54)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(78, 20)
        Me.Label9.TabIndex = 37
        Me.Label9.Text = "Web Template:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmConvertRaw
        '
        Me.Appearance.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(667, 453)
        Me.Controls.Add(Me.wizConvertRaw)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.LookAndFeel.SkinName = "Office 2007 Black"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximizeBox = False
        Me.Name = "frmConvertRaw"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Batch Convert Images"
        CType(Me.wizConvertRaw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgWelcome.ResumeLayout(False)
        Me.pgWelcome.PerformLayout()
        CType(Me.ctlWeb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgImages.ResumeLayout(False)
        Me.pgImages.PerformLayout()
        CType(Me.Frame5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame5.ResumeLayout(False)
        CType(Me.cmbSubmissions.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgOptions.ResumeLayout(False)
        Me.pgOptions.PerformLayout()
        CType(Me.GroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.cmbUnits.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDPI.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMaxSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkResize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.chkConvertFormat.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstFileFormats, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJPEGQuality.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgConversionEngine.ResumeLayout(False)
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        Me.GroupControl2.PerformLayout()
        CType(Me.GroupBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.chkFirstImage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSampleImage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkUsePhotoshop.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkRunPhotoshopAction.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPage1.ResumeLayout(False)
        CType(Me.GroupControl6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl6.ResumeLayout(False)
        CType(Me.chkPortraitMagic.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkMagicColor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkConvertsRGB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkPhotoInfo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkDropShadow.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWatermark.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl5.ResumeLayout(False)
        CType(Me.chkInterpolateLanczos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSharpenAdaptive.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSharpenThreshhold.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSharpenRadius.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSharpenAmount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgWebZipOptions.ResumeLayout(False)
        CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl4.ResumeLayout(False)
        Me.GroupControl4.PerformLayout()
        CType(Me.chkZIPEmail.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkRemoveWhenZipped.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkZIPIncludeWeb.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkZIPFile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Frame4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame4.ResumeLayout(False)
        CType(Me.lstWebTemplates.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtColumns.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRows.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkPreview.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtThumbnailSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkWebPages.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgGo.ResumeLayout(False)
        CType(Me.GroupControl7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl7.ResumeLayout(False)
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl3.ResumeLayout(False)
        CType(Me.GroupBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        CType(Me.GroupBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        CType(Me.ctlProgress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pgEnd.ResumeLayout(False)
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        CType(Me.TextBox1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEdit2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
