Partial Class frmOptions
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip
        Dim ToolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me._ctlFrames_4 = New DevExpress.XtraEditors.GroupControl
        Me.frmImageQuality = New DevExpress.XtraEditors.GroupControl
        Me.chkGeneratePreviewsDuringLoad = New DevExpress.XtraEditors.CheckEdit
        Me.chkUseRecycleBin = New DevExpress.XtraEditors.CheckEdit
        Me.chkLoadCardExpress = New DevExpress.XtraEditors.CheckEdit
        Me.chkBackgroundWriteMetadata = New DevExpress.XtraEditors.CheckEdit
        Me.chkSettingMemoryMap = New DevExpress.XtraEditors.CheckEdit
        Me.txtMaxResults = New DevExpress.XtraEditors.TextEdit
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.spinJPEGQualityWeb = New DevExpress.XtraEditors.SpinEdit
        Me.spinJPEGQuality = New DevExpress.XtraEditors.SpinEdit
        Me.frmThumbnail = New DevExpress.XtraEditors.GroupControl
        Me._optThumbnailQuality_0 = New System.Windows.Forms.RadioButton
        Me._optThumbnailQuality_1 = New System.Windows.Forms.RadioButton
        Me._optThumbnailQuality_2 = New System.Windows.Forms.RadioButton
        Me.Frame9 = New DevExpress.XtraEditors.GroupControl
        Me.ctlCacheSize = New System.Windows.Forms.TrackBar
        Me.btnCleanCache = New DevExpress.XtraEditors.SimpleButton
        Me.btnCalculateCache = New DevExpress.XtraEditors.SimpleButton
        Me.lblCacheSize = New System.Windows.Forms.Label
        Me.lblNewCacheSize = New System.Windows.Forms.Label
        Me.lblCurrentCache = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.slideNEFSharpen = New System.Windows.Forms.TrackBar
        Me.btnHelp = New DevExpress.XtraEditors.SimpleButton
        Me.tbsOptions = New System.Windows.Forms.TabControl
        Me._tbsOptions_TabPage0 = New System.Windows.Forms.TabPage
        Me.ctlSync = New AxDPSYNCLib.AxDPSync
        Me._ctlFrames_0 = New DevExpress.XtraEditors.GroupControl
        Me.txtCreatorEmail = New System.Windows.Forms.TextBox
        Me.lblCreatorEmail = New System.Windows.Forms.Label
        Me.txtURL = New System.Windows.Forms.TextBox
        Me.lblURL = New System.Windows.Forms.Label
        Me.txtTelWork = New System.Windows.Forms.TextBox
        Me.lblPhone = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.txtCountry = New System.Windows.Forms.TextBox
        Me.txtJobTitle = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.editLogo = New DevExpress.XtraEditors.ButtonEdit
        Me.txtZipCode = New System.Windows.Forms.TextBox
        Me.txtState = New System.Windows.Forms.TextBox
        Me.txtBusinessName = New System.Windows.Forms.TextBox
        Me.txtCopyrightString = New System.Windows.Forms.TextBox
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.txtStreetAddress = New System.Windows.Forms.TextBox
        Me.txtCity = New System.Windows.Forms.TextBox
        Me._lblArray_9 = New System.Windows.Forms.Label
        Me._lblArray_8 = New System.Windows.Forms.Label
        Me._lblArray_7 = New System.Windows.Forms.Label
        Me._lblArray_0 = New System.Windows.Forms.Label
        Me._lblArray_1 = New System.Windows.Forms.Label
        Me._lblArray_2 = New System.Windows.Forms.Label
        Me._tbsOptions_TabPage3 = New System.Windows.Forms.TabPage
        Me.GroupControl3 = New DevExpress.XtraEditors.GroupControl
        Me.numberBackupDays = New DevExpress.XtraEditors.SpinEdit
        Me.chkDisplayRatings = New DevExpress.XtraEditors.CheckEdit
        Me.chkDisableUpdate = New DevExpress.XtraEditors.CheckEdit
        Me.Label12 = New System.Windows.Forms.Label
        Me.chkSplitPrintJobs = New DevExpress.XtraEditors.CheckEdit
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl
        Me.chkNoConfirm = New DevExpress.XtraEditors.CheckEdit
        Me.chkHideExtensions = New DevExpress.XtraEditors.CheckEdit
        Me.chkIgnoreCard = New DevExpress.XtraEditors.CheckEdit
        Me.lblZoom = New System.Windows.Forms.Label
        Me.numberLoupe = New DevExpress.XtraEditors.SpinEdit
        Me.lblTimerAdvance = New System.Windows.Forms.Label
        Me.numberTimer = New DevExpress.XtraEditors.SpinEdit
        Me.chkIgnoreTHM = New DevExpress.XtraEditors.CheckEdit
        Me.Frame3 = New DevExpress.XtraEditors.GroupControl
        Me.chkXMPWriteSidecars = New DevExpress.XtraEditors.CheckEdit
        Me.chkDisplaySubCategories = New DevExpress.XtraEditors.CheckEdit
        Me.chkPreserveTags = New DevExpress.XtraEditors.CheckEdit
        Me.chkIPTCUrgency = New DevExpress.XtraEditors.CheckEdit
        Me.chkAutoApplyIPTC = New DevExpress.XtraEditors.CheckEdit
        Me._tbsOptions_TabPage5 = New System.Windows.Forms.TabPage
        Me._tbsOptions_TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupControl4 = New DevExpress.XtraEditors.GroupControl
        Me._btnDefaultFolder_2 = New DevExpress.XtraEditors.SimpleButton
        Me._btnDefaultFolder_1 = New DevExpress.XtraEditors.SimpleButton
        Me.lblDefaultSubmissions = New System.Windows.Forms.Label
        Me.lblDefaultShoots = New System.Windows.Forms.Label
        Me._lblArray_10 = New System.Windows.Forms.Label
        Me._lblArray_6 = New System.Windows.Forms.Label
        Me.frameLiberty = New DevExpress.XtraEditors.GroupControl
        Me.btnLibertyFolder = New DevExpress.XtraEditors.SimpleButton
        Me.lblLibertyFolder = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me._ctlFrames_1 = New DevExpress.XtraEditors.GroupControl
        Me.ctlFileCabinetLocation = New DigitalPro.ctlFolderPair
        Me.btnValidateAdvancedOptions = New DevExpress.XtraEditors.SimpleButton
        Me._btnDefaultFolder_3 = New DevExpress.XtraEditors.SimpleButton
        Me.cmbMultiDrive = New System.Windows.Forms.ComboBox
        Me._lblArray_12 = New System.Windows.Forms.Label
        Me.lblDefaultOffline = New System.Windows.Forms.Label
        Me._lblArray_11 = New System.Windows.Forms.Label
        Me._tbsOptions_TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.lblWorkingDirectory = New System.Windows.Forms.Label
        Me.btnBrowseWorkingDirectory = New DevExpress.XtraEditors.SimpleButton
        Me.Frame7 = New DevExpress.XtraEditors.GroupControl
        Me.txtEditorLocation6 = New System.Windows.Forms.Label
        Me.lblEdit6 = New System.Windows.Forms.Label
        Me.txtEditorName6 = New System.Windows.Forms.TextBox
        Me.btnEditorLocation6 = New DevExpress.XtraEditors.SimpleButton
        Me.txtEditorLocation5 = New System.Windows.Forms.Label
        Me.lblEditor5 = New System.Windows.Forms.Label
        Me.txtEditorName5 = New System.Windows.Forms.TextBox
        Me.btnEditorLocation5 = New DevExpress.XtraEditors.SimpleButton
        Me.txtEditorLocation4 = New System.Windows.Forms.Label
        Me.txtEditorLocation3 = New System.Windows.Forms.Label
        Me.txtEditorLocation2 = New System.Windows.Forms.Label
        Me.txtEditorLocation1 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtEditorName4 = New System.Windows.Forms.TextBox
        Me.btnEditorLocation4 = New DevExpress.XtraEditors.SimpleButton
        Me.txtEditorName3 = New System.Windows.Forms.TextBox
        Me.btnEditorLocation3 = New DevExpress.XtraEditors.SimpleButton
        Me.txtEditorName2 = New System.Windows.Forms.TextBox
        Me.btnEditorLocation2 = New DevExpress.XtraEditors.SimpleButton
        Me.txtEditorName1 = New System.Windows.Forms.TextBox
        Me.btnEditorLocation1 = New DevExpress.XtraEditors.SimpleButton
        Me.Frame8 = New DevExpress.XtraEditors.GroupControl
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtNEFEditorLocation = New System.Windows.Forms.TextBox
        Me.btnNEFEditorLocation = New DevExpress.XtraEditors.SimpleButton
        Me._optNEFEditor_0 = New System.Windows.Forms.RadioButton
        Me._optNEFEditor_1 = New System.Windows.Forms.RadioButton
        Me._optNEFEditor_2 = New System.Windows.Forms.RadioButton
        Me._Label1_1 = New System.Windows.Forms.Label
        Me._tbsOptions_TabPage7 = New System.Windows.Forms.TabPage
        Me.Frame2 = New DevExpress.XtraEditors.GroupControl
        Me.editSplashImage = New DevExpress.XtraEditors.ButtonEdit
        Me.Label10 = New System.Windows.Forms.Label
        Me.editBackgroundImage = New DevExpress.XtraEditors.ButtonEdit
        Me.Label8 = New System.Windows.Forms.Label
        Me.editBackgroundColor = New DevExpress.XtraEditors.ColorEdit
        Me.Label9 = New System.Windows.Forms.Label
        Me.GroupBox2 = New DevExpress.XtraEditors.GroupControl
        Me.btnLightTableFontColor = New DevExpress.XtraEditors.ColorEdit
        Me.Label24 = New System.Windows.Forms.Label
        Me.btnLightTableSelected = New DevExpress.XtraEditors.ColorEdit
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnLightTableBackground = New DevExpress.XtraEditors.ColorEdit
        Me.btnLTFont = New DevExpress.XtraEditors.SimpleButton
        Me.lblLTFont = New System.Windows.Forms.Label
        Me.GroupBox1 = New DevExpress.XtraEditors.GroupControl
        Me.CheckBox10 = New DevExpress.XtraEditors.CheckEdit
        Me.CheckBox9 = New DevExpress.XtraEditors.CheckEdit
        Me.CheckBox8 = New DevExpress.XtraEditors.CheckEdit
        Me.chkGlyphRaw = New DevExpress.XtraEditors.CheckEdit
        Me.chkGlyphAudio = New DevExpress.XtraEditors.CheckEdit
        Me.chkGlyphTone = New DevExpress.XtraEditors.CheckEdit
        Me.chkGlyphEComp = New DevExpress.XtraEditors.CheckEdit
        Me.chkGlyphFlash = New DevExpress.XtraEditors.CheckEdit
        Me.chkGlyphLog = New DevExpress.XtraEditors.CheckEdit
        Me.chkGlyphGPS = New DevExpress.XtraEditors.CheckEdit
        Me.chkGlyphIPTC = New DevExpress.XtraEditors.CheckEdit
        Me.chkGlyphEXIF = New DevExpress.XtraEditors.CheckEdit
        Me.Frame12 = New DevExpress.XtraEditors.GroupControl
        Me.gridPrioritiesControl = New DevExpress.XtraGrid.GridControl
        Me.gridPriorities = New DevExpress.XtraGrid.Views.Grid.GridView
        Me._tbsOptions_TabPage6 = New System.Windows.Forms.TabPage
        Me.Frame11 = New DevExpress.XtraEditors.GroupControl
        Me.lblSharp = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.chkNEFAutoLevel = New DevExpress.XtraEditors.CheckEdit
        Me.Frame10 = New DevExpress.XtraEditors.GroupControl
        Me.btnTagImages = New DevExpress.XtraEditors.SimpleButton
        Me.btnImportTrackLog = New DevExpress.XtraEditors.SimpleButton
        Me.btnColorBiasReset = New DevExpress.XtraEditors.SimpleButton
        Me._tbsOptions_TabPage4 = New System.Windows.Forms.TabPage
        Me.Frame1 = New DevExpress.XtraEditors.GroupControl
        Me._btnICCProfile_9 = New DevExpress.XtraEditors.SimpleButton
        Me.chk1DProfile = New DevExpress.XtraEditors.CheckEdit
        Me._lblICCFile_9 = New System.Windows.Forms.Label
        Me.Frame6 = New DevExpress.XtraEditors.GroupControl
        Me._btnICCProfile_7 = New DevExpress.XtraEditors.SimpleButton
        Me._lblICCFile_7 = New System.Windows.Forms.Label
        Me._lblICCFile_6 = New System.Windows.Forms.Label
        Me._lblICCProfile_7 = New System.Windows.Forms.Label
        Me._lblICCProfile_6 = New System.Windows.Forms.Label
        Me.Frame5 = New DevExpress.XtraEditors.GroupControl
        Me._btnICCProfile_5 = New DevExpress.XtraEditors.SimpleButton
        Me.chkD1Profile = New DevExpress.XtraEditors.CheckEdit
        Me._btnICCProfile_2 = New DevExpress.XtraEditors.SimpleButton
        Me._lblICCFile_5 = New System.Windows.Forms.Label
        Me._lblICCProfile_5 = New System.Windows.Forms.Label
        Me._lblICCFile_2 = New System.Windows.Forms.Label
        Me._Frame4_0 = New DevExpress.XtraEditors.GroupControl
        Me.chkNEFLinear = New DevExpress.XtraEditors.CheckEdit
        Me._btnICCProfile_8 = New DevExpress.XtraEditors.SimpleButton
        Me._btnICCProfile_4 = New DevExpress.XtraEditors.SimpleButton
        Me._btnICCProfile_1 = New DevExpress.XtraEditors.SimpleButton
        Me._btnICCProfile_0 = New DevExpress.XtraEditors.SimpleButton
        Me._lblICCFile_8 = New System.Windows.Forms.Label
        Me._lblICCProfile_8 = New System.Windows.Forms.Label
        Me._lblICCFile_4 = New System.Windows.Forms.Label
        Me._lblICCProfile_4 = New System.Windows.Forms.Label
        Me._lblICCFile_1 = New System.Windows.Forms.Label
        Me._lblICCFile_0 = New System.Windows.Forms.Label
        Me._lblICCProfile_1 = New System.Windows.Forms.Label
        Me._lblICCProfile_0 = New System.Windows.Forms.Label
        Me._ctlFrames_2 = New DevExpress.XtraEditors.GroupControl
        Me._ctlFrames_3 = New DevExpress.XtraEditors.GroupControl
        Me._lblArray_5 = New System.Windows.Forms.Label
        Me._lblArray_3 = New System.Windows.Forms.Label
        Me.cmdOK = New DevExpress.XtraEditors.SimpleButton
        Me.cmdCancel = New DevExpress.XtraEditors.SimpleButton
        Me.cmdApply = New DevExpress.XtraEditors.SimpleButton
        Me.Frame4 = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
        Me.Label1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblArray = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblICCFile = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblICCProfile = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblPriority = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.optNEFEditor = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.optThumbnailQuality = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.fldBrowser = New System.Windows.Forms.FolderBrowserDialog
        CType(Me._ctlFrames_4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._ctlFrames_4.SuspendLayout()
        CType(Me.frmImageQuality, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmImageQuality.SuspendLayout()
        CType(Me.chkGeneratePreviewsDuringLoad.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkUseRecycleBin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkLoadCardExpress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkBackgroundWriteMetadata.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSettingMemoryMap.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMaxResults.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spinJPEGQualityWeb.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spinJPEGQuality.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.frmThumbnail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmThumbnail.SuspendLayout()
        CType(Me.Frame9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame9.SuspendLayout()
        CType(Me.ctlCacheSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.slideNEFSharpen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbsOptions.SuspendLayout()
        Me._tbsOptions_TabPage0.SuspendLayout()
        CType(Me.ctlSync, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._ctlFrames_0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._ctlFrames_0.SuspendLayout()
        CType(Me.editLogo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._tbsOptions_TabPage3.SuspendLayout()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl3.SuspendLayout()
        CType(Me.numberBackupDays.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkDisplayRatings.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkDisableUpdate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSplitPrintJobs.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.chkNoConfirm.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkHideExtensions.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkIgnoreCard.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numberLoupe.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numberTimer.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkIgnoreTHM.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Frame3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        CType(Me.chkXMPWriteSidecars.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkDisplaySubCategories.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkPreserveTags.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkIPTCUrgency.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkAutoApplyIPTC.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._tbsOptions_TabPage5.SuspendLayout()
        Me._tbsOptions_TabPage1.SuspendLayout()
        CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl4.SuspendLayout()
        CType(Me.frameLiberty, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frameLiberty.SuspendLayout()
        CType(Me._ctlFrames_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._ctlFrames_1.SuspendLayout()
        Me._tbsOptions_TabPage2.SuspendLayout()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        CType(Me.Frame7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame7.SuspendLayout()
        CType(Me.Frame8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame8.SuspendLayout()
        Me._tbsOptions_TabPage7.SuspendLayout()
        CType(Me.Frame2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.editSplashImage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.editBackgroundImage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.editBackgroundColor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.btnLightTableFontColor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnLightTableSelected.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnLightTableBackground.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.CheckBox10.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckBox9.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckBox8.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkGlyphRaw.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkGlyphAudio.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkGlyphTone.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkGlyphEComp.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkGlyphFlash.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkGlyphLog.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkGlyphGPS.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkGlyphIPTC.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkGlyphEXIF.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Frame12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame12.SuspendLayout()
        CType(Me.gridPrioritiesControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridPriorities, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._tbsOptions_TabPage6.SuspendLayout()
        CType(Me.Frame11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame11.SuspendLayout()
        CType(Me.chkNEFAutoLevel.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Frame10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame10.SuspendLayout()
        Me._tbsOptions_TabPage4.SuspendLayout()
        CType(Me.Frame1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.chk1DProfile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Frame6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame6.SuspendLayout()
        CType(Me.Frame5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame5.SuspendLayout()
        CType(Me.chkD1Profile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Frame4_0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._Frame4_0.SuspendLayout()
        CType(Me.chkNEFLinear.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._ctlFrames_2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._ctlFrames_2.SuspendLayout()
        CType(Me._ctlFrames_3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._ctlFrames_3.SuspendLayout()
        CType(Me.Frame4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblArray, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblICCFile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblICCProfile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPriority, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optNEFEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optThumbnailQuality, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_ctlFrames_4
        '
        Me._ctlFrames_4.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me._ctlFrames_4.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ctlFrames_4.Appearance.Options.UseBackColor = True
        Me._ctlFrames_4.Appearance.Options.UseForeColor = True
        Me._ctlFrames_4.Controls.Add(Me.frmImageQuality)
        Me._ctlFrames_4.Controls.Add(Me.Frame9)
        Me._ctlFrames_4.Location = New System.Drawing.Point(13, 7)
        Me._ctlFrames_4.Name = "_ctlFrames_4"
        Me._ctlFrames_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ctlFrames_4.Size = New System.Drawing.Size(694, 364)
        Me._ctlFrames_4.TabIndex = 43
        Me._ctlFrames_4.Text = "Performance Settings"
        Me.ToolTip1.SetToolTip(Me._ctlFrames_4, "Maximum Application Cache Size in Megabytes")
        '
        'frmImageQuality
        '
        Me.frmImageQuality.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.frmImageQuality.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmImageQuality.Appearance.Options.UseBackColor = True
        Me.frmImageQuality.Appearance.Options.UseForeColor = True
        Me.frmImageQuality.Controls.Add(Me.chkGeneratePreviewsDuringLoad)
        Me.frmImageQuality.Controls.Add(Me.chkUseRecycleBin)
        Me.frmImageQuality.Controls.Add(Me.chkLoadCardExpress)
        Me.frmImageQuality.Controls.Add(Me.chkBackgroundWriteMetadata)
        Me.frmImageQuality.Controls.Add(Me.chkSettingMemoryMap)
        Me.frmImageQuality.Controls.Add(Me.txtMaxResults)
        Me.frmImageQuality.Controls.Add(Me.Label15)
        Me.frmImageQuality.Controls.Add(Me.Label13)
        Me.frmImageQuality.Controls.Add(Me.Label11)
        Me.frmImageQuality.Controls.Add(Me.spinJPEGQualityWeb)
        Me.frmImageQuality.Controls.Add(Me.spinJPEGQuality)
        Me.frmImageQuality.Controls.Add(Me.frmThumbnail)
        Me.frmImageQuality.Location = New System.Drawing.Point(13, 20)
        Me.frmImageQuality.Name = "frmImageQuality"
        Me.frmImageQuality.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmImageQuality.Size = New System.Drawing.Size(660, 162)
        Me.frmImageQuality.TabIndex = 44
        Me.frmImageQuality.Text = "Image Display Quality"
        Me.ToolTip1.SetToolTip(Me.frmImageQuality, "Better quality will display more slowly on some systems")
        '
        'chkGeneratePreviewsDuringLoad
        '
        Me.chkGeneratePreviewsDuringLoad.Location = New System.Drawing.Point(18, 84)
        Me.chkGeneratePreviewsDuringLoad.Name = "chkGeneratePreviewsDuringLoad"
        Me.chkGeneratePreviewsDuringLoad.Properties.Caption = "Build Previews During Card Load"
        Me.chkGeneratePreviewsDuringLoad.Size = New System.Drawing.Size(187, 18)
        Me.chkGeneratePreviewsDuringLoad.TabIndex = 162
        Me.ToolTip1.SetToolTip(Me.chkGeneratePreviewsDuringLoad, "DigitalPro will generate Thumbnail Previews while the Card is Being Loaded")
        '
        'chkUseRecycleBin
        '
        Me.chkUseRecycleBin.Location = New System.Drawing.Point(18, 34)
        Me.chkUseRecycleBin.Name = "chkUseRecycleBin"
        Me.chkUseRecycleBin.Properties.Caption = "Deleted files go to Recycle Bin"
        Me.chkUseRecycleBin.Size = New System.Drawing.Size(173, 18)
        Me.chkUseRecycleBin.TabIndex = 161
        '
        'chkLoadCardExpress
        '
        Me.chkLoadCardExpress.Location = New System.Drawing.Point(18, 59)
        Me.chkLoadCardExpress.Name = "chkLoadCardExpress"
        Me.chkLoadCardExpress.Properties.Caption = "Use Express Card Loading"
        Me.chkLoadCardExpress.Size = New System.Drawing.Size(173, 18)
        Me.chkLoadCardExpress.TabIndex = 160
        Me.ToolTip1.SetToolTip(Me.chkLoadCardExpress, "Skip Some Steps in Card Load Wizard if you Normally use the Same Settings")
        '
        'chkBackgroundWriteMetadata
        '
        Me.chkBackgroundWriteMetadata.Location = New System.Drawing.Point(18, 108)
        Me.chkBackgroundWriteMetadata.Name = "chkBackgroundWriteMetadata"
        Me.chkBackgroundWriteMetadata.Properties.Caption = "Write Metadata in Background"
        Me.chkBackgroundWriteMetadata.Size = New System.Drawing.Size(169, 18)
        ToolTipTitleItem1.Text = "Warning: Advanced Setting!"
        ToolTipItem1.LeftIndent = 6
        ToolTipItem1.Text = "Writing metadata in the background can improve performance, but if you edit thos" & _
            "e images in another program while DigitalPro is still writing them you'll risk l" & _
            "osing your changes."
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        SuperToolTip1.Items.Add(ToolTipItem1)
        Me.chkBackgroundWriteMetadata.SuperTip = SuperToolTip1
        Me.chkBackgroundWriteMetadata.TabIndex = 158
        '
        'chkSettingMemoryMap
        '
        Me.chkSettingMemoryMap.Location = New System.Drawing.Point(552, 128)
        Me.chkSettingMemoryMap.Name = "chkSettingMemoryMap"
        Me.chkSettingMemoryMap.Size = New System.Drawing.Size(166, 18)
        Me.chkSettingMemoryMap.TabIndex = 156
        Me.chkSettingMemoryMap.Visible = False
        '
        'txtMaxResults
        '
        Me.txtMaxResults.EditValue = "3000"
        Me.txtMaxResults.Location = New System.Drawing.Point(361, 83)
        Me.txtMaxResults.Name = "txtMaxResults"
        Me.txtMaxResults.Size = New System.Drawing.Size(73, 20)
        Me.txtMaxResults.TabIndex = 155
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(211, 83)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(143, 20)
        Me.Label15.TabIndex = 154
        Me.Label15.Text = "Maximum Search Results:"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(208, 57)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(146, 20)
        Me.Label13.TabIndex = 153
        Me.Label13.Text = "JPEG Web Quality (1-100):"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(208, 31)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(146, 20)
        Me.Label11.TabIndex = 152
        Me.Label11.Text = "JPEG Save Quality (1-100):"
        '
        'spinJPEGQualityWeb
        '
        Me.spinJPEGQualityWeb.EditValue = New Decimal(New Integer() {60, 0, 0, 0})
        Me.spinJPEGQualityWeb.Location = New System.Drawing.Point(361, 57)
        Me.spinJPEGQualityWeb.Name = "spinJPEGQualityWeb"
        Me.spinJPEGQualityWeb.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spinJPEGQualityWeb.Properties.MaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.spinJPEGQualityWeb.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spinJPEGQualityWeb.Size = New System.Drawing.Size(73, 20)
        Me.spinJPEGQualityWeb.TabIndex = 151
        '
        'spinJPEGQuality
        '
        Me.spinJPEGQuality.EditValue = New Decimal(New Integer() {80, 0, 0, 0})
        Me.spinJPEGQuality.Location = New System.Drawing.Point(361, 31)
        Me.spinJPEGQuality.Name = "spinJPEGQuality"
        Me.spinJPEGQuality.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spinJPEGQuality.Properties.MaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.spinJPEGQuality.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spinJPEGQuality.Size = New System.Drawing.Size(73, 20)
        Me.spinJPEGQuality.TabIndex = 150
        '
        'frmThumbnail
        '
        Me.frmThumbnail.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.frmThumbnail.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmThumbnail.Appearance.Options.UseBackColor = True
        Me.frmThumbnail.Appearance.Options.UseForeColor = True
        Me.frmThumbnail.Controls.Add(Me._optThumbnailQuality_0)
        Me.frmThumbnail.Controls.Add(Me._optThumbnailQuality_1)
        Me.frmThumbnail.Controls.Add(Me._optThumbnailQuality_2)
        Me.frmThumbnail.Location = New System.Drawing.Point(27, 132)
        Me.frmThumbnail.Name = "frmThumbnail"
        Me.frmThumbnail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmThumbnail.Size = New System.Drawing.Size(147, 123)
        Me.frmThumbnail.TabIndex = 145
        Me.frmThumbnail.Text = "Thumbnail Quality"
        Me.ToolTip1.SetToolTip(Me.frmThumbnail, "Higher Quality Thumbnails use more memory while DigitalPro is running")
        Me.frmThumbnail.Visible = False
        '
        '_optThumbnailQuality_0
        '
        Me._optThumbnailQuality_0.BackColor = System.Drawing.Color.Transparent
        Me._optThumbnailQuality_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optThumbnailQuality_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optThumbnailQuality_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optThumbnailQuality_0.Location = New System.Drawing.Point(27, 28)
        Me._optThumbnailQuality_0.Name = "_optThumbnailQuality_0"
        Me._optThumbnailQuality_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optThumbnailQuality_0.Size = New System.Drawing.Size(84, 21)
        Me._optThumbnailQuality_0.TabIndex = 51
        Me._optThumbnailQuality_0.TabStop = True
        Me._optThumbnailQuality_0.Text = "High"
        Me._optThumbnailQuality_0.UseVisualStyleBackColor = False
        '
        '_optThumbnailQuality_1
        '
        Me._optThumbnailQuality_1.BackColor = System.Drawing.Color.Transparent
        Me._optThumbnailQuality_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optThumbnailQuality_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optThumbnailQuality_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optThumbnailQuality_1.Location = New System.Drawing.Point(27, 54)
        Me._optThumbnailQuality_1.Name = "_optThumbnailQuality_1"
        Me._optThumbnailQuality_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optThumbnailQuality_1.Size = New System.Drawing.Size(111, 22)
        Me._optThumbnailQuality_1.TabIndex = 50
        Me._optThumbnailQuality_1.TabStop = True
        Me._optThumbnailQuality_1.Text = "Medium"
        Me._optThumbnailQuality_1.UseVisualStyleBackColor = False
        '
        '_optThumbnailQuality_2
        '
        Me._optThumbnailQuality_2.BackColor = System.Drawing.Color.Transparent
        Me._optThumbnailQuality_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optThumbnailQuality_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optThumbnailQuality_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optThumbnailQuality_2.Location = New System.Drawing.Point(27, 81)
        Me._optThumbnailQuality_2.Name = "_optThumbnailQuality_2"
        Me._optThumbnailQuality_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optThumbnailQuality_2.Size = New System.Drawing.Size(111, 22)
        Me._optThumbnailQuality_2.TabIndex = 49
        Me._optThumbnailQuality_2.TabStop = True
        Me._optThumbnailQuality_2.Text = "Low"
        Me._optThumbnailQuality_2.UseVisualStyleBackColor = False
        '
        'Frame9
        '
        Me.Frame9.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Frame9.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame9.Appearance.Options.UseBackColor = True
        Me.Frame9.Appearance.Options.UseForeColor = True
        Me.Frame9.Controls.Add(Me.ctlCacheSize)
        Me.Frame9.Controls.Add(Me.btnCleanCache)
        Me.Frame9.Controls.Add(Me.btnCalculateCache)
        Me.Frame9.Controls.Add(Me.lblCacheSize)
        Me.Frame9.Controls.Add(Me.lblNewCacheSize)
        Me.Frame9.Controls.Add(Me.lblCurrentCache)
        Me.Frame9.Controls.Add(Me.Label2)
        Me.Frame9.Location = New System.Drawing.Point(13, 195)
        Me.Frame9.Name = "Frame9"
        Me.Frame9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame9.Size = New System.Drawing.Size(669, 156)
        Me.Frame9.TabIndex = 83
        Me.Frame9.Text = "Thumbnail Cache"
        '
        'ctlCacheSize
        '
        Me.ctlCacheSize.Location = New System.Drawing.Point(20, 91)
        Me.ctlCacheSize.Maximum = 3000
        Me.ctlCacheSize.Minimum = 50
        Me.ctlCacheSize.Name = "ctlCacheSize"
        Me.ctlCacheSize.Size = New System.Drawing.Size(500, 45)
        Me.ctlCacheSize.TabIndex = 91
        Me.ctlCacheSize.Value = 100
        '
        'btnCleanCache
        '
        Me.btnCleanCache.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCleanCache.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCleanCache.Appearance.Options.UseFont = True
        Me.btnCleanCache.Appearance.Options.UseForeColor = True
        Me.btnCleanCache.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCleanCache.Location = New System.Drawing.Point(27, 59)
        Me.btnCleanCache.Name = "btnCleanCache"
        Me.btnCleanCache.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCleanCache.Size = New System.Drawing.Size(357, 17)
        Me.btnCleanCache.TabIndex = 85
        Me.btnCleanCache.Text = "Clean Cache down to Size"
        '
        'btnCalculateCache
        '
        Me.btnCalculateCache.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCalculateCache.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCalculateCache.Appearance.Options.UseFont = True
        Me.btnCalculateCache.Appearance.Options.UseForeColor = True
        Me.btnCalculateCache.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCalculateCache.Location = New System.Drawing.Point(27, 28)
        Me.btnCalculateCache.Name = "btnCalculateCache"
        Me.btnCalculateCache.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCalculateCache.Size = New System.Drawing.Size(357, 18)
        Me.btnCalculateCache.TabIndex = 84
        Me.btnCalculateCache.Text = "Calculate size of currently cached files"
        '
        'lblCacheSize
        '
        Me.lblCacheSize.BackColor = System.Drawing.Color.Transparent
        Me.lblCacheSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCacheSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCacheSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCacheSize.Location = New System.Drawing.Point(533, 91)
        Me.lblCacheSize.Name = "lblCacheSize"
        Me.lblCacheSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCacheSize.Size = New System.Drawing.Size(74, 20)
        Me.lblCacheSize.TabIndex = 90
        Me.lblCacheSize.Text = "(MBytes:)"
        '
        'lblNewCacheSize
        '
        Me.lblNewCacheSize.BackColor = System.Drawing.Color.Transparent
        Me.lblNewCacheSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNewCacheSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewCacheSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNewCacheSize.Location = New System.Drawing.Point(400, 59)
        Me.lblNewCacheSize.Name = "lblNewCacheSize"
        Me.lblNewCacheSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNewCacheSize.Size = New System.Drawing.Size(118, 17)
        Me.lblNewCacheSize.TabIndex = 89
        Me.lblNewCacheSize.Text = "(new cache size:)"
        Me.lblNewCacheSize.Visible = False
        '
        'lblCurrentCache
        '
        Me.lblCurrentCache.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrentCache.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCurrentCache.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentCache.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCurrentCache.Location = New System.Drawing.Point(400, 28)
        Me.lblCurrentCache.Name = "lblCurrentCache"
        Me.lblCurrentCache.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCurrentCache.Size = New System.Drawing.Size(125, 18)
        Me.lblCurrentCache.TabIndex = 88
        Me.lblCurrentCache.Text = "(current cache size)"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(27, 137)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(546, 20)
        Me.Label2.TabIndex = 87
        Me.Label2.Text = "Maximum thumbnail file cache in megabytes (from 100-3000 MB)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'slideNEFSharpen
        '
        Me.slideNEFSharpen.AutoSize = False
        Me.slideNEFSharpen.LargeChange = 50
        Me.slideNEFSharpen.Location = New System.Drawing.Point(33, 26)
        Me.slideNEFSharpen.Maximum = 500
        Me.slideNEFSharpen.Name = "slideNEFSharpen"
        Me.slideNEFSharpen.Size = New System.Drawing.Size(314, 24)
        Me.slideNEFSharpen.SmallChange = 10
        Me.slideNEFSharpen.TabIndex = 119
        Me.slideNEFSharpen.TickFrequency = 50
        Me.ToolTip1.SetToolTip(Me.slideNEFSharpen, "Amount to sharpen NEF images (150 is similar to Capture default)")
        Me.slideNEFSharpen.Value = 150
        '
        'btnHelp
        '
        Me.btnHelp.Appearance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnHelp.Appearance.Options.UseFont = True
        Me.btnHelp.Appearance.Options.UseForeColor = True
        Me.btnHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnHelp.Location = New System.Drawing.Point(47, 436)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnHelp.Size = New System.Drawing.Size(121, 29)
        Me.btnHelp.TabIndex = 17
        Me.btnHelp.Text = "Help"
        '
        'tbsOptions
        '
        Me.tbsOptions.Controls.Add(Me._tbsOptions_TabPage0)
        Me.tbsOptions.Controls.Add(Me._tbsOptions_TabPage3)
        Me.tbsOptions.Controls.Add(Me._tbsOptions_TabPage5)
        Me.tbsOptions.Controls.Add(Me._tbsOptions_TabPage1)
        Me.tbsOptions.Controls.Add(Me._tbsOptions_TabPage2)
        Me.tbsOptions.Controls.Add(Me._tbsOptions_TabPage7)
        Me.tbsOptions.Controls.Add(Me._tbsOptions_TabPage6)
        Me.tbsOptions.Controls.Add(Me._tbsOptions_TabPage4)
        Me.tbsOptions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbsOptions.ItemSize = New System.Drawing.Size(42, 18)
        Me.tbsOptions.Location = New System.Drawing.Point(10, 10)
        Me.tbsOptions.Name = "tbsOptions"
        Me.tbsOptions.SelectedIndex = 2
        Me.tbsOptions.Size = New System.Drawing.Size(717, 406)
        Me.tbsOptions.TabIndex = 15
        '
        '_tbsOptions_TabPage0
        '
        Me._tbsOptions_TabPage0.BackColor = System.Drawing.Color.Transparent
        Me._tbsOptions_TabPage0.Controls.Add(Me.ctlSync)
        Me._tbsOptions_TabPage0.Controls.Add(Me._ctlFrames_0)
        Me._tbsOptions_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._tbsOptions_TabPage0.Name = "_tbsOptions_TabPage0"
        Me._tbsOptions_TabPage0.Size = New System.Drawing.Size(709, 380)
        Me._tbsOptions_TabPage0.TabIndex = 0
        Me._tbsOptions_TabPage0.Text = "User Information"
        '
        'ctlSync
        '
        Me.ctlSync.Enabled = True
        Me.ctlSync.Location = New System.Drawing.Point(623, 152)
        Me.ctlSync.Name = "ctlSync"
        Me.ctlSync.OcxState = CType(resources.GetObject("ctlSync.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ctlSync.Size = New System.Drawing.Size(100, 50)
        Me.ctlSync.TabIndex = 20
        '
        '_ctlFrames_0
        '
        Me._ctlFrames_0.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me._ctlFrames_0.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ctlFrames_0.Appearance.Options.UseBackColor = True
        Me._ctlFrames_0.Appearance.Options.UseForeColor = True
        Me._ctlFrames_0.Controls.Add(Me.txtCreatorEmail)
        Me._ctlFrames_0.Controls.Add(Me.lblCreatorEmail)
        Me._ctlFrames_0.Controls.Add(Me.txtURL)
        Me._ctlFrames_0.Controls.Add(Me.lblURL)
        Me._ctlFrames_0.Controls.Add(Me.txtTelWork)
        Me._ctlFrames_0.Controls.Add(Me.lblPhone)
        Me._ctlFrames_0.Controls.Add(Me.Label28)
        Me._ctlFrames_0.Controls.Add(Me.Label27)
        Me._ctlFrames_0.Controls.Add(Me.Label26)
        Me._ctlFrames_0.Controls.Add(Me.txtCountry)
        Me._ctlFrames_0.Controls.Add(Me.txtJobTitle)
        Me._ctlFrames_0.Controls.Add(Me.Label25)
        Me._ctlFrames_0.Controls.Add(Me.editLogo)
        Me._ctlFrames_0.Controls.Add(Me.txtZipCode)
        Me._ctlFrames_0.Controls.Add(Me.txtState)
        Me._ctlFrames_0.Controls.Add(Me.txtBusinessName)
        Me._ctlFrames_0.Controls.Add(Me.txtCopyrightString)
        Me._ctlFrames_0.Controls.Add(Me.txtUserName)
        Me._ctlFrames_0.Controls.Add(Me.txtStreetAddress)
        Me._ctlFrames_0.Controls.Add(Me.txtCity)
        Me._ctlFrames_0.Controls.Add(Me._lblArray_9)
        Me._ctlFrames_0.Controls.Add(Me._lblArray_8)
        Me._ctlFrames_0.Controls.Add(Me._lblArray_7)
        Me._ctlFrames_0.Controls.Add(Me._lblArray_0)
        Me._ctlFrames_0.Controls.Add(Me._lblArray_1)
        Me._ctlFrames_0.Controls.Add(Me._lblArray_2)
        Me._ctlFrames_0.Location = New System.Drawing.Point(13, 26)
        Me._ctlFrames_0.Name = "_ctlFrames_0"
        Me._ctlFrames_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._ctlFrames_0.Size = New System.Drawing.Size(574, 345)
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()

    End Sub


End Class
